' 音（MciSound と winmm の代役）と、体験版のリンク（URL を開く代役）のテスト
Public Class SoundTests

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    Private Declare Ansi Function c_open Lib "libc" Alias "open" (ByVal path As String, ByVal flags As Integer, ByVal mode As Integer) As Integer
    Private Declare Function c_close Lib "libc" Alias "close" (ByVal fd As Integer) As Integer

    ' 代役（libwinmm.so、xdg-open）が標準エラーに書くものを、Action の間だけファイルに集めて返す
    Private Function StdErrOf(ByVal Action As Action, Optional ByVal WaitFor As String = Nothing) As String
        Dim LogPath As String = Path.GetTempFileName()
        ' Keeps a duplicate of the real stderr so it can be put back on descriptor 2 in Finally.
        Dim Saved As Integer = dup(2)
        ' GetTempFileName has already created the file, so open succeeds without a create flag.
        Dim fd As Integer = c_open(LogPath, &H401, 0) ' O_WRONLY Or O_APPEND
        dup2(fd, 2)
        ' After dup2, descriptor 2 refers to the log file, so the extra descriptor from open is no
        ' longer needed.
        c_close(fd)
        Try
            Action()
            ' Output from a separately started process can arrive late, so the method pumps for up
            ' to 5000 ms until WaitFor appears. The PumpUntil result is ignored; callers assert on
            ' the returned text instead.
            If WaitFor IsNot Nothing Then GameHost.PumpUntil(Function() File.ReadAllText(LogPath).Contains(WaitFor), 5000)
        Finally
            dup2(Saved, 2)
            c_close(Saved)
        End Try
        ' Read only after stderr is restored, so every write made during Action is already in the
        ' file. The log is then deleted.
        StdErrOf = File.ReadAllText(LogPath)
        File.Delete(LogPath)
    End Function

    ' 体験版の「Powered by」リンクを押すと、その URL が URL を開くもの（xdg-open）に渡る
    <Fact>
    Public Sub TrialLinkHandsAddressToOpener()
        Dim f As MainForm = ToTitle()
        Try
            Dim Link As LinkLabel = GameHost.GetField(f, "_FreeLicenseLinkLabel")
            Assert.True(Link.Visible)
            Dim Url As String = Link.Links(0).LinkData.ToString()
            ' OnLinkClicked raises LinkClicked as a real click would. The link's own LinkData must
            ' reach the opener unchanged.
            Dim Log As String = StdErrOf(Sub() GameHost.CallPrivate(Link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Link.Links(0))), "xdg-open: " & Url)
            Assert.Contains("xdg-open: " & Url, Log)
        Finally
            GameHost.EndGame()
        End Try
    End Sub

    ' タイトルの右クリックで開くオプションで BGM の音量を変えると、鳴っている BGM に届き、終了時に保存され次の起動で読まれる
    <Fact>
    Public Sub VolumeFromOptionsReachesMusicAndIsSaved()
        Dim f As MainForm = ToTitle()
        Try
            ' The timer runs while the right click is handled inside StdErrOf. Every 100 ms it
            ' looks for an OptionForm, sets the BGM track bar to 3, raises Scroll and closes the
            ' form.
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim o As OptionForm = Application.OpenForms.OfType(Of OptionForm)().FirstOrDefault()
                                   If o Is Nothing Then Return
                                   ' Stopped first so the handler does not run again while the
                                   ' form is closing.
                                   t.Stop()
                                   Dim tb As TrackBar = GameHost.GetField(o, "_BGMTrackBar")
                                   tb.Value = 3
                                   ' Setting Value does not raise Scroll, so OnScroll is called
                                   ' directly to reach the volume handling.
                                   GameHost.CallPrivate(tb, "OnScroll", EventArgs.Empty)
                                   o.Close()
                               End Sub
            t.Start()
            Dim Log As String = StdErrOf(Sub() GameHost.Click(GameHost.GetField(f, "_TittlePic"), MouseButtons.Right))
            ' Track bar value 3 must become MCI volume 300, and after a restart BGMVolume must
            ' also read 300.
            Assert.Contains("setaudio BGM volume to 300", Log)
            GameHost.Key(f, Keys.Escape)
            Assert.True(GameHost.PumpUntil(Function() f.IsDisposed OrElse Not f.Visible))
            f = GameHost.StartGame(False)
            Assert.Equal(300, CInt(f.us.BGMVolume))
        Finally
            GameHost.EndGame()
        End Try
    End Sub

    ' MciSound の決まり：「Nothing」とボイスなしのゲームのボイスは何も鳴らさない。BGM_Play は鳴っている曲を止めてから鳴らす
    <Fact>
    Public Sub NothingPlaysNothingAndBgmReplacesMusic()
        Dim f As MainForm = ToTitle()
        ' VoiceOpt is shared GameSetting state, so it is saved here and restored in Finally for
        ' later tests.
        Dim VoiceOpt As Boolean = GameSetting.VoiceOpt
        Try
            Dim Log As String = StdErrOf(Sub()
                                             f.ms.SE_Play("Nothing")
                                             GameSetting.VoiceOpt = False
                                             f.ms.Voice_Play(GameSetting.InfoVoice(0))
                                         End Sub)
            ' No "open" in the log means neither call sent any MCI command that opens a sound.
            Assert.DoesNotContain("open", Log)
            Log = StdErrOf(Sub() f.ms.BGM_Play(GameSetting.SelectBGM, True))
            ' The log is passed as the message so the command order appears when the check fails.
            Assert.True(Log.IndexOf("close BGM") < Log.IndexOf("open "), Log)
            Assert.Contains("play BGM repeat", Log)
            Assert.True(f.ms.BGMPlaying)
            ' Playing "Nothing" as BGM must leave BGMPlaying False.
            f.ms.BGM_Play("Nothing", True)
            Assert.False(f.ms.BGMPlaying)
        Finally
            GameSetting.VoiceOpt = VoiceOpt
            GameHost.EndGame()
        End Try
    End Sub

    ' SE の終わりを待つタイマー：タイトルの Start で鳴る SE が終わると、待っていた処理（ゲーム開始）が進む
    <Fact>
    Public Sub SeWaitEnds()
        Dim f As MainForm = ToTitle()
        Try
            ' StartBtn_Enter plays an SE, and the title may only move on once the SE-wait timer
            ' sees the sound end.
            Dim Log As String = StdErrOf(Sub() GameHost.CallPrivate(f, "StartBtn_Enter"))
            Assert.Contains("play SE", Log)
            Assert.True(GameHost.PumpUntil(Function() f.ShownForm <> 0))
        Finally
            GameHost.EndGame()
        End Try
    End Sub

End Class
