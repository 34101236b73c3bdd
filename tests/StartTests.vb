<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    ' Data がなければ警告を出して閉じる
    <Fact>
    Public Sub WithoutDataWarnsAndCloses()
        ' The data folder is renamed and moved back in Finally, even when an assertion fails.
        Dim Moved As String = GameHost.DataFolder() & ".off"
        If Directory.Exists(GameHost.DataFolder()) Then Directory.Move(GameHost.DataFolder(), Moved)
        Try
            ' Queued before the start so the warning box is answered OK. LastMessage then holds
            ' its text.
            GameHost.AnswerMessageBox(DialogResult.OK)
            Dim f As MainForm = GameHost.StartGame()
            Assert.True(GameHost.PumpUntil(Function() f.IsDisposed OrElse Not f.Visible))
            Assert.Contains("設定ファイルが必要です", GameHost.LastMessage)
        Finally
            GameHost.EndGame()
            If Directory.Exists(Moved) Then Directory.Move(Moved, GameHost.DataFolder())
        End Try
    End Sub

    ' 起動中にもう一度起動すると、起動中の方が「既に起動しています」を出し、二つ目は終わる
    <Fact>
    Public Sub SecondStartHandsOverToRunningOne()
        ' The window count taken before the first start lets the test know when the new instance
        ' has shown a window.
        Dim Before As Integer = WindowNames().Length
        Dim First As Process = StartExe()
        Try
            Assert.True(GameHost.PumpUntil(Function() WindowNames().Length > Before, 30000))
            Assert.DoesNotContain("警告", WindowNames())
            Dim Second As Process = StartExe()
            ' The second instance must exit within 30 s, and the first one must then open a window
            ' named "警告".
            Assert.True(Second.WaitForExit(30000))
            Assert.True(GameHost.PumpUntil(Function() WindowNames().Contains("警告"), 30000))
        Finally
            ' Both instances are separate processes, so the first is killed here instead of being
            ' closed by EndGame.
            First.Kill()
        End Try
    End Sub

    Private Function StartExe() As Process
        ' Runs the built game under mono from the test's startup folder as a real separate
        ' process.
        Return Process.Start(New ProcessStartInfo("mono", "Brironex.exe") With {.UseShellExecute = False, .WorkingDirectory = Application.StartupPath})
    End Function

    ' 画面にあるウィンドウの名前
    Private Function WindowNames() As String()
        ' xdotool matches every window whose name matches ".", and prints each name on its own
        ' line. The output is split on LF with empty lines dropped.
        Dim p As Process = Process.Start(New ProcessStartInfo("sh", "-c ""for w in $(xdotool search --name .); do xdotool getwindowname $w; done""") _
                                         With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

End Class
