' Runs the typing round of the game. It picks the next question in shuffled order, lays out and
' redraws the input window, checks each key press against the expected string, and counts down a
' time limit. Finishing the string damages the opponent and running out of time damages the
' player; either path can shake the main picture, then waits for sound, voice and message to
' finish before restoring images and checking event thresholds. Control passes through timers: the
' key handler or InputRemainingTimer, then QuakeEffectTimer if enabled, then
' WaitNextQuestionTimer, then DrawNextQuestionTimer, then DrawNextQuestion. InputState gates key
' input, InputPos indexes RomanStr, and EffectsGiven (0 player hit, 1 opponent hit) tells the
' later ticks which side's flags to use.
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole input window in a new bitmap on TempInputWndPic, then shows it in
    ''' InputWndPic. Each item is drawn twice: a shadow shifted one pixel right and down, then the
    ''' text. It relies on RomanStr_Point and RomanStr_Size set by InputWndSetting. The typed part
    ''' is drawn left-aligned at RomanStr_Point. The miss character and the untyped part are
    ''' right-aligned to the full string's right edge, so they land over the tail of the full
    ''' string.
    ''' </summary>
    Public Sub DrawInputStr(ByVal AfterStr As String, ByVal BeforeStr As String, Optional ByVal TypeMissStr As String = "")
        '入力済みの文字＋未入力の文字を描く。
        '入力した文字があってるかどうか判別する場合は引数「TypeMissStr」にも文字を入れる。
        Dim TempGra As Graphics
        Dim TypeMissStr_Size As Size, BeforeStr_Size As Size

        With TempInputWndPic
            '一時保存用PictureBoxを用意する。
            .Refresh()
            ' A new bitmap each call means nothing from the previous frame survives, so every
            ' layer is drawn again below in back-to-front order.
            .Image = New Bitmap(.Size.Width, .Size.Height)
            TempGra = Graphics.FromImage(.Image)
            '枠
            TempGra.DrawImage(IPW_FramePic.Image, 0, 0, .Width, .Height)
            '読み仮名
            If GameSetting.Kana_Enabled = True Then
                DrawShadowText(TempGra, KanaStr, IPW_KanaFont, New Point(KanaStr_Point.X + 1, KanaStr_Point.Y + 1), _
                  GameSetting.IPW_ShadowOpt, GameSetting.IPW_ShadowColor)
                TextRenderer.DrawText(TempGra, KanaStr, IPW_KanaFont, KanaStr_Point, _
                  GameSetting.IPW_FontColor, TextFormatFlags.NoPrefix)
            End If
            '問題文
            DrawShadowText(TempGra, QuestionStr, IPW_Font, New Point(QuestionStr_Point.X + 1, QuestionStr_Point.Y + 1), _
              GameSetting.IPW_ShadowOpt, GameSetting.IPW_ShadowColor)
            TextRenderer.DrawText(TempGra, QuestionStr, IPW_Font, QuestionStr_Point, _
              GameSetting.IPW_FontColor, TextFormatFlags.NoPrefix)
            'タイプミスした文字
            If TypeMissStr <> "" Then
                ' TypeMissStr is the whole tail starting at the missed character, and only its
                ' first character is drawn, in the miss color. For "abc" with InputPos 1, the tail
                ' "bc" puts "b" at X + (W - width("bc")), and BeforeStr "c" is drawn at X + (W -
                ' width("c")) right after it.
                TypeMissStr_Size = TextRenderer.MeasureText(TempGra, TypeMissStr, IPW_Font, Nothing, TextFormatFlags.NoPrefix)
                DrawShadowText(TempGra, TypeMissStr.Substring(0, 1), IPW_Font, _
                          New Point(RomanStr_Point.X + (RomanStr_Size.Width - TypeMissStr_Size.Width) + 1, _
                                    RomanStr_Point.Y + 1), _
                          GameSetting.IPW_ShadowOpt, GameSetting.IPW_ShadowColor)
                TextRenderer.DrawText(TempGra, TypeMissStr.Substring(0, 1), IPW_Font, _
                          New Point(RomanStr_Point.X + (RomanStr_Size.Width - TypeMissStr_Size.Width), _
                                    RomanStr_Point.Y), _
                          GameSetting.IPW_TypeMissColor, TextFormatFlags.NoPrefix)
            End If
            '問題の入力済み文字
            DrawShadowText(TempGra, AfterStr, IPW_Font, New Point(RomanStr_Point.X + 1, RomanStr_Point.Y + 1), _
              GameSetting.IPW_ShadowOpt, GameSetting.IPW_ShadowColor)
            TextRenderer.DrawText(TempGra, AfterStr, IPW_Font, RomanStr_Point, _
              GameSetting.IPW_AfterColor, TextFormatFlags.NoPrefix)
            '問題の未入力文字
            BeforeStr_Size = TextRenderer.MeasureText(TempGra, BeforeStr, IPW_Font, Nothing, TextFormatFlags.NoPrefix)
            ' Measuring the remaining text and subtracting from RomanStr_Size.Width puts it at the
            ' end of the full string. For example, a full width of 100 and a remaining width of 40
            ' place it at X + 60.
            DrawShadowText(TempGra, BeforeStr, IPW_Font, _
                      New Point((RomanStr_Point.X + (RomanStr_Size.Width - BeforeStr_Size.Width)) + 1, _
                                RomanStr_Point.Y + 1), _
                      GameSetting.IPW_ShadowOpt, GameSetting.IPW_ShadowColor)
            TextRenderer.DrawText(TempGra, BeforeStr, IPW_Font, _
                      New Point(RomanStr_Point.X + (RomanStr_Size.Width - BeforeStr_Size.Width), _
                                RomanStr_Point.Y), _
                      GameSetting.IPW_FontColor, TextFormatFlags.NoPrefix)
            'キー入力欄に描画
            TempGra.Dispose()
            ' InputWndPic is given the same Image object that TempInputWndPic holds, not a copy.
            InputWndPic.Image = .Image
        End With
    End Sub

    '問題の設定
    Private Function InputWndSetting() As Boolean
        '出題出来ない問題（入力文字なし・枠に収まらない）ならTrueを返し、何も設定しない
        Dim i As Integer = RndInt(QuestionNo)
        Dim TempRoman As String
        Dim KanaSize As Size, QuestionSize As Size, RomanSize As Size

        'タイプライタモードはローマ字、かな入力モードは読み仮名そのものを入力する
        If GameSetting.InputOpt = 1 Then
            TempRoman = Kana(i)
        Else
            TempRoman = Roman(i)
        End If
        If TempRoman = "" Then Return True

        With TempInputWndPic
            ' The bitmap exists only to get a Graphics for measuring, and it is disposed before
            ' the width check can return.
            Dim TempBitmap As New Bitmap(.Width, .Height)
            Dim TempGra As Graphics = Graphics.FromImage(TempBitmap)
            ' For example, a window width of 400 and a margin of 20 allow lines up to 360 wide.
            Dim DrawWidth As Integer = .Width - GameSetting.IPW_Margin * 2
            If GameSetting.Kana_Enabled = True Then
                KanaSize = TextRenderer.MeasureText(TempGra, Kana(i), IPW_KanaFont, Nothing, TextFormatFlags.NoPrefix)
            End If
            QuestionSize = TextRenderer.MeasureText(TempGra, Question(i), IPW_Font, Nothing, TextFormatFlags.NoPrefix)
            RomanSize = TextRenderer.MeasureText(TempGra, TempRoman, IPW_Font, Nothing, TextFormatFlags.NoPrefix)
            TempGra.Dispose()
            TempBitmap.Dispose()
            ' Every size has already been measured and no shared field has been written yet, so a
            ' rejection leaves the previous question's state intact.
            If KanaSize.Width > DrawWidth Or QuestionSize.Width > DrawWidth Or RomanSize.Width > DrawWidth Then Return True

            KanaStr = Kana(i)
            QuestionStr = Question(i)
            RomanStr = TempRoman
            ' DrawInputStr uses this stored width as the right edge for right-aligning the untyped
            ' and miss text.
            RomanStr_Size = RomanSize

            '制限時間バーを満タンに戻す
            LimitBar_Width = LimitBarPic_Size.Width
            ' The bar width is kept in logical units and scaled by DrawRatio to screen pixels.
            LimitBarPic.Width = CInt(LimitBar_Width * GameSetting.DrawRatio)

            '読み仮名・問題文・ローマ字を上から順に、バーより上に中央揃えで並べる
            Dim y As Integer = CInt(GameSetting.IPW_Margin + (LimitBarPic_Point.Y - GameSetting.IPW_Margin - KanaSize.Height - QuestionSize.Height - RomanSize.Height) / 2)
            KanaStr_Point = New Point(CInt((.Width - KanaSize.Width) / 2), y)
            QuestionStr_Point = New Point(CInt((.Width - QuestionSize.Width) / 2), y + KanaSize.Height)
            RomanStr_Point = New Point(CInt((.Width - RomanSize.Width) / 2), y + KanaSize.Height + QuestionSize.Height)
        End With
        Return False
    End Function

    ''' <summary>
    ''' Moves to the next usable question and starts its timer. Each rejected question adds one to
    ''' QuestionErrCount, and three rejections in a row end the game and return to the title. When
    ''' NextEventFlag is set, it skips this and hands control back to DrawNextQuestionTimer.
    ''' </summary>
    Private Sub DrawNextQuestion()
        'ランダムで変なった次の問題を出す。
        'もし「InputWndSetting」関数がTrueを返したらもう一回ランダムで次の問題を出す。
        '連続でTrueが返った場合は強制的にゲームを終了する。
        If NextEventFlag = False Then
            Do Until QuestionErrCount = 3
                ' Past the last index of RndInt, it starts again from 0 with a fresh shuffle sized
                ' to the current Roman array.
                If QuestionNo < RndInt.Length - 1 Then
                    QuestionNo += 1
                    InputPos = 0
                Else
                    QuestionNo = 0
                    InputPos = 0
                    ' ReDim without Preserve empties the array, and MakeRandomInt then fills every
                    ' slot again.
                    ReDim RndInt(Roman.Length - 1)
                    MakeRandomInt(RndInt.Length)
                End If
                If InputWndSetting() = False Then
                    DrawInputStr("", RomanStr)
                    ' The time limit grows with length. Eight characters at CharInputLimitTime 50
                    ' give 400, which InputRemainingTimer counts down by one per tick.
                    InputLimitTime = RomanStr.Length * GameSetting.CharInputLimitTime
                    InputRemainingTime = InputLimitTime
                    InputState = True
                    InputRemainingTimer.Enabled = True
                    QuestionErrCount = 0
                    Exit Do
                Else
                    QuestionErrCount += 1
                End If
            Loop
            ' A success resets the counter to 0 and leaves the loop, so 3 here means all three
            ' tries failed.
            If QuestionErrCount = 3 Then
                MessageBox.Show("問題の設定が正しくありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                MainPic.Visible = False
                TittleFormShown()
            End If
        Else
            ' The tick runs the event-threshold check again with the same EffectsGiven. Chained
            ' events whose thresholds are already met therefore play one after another before any
            ' question appears.
            DrawNextQuestionTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only when ShownForm is 2 and no event is showing. PressKeyCancel swallows exactly one
    ''' key press and then clears itself. AllInputCount counts every key while input is open,
    ''' InputCount counts correct keys and MissCount counts misses.
    ''' </summary>
    Private Sub MainForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        '「ゲーム中」かつ「イベントを表示中」ではないなら
        Dim BeforeStr As String, AfterStr As String
        Dim KeyWord As String = ""

        If ShownForm = 2 And EventShowFlag = False Then
            '「押したキーはキャンセル」フラグがTrueなら
            If PressKeyCancel = True Then
                PressKeyCancel = False
                Exit Sub
            End If
            '入力待ちならキー入力を受け付ける。
            If InputState = True Then
                '何かキー入力があったら1を足す。
                AllInputCount += 1
                Select Case GameSetting.InputOpt
                    Case 0 'タイプライタモードなら
                        ' In typewriter mode, the expected character takes the case of the pressed
                        ' letter, so "A" and "a" both match; non-letter keys must match exactly.
                        ' Kana mode always compares exactly.
                        If e.KeyChar >= "a" And e.KeyChar <= "z" Then
                            KeyWord = StrConv(RomanStr.Substring(InputPos, 1), VbStrConv.Lowercase)
                        ElseIf e.KeyChar >= "A" And e.KeyChar <= "Z" Then
                            KeyWord = StrConv(RomanStr.Substring(InputPos, 1), VbStrConv.Uppercase)
                        Else
                            KeyWord = RomanStr.Substring(InputPos, 1)
                        End If
                    Case 1 'かな入力モードなら
                        KeyWord = RomanStr.Substring(InputPos, 1)
                End Select
                If KeyWord = e.KeyChar Then
                    InputCount += 1
                    InputPos += 1
                    AfterStr = RomanStr.Substring(0, InputPos)
                    ' Once the last character is typed, nothing remains, so BeforeStr is empty.
                    If InputPos <= RomanStr.Length - 1 Then
                        BeforeStr = RomanStr.Substring(InputPos, RomanStr.Length - InputPos)
                    Else
                        BeforeStr = ""
                    End If
                    DrawInputStr(AfterStr, BeforeStr)
                    ' Damage equals the string length, and the gauge stays proportional. With a
                    ' full width of 200, C_LifeMax 50 and C_LifeValue 30, the gauge is 120 wide.
                    If InputPos = RomanStr.Length Then
                        '入力を終えたらその文字の数だけ敵ライフをへらす。
                        ms.SE_Play(GameSetting.WinSE)
                        ' The same n indexes both WinMsg and WinVoice, so message n and voice n
                        ' play together.
                        Dim n As Short = CShort(New System.Random().Next(GameSetting.WinMsg.Length))
                        md_MsgWnd.DrawMsgChar(GameSetting.WinMsg(n))
                        ms.Voice_Play(GameSetting.WinVoice(n))
                        C_LifeValue -= RomanStr.Length
                        C_LifeGauge_Width = CInt(GameSetting.LifeGauge_Size.Width * (C_LifeValue / GameSetting.C_LifeMax))
                        C_LifeGaugePic.Width = CInt(C_LifeGauge_Width * GameSetting.DrawRatio)

                        ' Clearing InputState blocks keys until the next question starts.
                        ' EffectsGiven 1 tells the quake and next-question ticks that the opponent
                        ' was hit.
                        InputState = False
                        InputRemainingTimer.Enabled = False
                        EffectsGiven = 1
                        'ロゴ画像変更
                        If WinPicFlag = True Then
                            ' The current images are backed up before being overwritten, so
                            ' DrawNextQuestionTimer_Tick can restore them.
                            ImageCopy(MainPic, BackupMainPic)
                            ImageCopy(WinPic, MainPic)
                        End If
                        '顔画像変更
                        If GameSetting.FacePic_Enabled = True AndAlso WinFacePicFlag = True Then
                            ImageCopy(FacePic, BackupFacePic)
                            ImageCopy(WinFacePic, FacePic)
                        End If
                        ' Only one timer starts here: the quake timer enables the wait timer
                        ' itself when the shake ends.
                        If GameSetting.QuakeEffect(1) = True Then
                            ImageCopy(MainPic, QuakeBgPic)
                            QuakeBgPic.Visible = True
                            BlinkCount = 0
                            QuakeEffectTimer.Enabled = True
                        Else
                            WaitNextQuestionTimer.Enabled = True
                        End If
                    End If
                Else
                    'タイプミスした場合は減点。
                    AfterStr = RomanStr.Substring(0, InputPos)
                    ' On a miss, InputPos stays put. BeforeStr skips the expected character, and
                    ' the third argument is the tail starting at it, so DrawInputStr paints that
                    ' character in the miss color. For "abc" at InputPos 1, this gives "a", "c"
                    ' and "bc".
                    If InputPos + 1 <= RomanStr.Length - 1 Then
                        BeforeStr = RomanStr.Substring(InputPos + 1, RomanStr.Length - (InputPos + 1))
                    Else
                        BeforeStr = ""
                    End If
                    DrawInputStr(AfterStr, BeforeStr, RomanStr.Substring(InputPos, RomanStr.Length - InputPos))
                    MissCount += 1
                    ms.SE_Play(GameSetting.TypeMissSE)
                    ' The penalty comes off the remaining time and the bar shrinks to match. For
                    ' example, 300 of 400 minus 50 leaves 250, which is 62.5 percent of the full
                    ' bar. Time that drops to zero here is only acted on at the next timer tick.
                    InputRemainingTime -= GameSetting.TypeMissSubTime
                    LimitBar_Width = CInt(LimitBarPic_Size.Width * (InputRemainingTime / InputLimitTime))
                    LimitBarPic.Width = CInt(LimitBar_Width * GameSetting.DrawRatio)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts the remaining time down by one per tick and resizes the bar. When the time reaches
    ''' zero or below, the player takes damage, and the round ends the same way as a completed
    ''' string but with EffectsGiven 0.
    ''' </summary>
    Private Sub InputRemainingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputRemainingTimer.Tick
        '制限時間をへらしてLB更新
        InputRemainingTime -= 1
        ' For example, 100 of 400 remaining with a full bar width of 300 gives 75.
        LimitBar_Width = CInt(LimitBarPic_Size.Width * (InputRemainingTime / InputLimitTime))
        LimitBarPic.Width = CInt(LimitBar_Width * GameSetting.DrawRatio)
        '制限時間が0以下になったら
        If InputRemainingTime <= 0 Then
            '自分の攻撃モーション
            ms.SE_Play(GameSetting.LoseSE)
            Dim n As Short = CShort(New System.Random().Next(GameSetting.LoseMsg.Length))
            md_MsgWnd.DrawMsgChar(GameSetting.LoseMsg(n))
            ms.Voice_Play(GameSetting.LoseVoice(n))
            '自分のライフ更新
            If GameSetting.P_LifeMode = 0 Then
                ' Gauge mode: damage equals the string length. Setting Left to full width minus
                ' current width keeps the gauge's right edge fixed while it shrinks from the left.
                P_LifeValue -= RomanStr.Length
                P_LifeGauge_Width = CInt(GameSetting.LifeGauge_Size.Width * (P_LifeValue / GameSetting.P_LifeMax))
                P_LifeGaugePic.Width = CInt(P_LifeGauge_Width * GameSetting.DrawRatio)
                P_LifeGauge_Left = GameSetting.LifeGauge_Size.Width - P_LifeGauge_Width
                P_LifeGaugePic.Left = CInt(P_LifeGauge_Left * GameSetting.DrawRatio)
            Else
                ' Count mode: each timeout costs one life. It is shown either as text or by hiding
                ' the icon at the new count, so going from 3 lives to 2 hides P_LifePic(2).
                P_LifeValue -= 1
                If GameSetting.P_LifeOpt = 0 Then
                    DrawStrPic(LifeCountPic, "×" & P_LifeValue)
                Else
                    P_LifePic(P_LifeValue).Visible = False
                End If
            End If

            InputState = False
            InputRemainingTimer.Enabled = False
            EffectsGiven = 0
            'ロゴ画像変更
            If LosePicFlag = True Then
                ImageCopy(MainPic, BackupMainPic)
                ImageCopy(LosePic, MainPic)
            End If
            '顔画像変更
            If GameSetting.FacePic_Enabled = True AndAlso LoseFacePicFlag = True Then
                ImageCopy(FacePic, BackupFacePic)
                ImageCopy(LoseFacePic, FacePic)
            End If
            If GameSetting.QuakeEffect(0) = True Then
                ImageCopy(MainPic, QuakeBgPic)
                QuakeBgPic.Visible = True
                BlinkCount = 0
                QuakeEffectTimer.Enabled = True
            Else
                WaitNextQuestionTimer.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shakes MainPic while BlinkCount is below QuakeBlink * 2, then stops and hands over to the
    ''' wait timer. Counts 0 to 9 step through offsets of five logical pixels scaled by DrawRatio:
    ''' down, back, down and right, back, and so on. Odd counts return to the rest position. Counts
    ''' of 10 and above move nothing, so the picture rests there until the shake ends. The X
    ''' position is based on TittlePic's left edge.
    ''' </summary>
    Private Sub QuakeEffectTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles QuakeEffectTimer.Tick
        '地震のように画像をうねらせる
        Dim xy As Point = New Point(TittlePic.Location.X, 0)

        If GameSetting.QuakeEffect(EffectsGiven) = True Then
            If BlinkCount < GameSetting.QuakeBlink * 2 Then
                If BlinkCount = 0 Then
                    MainPic.Location = New Point(xy.X, CInt(5 * GameSetting.DrawRatio))
                ElseIf BlinkCount = 1 Then
                    MainPic.Location = New Point(xy.X, 0)
                ElseIf BlinkCount = 2 Then
                    MainPic.Location = New Point(CInt(xy.X + (5 * GameSetting.DrawRatio)), CInt(5 * GameSetting.DrawRatio))
                ElseIf BlinkCount = 3 Then
                    MainPic.Location = New Point(xy.X, 0)
                ElseIf BlinkCount = 4 Then
                    MainPic.Location = New Point(xy.X, CInt(5 * GameSetting.DrawRatio))
                ElseIf BlinkCount = 5 Then
                    MainPic.Location = New Point(xy.X, 0)
                ElseIf BlinkCount = 6 Then
                    MainPic.Location = New Point(CInt(xy.X + (5 * GameSetting.DrawRatio)), CInt(5 * GameSetting.DrawRatio))
                ElseIf BlinkCount = 7 Then
                    MainPic.Location = New Point(xy.X, 0)
                ElseIf BlinkCount = 8 Then
                    MainPic.Location = New Point(xy.X, CInt(5 * GameSetting.DrawRatio))
                ElseIf BlinkCount = 9 Then
                    MainPic.Location = New Point(xy.X, 0)
                End If
                BlinkCount += 1
            Else
                QuakeEffectTimer.Enabled = False
                WaitNextQuestionTimer.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Polls each tick and moves on only once the sound effect, message drawing and voice have all
    ''' finished.
    ''' </summary>
    Private Sub WaitNextQuestionTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaitNextQuestionTimer.Tick
        '効果音とメッセージ描写とボイスが終わるまで待つ
        If ms.SEPlaying = False And md_MsgWnd.MW_Drawing = False And ms.VoicePlaying = False Then
            WaitNextQuestionTimer.Enabled = False
            DrawNextQuestionTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the images swapped in for whichever side was hit, hides the quake background,
    ''' clears the message and stops itself. It then compares that side's life with the next row of
    ''' its event table, where column 0 is the life threshold and column 1 the event name. Reaching
    ''' a row's threshold plays that row's event. On the last row, it plays the ending or game over
    ''' instead.
    ''' </summary>
    Private Sub DrawNextQuestionTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawNextQuestionTimer.Tick
        Dim PlayerLife As Integer, PicFlag As Boolean, FacePicFlag As Boolean
        Dim Result As Boolean

        '自分が効果を付与していたならば
        If EffectsGiven = 0 Then
            PlayerLife = P_LifeValue : PicFlag = LosePicFlag : FacePicFlag = LoseFacePicFlag
        Else
            PlayerLife = C_LifeValue : PicFlag = WinPicFlag : FacePicFlag = WinFacePicFlag
        End If
        'ロゴ画像を戻す
        If PicFlag = True Then ImageCopy(BackupMainPic, MainPic)
        '顔画像を戻す
        If GameSetting.FacePic_Enabled = True Then
            If FacePicFlag = True Then ImageCopy(BackupFacePic, FacePic)
        End If
        '効果を元に戻す
        If GameSetting.QuakeEffect(EffectsGiven) = True Then QuakeBgPic.Visible = False
        'メッセージを消す
        md_MsgWnd.DrawMsgStr("")

        DrawNextQuestionTimer.Enabled = False
        'イベントTimer
        If EffectsGiven = 1 Then
            '自分が攻撃した場合勝利イベントの条件チェック
            If PlayerLife <= CInt(GameSetting.WinEventReq(WinReqIndex, 0)) Then
                If WinReqIndex < GameSetting.WinEventReq.GetLength(0) - 1 Then
                    EventStartSetting()
                    ' Looks one row ahead. If life already meets the next threshold, NextEventFlag
                    ' makes DrawNextQuestion come back here to play that event at once.
                    If PlayerLife <= CInt(GameSetting.WinEventReq(WinReqIndex + 1, 0)) Then NextEventFlag = True Else NextEventFlag = False
                    Result = EventProcessing(Sign, GameSetting.WinEventReq(WinReqIndex, 1))
                    WinReqIndex += 1
                    If Result = True Then
                        ' If the event ends while a message is still being drawn, the message
                        ' timer is stopped so it does not keep drawing over the next question.
                        If md_MsgWnd.MW_Drawing = True Then
                            md_MsgWnd.DrawMsgTimer.Enabled = False
                            md_MsgWnd.MW_Drawing = False
                        End If
                        EventEndSetting()
                        PressKeyCancel = False
                        DrawNextQuestion()
                    End If
                Else
                    'エンディング
                    EndingStartSetting()
                    Result = EventProcessing(Sign, "エンディング")
                    If Result = True Then
                        If md_MsgWnd.MW_Drawing = True Then
                            md_MsgWnd.DrawMsgTimer.Enabled = False
                            md_MsgWnd.MW_Drawing = False
                        End If
                        EndingEndSetting()
                    End If
                End If
            Else
                DrawNextQuestion()
            End If
        Else
            '自分のが攻撃された場合敗北イベントの条件チェック
            If PlayerLife <= CInt(GameSetting.LoseEventReq(LoseReqIndex, 0)) Then
                If LoseReqIndex < GameSetting.LoseEventReq.GetLength(0) - 1 Then
                    EventStartSetting()
                    If PlayerLife <= CInt(GameSetting.LoseEventReq(LoseReqIndex + 1, 0)) Then NextEventFlag = True Else NextEventFlag = False
                    Result = EventProcessing(Sign, GameSetting.LoseEventReq(LoseReqIndex, 1))
                    LoseReqIndex += 1
                    If Result = True Then
                        If md_MsgWnd.MW_Drawing = True Then
                            md_MsgWnd.DrawMsgTimer.Enabled = False
                            md_MsgWnd.MW_Drawing = False
                        End If
                        EventEndSetting()
                        PressKeyCancel = False
                        DrawNextQuestion()
                    End If
                Else
                    'ゲームオーバー
                    EndingStartSetting()
                    Result = EventProcessing(Sign, "ゲームオーバー")
                    If Result = True Then
                        If md_MsgWnd.MW_Drawing = True Then
                            md_MsgWnd.DrawMsgTimer.Enabled = False
                            md_MsgWnd.MW_Drawing = False
                        End If
                        ' Hides the main picture before switching to the game over screen.
                        MainPic.Visible = False
                        GameOverFormShown()
                    End If
                End If
            Else
                DrawNextQuestion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills RndInt(0 to MaxValue - 1) with 0 up to MaxValue - 1, then makes MaxValue swaps. Each
    ''' swap takes one position from each generator. Because only swaps are used, the result is
    ''' always a reordering of every index exactly once. RndInt must hold at least MaxValue entries,
    ''' and a MaxValue of 0 skips both loops.
    ''' </summary>
    Private Sub MakeRandomInt(ByVal MaxValue As Integer)
        Dim Random1 As System.Random, Random2 As System.Random
        Dim n1 As Integer, n2 As Integer, n3 As Integer
        ' Next(1, 10) excludes its upper bound, so the addend is 1 to 9.
        Dim Seed As Integer = Environment.TickCount + New System.Random().Next(1, 10)

        Random1 = New System.Random()
        ' Random1 may take the tick count as its seed, so the addend of at least 1 gives the two
        ' generators separate seeds. They pick the two positions of each swap.
        Random2 = New System.Random(Seed)

        For i As Integer = 0 To MaxValue - 1
            RndInt(i) = i
        Next

        For i As Integer = 0 To MaxValue - 1
            n1 = Random1.Next(MaxValue)
            n2 = Random2.Next(MaxValue)

            n3 = RndInt(n1)
            RndInt(n1) = RndInt(n2)
            RndInt(n2) = n3
        Next
    End Sub

End Class
