Imports 建築積算データチェックツール

''' <summary>
''' Checks the main window's title on start, and that a second copy started from the start script
''' shows an エラー box and exits while the first keeps running.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithTitleAndVersion()
        Using form As New frm_SekisanTool()
            form.Show()
            Application.DoEvents()
            Dim version = Diagnostics.FileVersionInfo.GetVersionInfo(GetType(frm_SekisanTool).Assembly.Location).FileVersion
            ' The title is the program name, two spaces, Ver and the assembly's file version.
            Assert.Equal("建築積算データチェックツール  Ver" & version, form.Text)
            Assert.True(form.Visible)
            form.Close()
        End Using
    End Sub

    Private Shared Function Run(ByVal file As String, ByVal args As String) As Process
        ' Standard output is redirected so that xwininfo's window list can be read.
        Dim info As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Return Process.Start(info)
    End Function

    ''' <summary>Two copies started with the README's start command: the second says so and closes.</summary>
    <Fact>
    Public Sub SecondCopySaysItCannotStartAndCloses()
        Dim start = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../start"))
        Dim first = Run(start, "")
        Dim second As Process = Nothing
        Try
            ' The four-second wait gives the first copy time to open before the second starts.
            Threading.Thread.Sleep(4000)
            second = Run(start, "")
            Dim box = ""
            ' This polls up to 40 times at 250 ms, about ten seconds, for a window titled エラー. It
            ' keeps the window id, which is the first word of that xwininfo line.
            For i = 1 To 40
                Threading.Thread.Sleep(250)
                Dim windows = Run("xwininfo", "-root -children")
                box = windows.StandardOutput.ReadToEnd().Split(ControlChars.Lf).Where(Function(l) l.Contains("""エラー""")).Select(Function(l) l.Trim().Split(" "c)(0)).FirstOrDefault()
                If box <> "" Then Exit For
            Next
            Assert.NotEqual("", box)
            ' The second copy is still running while its box is open, and it must exit within 15 s
            ' after Return is pressed on the box.
            Assert.False(second.HasExited)
            Threading.Thread.Sleep(1000)
            Run("xdotool", "windowfocus " & box).WaitForExit()
            Run("xdotool", "key Return").WaitForExit()
            Assert.True(second.WaitForExit(15000))
            Assert.False(first.HasExited)
        Finally
            ' Any copy still running is killed so it does not outlive the test.
            For Each p In {first, second}
                If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            Next
        End Try
    End Sub

End Class
