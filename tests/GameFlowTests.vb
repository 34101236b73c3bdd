' サンプルゲーム（sample/game）を実際の MainForm で流す：起動・エンディング・ゲームオーバー・進行の保存・Escape
Public Class GameFlowTests

    ' タイトルの「スタート」（↓, Enter）でキャラクター選択へ
    Private Shared Sub ToSelect(ByVal f As MainForm)
        ' Keys go straight to the form's key handlers; PumpUntil then lets timers run until
        ' ShownForm becomes 1.
        GameHost.Key(f, Keys.Down)
        GameHost.Key(f, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 1))
    End Sub

    ' Cond が成り立つまで Enter でイベント（選択肢は今の選択）を進める
    Private Shared Function PressUntil(ByVal f As MainForm, ByVal Cond As Func(Of Boolean)) As Boolean
        ' Each poll presses Enter and pumps 100 ms so message drawing and timers can advance, for
        ' up to 30 seconds; the condition is tested before and after the key so no extra Enter is
        ' sent once it holds.
        Return GameHost.PumpUntil(Function()
                                      If Cond() Then Return True
                                      GameHost.Key(f, Keys.Enter)
                                      GameHost.Pump(100)
                                      Return Cond()
                                  End Function, 30000)
    End Function

    ' 1人目を選んでオープニングを終え、最初の問題が出るまで
    Private Shared Function ToQuestion() As MainForm
        Dim f As MainForm = ToTitle()
        ToSelect(f)
        ' Enter with the selection left unchanged picks the first character.
        GameHost.Key(f, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 2))
        ' The private field InputState is read by reflection and polled until it turns True.
        Assert.True(PressUntil(f, Function() CBool(GameHost.GetField(f, "InputState"))))
        Return f
    End Function

    ' サンプルゲームが PR 画像のあとタイトルまで起動する
    <Fact>
    Public Sub SampleStartsToTitle()
        Dim f As MainForm = ToTitle()
        ' The expected title, PR flag and entry flags are those of the sample game, where the
        ' third character starts locked.
        Assert.Equal("たいぴんぐサンプル", f.Text)
        Assert.True(GameSetting.PRFlag)
        Assert.True(Ctl(f, "TittlePic").Visible)
        Assert.False(Ctl(f, "ExtraBtnPic").Visible)
        Assert.Equal({True, True, False}, GameSetting.EntryChar)

        ' イベントの外の行と閉じタグのないイベントがあっても、表を作り終える
        Dim Script As ListBox = Ctl(f, "EventScript")
        Script.Items.Clear()
        Script.Items.AddRange({"<event A>", "<label メイン>", "exit;", "</event A>", "メモ", "<event B>", "<label メイン>", "exit;"})
        ' Running SetEventAdminInfo on a worker thread with a 5-second Wait turns a hang on the
        ' stray line or the unclosed event B into a failed assertion instead of a stuck run.
        Assert.True(Threading.Tasks.Task.Run(Sub() GameHost.CallPrivate(f, "SetEventAdminInfo")).Wait(5000))
        ' Only names from the event tags are collected, in script order.
        Assert.Equal({"A", "B"}, GameHost.GetField(f, "AdminEventName"))
        GameHost.EndGame()
    End Sub

    ' エンディングでクリアが保存され、スタッフロールを経てタイトルへ（鍵付きキャラとアルバムが開く）
    <Fact>
    Public Sub EndingSavesClearAndRollsToTitle()
        Dim f As MainForm = ToQuestion()
        ' With C_LifeValue at 1, typing the current RomanStr once is expected to reach the ending.
        f.C_LifeValue = 1
        ' RomanStr is the romaji the game is waiting for, so typing it counts as a correct answer.
        GameHost.Type(f, CStr(GameHost.GetField(f, "RomanStr")))
        Assert.True(PressUntil(f, Function() Ctl(f, "StaffrollTimer").Enabled))
        Assert.True(f.sd.GameClearFlag(0))
        ' Save.dat is looked for in the per-user folder that StartGame clears before each fresh
        ' run.
        Assert.True(File.Exists(f.LocalAppFolderPath & "\Save.dat"))
        ' A 100 ms staff roll interval lets the return to the title fit within PumpUntil's default
        ' 15-second limit.
        Ctl(f, "StaffrollTimer").Interval = 100
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 0 AndAlso Ctl(f, "TittlePic").Visible))
        Assert.True(Ctl(f, "ExtraBtnPic").Visible)
        Assert.True(GameSetting.EntryChar(2))
        GameHost.EndGame()
    End Sub

    ' 続けて遊ぶモード（play_mode 1）では、エンディングのあと次に登場するキャラクターのゲームが始まる
    <Fact>
    Public Sub ContinuationModeStartsNextCharacter()
        Dim f As MainForm = ToTitle()
        ' PlayMode is set after the title appears but before Enter; in this mode Down and Enter
        ' lead straight to the game screen (ShownForm 2).
        GameSetting.PlayMode = 1
        GameHost.Key(f, Keys.Down)
        GameHost.Key(f, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 2))
        Assert.True(PressUntil(f, Function() CBool(GameHost.GetField(f, "InputState"))))
        f.C_LifeValue = 1
        GameHost.Type(f, CStr(GameHost.GetField(f, "RomanStr")))
        ' ChoiceCharNo becoming 1 shows that the next character was chosen without the selection
        ' screen.
        Assert.True(PressUntil(f, Function() f.ChoiceCharNo = 1))
        Assert.True(f.sd.GameClearFlag(0))
        Assert.Equal("#2_オープニング", GameHost.GetField(f, "ExeEventName"))
        Assert.False(Ctl(f, "StaffrollTimer").Enabled)
        GameHost.EndGame()
    End Sub

    ' 時間切れで体力が尽きるとゲームオーバー画面、Enter でタイトルへ
    <Fact>
    Public Sub GameOverReturnsToTitle()
        Dim f As MainForm = ToQuestion()
        f.P_LifeValue = 1
        ' InputRemainingTime at 1 lets the time run out on the next count, and P_LifeValue at 1
        ' lets that single timeout end the game.
        GameHost.SetField(f, "InputRemainingTime", 1)
        Assert.True(PressUntil(f, Function() f.ShownForm = 3))
        Assert.True(Ctl(f, "GameOverPic").Visible)
        GameHost.Key(f, Keys.Enter)
        ' The return to ShownForm 0 is checked right after Enter, with no pumping.
        Assert.Equal(0S, f.ShownForm)
        Assert.False(f.sd.GameClearFlag(0))
        GameHost.EndGame()
    End Sub

    ' 次の起動で保存された進行を読み、別タイトルのセーブは初期化される
    <Fact>
    Public Sub SavedProgressIsReadAndOtherTitleStartsFresh()
        Dim f As MainForm = ToTitle()
        f.sd.GameClearFlag(0) = True
        ' Escape on the title closes the game, and the test waits until the form is disposed or
        ' hidden before starting again.
        GameHost.Key(f, Keys.Escape)
        Assert.True(GameHost.PumpUntil(Function() f.IsDisposed OrElse Not f.Visible))

        ' ToTitle(False) keeps the per-user folder, so the clear flag saved by the first run is
        ' loaded.
        f = ToTitle(False)
        Assert.True(f.sd.GameClearFlag(0))
        Assert.True(GameSetting.EntryChar(2))
        Assert.True(Ctl(f, "ExtraBtnPic").Visible)
        ' Changing GameTittle makes the stored save belong to another title; on the next start
        ' progress must be reset and the title rewritten to the form's text.
        f.sd.GameTittle = "別のゲーム"
        GameHost.Key(f, Keys.Escape)
        Assert.True(GameHost.PumpUntil(Function() f.IsDisposed OrElse Not f.Visible))

        f = ToTitle(False)
        Assert.False(f.sd.GameClearFlag(0))
        Assert.Equal(f.Text, f.sd.GameTittle)
        GameHost.EndGame()
    End Sub

    ' 選択・ゲーム・アルバムは確認して戻り、ゲームオーバーはすぐ戻る
    <Fact>
    Public Sub EscapeGoesBackOnEachScreen()
        Dim f As MainForm = ToTitle()
        ToSelect(f)
        ' The answer is armed before Escape because the confirmation box is modal and Key does not
        ' return until it has been closed.
        GameHost.AnswerMessageBox(DialogResult.Yes)
        GameHost.Key(f, Keys.Escape)
        Assert.Equal(0S, f.ShownForm)

        ToSelect(f)
        GameHost.Key(f, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 2))
        ' With a clear recorded, the title shows its extra item, which the three Downs and Enter
        ' below open as the album screen (ShownForm 4).
        f.sd.GameClearFlag(0) = True
        GameHost.AnswerMessageBox(DialogResult.Yes)
        GameHost.Key(f, Keys.Escape)
        Assert.Equal(0S, f.ShownForm)

        For Each k As Keys In {Keys.Down, Keys.Down, Keys.Down, Keys.Enter}
            GameHost.Key(f, k)
        Next
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 4))
        GameHost.AnswerMessageBox(DialogResult.Yes)
        GameHost.Key(f, Keys.Escape)
        Assert.Equal(0S, f.ShownForm)

        ' GameOverFormShown is called directly to reach the game-over screen without playing.
        GameHost.CallPrivate(f, "GameOverFormShown")
        ' The No answer is armed but should never be used; LastMessage staying Nothing shows
        ' Escape returned without asking.
        GameHost.AnswerMessageBox(DialogResult.No)
        GameHost.Key(f, Keys.Escape)
        Assert.Equal(0S, f.ShownForm)
        Assert.Null(GameHost.LastMessage)
        GameHost.EndGame()
    End Sub

End Class
