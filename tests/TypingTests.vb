' 打鍵の判定と選択肢（サンプルゲームを実際の MainForm で）、ローマ字と出題の規則
Public Class TypingTests

    Private Shared Function Field(ByVal f As MainForm, ByVal Name As String) As Object
        Return GameHost.GetField(f, Name)
    End Function

    ' Cond が成り立つまで Enter でイベントを進める（選択肢では Keys を先に押す）
    Private Shared Function EnterUntil(ByVal f As MainForm, ByVal Cond As Func(Of Boolean), ByVal ParamArray SelectKeys() As Keys) As Boolean
        ' Each poll checks Cond, presses SelectKeys when a choice is up and its effect timer has
        ' stopped, then presses Enter and pumps 100 ms. The overall limit is 30 s.
        Return GameHost.PumpUntil(Function()
                                      If Cond() Then Return True
                                      ' The timer is read through its property getter. Select keys
                                      ' are only sent once the timer is disabled.
                                      If CBool(Field(f, "SelectFlag")) AndAlso Not CBool(GameHost.CallPrivate(f, "get_SelectEffectTimer").Enabled) Then
                                          For Each k As Keys In SelectKeys
                                              GameHost.Key(f, k)
                                          Next
                                      End If
                                      GameHost.Key(f, Keys.Enter)
                                      GameHost.Pump(100)
                                      Return Cond()
                                  End Function, 30000)
    End Function

    ' タイトルから1人目を選んでゲーム画面へ
    Private Shared Function ToOpening() As MainForm
        Dim f As MainForm = ToTitle()
        ' Down then Enter reaches the selection screen (ShownForm 1), and a second Enter starts
        ' the game (ShownForm 2).
        GameHost.Key(f, Keys.Down)
        GameHost.Key(f, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 1))
        GameHost.Key(f, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 2))
        Return f
    End Function

    ' オープニングの選択肢を SelectKeys で選んで最初の問題まで
    Private Shared Function ToQuestion(ByVal f As MainForm, ByVal ParamArray SelectKeys() As Keys) As MainForm
        Assert.True(EnterUntil(f, Function() CBool(Field(f, "InputState")), SelectKeys))
        Return f
    End Function

    ' 今の実行で見たラベルか
    Private Shared Function Seen(ByVal f As MainForm, ByVal EventName As String, ByVal Label As String) As Boolean
        ' The three admin arrays are parallel: an event index picks a row, and a label index picks
        ' a column inside it. A name that is not found gives -1 and the lookup throws.
        Dim e As Integer = Array.IndexOf(DirectCast(Field(f, "AdminEventName"), String()), EventName)
        Dim l As Integer = Array.IndexOf(DirectCast(Field(f, "AdminLabelName"), String()())(e), Label)
        Return DirectCast(Field(f, "AdminLabelFlag"), Boolean()())(e)(l)
    End Function

    ' ミスは時間を減らし、打ち終えれば相手に、時間切れなら自分に文字数分のダメージ
    <Fact>
    Public Sub TypingHitsMissesAndTimesOut()
        Dim f As MainForm = ToQuestion(ToOpening())
        Dim Guide As String = CStr(Field(f, "RomanStr"))
        Dim Time As Integer = CInt(Field(f, "InputRemainingTime"))
        ' Sends a key that cannot match the first guide letter: "q", or "z" when the guide starts
        ' with q.
        GameHost.Type(f, If(Guide(0) = "q"c, "z", "q"))
        Assert.Equal(1, CInt(Field(f, "MissCount")))
        Assert.Equal(0, CInt(Field(f, "InputPos")))
        ' A miss raises MissCount and leaves InputPos at 0. Time drops by at least
        ' TypeMissSubTime, and the check uses <= because time also passes.
        Assert.True(CInt(Field(f, "InputRemainingTime")) <= Time - GameSetting.TypeMissSubTime)

        Dim C_Life As Integer = f.C_LifeValue
        ' The guide is typed in upper case and must still be accepted. The enemy then loses one
        ' life per guide letter, so "neko" would cost 4.
        GameHost.Type(f, Guide.ToUpper())
        Assert.Equal(C_Life - Guide.Length, f.C_LifeValue)
        Assert.False(CBool(Field(f, "InputState")))

        Assert.True(GameHost.PumpUntil(Function() CBool(Field(f, "InputState"))))
        Guide = CStr(Field(f, "RomanStr"))
        Dim P_Life As Integer = f.P_LifeValue
        ' Setting the remaining time to 1 makes the limit run out almost at once. The player then
        ' loses the guide's length in life.
        GameHost.SetField(f, "InputRemainingTime", 1)
        Assert.True(GameHost.PumpUntil(Function() f.P_LifeValue = P_Life - Guide.Length))
        GameHost.EndGame()
    End Sub

    ' 選択肢は互いに重ならず、キーで選ぶとそのラベルへ進み、勝利2では見たラベル（いいえ）の条件でルートBが選ばれる
    <Fact>
    Public Sub ChoiceByKeysAndRouteBySeenLabel()
        Dim f As MainForm = ToOpening()
        Assert.True(EnterUntil(f, Function() CBool(Field(f, "SelectFlag"))))
        Dim Points() As Point = DirectCast(Field(f, "SelectStrPoint"), Point())
        Dim Sizes() As Size = DirectCast(Field(f, "SelectStrSize"), Size())
        ' マウスの範囲は下端の行も含むので、高さを1足した矩形どうしも重ならない
        For i As Integer = 0 To Points.Length - 1
            For j As Integer = i + 1 To Points.Length - 1
                Assert.False(New Rectangle(Points(i), Sizes(i) + New Size(0, 1)).IntersectsWith(New Rectangle(Points(j), Sizes(j) + New Size(0, 1))))
            Next
        Next
        ' Down picks the second choice. The asserts below show it is the "いいえ" label.
        ToQuestion(f, Keys.Down)
        Assert.True(Seen(f, "#1_オープニング", "いいえ"))
        Assert.False(Seen(f, "#1_オープニング", "はい"))

        Dim Guide As String = CStr(Field(f, "RomanStr"))
        ' Enemy life is set to five more than this question's damage. Enter is then pressed until
        ' "#1_勝利2" records "ルートB".
        f.C_LifeValue = Guide.Length + 5
        GameHost.Type(f, Guide)
        Assert.True(EnterUntil(f, Function() Seen(f, "#1_勝利2", "ルートB")))
        Assert.False(Seen(f, "#1_勝利2", "ルートA"))
        Assert.False(Seen(f, "#1_勝利2", "メイン"))

        ' 命令のない行（次のラベル）は飛ばして exit まで進む
        Dim Script As ListBox = Ctl(f, "ExeEventScript")
        ' The script is replaced by a bare label line and exit, and the pointer is reset to its
        ' first line.
        Script.Items.Clear()
        Script.Items.AddRange({"<label x>", "exit;"})
        GameHost.SetField(f, "LinePointer", 0)
        ' Runs on a worker task so a loop that never reaches exit fails at the 5 s Wait instead of
        ' hanging the test run. The result must be True.
        Dim Run As Threading.Tasks.Task(Of Object) = Threading.Tasks.Task.Run(Function() GameHost.CallPrivate(f, "ScriptProcessing"))
        Assert.True(Run.Wait(5000) AndAlso CBool(Run.Result))
        GameHost.EndGame()
    End Sub

    ' かなをローマ字にする（綴りの設定 0 / 1 / 2 は OptionForm の選択肢の順）
    Private Shared Function Romaji(ByVal f As MainForm, ByVal Opt As Short, ByVal ParamArray Kana() As String) As String()
        ' Math.Min caps these eight options at 1, so only Zya and Tya see the value 2. That is why
        ' options 1 and 2 differ only in "jya" and "cya".
        For Each n As String In {"Si", "Zi", "Ti", "Tu", "Hu", "N", "Sya", "Lx"}
            GameHost.SetField(f.us, "RomanOpt_" & n, Math.Min(Opt, 1S))
        Next
        f.us.RomanOpt_Zya = Opt
        f.us.RomanOpt_Tya = Opt
        ' MakeRomanStr reads Kana and fills Roman, which is returned with one entry per kana
        ' string.
        GameHost.SetField(f, "Kana", Kana)
        GameHost.CallPrivate(f, "MakeRomanStr")
        Return DirectCast(Field(f, "Roman"), String())
    End Function

    <Fact>
    Public Sub SpellingOptionsChangeTheGuide()
        ' The form is never shown; it only hosts MakeRomanStr and is disposed at the end.
        ' RomanStyle is shared GameSetting state.
        Dim f As New MainForm()
        GameSetting.RomanStyle = 0
        Dim Kana() As String = {"しじちつふん", "しゃしゅしょ", "じゃじゅじょ", "ちゃちゅちょ", "ぁぃぅぇぉゃゅょゎ"}
        Assert.Equal({"sizitituhun", "syasyusyo", "zyazyuzyo", "tyatyutyo", "lalilulelolyalyulyolwa"}, Romaji(f, 0, Kana))
        Assert.Equal({"shijichitsufunn", "shashusho", "jajujo", "chachucho", "xaxixuxexoxyaxyuxyoxwa"}, Romaji(f, 1, Kana))
        Assert.Equal({"shijichitsufunn", "shashusho", "jyajyujyo", "cyacyucyo", "xaxixuxexoxyaxyuxyoxwa"}, Romaji(f, 2, Kana))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SmallTsuYouonSymbolsAndWideDigits()
        Dim f As New MainForm()
        GameSetting.RomanStyle = 0
        GameSetting.AlphaOpt = False
        ' っ before a consonant doubles it, as in がっこう → gakkou. Elsewhere it stands alone as
        ' "ltu", as in あっ → altu. Katakana spells like hiragana, full-width letters and digits
        ' become half-width, and 漢字 becomes two spaces.
        Assert.Equal({"gakkou", "kitte", "mattya", "kyakkya", "altu", "ltuin", "fairu", "windou", "thi-", "katakana", "ab12[a],.!?", "  "}, _
                     Romaji(f, 0, "がっこう", "きって", "まっちゃ", "きゃっきゃ", "あっ", "っいん", "ふぁいる", "ウィンドウ", "てぃー", "カタカナ", "ＡＢ１２「あ」、。!?", "漢字"))
        ' With option 1, っち doubles as "cchi" and a lone small tsu is "xtu".
        Assert.Equal({"macchi", "axtu"}, Romaji(f, 1, "まっち", "あっ"))
        f.Dispose()
    End Sub

    ' 空のガイドや枠より広い文は出題せず（何も変えない）、出せる問題は枠の中に配置する
    <Fact>
    Public Sub InputWndSettingRefusesWhatCannotBePlayed()
        Dim f As MainForm = ToTitle()
        ' Question 0 has an empty guide, question 1 is a 200-character line, and question 2 is
        ' playable. RndInt maps each number to itself.
        GameHost.SetField(f, "Kana", New String() {"ー", New String("あ"c, 200), "ねこ"})
        GameHost.SetField(f, "Question", New String() {"", "長い", "猫"})
        GameHost.SetField(f, "Roman", New String() {"", "aaaa", "neko"})
        GameHost.SetField(f, "RndInt", New Integer() {0, 1, 2})
        GameHost.SetField(f, "RomanStr", "keep")
        For No As Integer = 0 To 1
            GameHost.SetField(f, "QuestionNo", No)
            ' A True result means the question was refused, and RomanStr keeps its old value
            ' "keep".
            Assert.True(CBool(GameHost.CallPrivate(f, "InputWndSetting")))
            Assert.Equal("keep", CStr(Field(f, "RomanStr")))
        Next
        GameHost.SetField(f, "QuestionNo", 2)
        ' A playable question returns False and replaces RomanStr with its guide.
        Assert.False(CBool(GameHost.CallPrivate(f, "InputWndSetting")))
        Assert.Equal("neko", CStr(Field(f, "RomanStr")))
        Dim p As Point = DirectCast(Field(f, "RomanStr_Point"), Point)
        Dim s As Size = DirectCast(Field(f, "RomanStr_Size"), Size)
        ' The guide must start inside the side margins, end above the limit bar, and the bar must
        ' start at full width.
        Assert.InRange(p.X, GameSetting.IPW_Margin, GameSetting.InputWnd_Size.Width - GameSetting.IPW_Margin - s.Width)
        Assert.InRange(p.Y + s.Height, 0, f.LimitBarPic_Point.Y)
        Assert.Equal(f.LimitBarPic_Size.Width, f.LimitBar_Width)
        GameHost.EndGame()
    End Sub

End Class
