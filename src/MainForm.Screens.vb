' Runs the play, staff-roll, game-over and extra screens of the main form. When the script
' presents choices, DrawSelectStr lays them out and DrawSelectStrRect paints them. A click starts
' SelectEffectTimer, whose ticks blink the highlight and then jump the event script to the chosen
' label. Clicks on the message window advance the script through ScriptProcessing and, once an
' event ends, pick the follow-up screen by event name. The extra screen builds thumbnail buttons
' from "event\label" settings and starts an event at a label after the click sound ends. Shared
' flags such as SelectFlag, EventShowFlag, BtnClickFlag, ExtraPlayFlag and ShownForm decide how
' every mouse handler reacts.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'メインフォーム上に存在する、主コントロール以外のコントロールの宣言。
    '複数定義されているコントロールに関しては、配列構造で宣言を行っている

    '==================================================================
    'ゲーム中でのテキスト関係処理用
    '==================================================================
    '==================================================================

    '==================================================================
    'フォーム遷移
    '==================================================================
    '==================================================================

    'プレイでの選択文章の配置設定
    Private Sub DrawSelectStr()
        ' SelectStr is read as a two-dimensional table with one row per choice: column 0 is the
        ' shown text, column 1 the jump label and column 2 a read flag converted with CBool.
        Dim Count As Integer = SelectStr.GetLength(0)
        ' The position and size arrays are rebuilt with one slot per choice, so their indexes
        ' match the rows of SelectStr.
        ReDim SelectStrPoint(Count - 1)
        ReDim SelectStrSize(Count - 1)

        '余白の内側に一行ずつ、前の選択肢の測った高さの分だけ下へ並べる（TempMsgWndPic上の座標）
        'マウスの範囲は下端の行も含むので、選択肢の間を1ドットあける
        Dim Top As Integer = GameSetting.MW_Margin
        For i As Integer = 0 To Count - 1
            SelectStrSize(i) = TextRenderer.MeasureText(SelectStr(i, 0), MW_Font, Nothing, TextFormatFlags.NoPrefix)
            SelectStrPoint(i) = New Point(GameSetting.MW_Margin, Top)
            ' Each row starts one pixel below the previous row's measured height. For example,
            ' with a margin of 8 and rows 18 high, the tops are 8, 27 and 46.
            Top += SelectStrSize(i).Height + 1
        Next

        'おまけ再生では既読の最初の選択肢から（なければ-1）
        ChoiceSelectNo = 0
        ' Outside extra play the first choice starts selected. In extra play the loop runs
        ' backwards, so the last assignment leaves the lowest read row. For read flags False,
        ' True, True it ends at 1, and with no read rows it stays -1, which the click handler
        ' treats as "nothing selectable".
        If ExtraPlayFlag = True Then
            ChoiceSelectNo = -1
            For i As Integer = Count - 1 To 0 Step -1
                If CBool(SelectStr(i, 2)) = True Then ChoiceSelectNo = CShort(i)
            Next
        End If

        ' SelectBlink must be True for the highlight to show on the first paint. SelectFlag makes
        ' MsgWndPic_MouseUp treat clicks as choice picks instead of message advances.
        SelectBlink = True
        SelectFlag = True
        DrawSelectStrRect()
    End Sub

    'プレイでの選択文章描画処理
    Private Sub DrawSelectStrRect()
        Dim gr As Graphics

        With TempMsgWndPic
            .Refresh()
            ' A new bitmap is made on every call, and the frame image is stretched over it, so
            ' each repaint starts from a blank window.
            .Image = New Bitmap(.Size.Width, .Size.Height)
            gr = Graphics.FromImage(.Image)
            gr.DrawImage(MW_FramePic.Image, 0, 0, .Width, .Height)

            For i As Integer = 0 To SelectStr.GetLength(0) - 1
                ' The highlight rectangle is drawn only for the selected row and only while
                ' SelectBlink is on, which is what lets the timer make it blink by toggling the
                ' flag.
                If ChoiceSelectNo = i And SelectBlink = True Then
                    gr.FillRectangle(New SolidBrush(GameSetting.MW_RectColor), _
                    SelectStrPoint(i).X, SelectStrPoint(i).Y, _
                    SelectStrSize(i).Width, SelectStrSize(i).Height)
                End If

                ' In normal play every choice uses the configured font and shadow colours. In
                ' extra play, rows whose read flag is False are greyed so they read as
                ' unavailable.
                If ExtraPlayFlag = False Then
                    ' The shadow is drawn first, one pixel right and down, so the main text
                    ' painted next sits on top of it.
                    DrawShadowText(gr, SelectStr(i, 0), MW_Font, New Point(SelectStrPoint(i).X + 1, SelectStrPoint(i).Y + 1), GameSetting.MW_ShadowOpt, GameSetting.MW_ShadowColor)
                    TextRenderer.DrawText(gr, SelectStr(i, 0), MW_Font, SelectStrPoint(i), GameSetting.MW_FontColor, TextFormatFlags.NoPrefix)
                Else
                    If CType(SelectStr(i, 2), Boolean) = True Then
                        DrawShadowText(gr, SelectStr(i, 0), MW_Font, New Point(SelectStrPoint(i).X + 1, SelectStrPoint(i).Y + 1), GameSetting.MW_ShadowOpt, GameSetting.MW_ShadowColor)
                        TextRenderer.DrawText(gr, SelectStr(i, 0), MW_Font, SelectStrPoint(i), GameSetting.MW_FontColor, TextFormatFlags.NoPrefix)
                    Else
                        DrawShadowText(gr, SelectStr(i, 0), MW_Font, New Point(SelectStrPoint(i).X + 1, SelectStrPoint(i).Y + 1), GameSetting.MW_ShadowOpt, Color.DarkGray)
                        TextRenderer.DrawText(gr, SelectStr(i, 0), MW_Font, SelectStrPoint(i), Color.Gainsboro, TextFormatFlags.NoPrefix)
                    End If
                End If
            Next
        End With
        ' The finished image is handed to the visible MsgWndPic, while TempMsgWndPic only serves
        ' as the off-screen drawing surface.
        gr.Dispose()
        MsgWndPic.Image = TempMsgWndPic.Image
    End Sub

    '選択文章選択時の点滅エフェクト処理
    Private Sub SelectEffectTimer_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles SelectEffectTimer.Tick
        ' The click handler sets BlinkCount to 3, so ticks 3, 2, 1 and 0 switch the highlight off,
        ' on, off and on and repaint each time. The fifth tick, at -1, runs the jump.
        If BlinkCount >= 0 Then
            If BlinkCount = 3 Then
                SelectBlink = False
            ElseIf BlinkCount = 2 Then
                SelectBlink = True
            ElseIf BlinkCount = 1 Then
                SelectBlink = False
            ElseIf BlinkCount = 0 Then
                SelectBlink = True
            End If
            DrawSelectStrRect()
            BlinkCount -= 1
        Else
            ' The timer is stopped before the script runs, and SelectFlag is cleared so later
            ' clicks go back to advancing messages.
            SelectEffectTimer.Enabled = False
            SelectFlag = False

            ' The jump looks for a line in ExeEventScript that is exactly "<label " plus the
            ' chosen row's column-1 label plus ">". If ExeEventScript is empty, the loop body
            ' never runs and nothing happens.
            For i As Integer = 0 To ExeEventScript.Items.Count - 1
                If "<label " & SelectStr(ChoiceSelectNo, 1) & ">" = CType(ExeEventScript.Items.Item(i), String) Then
                    ' The label is passed to SetExeLabelFlag before the script resumes;
                    ' ExtraFormShown later reads GetExeLabelFlag for the same labels to enable
                    ' thumbnails.
                    SetExeLabelFlag(SelectStr(ChoiceSelectNo, 1))
                    ' Thread.Sleep holds the handler for 500 ms before the message area is cleared
                    ' and the script resumes.
                    Thread.Sleep(500)
                    md_MsgWnd.DrawMsgStr("")

                    ' The script resumes on the line after the label, so the label line itself is
                    ' not executed again.
                    LinePointer = i + 1

                    ' A False result from ScriptProcessing leaves the event running and returns
                    ' here. A True result means the event has ended and the follow-up screen must
                    ' be chosen.
                    If ScriptProcessing() = False Then Exit Sub

                    ' Any message still being typed is stopped so its timer cannot draw over the
                    ' next screen.
                    If md_MsgWnd.MW_Drawing = True Then md_MsgWnd.DrawMsgTimer.Enabled = False : md_MsgWnd.MW_Drawing = False

                    ' Events named with Sign plus the opening or ending name get their own
                    ' follow-up. Other normal events return to the question flow, and extra play
                    ' always returns to the extra page.
                    If ExtraPlayFlag = False Then
                        If ExeEventName = Sign & "オープニング" Then
                            GameStartSetting()
                        ElseIf ExeEventName = Sign & "エンディング" Then
                            EndingEndSetting()
                        Else
                            EventEndSetting() : PressKeyCancel = False : DrawNextQuestion()
                        End If
                    Else
                        ExtraEventEndSetting()
                    End If
                    Exit Sub
                ElseIf i = ExeEventScript.Items.Count - 1 Then
                    MessageBox.Show("ラベル（" & SelectStr(ChoiceSelectNo, 1) & ") が存在しないため、イベントを実行出来ません", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    EventShowFlag = False
                    If ExtraPlayFlag = False Then
                        If ExeEventName = Sign & "オープニング" Then
                            GameStartSetting()
                        ElseIf ExeEventName = Sign & "エンディング" Then
                            EndingEndSetting()
                        Else
                            EventEndSetting() : PressKeyCancel = False : DrawNextQuestion()
                        End If
                    Else
                        ExtraEventEndSetting()
                    End If
                    Exit Sub
                End If
            Next i
        End If
    End Sub

    'メッセージ再設定
    Private Sub MsgReSetting(ByRef Msg() As String, ByRef Voice() As String, ByVal ScriptData As String)
        Dim MsgEndFlag As Boolean       'メッセージエンドフラグ
        Dim i As Integer                '配列インデックス
        Dim y As Integer                'スクリプトデータ要素数
        Dim z As Integer                '文字列中の区切り文字インデックス
        Dim TempStr As String           '一時的な文字列

        ' GetItemCount decides how many slots both arrays get. The loop below fills one slot per
        ' entry and relies on that count matching.
        y = GetItemCount(ScriptData)
        MsgEndFlag = False
        i = 0

        ReDim Msg(y - 1)
        ReDim Voice(y - 1)
        ' Cutting two leading characters and the last one turns input such as <"Hi":a1>,<"Yo":b2>
        ' into Hi":a1>,<"Yo":b2. The loop then splits it into Msg Hi and Yo and Voice a1 and b2.
        ScriptData = ScriptData.Substring(2)
        ScriptData = ScriptData.Remove(ScriptData.Length - 1)

        'スクリプトにて設定されているメッセージとボイスを抽出
        While MsgEndFlag = False
            ' Each entry ends where the text >,<" begins. Skipping four characters lands on the
            ' first character of the next message.
            z = ScriptData.IndexOf(">,<" & ControlChars.Quote)
            If z > -1 Then
                TempStr = ScriptData.Remove(z)
                ScriptData = ScriptData.Substring(z + 4)
                ' Every entry must contain ": to split the message from the voice; without it
                ' IndexOf returns -1 and Remove throws ArgumentOutOfRangeException.
                z = TempStr.IndexOf(ControlChars.Quote & ":")
                Msg(i) = TempStr.Remove(z)
                Voice(i) = TempStr.Substring(z + 2)
                i += 1
            Else
                ' With no separator left, the remainder is the last entry, so the loop ends after
                ' filling it.
                z = ScriptData.IndexOf(ControlChars.Quote & ":")
                Msg(i) = ScriptData.Remove(z)
                Voice(i) = ScriptData.Substring(z + 2)
                MsgEndFlag = True
            End If
        End While
    End Sub

    'メッセージボックスマウスクリック処理
    Private Sub MsgWndPic_MouseUp( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles MsgWndPic.MouseUp
        Dim DialogRes As DialogResult

        ' Only the left button is handled; other buttons are ignored here.
        Select Case e.Button
            Case MouseButtons.Left
                If SelectFlag = True Then
                    ' Clicks during the blink are ignored, so a choice cannot be picked twice.
                    If SelectEffectTimer.Enabled = False Then
                        ' ChoiceSelectNo is -1 only when extra play found no read choice. The
                        ' event then cannot go on, and it is closed back to the extra screen.
                        If ChoiceSelectNo > -1 Then
                            ms.SE_Play(GameSetting.ClickSE)
                            BlinkCount = 3
                            SelectEffectTimer.Enabled = True
                        Else
                            DialogRes = MessageBox.Show( _
                            "表示されている選択肢のイベントは未閲覧のため選択出来ません", _
                            "ゲーム中断", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation _
                            )

                            If DialogRes = Windows.Forms.DialogResult.OK Then
                                EventShowFlag = False
                                ExtraEventEndSetting()
                            End If
                        End If
                    End If
                Else
                    ' The first click while a message is being typed only sets MW_Cancel on
                    ' md_MsgWnd; the next click advances the script.
                    If md_MsgWnd.MW_Drawing = True Then
                        md_MsgWnd.MW_Cancel = True
                    Else
                        ms.Voice_Stop()

                        If EventShowFlag = True Then
                            ' As in the choice jump, a True result means the event has finished.
                            ' This is the only follow-up path here that also leads to the
                            ' game-over screen.
                            If ScriptProcessing() = True Then
                                If md_MsgWnd.MW_Drawing = True Then md_MsgWnd.DrawMsgTimer.Enabled = False : md_MsgWnd.MW_Drawing = False

                                If ExtraPlayFlag = False Then
                                    If ExeEventName = Sign & "オープニング" Then
                                        GameStartSetting()
                                    ElseIf ExeEventName = Sign & "エンディング" Then
                                        EndingEndSetting()
                                    ElseIf ExeEventName = Sign & "ゲームオーバー" Then
                                        MainPic.Visible = False
                                        GameOverFormShown()
                                    Else
                                        EventEndSetting() : PressKeyCancel = False : DrawNextQuestion()
                                    End If
                                Else
                                    ExtraEventEndSetting()
                                End If
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    '設定ファイル書き込み
    Private Sub WriteSaveData()
        ' The save data is written as plain XML into the temp folder, encrypted under the name
        ' Save.dat with CryptoKey, and only then is the plain file deleted. Deleting earlier would
        ' leave nothing to encrypt.
        XmlSerialize.S_Serialize(TempFolderPath & "\Save.dat", sd)
        Crypto.Encryption("Save.dat", CryptoKey)
        My.Computer.FileSystem.DeleteFile(TempFolderPath & "\Save.dat")
    End Sub

    'スタッフロール描画
    Private Sub DrawStaffroll()
        ' The message window and face are hidden so that only the background remains behind the
        ' staff roll.
        FacePic.Visible = False
        MsgWndPic.Visible = False

        PictureBoxImgFormat(StaffrollPic)

        ' A monotone copy of the current background is stored in TempMainPic before the fade, then
        ' shown once the fade ends.
        TempMainPic.Image = PictureDraw.MonotoneEffect(MainPic.Image, 1)
        PictureDraw.FadeOut(MainPic, MainPic.Image, 0)
        MainPic.Image = TempMainPic.Image
        ' In StaffrollMode 0 the roll appears at once over the monotone background. In other modes
        ' the handler waits two seconds, fades the background again and clears it to the back
        ' colour before showing the roll.
        If GameSetting.StaffrollMode = 0 Then
            StaffrollPic.Visible = True
            StaffrollTimer.Enabled = True
            ms.BGM_Play(GameSetting.StaffrollBGM, False)
        Else
            StaffrollTimer.Enabled = True
            Thread.Sleep(2000)
            ms.BGM_Play(GameSetting.StaffrollBGM, False)
            PictureDraw.FadeOut(MainPic, MainPic.Image, 1)
            PictureDraw.DrawBackColor(MainPic)
            StaffrollPic.Visible = True
        End If
    End Sub

    Private Sub StaffrollTimer_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles StaffrollTimer.Tick

        ' Each tick draws the message at MsgPointer and moves to the next one. Once the pointer
        ' passes the last message, the screen fades out and the title screen follows. MsgPointer
        ' is not reset in this handler.
        If MsgPointer < GameSetting.StaffrollMsg.Length Then
            DrawString()
            MsgPointer += 1
        Else
            StaffrollPic.Visible = False
            PictureDraw.FadeOut(MainPic, MainPic.Image, 1)
            PictureDraw.DrawBackColor(MainPic)
            Thread.Sleep(2000)
            StaffrollTimer.Enabled = False
            MainPic.Visible = False
            TittleFormShown()
        End If
    End Sub

    'メッセージの実際の描画処理
    Private Sub DrawString()
        Dim gr As Graphics                     'グラフィック設定
        Dim gp As Drawing2D.GraphicsPath       '描画パス(※厳密にいうとスタッフロールの描画)
        Dim rc As RectangleF                   '描画領域(※厳密にいうとスタッフロールの描画領域)
        Dim z As Double                        '拡大率

        '描画先Picのイメージを作成
        With TempStaffrollPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            gr = Graphics.FromImage(.Image)

            ' The text scale follows the window height: 480 gives 1.0, 600 gives 1.25, and any
            ' other height gives 1.6.
            Select Case GameSetting.Resol_Size.Height
                Case 480
                    z = 1.0
                Case 600
                    z = 1.25
                Case Else
                    z = 1.6
            End Select

            ' Mode 0 draws outlined text from a path. At height 600 the em size is 20 * 1.25 = 25,
            ' and at other heights 20 * 1.6 = 32. Style 1 is FontStyle.Bold.
            If GameSetting.StaffrollMode = 0 Then     '縁取り描画モード
                gp = New Drawing2D.GraphicsPath()
                gp.AddString(LineFeedConv(GameSetting.StaffrollMsg(MsgPointer)), New FontFamily("ＭＳ ゴシック"), 1, CType(20 * z, Integer), New Point(0, 0), StringFormat.GenericDefault)

                gr.FillPath(Brushes.White, gp)
                gr.DrawPath(Pens.DarkSlateGray, gp)
            Else      '通常描画モード
                ' The other mode wraps the text inside the whole picture box. The point size 14 *
                ' z is converted with VB rounding, so 17.5 becomes 18 and 22.4 becomes 22.
                rc = New RectangleF(0, 0, .Width, .Height)
                gr.FillRectangle(Brushes.Transparent, rc)

                gr.DrawString( _
                LineFeedConv(GameSetting.StaffrollMsg(MsgPointer)), _
                New Font("ＭＳ ゴシック", CType(14 * z, Integer), FontStyle.Bold), _
                Brushes.White, _
                rc _
                )
            End If

            gr.Dispose()
            ' TempStaffrollPic is the off-screen drawing surface, and only its image is shown in
            ' StaffrollPic.
            StaffrollPic.Image = .Image
        End With
    End Sub

    ''' <summary>
    ''' Right-clicking the play screen opens the option dialog. Left-clicking during an event
    ''' toggles the message window, and the life display follows it only in normal play, outside the
    ''' opening and ending, and when Life_Visible is on.
    ''' </summary>
    Private Sub MainPic_MouseUp( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPic.MouseUp

        Dim sf As OptionForm            'オプションフォームインスタンス

        Select Case e.Button
            Case MouseButtons.Right
                ' ShowDialog blocks until the dialog closes, so the form is disposed only after
                ' the user is done with it.
                sf = New OptionForm(ms, us)
                sf.ShowDialog()
                sf.Dispose()
                Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
            Case MouseButtons.Left

                If EventShowFlag = True Then
                    ' MsgWndDrawFlag holds the current visibility set by MsgWindowDraw, so each
                    ' left click flips it.
                    If MsgWndDrawFlag = True Then
                        MsgWindowDraw(False)
                        If ExtraPlayFlag = False Then
                            If ExeEventName <> Sign & "オープニング" And ExeEventName <> Sign & "エンディング" Then
                                If GameSetting.Life_Visible = True Then
                                    LifeControlDraw(False)
                                End If
                            End If
                        End If
                    Else
                        MsgWindowDraw(True)
                        If ExtraPlayFlag = False Then
                            If ExeEventName <> Sign & "オープニング" And ExeEventName <> Sign & "エンディング" Then
                                If GameSetting.Life_Visible = True Then
                                    LifeControlDraw(True)
                                End If
                            End If
                        End If
                    End If
                End If
        End Select

    End Sub

    '文字表示、非表示
    Private Sub MsgWindowDraw(ByVal DrawFlag As Boolean)
        MsgWndPic.Visible = DrawFlag
        ' The face picture follows the message window only when faces are enabled; otherwise it
        ' stays as it was.
        If GameSetting.FacePic_Enabled = True Then FacePic.Visible = DrawFlag
        MsgWndDrawFlag = DrawFlag
    End Sub

    'スタッフロール画面マウスコントロール
    Private Sub StaffRollPic_MouseUp( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles StaffrollPic.MouseUp

        Dim sf As OptionForm

        ' Only the right button is handled on the staff roll, and it opens the same option dialog
        ' as the play screen.
        If e.Button = MouseButtons.Right Then
            sf = New OptionForm(ms, us)
            sf.ShowDialog()
            sf.Dispose()
            Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
        End If
    End Sub

    'メッセージを保存する処理
    Private Function MsgPreservation(ByVal MsgLine As String, ByRef TempArray() As String) As Integer
        'MsgPreservation = ページ数(一行目ならば0)
        'TempArray(MsgPreservation)に1ページ目が格納される

        Dim EndFlag As Boolean      '分割終了判定フラグ
        Dim i As Integer            'ページカウンタ
        Dim v As Integer            'インデックス(一時保存用)

        EndFlag = False
        i = 0

        ' The array starts with one slot and grows by one for each "<p>" found, so it always ends
        ' one slot longer than the number of tags.
        ReDim TempArray(i)

        ' For "A<p>B<p>C" the result is {"A", "B", "C"} and the return value is 2. A line without
        ' tags, including an empty one, gives one slot and returns 0.
        Do Until EndFlag = True
            v = MsgLine.IndexOf("<p>")
            If v > -1 Then
                TempArray(i) = MsgLine.Remove(v)
                MsgLine = MsgLine.Substring(v + 3)
                i += 1
                ReDim Preserve TempArray(i)
            Else
                TempArray(i) = MsgLine
                EndFlag = True
            End If
        Loop

        Return i
    End Function

    '改行タグを改行コードに変換
    Private Function LineFeedConv(ByVal MsgLine As String) As String
        Dim ConvFlag As Boolean     '改行判定フラグ
        Dim i As Integer            'インデックス(改行位置を検出)
        Dim a As String             '一時保存

        ConvFlag = False

        ' Each pass replaces the first "<br>" with CrLf. The inserted text holds no tag, so the
        ' loop ends once none are left. For example, "a<br>b" becomes "a", CrLf, "b".
        Do Until ConvFlag = True
            i = MsgLine.IndexOf("<br>")
            If i > -1 Then
                a = MsgLine.Remove(i)
                MsgLine = a & ControlChars.CrLf & MsgLine.Substring(i + 4)
            Else
                ConvFlag = True
            End If
        Loop

        Return MsgLine
    End Function

    'ゲームオーバーフォーム
    Private Sub GameOverFormShown()
        ms.Voice_Stop()

        ' The save data is written before the game-over screen appears, so it is stored even if
        ' the player leaves from there.
        WriteSaveData()

        GameOverPic.Visible = True
        ' ShownForm 3 marks the game-over screen, next to 2 for play and 4 for the extra screen
        ' set elsewhere in this file.
        ShownForm = 3
        ms.BGM_Play(GameSetting.GameOverBGM, False)
    End Sub

    'ゲームオーバーフォームマウスコントロール
    Private Sub GameOverPic_MouseUp( _
            ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles GameOverPic.MouseUp

        Dim sf As OptionForm

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                sf = New OptionForm(ms, us)
                sf.ShowDialog()
                sf.Dispose()
                Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
            Case Windows.Forms.MouseButtons.Left
                ' A left click hides the game-over picture and returns to the title; a right click
                ' opens the option dialog.
                GameOverPic.Visible = False
                TittleFormShown()
        End Select
    End Sub

    'エクストラフォーム
    Private Sub ExtraFormShown()
        Dim TempLabelName As String         'スクリプト内での一時的なラベル名(比較用)
        Dim Delim As Integer                'サムネイル設定(連結)を解除するためのデリミタ(インデックス)

        Dim gr As Graphics                  'サムネイルボタンの描画処理用

        ' Each non-empty ThumbnailSetting is "event\label" and is split at the first backslash.
        ' Empty entries keep their earlier Thumbnail_Enabled value. ExeEventName is left holding
        ' the event of the last non-empty entry.
        For i As Integer = 0 To GameSetting.ThumbnailSetting.Length - 1
            If GameSetting.ThumbnailSetting(i) <> "" Then

                Delim = GameSetting.ThumbnailSetting(i).IndexOf("\")
                ExeEventName = GameSetting.ThumbnailSetting(i).Remove(Delim)
                TempLabelName = GameSetting.ThumbnailSetting(i).Substring(Delim + 1)

                GameSetting.Thumbnail_Enabled(i) = GetExeLabelFlag(TempLabelName)
            End If
        Next

        ' A locked thumbnail shows BlindPic. ThumbnailBtnPic gets either a plain copy of the
        ' Ro_ThumbnailBtnPic image or its monotone version.
        For j As Integer = 0 To ThumbnailPic.Length - 1

            If GameSetting.Thumbnail_Enabled(j) = True Then
                ImageCopy(ThumbnailPic(j), Ro_ThumbnailBtnPic(j))
            Else
                ImageCopy(BlindPic, Ro_ThumbnailBtnPic(j))
            End If

            If GameSetting.Thumbnail_MonoEffect = False Then
                ImageCopy(Ro_ThumbnailBtnPic(j), ThumbnailBtnPic(j))
            Else
                With ThumbnailBtnPic(j)
                    .Refresh()
                    .Image = New Bitmap(.Width, .Height)
                    gr = Graphics.FromImage(.Image)
                    gr.DrawImage(PictureDraw.MonotoneEffect(Ro_ThumbnailBtnPic(j).Image, 0), 0, 0, .Width, .Height)
                    gr.Dispose()
                End With
            End If

        Next

        ExtraBgPic(0).Visible = True

        ' ExtraPlayFlag makes the choice and click handlers follow the extra-play rules. It is set
        ' to True here and not cleared in this file.
        ExtraPlayFlag = True
        ShownForm = 4

        SelectPageIndex = 0
        SelectThumbnailIndex = 0

        ' With at least one thumbnail, the first one is highlighted and the cursor is placed at
        ' its centre. The halves are rounded the VB way, so a width of 101 gives 50.
        If ThumbnailCount > 0 Then
            ThumbnailChange()
            Cursor.Position = ThumbnailPic(SelectThumbnailIndex).PointToScreen(New Point(CType(ThumbnailPic(SelectThumbnailIndex).Width / 2, Integer), CType(ThumbnailPic(SelectThumbnailIndex).Height / 2, Integer)))
        Else
            ThumbnailPic(0).Visible = False
        End If

        ms.BGM_Play(GameSetting.ExtraBGM, True)
    End Sub

    ''' <summary>
    ''' The sender's Tag holds its thumbnail index. Hovering moves the highlight only while no
    ''' thumbnail click is pending.
    ''' </summary>
    Private Sub ThumbnailBtnPic_MouseHover( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs)

        If BtnClickFlag = False Then
            SelectThumbnailIndex = CType(CType(sender, PictureBox).Tag, Integer)
            ThumbnailChange()
        End If
    End Sub

    ''' <summary>
    ''' A left click on a highlighted thumbnail tries to start its event, unless a click is already
    ''' pending.
    ''' </summary>
    Private Sub Ro_ThumbnailBtnPic_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            If BtnClickFlag = False Then
                ThumbnailBtn_Enter()
            End If
        End If
    End Sub

    'サムネイル選択変更処理
    Private Sub ThumbnailChange()
        ' Every Ro_ThumbnailBtnPic is hidden and only the selected one is shown. The loop uses
        ' ThumbnailBtnPic.Length, so both arrays need the same length.
        For i As Integer = 0 To ThumbnailBtnPic.Length - 1
            Ro_ThumbnailBtnPic(i).Visible = False
        Next
        Ro_ThumbnailBtnPic(SelectThumbnailIndex).Visible = True
    End Sub

    'サムネイルクリック処理
    Private Sub ThumbnailBtn_Enter()
        ' Locked thumbnails ignore the click. For unlocked ones, BtnClickFlag blocks hover, page
        ' and background input until the event starts, and the timer waits for the click sound.
        If GameSetting.Thumbnail_Enabled(SelectThumbnailIndex) = True Then
            BtnClickFlag = True
            ms.SE_Play(GameSetting.ExtraSE)
            ExtraEventStartTimer.Enabled = True
        End If
    End Sub

    Private Sub ExtraEventStartTimer_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles ExtraEventStartTimer.Tick

        ' The timer polls SEPlaying and starts the event only once the click sound has finished.
        If ms.SEPlaying = False Then
            ExtraEventStartTimer.Enabled = False
            ExtraEventStartSetting()
        End If
    End Sub

    'エクストラでのイベント開始設定
    Private Sub ExtraEventStartSetting()
        EventShowFlag = True
        SelectFlag = False
        MsgWndDrawFlag = True
        ' EventBGM is set to the text "Nothing", not to an empty reference.
        EventBGM = "Nothing"

        '立ち絵非表示＆描画順番を戻す設定(立ち絵の数に合わせる)
        For i As Integer = 0 To 2
            ' Three stand pictures are reset to their default order and hidden before the event
            ' starts.
            TempStandPic_ZOrder(i) = i
            StandPic_ZOrder(i) = i
            StandPicFlag(i) = False
            PictureBoxImgFormat(StandPic(i))
        Next

        PictureBoxImgFormat(MainPic)
        PictureBoxImgFormat(TempMainPic)

        If GameSetting.FacePic_Enabled = True Then
            FacePic.Visible = True
            PictureBoxImgFormat(FacePic)
        Else
            FacePic.Visible = False
        End If

        LifeControlDraw(False)

        InputWndPic.Visible = False
        StaffrollPic.Visible = False
        MsgWndPic.Visible = True       'メッセージボックス表示

        md_MsgWnd.DrawMsgStr("")

        ms.BGM_Stop()

        ' Only the current extra page is hidden. ExtraEventEndSetting shows the same
        ' SelectPageIndex page again when the event ends.
        ExtraBgPic(SelectPageIndex).Visible = False
        BtnClickFlag = False
        MainPic.Visible = True
        ' ShownForm 2 marks the play screen while the extra event runs.
        ShownForm = 2

        ' True means the event ended within this first call, so the extra screen is restored at
        ' once. Otherwise the message-window click handler finishes it later.
        If ExtraEventProcessing() = True Then
            If md_MsgWnd.MW_Drawing = True Then md_MsgWnd.DrawMsgTimer.Enabled = False : md_MsgWnd.MW_Drawing = False
            ExtraEventEndSetting()
        End If
    End Sub

    'エクストラでのイベント終了設定
    Private Sub ExtraEventEndSetting()
        MainPic.Visible = False
        ExtraBgPic(SelectPageIndex).Visible = True
        ShownForm = 4

        ms.Voice_Stop()
        ms.BGM_Play(GameSetting.ExtraBGM, True)
    End Sub

    'ラベル指定されたイベントの実行
    Private Function ExtraEventProcessing() As Boolean
        Dim TempLabelName As String

        Dim Delim As Integer
        Dim EventEndFlag As Boolean         'イベント終了タグ検出フラグ

        ' The selected thumbnail's setting supplies both the event name and the start label, split
        ' at the first backslash as in ExtraFormShown.
        Delim = GameSetting.ThumbnailSetting(SelectThumbnailIndex).IndexOf("\")
        ExeEventName = GameSetting.ThumbnailSetting(SelectThumbnailIndex).Remove(Delim)
        TempLabelName = GameSetting.ThumbnailSetting(SelectThumbnailIndex).Substring(Delim + 1)

        '発動されているイベントの内容を抽出
        For j As Integer = 0 To EventScript.Items.Count - 1
            ' The lines strictly between "<event X>" and "</event X>" are copied into
            ' ExeEventScript. If no matching start line exists, ExeEventScript keeps its old
            ' content.
            If "<event " & ExeEventName & ">" = CType(EventScript.Items.Item(j), String) Then
                ExeEventScript.Items.Clear()
                For k As Integer = j + 1 To EventScript.Items.Count - 1
                    If "</event " & ExeEventName & ">" = CType(EventScript.Items.Item(k), String) Then
                        EventEndFlag = True
                        Exit For
                    Else
                        ExeEventScript.Items.Add(EventScript.Items.Item(k))
                    End If
                Next
                If EventEndFlag = True Then Exit For
            End If
        Next

        ' The script starts after the matching label line. If no label matches, LinePointer keeps
        ' its previous value.
        For j As Integer = 0 To ExeEventScript.Items.Count - 1
            If "<label " & TempLabelName & ">" = CType(ExeEventScript.Items.Item(j), String) Then
                LinePointer = j + 1
                Exit For
            End If
        Next

        Return ScriptProcessing()
    End Function

    '前のページへリンクラベルマウスコントロール
    Private Sub PrevPageLinkLabel_MouseUp( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = MouseButtons.Left Then
            If BtnClickFlag = False Then
                ' The link's Tag holds the page it sits on, so subtracting one gives the page to
                ' show.
                SelectPageIndex = CType(CType(sender, Label).Tag, Integer)
                SelectPageIndex -= 1
                PrevPageChange()
            End If
        End If
    End Sub

    '前のページへ処理
    Private Sub PrevPageChange()
        ' The page just left is always the one after the new SelectPageIndex, so it is hidden
        ' before the new page is shown.
        ExtraBgPic(SelectPageIndex + 1).Visible = False
        ExtraBgPic(SelectPageIndex).Visible = True

        ' The highlight moves to the first thumbnail whose ThumbnailAddPageIndex equals the new
        ' page. If none matches, the old index stays.
        For i As Integer = 0 To GameSetting.ThumbnailAddPageIndex.Length - 1
            If GameSetting.ThumbnailAddPageIndex(i) = SelectPageIndex Then
                SelectThumbnailIndex = i
                Exit For
            End If
        Next

        ThumbnailChange()

        ' The cursor moves onto the same link on the new page, so repeated clicks keep paging
        ' without moving the mouse.
        If PrevPageLinkLabel(SelectPageIndex).Visible = True Then
            Cursor.Position = PrevPageLinkLabel(SelectPageIndex).PointToScreen(New Point(CType(PrevPageLinkLabel(SelectPageIndex).Width / 2, Integer), CType(PrevPageLinkLabel(SelectPageIndex).Height / 2, Integer)))
        End If
    End Sub

    '次のページへリンクラベルマウスコントロール
    Private Sub NextPageLinkLabel_MouseUp(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = MouseButtons.Left Then
            If BtnClickFlag = False Then
                ' As with the previous-page link, the Tag is the current page and one is added to
                ' get the next page.
                SelectPageIndex = CType(CType(sender, Label).Tag, Integer)
                SelectPageIndex += 1
                NextPageChange()
            End If
        End If
    End Sub

    '次のページへ処理
    Private Sub NextPageChange()
        ' The page just left is the one before the new SelectPageIndex.
        ExtraBgPic(SelectPageIndex - 1).Visible = False
        ExtraBgPic(SelectPageIndex).Visible = True

        For i As Integer = 0 To GameSetting.ThumbnailAddPageIndex.Length - 1
            If GameSetting.ThumbnailAddPageIndex(i) = SelectPageIndex Then
                SelectThumbnailIndex = i
                Exit For
            End If
        Next

        ThumbnailChange()

        If NextPageLinkLabel(SelectPageIndex).Visible = True Then
            Cursor.Position = NextPageLinkLabel(SelectPageIndex).PointToScreen(New Point(CType(NextPageLinkLabel(SelectPageIndex).Width / 2, Integer), CType(NextPageLinkLabel(SelectPageIndex).Height / 2, Integer)))
        End If
    End Sub

    '背景マウスコントロール
    Private Sub ExtraBgPic_MouseUp( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim sf As OptionForm

        ' A right click opens the option dialog, but not while a thumbnail click is waiting for
        ' its event to start.
        If BtnClickFlag = False Then
            If e.Button = MouseButtons.Right Then
                sf = New OptionForm(ms, us)
                sf.ShowDialog()
                sf.Dispose()
                Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
            End If
        End If
    End Sub

End Class
