' Handles the main window's close requests, keyboard input and first display, and parses
' comma-separated point and ARGB color strings. One window switches between screens by the integer
' ShownForm: 0 title, 1 character select, 2 main game, 3 game over, 4 extra page. FormClosing and
' KeyDown each branch on ShownForm. On screens 1 through 4, a close request is cancelled and
' becomes a return to the title or the extra page. On the title screen it saves settings and
' cleans up temporary files. KeyDown sets PressKey and KeyUp clears it, so one physical press
' triggers one action. Shown either starts the PR fade or opens the title screen, and only the
' latter sets MeStartingFlag, the flag that allows the title-screen save on close.
Partial Public Class MainForm
    Inherits Form

#Region "デザイナで追加したコントロール"
#End Region

#Region "変数定義"
    '選択ボタン
    '=============================================
    'おまけ
    '=============================================

    '文字表示クラス
    '=============================================

    '必須クラス
    '=============================================

    '暗号化Key
    '=============================================

    '一時保存DIR
    '=============================================

    'フォント配置
    '=============================================

    '初回起動チェック
    '=============================================
    '=============================================

    'モード選択
    '=============================================
    'キャラ選択
    '=============================================
    'game
    'おまけ
    '=============================================
#End Region

    ''' <summary>
    ''' Splits a string at commas, taking the last two values as X and Y. For example, "120,45": the
    ''' first pass finds the comma at index 3, so retX is 120 and PosStr becomes "45". The second
    ''' pass finds no comma, so retY is 45. A string with no comma leaves X at 0. CInt raises an
    ''' exception on text that isn't numeric.
    ''' </summary>
    Private Function GetPointStructure(ByVal PosStr As String) As Point

        Dim EndFlag As Boolean = False
        Dim FindIndex As Integer
        Dim retX As Integer
        Dim retY As Integer

        ' Each pass consumes one comma-terminated value, and the pass that finds no comma reads
        ' the final value and ends the loop.
        Do Until EndFlag

            FindIndex = PosStr.IndexOf(",")

            If FindIndex > -1 Then

                retX = CInt(PosStr.Remove(FindIndex))
                PosStr = PosStr.Substring(FindIndex + 1)

            Else

                retY = CInt(PosStr)
                EndFlag = True

            End If

        Loop

        Return New Point(retX, retY)

    End Function
    ''' <summary>
    ''' Builds a Color from up to four comma-separated byte values in A, R, G, B order, passed to
    ''' Color.FromArgb as alpha, red, green, blue. For example, "255,10,20,30" gives alpha 255, red
    ''' 10, green 20, blue 30. "255,10" fills only the first two slots, leaving green and blue 0.
    ''' CByte throws on any value outside 0–255, such as "300".
    ''' </summary>
    Private Function ColorFromArgb(ByVal ArgbStr As String) As Color

        Dim retColor(3) As Byte
        Dim EndFlag As Boolean = False
        Dim FindIndex As Integer
        Dim ColorNo As Integer = 0

        Do Until EndFlag

            FindIndex = ArgbStr.IndexOf(",")

            If FindIndex > -1 Then

                ' ColorNo moves to the next slot after each comma, so the value order in the
                ' string sets which channel each number fills.
                retColor(ColorNo) = CByte(ArgbStr.Remove(FindIndex))
                ArgbStr = ArgbStr.Substring(FindIndex + 1)
                ColorNo = ColorNo + 1

            Else

                retColor(ColorNo) = CByte(ArgbStr)
                EndFlag = True

            End If

        Loop

        Return Color.FromArgb(retColor(0), retColor(1), retColor(2), retColor(3))

    End Function

    ''' <summary>
    ''' Handles a close request on each screen. On the title screen with MeStartingFlag set, the
    ''' window really closes after saving. On every other screen, e.Cancel is set to True, so the
    ''' window stays open and the request becomes navigation.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Select Case ShownForm

            Case 0 'MainForm

                ' MeStartingFlag is set in Shown only when the title screen opens directly.
                ' Without it, none of the save, font disposal or temporary-folder cleanup below
                ' runs.
                If MeStartingFlag = True Then
                    '使用していたフォントと音楽を破棄

                    'usのバージョンをアップデート
                    us.VersionInfo = 102
                    ' Both the user settings and the save data are stamped with the same version
                    ' number before being written.
                    sd.VersionInfo = 102
                    '設定ファイルを隠し保存
                    XmlSerialize.U_Serialize(TempFolderPath & "\UserSetting.dat", us)
                    Crypto.Encryption("UserSetting.dat", CryptoKey)
                    XmlSerialize.S_Serialize(TempFolderPath & "\Save.dat", sd)
                    Crypto.Encryption("Save.dat", CryptoKey)

                    ' BGM is stopped before the fonts are disposed and the temporary folders
                    ' removed.
                    ms.BGM_Stop()

                    MW_Font.Dispose()
                    IPW_Font.Dispose()
                    IPW_KanaFont.Dispose()
                    Life_Font.Dispose()

                    '一時ファイル削除
                    My.Computer.FileSystem.DeleteFile(TempFolderPath & "\UserSetting.dat")
                    My.Computer.FileSystem.DeleteFile(TempFolderPath & "\Save.dat")

                    Try

                        ' Removes the whole temporary folder. The BGM and voice temporary folders
                        ' are removed only if they exist, and an exception from any of these steps
                        ' ends the cleanup without stopping the close.
                        My.Computer.FileSystem.DeleteDirectory(TempFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        If My.Computer.FileSystem.DirectoryExists(BGMTempFolderPath) = True Then
                            My.Computer.FileSystem.DeleteDirectory(BGMTempFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        End If

                        If My.Computer.FileSystem.DirectoryExists(VoiceTempFolderPath) = True Then
                            My.Computer.FileSystem.DeleteDirectory(VoiceTempFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        End If
                    Catch ex As Exception

                    End Try


                End If
                '=========================================================================================

            Case 1 'GameStartForm

                ' While BtnClickFlag is set, meaning a choice is being confirmed, close requests
                ' are simply cancelled and no dialog appears.
                If BtnClickFlag = False Then

                    Dim Add_Result As DialogResult
                    Add_Result = MessageBox.Show("タイトルに戻りますか？", "ゲーム中断", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' Either answer cancels the close. Yes also hides the character-select
                    ' background and opens the title screen, while No leaves the screen as it was.
                    Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
                    If Add_Result = Windows.Forms.DialogResult.Yes Then
                        e.Cancel = True

                        SelectBgPic.Visible = False
                        TittleFormShown()
                    ElseIf Add_Result = Windows.Forms.DialogResult.No Then
                        e.Cancel = True

                    End If

                Else
                    e.Cancel = True

                End If

            ' In the main game, the prompt names its destination: the title normally, or the album
            ' screen when ExtraPlayFlag shows the event was started from the extras.
            Case 2 'MainFrom                     

                Dim TextStr As String

                If ExtraPlayFlag = False Then

                    TextStr = "タイトル"

                Else

                    TextStr = "おまけ（アルバム）画面"

                End If

                Dim Add_Result As DialogResult
                Add_Result = MessageBox.Show(TextStr & "に戻りますか？", "ゲーム中断", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す

                If Add_Result = Windows.Forms.DialogResult.Yes Then

                    e.Cancel = True

                    ' Text drawing is stopped by disabling the message window's timer and clearing
                    ' its drawing flag, so no drawing continues after the game screen is hidden.
                    If md_MsgWnd.MW_Drawing = True Then

                        md_MsgWnd.DrawMsgTimer.Enabled = False
                        md_MsgWnd.MW_Drawing = False

                    End If

                    ' Every sound channel and every game timer is stopped before MainPic is
                    ' hidden. This keeps effects, countdowns, the staff roll and pending
                    ' next-question steps from firing on the screen that follows.
                    ms.BGM_Stop()
                    ms.SE_Stop()
                    ms.Voice_Stop()

                    SelectEffectTimer.Enabled = False
                    IPW_EffectTimer.Enabled = False
                    CountDownEffectTimer.Enabled = False
                    QuakeEffectTimer.Enabled = False
                    WaitNextQuestionTimer.Enabled = False
                    DrawNextQuestionTimer.Enabled = False
                    InputRemainingTimer.Enabled = False
                    StaffrollTimer.Enabled = False

                    MainPic.Visible = False

                    If ExtraPlayFlag = False Then
                        TittleFormShown()
                    Else
                        ' When returning to the extras, the page that was open before,
                        ' SelectPageIndex, is shown again, ShownForm goes back to 4, and the extra
                        ' BGM restarts.
                        ExtraBgPic(SelectPageIndex).Visible = True
                        ShownForm = 4
                        ms.BGM_Play(GameSetting.ExtraBGM, True)
                    End If

                ElseIf Add_Result = Windows.Forms.DialogResult.No Then
                    e.Cancel = True

                End If

            Case 3 'GameOverForm

                ' The game-over screen returns to the title at once, without a confirmation
                ' dialog.
                e.Cancel = True
                GameOverPic.Visible = False
                TittleFormShown()

            Case 4 'ExtraWallperPage

                ' The extra page follows the same pattern as character select: no dialog while
                ' BtnClickFlag is set, and Yes hides the current extra page before opening the
                ' title.
                If BtnClickFlag = False Then

                    Dim Add_Result As DialogResult
                    Add_Result = MessageBox.Show("タイトルに戻りますか？", "ゲーム中断", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
                    If Add_Result = Windows.Forms.DialogResult.Yes Then
                        e.Cancel = True

                        ExtraBgPic(SelectPageIndex).Visible = False
                        TittleFormShown()

                    ElseIf Add_Result = Windows.Forms.DialogResult.No Then
                        e.Cancel = True

                    End If

                Else
                    e.Cancel = True

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Dispatches a key press by screen. Only the first KeyDown after a KeyUp is acted on, because
    ''' PressKey stays True until MainForm_KeyUp clears it, so held-key auto-repeat is ignored.
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        'キーはフォームで処理する（フォーカスのあるリンクなどには渡さない）
        e.Handled = True
        ' find records whether the forward or backward search on the character-select screen hit
        ' an enabled entry before wrapping around.
        Dim find As Boolean = False


        If PressKey = False Then

            ' Escape is checked before PressKey is set, and it only calls Close, so what happens
            ' next is decided per screen by MainForm_FormClosing.
            If e.KeyCode = Keys.Escape Then

                Me.Close()

            Else

                PressKey = True

                Select Case ShownForm

                    Case 0 'MainForm

                        If BtnClickFlag = False Then

                            ' ChoiceBtnNo is 0 for start, 1 for exit and 2 for extras, and -1
                            ' means nothing is selected yet. Moving forward is computed on
                            ' ChoiceBtnNo + 1: -1 becomes 0, 1 becomes 2 only if the extras button
                            ' is visible (otherwise 0), and 2 wraps to 0.
                            If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Down Then

                                Select Case ChoiceBtnNo + 1

                                    Case 0
                                        ChoiceBtnNo = 0

                                    Case 1
                                        ChoiceBtnNo = 1

                                    Case 2

                                        If ExtraBtnPic.Visible = True Then

                                            ChoiceBtnNo = 2

                                        Else

                                            ChoiceBtnNo = 0

                                        End If

                                    Case 3
                                        ChoiceBtnNo = 0

                                End Select

                                Select Case ChoiceBtnNo

                                    Case 0
                                        ' Moves the mouse pointer to the center of the newly
                                        ' chosen button so the pointer position matches the
                                        ' keyboard selection. CInt rounds half to even, so a width
                                        ' of 101 gives 50.5 and then 50.
                                        Cursor.Position = StartBtnPic.PointToScreen(New Point(CInt(StartBtnPic.Width / 2), CInt(StartBtnPic.Height / 2)))

                                    Case 1
                                        Cursor.Position = ExitBtnPic.PointToScreen(New Point(CInt(ExitBtnPic.Width / 2), CInt(ExitBtnPic.Height / 2)))

                                    Case 2
                                        Cursor.Position = ExtraBtnPic.PointToScreen(New Point(CInt(ExtraBtnPic.Width / 2), CInt(ExtraBtnPic.Height / 2)))

                                End Select

                            ElseIf e.KeyCode = Keys.Left Or e.KeyCode = Keys.Up Then

                                ' Moving back is computed on ChoiceBtnNo - 1. Nothing selected
                                ' (-1) goes to 0. Start (0) wraps to extras if that button is
                                ' visible, otherwise to exit. Exit goes to start, and extras goes
                                ' to exit.
                                Select Case ChoiceBtnNo - 1

                                    Case -2
                                        ChoiceBtnNo = 0

                                    Case -1

                                        If ExtraBtnPic.Visible = True Then

                                            ChoiceBtnNo = 2

                                        Else

                                            ChoiceBtnNo = 1

                                        End If

                                    Case 0
                                        ChoiceBtnNo = 0

                                    Case 1
                                        ChoiceBtnNo = 1

                                End Select

                                Select Case ChoiceBtnNo

                                    Case 0
                                        Cursor.Position = StartBtnPic.PointToScreen(New Point(CInt(StartBtnPic.Width / 2), CInt(StartBtnPic.Height / 2)))

                                    Case 1
                                        Cursor.Position = ExitBtnPic.PointToScreen(New Point(CInt(ExitBtnPic.Width / 2), CInt(ExitBtnPic.Height / 2)))

                                    Case 2
                                        Cursor.Position = ExtraBtnPic.PointToScreen(New Point(CInt(ExtraBtnPic.Width / 2), CInt(ExtraBtnPic.Height / 2)))

                                End Select

                            Else
                                If e.KeyCode = Keys.Enter Then

                                    ' Enter does nothing until a button has been chosen by arrow
                                    ' keys, since ChoiceBtnNo stays -1 until then.
                                    If ChoiceBtnNo > -1 Then

                                        Select Case ChoiceBtnNo

                                            Case 0
                                                StartBtn_Enter()

                                            Case 1
                                                ExitBtn_Enter()

                                            Case 2
                                                ExtraBtn_Enter()

                                        End Select
                                    End If
                                End If
                            End If
                        End If

                    Case 1 'GameStartForm

                        If BtnClickFlag = False Then

                            If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Down Then

                                ' Searches forward for the next character whose EntryChar is True,
                                ' then wraps from index 0. For example, with EntryCount 4,
                                ' EntryChar True, False, True, False and ChoiceCharNo 2: index 3
                                ' is False, so the wrap loop over 0–2 picks 0. If ChoiceCharNo is
                                ' already the last index, only the wrap loop runs.
                                If ChoiceCharNo + 1 <= GameSetting.EntryCount - 1 Then

                                    For I = ChoiceCharNo + 1 To GameSetting.EntryCount - 1

                                        If GameSetting.EntryChar(I) = True Then

                                            ChoiceCharNo = I
                                            find = True

                                            Exit For

                                        End If

                                    Next

                                    If find = False Then

                                        For I = 0 To ChoiceCharNo

                                            If GameSetting.EntryChar(I) = True Then

                                                ChoiceCharNo = I

                                                Exit For

                                            End If

                                        Next

                                    End If

                                Else

                                    For I = 0 To ChoiceCharNo

                                        If GameSetting.EntryChar(I) = True Then

                                            ChoiceCharNo = I

                                            Exit For

                                        End If

                                    Next

                                End If

                                ' CharChange is called after ChoiceCharNo is updated so the
                                ' display reflects the new character. The pointer is then centered
                                ' on that character's button.
                                CharChange()
                                Cursor.Position = SelectBtnPic(ChoiceCharNo).PointToScreen(New Point(CInt(SelectBtnPic(ChoiceCharNo).Width / 2), CInt(SelectBtnPic(ChoiceCharNo).Height / 2)))

                            ElseIf e.KeyCode = Keys.Left Or e.KeyCode = Keys.Up Then

                                ' The backward search mirrors the forward one, scanning down from
                                ' ChoiceCharNo - 1 and then wrapping from the last index down to
                                ' the current one. With the same flags and ChoiceCharNo 0, the
                                ' wrap loop checks 3 (False) and then 2 (True), choosing 2.
                                If ChoiceCharNo - 1 >= 0 Then

                                    For I = ChoiceCharNo - 1 To 0 Step -1

                                        If GameSetting.EntryChar(I) = True Then

                                            ChoiceCharNo = I
                                            find = True

                                            Exit For

                                        End If

                                    Next

                                    If find = False Then

                                        For I = GameSetting.EntryCount - 1 To ChoiceCharNo Step -1

                                            If GameSetting.EntryChar(I) = True Then

                                                ChoiceCharNo = I

                                                Exit For

                                            End If

                                        Next

                                    End If

                                Else

                                    For I = GameSetting.EntryCount - 1 To ChoiceCharNo Step -1

                                        If GameSetting.EntryChar(I) = True Then

                                            ChoiceCharNo = I

                                            Exit For

                                        End If

                                    Next

                                End If

                                CharChange()
                                Cursor.Position = SelectBtnPic(ChoiceCharNo).PointToScreen(New Point(CInt(SelectBtnPic(ChoiceCharNo).Width / 2), CInt(SelectBtnPic(ChoiceCharNo).Height / 2)))

                            Else
                                If e.KeyCode = Keys.Enter Then

                                    ' Setting BtnClickFlag locks character navigation and close
                                    ' prompts. The selection sound then plays, and
                                    ' CharDecidedTimer carries on the confirmation.
                                    BtnClickFlag = True
                                    ms.SE_Play(GameSetting.SelectSE)
                                    CharDecidedTimer.Enabled = True

                                End If

                            End If

                        Else

                            ' After a character is confirmed, Enter either asks the info window to
                            ' cancel its text drawing or, if nothing is being drawn, stops the
                            ' voice.
                            If e.KeyCode = Keys.Enter Then

                                If md_InfoWnd.MW_Drawing = True Then
                                    md_InfoWnd.MW_Cancel = True
                                Else

                                    ms.Voice_Stop()

                                End If

                            End If

                        End If

                    Case 2 'MainFrom                     

                        ' SelectFlag means a list of choices is on screen. Arrow keys are ignored
                        ' while SelectEffectTimer is running, so the selection can't move during
                        ' the confirmation blink.
                        If SelectFlag = True Then

                            If SelectEffectTimer.Enabled = False Then

                                If e.KeyCode = Keys.Down Then


                                    If ExtraPlayFlag = False Then

                                        ' In normal play the cursor moves one row within
                                        ' SelectStr's first dimension and stops at either end
                                        ' without wrapping.
                                        If ChoiceSelectNo + 1 <= SelectStr.GetLength(0) - 1 Then

                                            ChoiceSelectNo = ChoiceSelectNo + 1
                                            DrawSelectStrRect()


                                        End If

                                    Else '既読チェック付き検索

                                        ' In extras mode, only rows whose third column parses as
                                        ' True can be chosen, so the search skips the others. For
                                        ' example, with ChoiceSelectNo 0 and flags True, False,
                                        ' True, pressing Down tries row 1 and then picks row 2. If
                                        ' no later row qualifies, the selection stays where it
                                        ' was.
                                        Dim SearchLoopCount As Short = ChoiceSelectNo

                                        ' ChoiceSelectNo of -1 means no choice is selectable, and
                                        ' then the arrow keys do nothing.
                                        If ChoiceSelectNo > -1 Then

                                            Do Until SearchLoopCount >= SelectStr.GetLength(0) - 1

                                                SearchLoopCount = SearchLoopCount + 1

                                                If CBool(SelectStr(SearchLoopCount, 2)) = True Then

                                                    ChoiceSelectNo = SearchLoopCount
                                                    DrawSelectStrRect()

                                                    Exit Do

                                                End If

                                            Loop

                                        End If

                                    End If

                                ElseIf e.KeyCode = Keys.Up Then

                                    If ExtraPlayFlag = False Then

                                        If ChoiceSelectNo - 1 >= 0 Then

                                            ChoiceSelectNo = ChoiceSelectNo - 1
                                            DrawSelectStrRect()

                                        End If

                                    Else '既読チェック付き検索

                                        Dim SearchLoopCount As Short = ChoiceSelectNo

                                        If ChoiceSelectNo > -1 Then

                                            Do Until SearchLoopCount <= 0

                                                SearchLoopCount = SearchLoopCount - 1

                                                If CBool(SelectStr(SearchLoopCount, 2)) = True Then

                                                    ChoiceSelectNo = SearchLoopCount
                                                    DrawSelectStrRect()

                                                    Exit Do

                                                End If

                                            Loop

                                        End If

                                    End If

                                ElseIf e.KeyCode = Keys.Enter Then

                                    If ChoiceSelectNo > -1 Then

                                        ms.SE_Play(GameSetting.ClickSE)

                                        ' A confirmed choice plays the click sound and starts
                                        ' SelectEffectTimer with BlinkCount 3, and the timer
                                        ' drives the highlight blink.
                                        BlinkCount = 3
                                        SelectEffectTimer.Enabled = True

                                    Else

                                        ' With no selectable choice, Enter tells the player the
                                        ' events are unviewed. Closing the dialog with OK clears
                                        ' EventShowFlag and ends the extra event.
                                        Dim Add_Result As DialogResult
                                        Add_Result = MessageBox.Show("表示されている選択肢のイベントは未閲覧のため選択出来ません", "ゲーム中断", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す

                                        If Add_Result = Windows.Forms.DialogResult.OK Then

                                            EventShowFlag = False
                                            ExtraEventEndSetting()

                                        End If

                                    End If

                                End If

                            End If

                        Else

                            If e.KeyCode = Keys.Enter Then

                                ' Outside a choice list, the first Enter asks the message window
                                ' to cancel its text drawing. A later Enter, once drawing has
                                ' stopped, stops the voice and lets the script advance.
                                If md_MsgWnd.MW_Drawing = True Then

                                    md_MsgWnd.MW_Cancel = True

                                Else

                                    ms.Voice_Stop()

                                    If EventShowFlag = True Then

                                        ' When ScriptProcessing returns True, any text drawing
                                        ' still running is stopped. The next step is then chosen
                                        ' from the event that was running.
                                        If ScriptProcessing() = True Then

                                            If md_MsgWnd.MW_Drawing = True Then

                                                md_MsgWnd.DrawMsgTimer.Enabled = False
                                                md_MsgWnd.MW_Drawing = False

                                            End If

                                            If ExtraPlayFlag = False Then

                                                ' Event names are compared as Sign prefixed to the
                                                ' name. The opening leads to game start, the ending
                                                ' to the ending wrap-up, and the game-over event
                                                ' hides MainPic and shows the game-over screen. Any
                                                ' other event ends and draws the next question.
                                                If ExeEventName = Sign & "オープニング" Then

                                                    GameStartSetting()

                                                ElseIf ExeEventName = Sign & "エンディング" Then

                                                    EndingEndSetting()

                                                ElseIf ExeEventName = Sign & "ゲームオーバー" Then

                                                    MainPic.Visible = False
                                                    GameOverFormShown()

                                                Else

                                                    EventEndSetting()
                                                    DrawNextQuestion()

                                                End If

                                            Else

                                                ' In extras mode every finished event returns
                                                ' through ExtraEventEndSetting, whatever its name.
                                                ExtraEventEndSetting()

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    Case 3 'GameOverForm
                        If e.KeyCode = Keys.Enter Then

                            GameOverPic.Visible = False
                            TittleFormShown()

                        End If

                    Case 4

                        ' Finds the run of indices in ThumbnailAddPageIndex that belong to the
                        ' current page, and the scan stops at the first index after that run. For
                        ' example, {0,0,0,1,1} with SelectPageIndex 1 gives FindStart 3, FindEnd 4
                        ' and PageMaxThumbnail 2. A page with no entries leaves both at 0, which
                        ' gives 1.
                        If BtnClickFlag = False Then

                            'スワイプ検索
                            Dim TargetPage As Boolean = False
                            Dim FindStart As Integer
                            Dim FindEnd As Integer

                            For I = 0 To GameSetting.ThumbnailAddPageIndex.Length - 1

                                If GameSetting.ThumbnailAddPageIndex(I) = SelectPageIndex Then

                                    If TargetPage = False Then

                                        FindStart = I
                                        FindEnd = I
                                        TargetPage = True

                                    Else

                                        FindEnd = I

                                    End If

                                ElseIf TargetPage = True Then

                                    Exit For

                                End If

                            Next

                            Dim PageMaxThumbnail As Integer = FindEnd - FindStart + 1

                            If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Down Then

                                ' Thumbnail selection moves only when the page has more than one
                                ' thumbnail, and it wraps within the page's run. In the example
                                ' above, Right from 4 goes to 3 and Left from 3 goes to 4.
                                If PageMaxThumbnail > 1 Then

                                    If SelectThumbnailIndex + 1 <= FindEnd Then

                                        SelectThumbnailIndex = SelectThumbnailIndex + 1

                                    Else

                                        SelectThumbnailIndex = FindStart

                                    End If

                                    ' ThumbnailChange runs after SelectThumbnailIndex is updated,
                                    ' and the pointer is then centered on the newly selected
                                    ' thumbnail.
                                    ThumbnailChange()
                                    Cursor.Position = ThumbnailPic(SelectThumbnailIndex).PointToScreen(New Point(CInt(ThumbnailPic(SelectThumbnailIndex).Width / 2), CInt(ThumbnailPic(SelectThumbnailIndex).Height / 2)))

                                End If

                            ElseIf e.KeyCode = Keys.Left Or e.KeyCode = Keys.Up Then

                                If PageMaxThumbnail > 1 Then

                                    If SelectThumbnailIndex - 1 >= FindStart Then

                                        SelectThumbnailIndex = SelectThumbnailIndex - 1

                                    Else

                                        SelectThumbnailIndex = FindEnd

                                    End If

                                    ThumbnailChange()
                                    Cursor.Position = ThumbnailPic(SelectThumbnailIndex).PointToScreen(New Point(CInt(ThumbnailPic(SelectThumbnailIndex).Width / 2), CInt(ThumbnailPic(SelectThumbnailIndex).Height / 2)))

                                End If

                            ElseIf e.KeyCode = Keys.Enter Then

                                ThumbnailBtn_Enter()

                            ElseIf e.KeyCode = Keys.PageUp Then

                                ' PageUp moves to the next page index and PageDown to the previous
                                ' one, clamped to the range 0 to PageCount - 1, with no wrap.
                                If SelectPageIndex + 1 <= PageCount - 1 Then

                                    SelectPageIndex = SelectPageIndex + 1
                                    NextPageChange()

                                End If

                            ElseIf e.KeyCode = Keys.PageDown Then

                                If SelectPageIndex - 1 >= 0 Then

                                    SelectPageIndex = SelectPageIndex - 1
                                    PrevPageChange()

                                End If

                            End If

                        End If

                End Select

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clearing PressKey here re-enables MainForm_KeyDown. The next press is handled only after the
    ''' key has been released.
    ''' </summary>
    Private Sub MainForm_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        If PressKey = True Then
            PressKey = False

        End If

    End Sub

    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'Load で閉じられたフォームには Shown を処理しない（Mono は Close 後も Shown を起こす）
        If IsDisposed Then Exit Sub
        ' With PRFlag set, the PR image is shown and its fade-out timer started, and the title
        ' screen is left for later. Otherwise MeStartingFlag is set and the title opens at once,
        ' which also allows the save-and-cleanup step in MainForm_FormClosing.
        If GameSetting.PRFlag = True Then

            PRPic.Visible = True
            PR_FadeOutTimer.Enabled = True

        Else

            MeStartingFlag = True
            TittleFormShown()

        End If

    End Sub

End Class
