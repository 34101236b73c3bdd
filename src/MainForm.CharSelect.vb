' Runs the character-select flow, from the button images through the chosen character's info
' window to the start of a typing round. MakeSelectBtnImg builds the buttons' pictures first. A
' hover picks ChoiceCharNo, and a left click on a highlighted button sets BtnClickFlag and arms a
' chain of one-shot timers: CharDecidedTimer, then IW_EffectTimer for the window's opening
' animation, then MsgVoiceWaitTimer, then GameFormShownTimer. GameFormShown then loads the game
' settings, resets state and runs the opening event. GameStartSetting opens the input window, runs
' an optional countdown and ends in DrawFirstQuestion. TempSelectBtnPic is the shared background
' canvas that later composites crop from.
Option Explicit On
Option Strict On

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    '【メイン画面】


    Private AdminLabelFlag()() As Boolean                                           '管理用ラベルのチェックフラグ



#Region " Windows フォーム デザイナ生成コード "

    '入力フォーム用のテンポラリWndPic
    '入力フォーム用のWndPic
    'メイン画像表示用Pic
    '選択ボタン生成時背景用Pic

    'メッセージウィンドウ表示用Pic

    '登録キャラの表情が替わる画像

    'スタッフロールの時に表示する画像

    '解説ウィンドウ作成用Pic
    '解説ウィンドウの背景表示Pic
    '解説ウィンドウのキャラ画像表示用Pic
    '解説ウィンドウのキャラ画像テンポラリ用Pic
    '解説ウィンドウ用のテンポラリWndPic    

    '入力フォーム用のフレームPic
    'ライフ数表示用
    '立ち絵テンポラリ用
    '立ち絵テンポラリ用
    '立ち絵バックアップ用
    '文字描画用一時テンポラリ
    'カウントダウン時にカウントを表示するための画像表示コントロール
    'キャラ選択ボタン一時テンポラリ用

#End Region


#Region " 登録タイピング設定 "

    '<summary>
    'キャラ選択ボタン用の画像を作成する
    '</summary>
    Public Sub MakeSelectBtnImg()
        ' TempSelectBtnPic is used as a full-screen canvas in the buttons' parent coordinates;
        ' CompoundPic crops from it at each button's Left/Top.
        With TempSelectBtnPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            Dim TempG As Graphics = Graphics.FromImage(.Image)

            Dim No As Integer
            Dim i As Integer
            ' Buttons are drawn in SelectBtn_ZOrder order, and each button's background is cropped
            ' before the button itself is painted. So a button's picture shows the buttons earlier
            ' in the order beneath it, but never itself.
            For No = 0 To (GameSetting.EntryCount - 1)
                With SelectBtnPic(GameSetting.SelectBtn_ZOrder(No))
                    If GameSetting.EntryChar(GameSetting.SelectBtn_ZOrder(No)) = True Then
                        If GameSetting.SelectBtn_MonoEffect = True Then
                            CompoundPic(SelectBtnPic(GameSetting.SelectBtn_ZOrder(No)), PictureDraw.MonotoneEffect(SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, 0), TempSelectBtnPic.Image)
                            TempG.DrawImage(PictureDraw.MonotoneEffect(SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, 0), .Left, .Top, .Width, .Height)
                        Else
                            CompoundPic(SelectBtnPic(GameSetting.SelectBtn_ZOrder(No)), SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, TempSelectBtnPic.Image)
                            TempG.DrawImage(SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, .Left, .Top, .Width, .Height)
                        End If
                    End If
                End With
            Next

            ' This second pass builds each highlighted button separately. The canvas is wiped and
            ' redrawn with every other entry button (not No), then the Ro_ image is composited
            ' over that region. The Graphics is disposed before each new bitmap, so only one is
            ' live at a time.
            For No = 0 To (GameSetting.EntryCount - 1)
                TempG.Dispose()
                .Refresh()
                .Image = New Bitmap(.Width, .Height)
                TempG = Graphics.FromImage(.Image)

                If GameSetting.EntryChar(GameSetting.SelectBtn_ZOrder(No)) = True Then
                    For i = 0 To (GameSetting.EntryCount - 1)
                        If GameSetting.SelectBtn_ZOrder(No) <> GameSetting.SelectBtn_ZOrder(i) And GameSetting.EntryChar(GameSetting.SelectBtn_ZOrder(i)) = True Then
                            With SelectBtnPic(GameSetting.SelectBtn_ZOrder(i))
                                If GameSetting.SelectBtn_MonoEffect = True Then
                                    TempG.DrawImage(PictureDraw.MonotoneEffect(SelectPic(GameSetting.SelectBtn_ZOrder(i)).Image, 0), .Left, .Top, .Width, .Height)
                                Else
                                    TempG.DrawImage(SelectPic(GameSetting.SelectBtn_ZOrder(i)).Image, .Left, .Top, .Width, .Height)
                                End If
                            End With
                        End If
                    Next

                    ' The canvas now holds every entry button except No, so the highlighted
                    ' picture shows the neighbouring buttons around it. After the loop,
                    ' TempSelectBtnPic keeps the last iteration's background.
                    CompoundPic(Ro_SelectBtnPic(GameSetting.SelectBtn_ZOrder(No)), Ro_SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, TempSelectBtnPic.Image)
                End If
            Next

            TempG.Dispose()
        End With
    End Sub

    '<summary>
    '２つの画像を合成する
    '</summary>
    Sub CompoundPic(ByVal p As PictureBox, ByVal Img As Image, ByVal TempImg As Image)
        '描画用コントロールを初期化
        p.Refresh()
        '描画用コントロール用のビットマップを作成
        p.Image = New Bitmap(p.Width, p.Height)
        '作成したコントロールのビットマップにグラフィックスを結びつけ
        Dim TempG As Graphics = Graphics.FromImage(p.Image)
        ' Rect is in the parent's coordinates, so TempImg must cover the same area as p's
        ' container. For example, a box at (120, 40) sized 80x80 copies that 80x80 patch of
        ' TempImg to its own origin.
        Dim Rect As New Rectangle(p.Left, p.Top, p.Width, p.Height)
        ' The background patch goes down first and Img is stretched over it, giving the box a
        ' see-through look over whatever lies behind.
        TempG.DrawImage(TempImg, 0, 0, Rect, GraphicsUnit.Pixel)

        '実際にイメージを書き込むピクチャーにテンポラリの画像をセット
        TempG.DrawImage(Img, 0, 0, p.Width, p.Height)

        ' p keeps the new bitmap; only the Graphics is released.
        TempG.Dispose()
    End Sub


    '<summary>
    'メッセージウィンドウ用の背景画像を作成する
    '</summary>
    Sub MakeInfoWndBgImg()
        ' Rebuilds the shared canvas as the decided screen: the unchosen entry buttons plus the
        ' chosen button's highlighted picture on top.
        With TempSelectBtnPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            Dim TempG As Graphics = Graphics.FromImage(.Image)

            ' When buttons are hidden after a click, the canvas is left as a blank new bitmap,
            ' which is transparent. Later composites then show only the decided picture.
            If GameSetting.SelectBtn_Visible = False And BtnClickFlag = True Then
                TempG.Dispose()
                Exit Sub
            End If

            Dim No As Integer
            For No = 0 To (GameSetting.EntryCount - 1)
                ' The chosen button is skipped here so that its highlighted version drawn after
                ' the loop is not covered by its normal one.
                If (GameSetting.SelectBtn_ZOrder(No) <> ChoiceCharNo) And GameSetting.EntryChar(GameSetting.SelectBtn_ZOrder(No)) = True Then
                    With SelectBtnPic(GameSetting.SelectBtn_ZOrder(No))
                        If GameSetting.SelectBtn_MonoEffect = True Then
                            TempG.DrawImage(PictureDraw.MonotoneEffect(SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, 0), .Left, .Top, .Width, .Height)
                        Else
                            TempG.DrawImage(SelectPic(GameSetting.SelectBtn_ZOrder(No)).Image, .Left, .Top, .Width, .Height)
                        End If
                    End With
                End If
            Next
            With Ro_SelectBtnPic(ChoiceCharNo)
                TempG.DrawImage(Ro_SelectPic(ChoiceCharNo).Image, .Left, .Top, .Width, .Height)
            End With

            TempG.Dispose()
        End With
    End Sub


#End Region


#Region " 選択ボタン画像マウスイベント "

    '<summary>
    'ボタン選択時動作
    '</summary>
    Private Sub SelectBtnPic_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Once a decision is under way, hovering no longer changes the character.
        If BtnClickFlag = True Then
            Exit Sub
        End If

        'クリック可能ならキャラ変更
        ChoiceCharNo = CType(DirectCast(sender, PictureBox).Tag, Integer)
        ' The sender's Tag must hold a value convertible to the character index.
        CharChange()
    End Sub

    '<summary>
    '反転表示のボタンをクリックした時の処理
    '</summary>
    Private Sub Ro_SelectBtnPic_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '左クリックでない場合終了
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If

        'クリックされた後は連打できないようにする
        If BtnClickFlag = True Then
            Exit Sub
        End If
        ' Set before anything else so repeated clicks during the decision sequence are ignored; it
        ' is cleared only in GameFormShownTimer_Tick.
        BtnClickFlag = True
        ' The sound plays right away, while the decision work is deferred to CharDecidedTimer's
        ' next tick, outside this mouse handler.
        ms.SE_Play(GameSetting.SelectSE)

        'キャラ選択時の動作を起こさせる
        CharDecidedTimer.Enabled = True
    End Sub

    '<summary>
    'キャラ選択時の動作
    '※他のボタンがある場合それを消す
    '</summary>
    Private Sub CharDecidedTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CharDecidedTimer.Tick
        ' The timer is one-shot: it is disabled before the work so that CharDecided runs once per
        ' click.
        CharDecidedTimer.Enabled = False

        CharDecided()
    End Sub


    '<summary>
    'キャラ決定時の動作
    '</summary>
    Private Sub CharDecided()
        '選択ボタン非表示設定の場合
        'SelectBtnPicが消えないので自分で消す
        If GameSetting.SelectBtn_Visible = False Then
            ' This loop assumes SelectBtnPic and Ro_SelectBtnPic each have at least EntryCount
            ' elements.
            Dim No As Integer
            For No = 0 To (GameSetting.EntryCount - 1)
                '選択用ボタン
                SelectBtnPic(No).Visible = False
                '反転用ボタン
                Ro_SelectBtnPic(No).Visible = False
            Next
        End If
        ' The canvas must be rebuilt before CompoundPic and CompoundInfoWndPic read it below.
        ' BtnClickFlag is already True here, so hidden-button settings give a blank canvas.
        MakeInfoWndBgImg()

        '決定絵の処理
        If GameSetting.InfoPic_Enabled = True Then
            CharInfoPic.Visible = False
            ' The decided picture is composited over the canvas so that it shows the remaining
            ' buttons behind it.
            CompoundPic(CharDecidPic, DecidPic(ChoiceCharNo).Image, TempSelectBtnPic.Image)
            CharDecidPic.Visible = True
        End If

        If GameSetting.InfoWnd_Enabled = True Then
            ' With the info window on, voice playback and the GameFormShownTimer interval are set
            ' when the opening animation finishes, in IW_EffectTimer_Tick.
            DrawInfoWnd()
        Else
            ms.Voice_Play(GameSetting.InfoVoice(ChoiceCharNo))
            ' If playback is not running right after Voice_Play, the pause before the game screen
            ' is 3 seconds; otherwise it is 1 second counted from the end of the voice, since
            ' GameFormShownTimer starts only once the voice stops.
            If ms.VoicePlaying = False Then
                GameFormShownTimer.Interval = 3000
            Else
                GameFormShownTimer.Interval = 1000
            End If
            ' Polls until the voice and the message drawing both finish before GameFormShownTimer
            ' starts.
            MsgVoiceWaitTimer.Enabled = True
        End If

    End Sub

    Private Sub DrawInfoWnd()
        ' Clears any previous text before the window is shown narrow.
        md_InfoWnd.DrawMsgStr("")

        '徐々にメッセージウィンドウを開く処理
        MW_Effect_Width = CInt(InfoWndBgPic.Width * 0.3)
        ' The window starts at 30% of its current width, centred. For example, Left 100 and Width
        ' 600 give width 180 at left 310.
        MW_Effect_Left = CInt(InfoWndBgPic.Left + InfoWndBgPic.Width / 2 - MW_Effect_Width / 2)

        InfoWndBgPic.Left = MW_Effect_Left
        InfoWndBgPic.Width = MW_Effect_Width
        InfoWndBgPic.Visible = True

        InfoWndPic.Width = MW_Effect_Width
        InfoWndPic.Visible = True

        IW_EffectTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick widens the window by 40 and shifts it left by 20, both scaled by DrawRatio, so it
    ''' grows evenly about its centre. Left and width are clamped to the configured point and size.
    ''' With ratio 1, width grows 180, 220, ... 580, 620, which is clamped to 600; the following
    ''' tick ends the animation.
    ''' </summary>
    Private Sub IW_EffectTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IW_EffectTimer.Tick
        If MW_Effect_Width < CInt(GameSetting.InfoWnd_Size.Width * GameSetting.DrawRatio) Then
            MW_Effect_Left -= CInt(20 * GameSetting.DrawRatio)
            MW_Effect_Width += CInt(40 * GameSetting.DrawRatio)
            ' MW_Effect_Left keeps moving past the limit; only the displayed Left is clamped.
            If MW_Effect_Left < CInt(GameSetting.InfoWnd_Point.X * GameSetting.DrawRatio) Then
                InfoWndBgPic.Left = CInt(GameSetting.InfoWnd_Point.X * GameSetting.DrawRatio)
            Else
                InfoWndBgPic.Left = MW_Effect_Left
            End If
            If MW_Effect_Width > CInt(GameSetting.InfoWnd_Size.Width * GameSetting.DrawRatio) Then
                InfoWndBgPic.Width = CInt(GameSetting.InfoWnd_Size.Width * GameSetting.DrawRatio)
                InfoWndPic.Width = CInt(GameSetting.InfoWnd_Size.Width * GameSetting.DrawRatio)
            Else
                InfoWndBgPic.Width = MW_Effect_Width
                InfoWndPic.Width = MW_Effect_Width
            End If
        Else
            '徐々に開く動作終了
            IW_EffectTimer.Enabled = False

            '表示用画像作成
            CompoundInfoWndPic()

            '解説ウィンドウ表示
            md_InfoWnd.DrawMsgChar(GameSetting.InfoMsg(ChoiceCharNo))

            '解説ボイス再生
            ms.Voice_Play(GameSetting.InfoVoice(ChoiceCharNo))
            ' If no voice is playing, the wait is 3 s when MsgSpeed is 10 or less and 2 s
            ' otherwise. With a voice the wait is 1 s, which starts after the voice ends.
            If ms.VoicePlaying = False Then
                If us.MsgSpeed <= 10 Then
                    GameFormShownTimer.Interval = 3000
                Else
                    GameFormShownTimer.Interval = 2000
                End If
            Else
                GameFormShownTimer.Interval = 1000
            End If

            '解説描画が終了したら解説ボイス再生
            MsgVoiceWaitTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The background is built in two stages: a full-size composite of the canvas plus the decided
    ''' picture, then a crop of it at the info window's bounds.
    ''' </summary>
    Sub CompoundInfoWndPic()
        '合成用ピクチャーの用意
        With TempInfoWndBgPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            Dim TempG As Graphics = Graphics.FromImage(.Image)
            TempG.DrawImage(TempSelectBtnPic.Image, 0, 0, .Width, .Height)

            If GameSetting.InfoPic_Enabled = True Then
                With CharDecidPic
                    ' The picture is drawn at CharDecidPic's own bounds, so the composite matches
                    ' where that picture sits on screen.
                    TempG.DrawImage(DecidPic(ChoiceCharNo).Image, .Left, .Top, .Width, .Height)
                End With
            End If
            TempG.Dispose()
        End With


        With InfoWndBgPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            Dim TempG As Graphics = Graphics.FromImage(.Image)

            ' This is the same parent-coordinate crop as CompoundPic, so the window's background
            ' lines up with the screen behind it.
            Dim Rect As New Rectangle(.Left, .Top, .Width, .Height)
            TempG.DrawImage(TempInfoWndBgPic.Image, 0, 0, Rect, GraphicsUnit.Pixel)

            TempG.Dispose()
        End With
    End Sub

#End Region

    ''' <summary>
    ''' The interval used by GameFormShownTimer was set by CharDecided or IW_EffectTimer_Tick.
    ''' </summary>
    Private Sub MsgVoiceWaitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgVoiceWaitTimer.Tick
        ' Polled until both the voice and the message drawing have finished; the GameFormShownTimer
        ' interval was already chosen before this timer was enabled.
        If ms.VoicePlaying = False And md_InfoWnd.MW_Drawing = False Then
            MsgVoiceWaitTimer.Enabled = False
            GameFormShownTimer.Enabled = True
        End If
    End Sub

    Private Sub GameFormShownTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GameFormShownTimer.Tick
        ' One-shot, like CharDecidedTimer.
        GameFormShownTimer.Enabled = False

        ' Clearing the flag here re-enables select-screen input, which the hover, click and
        ' right-click handlers all check.
        BtnClickFlag = False
        ms.BGM_Stop()

        SelectBgPic.Visible = False
        Call GameFormShown()
    End Sub

    Private Sub infoWndPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoWndPic.Click
        ' The first click while text is still drawing cancels the drawing. A later click stops the
        ' voice, which lets MsgVoiceWaitTimer move on.
        If md_InfoWnd.MW_Drawing = True Then
            md_InfoWnd.MW_Cancel = True
        Else
            ms.Voice_Stop()
        End If
    End Sub

    '<summary>
    'キャラ選択画面で右クリックした時、オプション画面を開く
    '</summary>
    Private Sub SelectBgPic_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SelectBgPic.MouseUp
        ' The option screen cannot be opened once a character has been decided.
        If BtnClickFlag = True Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim opFrm As OptionForm = New OptionForm(ms, us)
            ' The dialog is modal, so the select screen stays inactive until it closes. It is
            ' disposed explicitly because ShowDialog does not dispose the form.
            opFrm.ShowDialog()
            opFrm.Dispose()
            Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す

            Exit Sub
        End If
    End Sub

    '<summary>
    'ゲームフォーム表示時の初期設定
    '</summary>
    Private Sub GameFormShown()

        '設定
        Crypto.Decryption(DataFolderPath, "GameSetting.dat", CryptoKey)
        ' The settings and images are read between decryption and deletion, so the GameSetting.dat
        ' file under TempFolderPath is present only while they load.
        ReadGameFormSetting()
        ReadGameFormImg()
        My.Computer.FileSystem.DeleteFile(TempFolderPath & "\GameSetting.dat")


        C_LifeGaugeBgPic.Visible = False
        ' There are three life displays: P_LifeMode 0 uses gauges and names, P_LifeOpt 0 uses one
        ' icon with a count, and anything else uses one icon per life. All are hidden here and
        ' shown again by GameStartSetting.
        If GameSetting.P_LifeMode = 0 Then
            P_LifeGaugeBgPic.Visible = False
            P_NamePic.Visible = False
            C_NamePic.Visible = False

        ElseIf GameSetting.P_LifeOpt = 0 Then
            P_LifePic(0).Visible = False
            LifeCountPic.Visible = False

        Else
            Dim No As Integer
            For No = 0 To (GameSetting.P_LifeMax - 1)
                P_LifePic(No).Visible = False
            Next
        End If

        InputWndPic.Visible = False
        LimitBarPic.Visible = False
        MsgWndPic.Visible = True
        StaffrollPic.Visible = False

        Call PictureBoxImgFormat(InputWndPic)
        md_MsgWnd.DrawMsgStr("")
        Call PictureBoxImgFormat(StaffrollPic)

        If GameSetting.FacePic_Enabled = True Then
            FacePic.Visible = True
        Else
            FacePic.Visible = False
        End If

        MainPic.Visible = True

        ' ShownForm is set to 2 here.
        ShownForm = 2

        ' Resets the game state and may start the round through the opening event.
        Call GameSettingFormat()
        Exit Sub
    End Sub

    Sub GameSettingFormat()
        '全般変数初期化
        WinReqIndex = 0
        LoseReqIndex = 0
        EventShowFlag = False
        SelectFlag = False

        MsgPointer = 0
        MsgWndDrawFlag = True
        NextEventFlag = False
        EventBGM = "Nothing"

        InputState = False
        PressKeyCancel = False
        QuestionNo = 0
        InputPos = 0
        AllInputCount = 0
        InputCount = 0
        MissCount = 0


        '管理用ラベル
        Dim i, z As Integer
        ' Both bounds come from the arrays themselves, so any sizes are cleared.
        For i = 0 To (AdminLabelFlag.Length - 1)
            For z = 0 To (AdminLabelFlag(i).Length - 1)
                AdminLabelFlag(i)(z) = False
            Next
        Next


        'メイン画面のテンポラリ用画像を作成
        Call ImageCopy(MainPic, BackupMainPic)
        Call ImageCopy(MainPic, TempMainPic)
        If GameSetting.FacePic_Enabled = True Then
            Call ImageCopy(FacePic, BackupFacePic)
        End If

        'Zオーダーの設定
        Dim No As Integer
        ' The prefix is built from the 1-based character number. For example, ChoiceCharNo 0 gives
        ' "#1_", which is passed to EventProcessing.
        Sign = "#" & (ChoiceCharNo + 1) & "_"
        ' Three stand-picture slots are cleared, and both z-order arrays are reset to 0, 1, 2.
        For No = 0 To 2
            TempStandPic_ZOrder(No) = No
            StandPic_ZOrder(No) = No
            StandPicFlag(No) = False
            Call PictureBoxImgFormat(StandPic(No))
        Next


        'オープニングイベント処理
        ' When EventProcessing returns True, any message still being drawn is stopped so it does
        ' not keep drawing over the game start.
        If EventProcessing(Sign, "オープニング") = True Then
            ' The drawing timer and flag are both cleared so that md_MsgWnd stops drawing before
            ' GameStartSetting clears it.
            If md_MsgWnd.MW_Drawing = True Then
                md_MsgWnd.DrawMsgTimer.Enabled = False
                md_MsgWnd.MW_Drawing = False
            End If
            Call GameStartSetting()
        End If

    End Sub

    '<summary>
    'ルート設定データをゲームに適応する形に変換する
    '</summary>
    Private Function RouteSettingConv(ByVal TempRouteSetting As String) As String
        ' Processes each "$$"-terminated segment in turn. Text after the last "$$" is not copied
        ' into the result.
        Dim ResultStr As String = ""
        Dim TempFlag As Boolean = False
        While TempFlag = False
            Dim eventstart As Integer = TempRouteSetting.IndexOf("$$")
            If eventstart > -1 Then
                Dim WorkStr As String = TempRouteSetting.Remove(eventstart)
                TempRouteSetting = TempRouteSetting.Substring(eventstart + 2)

                '最初の選択肢を追加
                Dim pos As Integer = WorkStr.IndexOf("//<")
                ' The segment must contain "//<". The text up to and including it is copied
                ' unchanged.
                ResultStr &= WorkStr.Remove(pos) & "//<"
                WorkStr = WorkStr.Substring(pos + 3)

                '２個目以降の選択肢を追加
                Dim TempFlag2 As Boolean = False
                Dim No As Integer = 0
                While TempFlag2 = False
                    ' Each piece ending in ">,<" is copied whole, and at most five are kept. The
                    ' text after the last copied separator is dropped.
                    pos = WorkStr.IndexOf(">,<")
                    If pos > -1 Then
                        ResultStr &= WorkStr.Remove(pos) & ">,<"
                        WorkStr = WorkStr.Substring(pos + 3)

                        No += 1
                        If No >= 5 Then
                            TempFlag2 = True
                        End If
                    Else
                        TempFlag2 = True
                    End If
                End While

                ' This ending stands in for the last choice. For example, "Q//<A>,<B>$$" becomes
                ' "Q//<A>,< :メイン>$$".
                ResultStr &= " :メイン>$$"
            Else
                TempFlag = True
            End If
        End While
        Return ResultStr
    End Function


    '<summary>
    'ゲームスタート時の処理(登録キャラの場合)
    '</summary>
    Public Sub GameStartSetting()
        P_LifeValue = GameSetting.P_LifeMax
        C_LifeValue = GameSetting.C_LifeMax
        C_LifeGauge_Width = GameSetting.LifeGauge_Size.Width

        ' The CPU gauge always starts full, and the player's display depends on the same three
        ' modes as GameFormShown.
        C_LifeGaugePic.Width = C_LifeGaugeBgPic.Width
        C_LifeGaugeBgPic.Visible = True

        If GameSetting.P_LifeMode = 0 Then
            P_LifeGauge_Width = GameSetting.LifeGauge_Size.Width
            P_LifeGaugePic.Width = P_LifeGaugeBgPic.Width
            P_LifeGauge_Left = 0
            P_LifeGaugePic.Left = 0
            P_LifeGaugeBgPic.Visible = True

            Call Me.DrawStrPic(P_NamePic, GameSetting.P_Name)
            Call Me.DrawStrPic(C_NamePic, GameSetting.C_Name)
            P_NamePic.Visible = True
            C_NamePic.Visible = True

        ElseIf GameSetting.P_LifeOpt = 0 Then
            ' The count shows the starting lives, for example "×3" for P_LifeMax 3.
            Call Me.DrawStrPic(LifeCountPic, "×" & GameSetting.P_LifeMax)
            P_LifePic(0).Visible = True
            LifeCountPic.Visible = True

        Else
            Dim No As Integer
            For No = 0 To (GameSetting.P_LifeMax - 1)
                P_LifePic(No).Visible = True
            Next
        End If
        ms.BGM_Play(GameSetting.MainBGM, True)

        md_MsgWnd.DrawMsgStr("")
        ms.Voice_Stop()

        ' Restores the images saved before the opening event, so the round starts from the
        ' original screen.
        Call ImageCopy(BackupMainPic, MainPic)
        If GameSetting.FacePic_Enabled = True Then
            Call ImageCopy(BackupFacePic, FacePic)
        End If

        '徐々にメッセージウィンドウを開く処理
        MW_Effect_Width = CInt(InputWndPic.Width * 0.3)
        MW_Effect_Left = CInt(InputWndPic.Left + InputWndPic.Width / 2 - MW_Effect_Width / 2)

        InputWndPic.Left = MW_Effect_Left
        InputWndPic.Width = MW_Effect_Width
        InputWndPic.Visible = True

        IPW_EffectTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The text is drawn in TempStrPic and its bitmap is then given to p. Each call makes a new
    ''' bitmap, so earlier boxes keep theirs.
    ''' </summary>
    Private Sub DrawStrPic(ByVal p As PictureBox, ByVal s As String)
        With TempStrPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            Dim TempG As Graphics = Graphics.FromImage(.Image)

            Dim leftplace As Integer = 0
            ' The CPU name is right-aligned within the gauge width, and the offset is never
            ' negative. For example, gauge 200 and text 150 give leftplace 50.
            If p.Name = "C_NamePic" Then
                Dim StrSize As Size = TextRenderer.MeasureText(TempG, s, Life_Font, New Size, TextFormatFlags.NoPrefix)
                If StrSize.Width > GameSetting.LifeGauge_Size.Width Then
                    StrSize.Width = GameSetting.LifeGauge_Size.Width
                End If
                leftplace = GameSetting.LifeGauge_Size.Width - StrSize.Width
            End If


            ' A grey copy offset by one pixel is drawn first, so the white text appears with a
            ' shadow. Both are cut to TempStrPic's width.
            TextRenderer.DrawText(TempG, ModificationStr(TempG, Life_Font, s, .Width), Life_Font, New Point(leftplace + 1, 1), Color.Gray, TextFormatFlags.NoPrefix)
            TextRenderer.DrawText(TempG, ModificationStr(TempG, Life_Font, s, .Width), Life_Font, New Point(leftplace, 0), Color.White, TextFormatFlags.NoPrefix)

            '反映
            TempG.Dispose()

            p.Image = .Image
        End With
    End Sub

    ''' <summary>
    ''' Characters are dropped from the end until the text fits, then one more is removed to make
    ''' room for "...". For example, if "ABCDE" is too wide but "ABCD" fits, the result is "ABC...".
    ''' If even one character does not fit, the loop stops at count 0 and the result is just "...".
    ''' </summary>
    Private Function ModificationStr(ByVal g As Graphics, ByVal fnt As Font, ByVal s As String, ByVal DrawSize_Width As Integer) As String
        Dim StrSize As Size = TextRenderer.MeasureText(g, s, fnt, New Size, TextFormatFlags.NoPrefix)
        Dim count As Integer = s.Length - 1
        Dim StrLong As Boolean = False
        While StrSize.Width > DrawSize_Width
            StrLong = True
            If count <= 0 Then
                Exit While
            End If

            s = s.Remove(count)
            StrSize = TextRenderer.MeasureText(g, s, fnt, New Size, TextFormatFlags.NoPrefix)
            count = s.Length - 1
        End While

        If StrLong = True Then
            s = s.Remove(count) & "..."
        End If
        Return s
    End Function

    Private Sub IPW_EffectTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IPW_EffectTimer.Tick
        ' The steps are the same as IW_EffectTimer_Tick, rounded once per expression, with Left
        ' and Width clamped to the input window's configured point and size.
        If MW_Effect_Width < CInt(GameSetting.InputWnd_Size.Width * GameSetting.DrawRatio) Then
            MW_Effect_Left = CInt(MW_Effect_Left - 20 * GameSetting.DrawRatio)
            MW_Effect_Width = CInt(MW_Effect_Width + 40 * GameSetting.DrawRatio)
            If MW_Effect_Left < CInt(GameSetting.InputWnd_Point.X * GameSetting.DrawRatio) Then
                InputWndPic.Left = CInt(GameSetting.InputWnd_Point.X * GameSetting.DrawRatio)
            Else
                InputWndPic.Left = MW_Effect_Left
            End If
            If MW_Effect_Width > CInt(GameSetting.InputWnd_Size.Width * GameSetting.DrawRatio) Then
                InputWndPic.Width = CInt(GameSetting.InputWnd_Size.Width * GameSetting.DrawRatio)
            Else
                InputWndPic.Width = MW_Effect_Width
            End If
        Else
            '徐々に開く動作終了
            IPW_EffectTimer.Enabled = False


            ' Effect 1 draws text and effect 2 draws images. Any other value goes straight to the
            ' first question.
            If GameSetting.CountDownEffect = 1 Or GameSetting.CountDownEffect = 2 Then
                ' The first item is shown as soon as the window opens, and each tick then advances
                ' one item.
                Call DrawCountDownEffect(GameSetting.CountDownItem(0))
                CountDownIndex = 0
                CountDownEffectTimer.Enabled = True
            Else
                Call DrawFirstQuestion()
            End If
        End If
    End Sub

    Private Sub CountDownEffectTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountDownEffectTimer.Tick
        ' With three items, item 0 shows at once, items 1 and 2 show on the next two ticks, and
        ' the fourth tick starts the first question.
        If CountDownIndex < GameSetting.CountDownItem.Length - 1 Then
            CountDownIndex = CountDownIndex + 1
            Call DrawCountDownEffect(GameSetting.CountDownItem(CountDownIndex))
        Else
            CountDownEffectTimer.Enabled = False
            Call DrawFirstQuestion()
        End If
    End Sub

    Private Sub DrawCountDownEffect(ByVal s As String)
        With TempInputWndPic
            .Refresh()
            .Image = New Bitmap(.Size.Width, .Size.Height)
            Dim TempG As Graphics = Graphics.FromImage(.Image)

            ' Each frame starts from the input window's frame picture, so the previous countdown
            ' item is erased.
            TempG.DrawImage(IPW_FramePic.Image, 0, 0, .Width, .Height)

            Dim DrawPoint As New Point

            Select Case GameSetting.CountDownEffect
                Case 1
                    '描画準備
                    Dim DrawClientSize As New Size(.Width - GameSetting.IPW_Margin * 2, .Height - GameSetting.IPW_Margin * 2)
                    Dim StrSize As Size = TextRenderer.MeasureText(TempG, s, IPW_Font, New Size, TextFormatFlags.NoPrefix)

                    DrawPoint.Y = CInt(.Height / 2 - StrSize.Height / 2)
                    ' Short text is centred. Longer text starts at the margin and is truncated
                    ' with "..." to the area inside the margins.
                    If StrSize.Width < DrawClientSize.Width Then
                        DrawPoint.X = CInt(.Width / 2 - StrSize.Width / 2)
                    Else
                        DrawPoint.X = GameSetting.IPW_Margin
                        '文字列を描画枠内ギリギリにする
                        s = ModificationStr(TempG, IPW_Font, s, DrawClientSize.Width)
                    End If

                    '文字描画
                    DrawShadowText(TempG, s, IPW_Font, New Point(DrawPoint.X + 1, DrawPoint.Y + 1), GameSetting.IPW_ShadowOpt, GameSetting.IPW_ShadowColor)
                    TextRenderer.DrawText(TempG, s, IPW_Font, DrawPoint, GameSetting.IPW_FontColor, TextFormatFlags.NoPrefix)


                Case 2
                    ' The picture box is loaded so that its Width and Height can be used to centre
                    ' the image.
                    PictureDraw.LoadPicture(CountDownPic, s)
                    '描画準備
                    DrawPoint = New Point(CInt(.Width / 2 - CountDownPic.Width / 2), CInt(.Height / 2 - CountDownPic.Height / 2))

                    TempG.DrawImage(CountDownPic.Image, DrawPoint.X, DrawPoint.Y, CountDownPic.Width, CountDownPic.Height)

            End Select

            TempG.Dispose()
            ' InputWndPic shows TempInputWndPic's bitmap, which is replaced by the next call.
            InputWndPic.Image = .Image
        End With
    End Sub

    Private Sub DrawShadowText(ByVal g As Graphics, ByVal s As String, ByVal fnt As Font, ByVal DrawPoint As Point, ByVal ShadowOpt As Boolean, ByVal ShadowColor As Color)
        ' The shadow is drawn only when the option is on.
        If ShadowOpt = True Then
            TextRenderer.DrawText(g, s, fnt, DrawPoint, ShadowColor, TextFormatFlags.NoPrefix)
        End If
    End Sub

    Private Sub DrawFirstQuestion()
        QuestionErrCount = 0

        ' A False result shows the question and starts the timer. A True result counts an error
        ' and moves to the next question.
        If InputWndSetting() = False Then
            DrawInputStr("", RomanStr, "")

            ' The time limit scales with the length of the romanized text. For example, 10
            ' characters times a CharInputLimitTime of 500 gives 5000.
            InputLimitTime = RomanStr.Length * GameSetting.CharInputLimitTime
            InputRemainingTime = InputLimitTime
            InputState = True
            LimitBarPic.Visible = True
            InputRemainingTimer.Enabled = True
        Else
            QuestionErrCount += 1S

            Call DrawNextQuestion()
        End If
    End Sub


End Class
