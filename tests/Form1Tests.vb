Imports System.Drawing
Imports Xunit

' Starts the built program as a user does, under the X display of the run, and drives it with xdotool.
' Mono names each control's X window by its text.
Public Class Form1Tests

    ''' <summary>
    ''' Reads standard output to its end before waiting, so a full output pipe cannot leave xdotool
    ''' blocked while this method waits for it to exit.
    ''' </summary>
    Private Shared Function Xdotool(ByVal args As String) As String
        Dim psi As New ProcessStartInfo("xdotool", args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return out
        End Using
    End Function

    ' xdotool's --name match misses non-ASCII text, so each visible window's name is compared here.
    Private Shared Function FindWindow(ByVal name As String) As String
        ' Makes 60 passes with a half-second pause between them, so a window that has not appeared
        ' yet gets roughly 30 seconds before the test fails.
        For i As Integer = 1 To 60
            ' The name pattern "." matches every visible window with a non-empty name, and the
            ' output holds one window id per line.
            For Each w As String In Xdotool("search --onlyvisible --name .").Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                ' The name printed by xdotool ends in a newline, which is trimmed so the
                ' comparison with the wanted text is exact.
                If Xdotool("getwindowname " & w).TrimEnd(ChrW(10)) = name Then Return w
            Next
            Threading.Thread.Sleep(500)
        Next
        Throw New Xunit.Sdk.XunitException("no window named " & name)
    End Function

    Private Shared Sub Click(ByVal name As String)
        Dim w As String = FindWindow(name)
        Threading.Thread.Sleep(500)
        ' Moves the pointer to 5,5 from the window's top-left corner and left-clicks, so the click
        ' lands inside that control's own window.
        Xdotool("mousemove --window " & w & " 5 5 click 1")
    End Sub

    Private Shared Function StartProgram(ByVal dir As String) As Process
        ' Runs the program that sits beside the test assembly under mono, with the path quoted so
        ' that spaces in it survive.
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CVTTIFJPG.exe") & """")
        psi.UseShellExecute = False
        ' The working directory is a separate empty folder, so a test can check afterwards whether
        ' the program wrote anything there.
        psi.WorkingDirectory = dir
        Return Process.Start(psi)
    End Function

    Private Shared Function NewFolder() As String
        ' A random name under the temp path gives each call a fresh, empty folder.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        Return dir
    End Function

    Private Shared Sub MakeTif(ByVal file As String, ByVal width As Integer, ByVal height As Integer)
        ' Only the pixel size of the image matters to the tests, because the converted files are
        ' checked for their size alone.
        Using bmp As New Bitmap(width, height)
            bmp.Save(file, Imaging.ImageFormat.Tiff)
        End Using
    End Sub

    <Fact>
    Public Sub Start_ShowsWindowWithInstructions()
        Dim app As Process = StartProgram(NewFolder())
        Try
            ' The form must show both its caption and a control whose text is the three
            ' instruction lines joined by line feeds.
            FindWindow("CVT_TIF_JPG")
            FindWindow("TIF ファイルを JPG ファイルに変換します。" & vbLf & "開くをクリックし、変換するTIFファイルを指定します" & vbLf & "指定したファイルの同一フォルダー内の全ての TIFファイル が変換されます")
        Finally
            ' Runs in Finally, so a failed lookup does not leave the program running after the
            ' test.
            If Not app.HasExited Then app.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Open_ConvertsTifsOfTheFolderBesideThem()
        Dim pics As String = NewFolder()
        Dim start As String = NewFolder()
        ' Covers a lowercase extension, an uppercase one, the four-letter .tiff, and a file in a
        ' subfolder.
        MakeTif(IO.Path.Combine(pics, "a.tif"), 20, 10)
        MakeTif(IO.Path.Combine(pics, "b.tif"), 30, 15)
        MakeTif(IO.Path.Combine(pics, "C.TIF"), 5, 5)
        MakeTif(IO.Path.Combine(pics, "d.tiff"), 6, 4)
        IO.Directory.CreateDirectory(IO.Path.Combine(pics, "sub"))
        MakeTif(IO.Path.Combine(pics, "sub", "e.tif"), 5, 5)
        ' Starting the program in a folder other than the pictures folder shows whether output
        ' goes beside the chosen file rather than into the working directory.
        Dim app As Process = StartProgram(start)
        Try
            Click("開く")
            ' Waits for the file dialog to show before typing into it.
            FindWindow("File name:")
            Xdotool("type --delay 20 """ & IO.Path.Combine(pics, "b.tif") & """")
            Xdotool("key Return")
            Click("OK")
            ' After the final OK, the program is expected to end by itself within 30 seconds.
            Assert.True(app.WaitForExit(30000))
        Finally
            If Not app.HasExited Then app.Kill()
        End Try
        ' Each TIFF keeps its base name and gets ".jpg", so "C.TIF" becomes "C.jpg" and "d.tiff"
        ' becomes "d.jpg", with the same width and height.
        For Each jpg As KeyValuePair(Of String, Size) In {New KeyValuePair(Of String, Size)("a.jpg", New Size(20, 10)), New KeyValuePair(Of String, Size)("b.jpg", New Size(30, 15)), New KeyValuePair(Of String, Size)("C.jpg", New Size(5, 5)), New KeyValuePair(Of String, Size)("d.jpg", New Size(6, 4))}
            Using img As Image = Image.FromFile(IO.Path.Combine(pics, jpg.Key))
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                Assert.Equal(jpg.Value, img.Size)
            End Using
        Next
        ' Ordinal order puts "C.TIF" before "C.jpg" because 'T' sorts before 'j'; the list also
        ' proves that the TIFFs remain and that no other files appear.
        Assert.Equal({"C.TIF", "C.jpg", "a.jpg", "a.tif", "b.jpg", "b.tif", "d.jpg", "d.tiff"}, IO.Directory.GetFiles(pics).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        ' The subfolder still holds only e.tif, so the conversion does not go into subfolders.
        Assert.Equal(1, IO.Directory.GetFiles(IO.Path.Combine(pics, "sub")).Length)
        Assert.Empty(IO.Directory.GetFileSystemEntries(start))
    End Sub

    <Fact>
    Public Sub Open_CancelledWritesNothingAndStaysOpen()
        Dim pics As String = NewFolder()
        MakeTif(IO.Path.Combine(pics, "a.tif"), 20, 10)
        Dim app As Process = StartProgram(pics)
        Try
            Click("開く")
            Click("Cancel")
            ' Gives the program two seconds in which it could exit or write files before the
            ' checks run.
            Threading.Thread.Sleep(2000)
            Assert.False(app.HasExited)
            FindWindow("CVT_TIF_JPG")
            Assert.Empty(IO.Directory.GetFiles(pics, "*.jpg"))
        Finally
            If Not app.HasExited Then app.Kill()
        End Try
    End Sub

End Class
