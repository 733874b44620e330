''' <summary>
''' Converts every TIFF image in one folder to JPEG. The load handler shows Japanese instructions,
''' and the button handler takes the folder of the file picked in an open dialog, saves each .tif or
''' .tiff there as a same-named .jpg beside it, reports the count and closes the form.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "TIF ファイルを JPG ファイルに変換します。" & vbLf & "開くをクリックし、変換するTIFファイルを指定します" & vbLf & "指定したファイルの同一フォルダー内の全ての TIFファイル が変換されます"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ofd As New OpenFileDialog()
        Dim bmp As Image
        Dim filePath As String
        Dim ext As String
        Dim nameWE As String
        Dim Img_Cnt As Long = 0
        Dim p As String

        ' Cancelling the dialog exits before any scan.
        If ofd.ShowDialog() = DialogResult.OK Then
            filePath = ofd.FileName
        Else
            Exit Sub
        End If


        p = System.IO.Path.GetDirectoryName(filePath)
        ' Only the folder's top level is listed, so subfolders are not searched.
        Dim strs As String() = System.IO.Directory.GetFiles(p)

        Dim s As String
        For Each s In strs
            ext = System.IO.Path.GetExtension(s).ToLowerInvariant()
            nameWE = System.IO.Path.GetFileNameWithoutExtension(s)
            ' The match ignores case, so .tif, .TIF and .tiff are all converted.
            If ext = ".tif" OrElse ext = ".tiff" Then
                bmp = Image.FromFile(s)
                ' a.tif and a.tiff would both write a.jpg, so only the one handled last remains.
                bmp.Save(System.IO.Path.Combine(p, nameWE & ".jpg"), System.Drawing.Imaging.ImageFormat.Jpeg)
                bmp.Dispose()
                Img_Cnt = Img_Cnt + 1
            End If
        Next s
        MsgBox(p & "　内にある　" & vbLf & Img_Cnt & "　個のTIFファイルを、JPGファイルに変換しました")
        ' The form closes after one run.
        Close()
    End Sub

End Class
