' Builds the form's screen layout and runs its title screen. SetCtrlProperty turns the resolution
' into sizes and positions stored in GameSetting. ControlSetting creates and parents the picture
' boxes and labels for the title, character-select, in-game and extra gallery screens. After the
' splash fades, TittleFormShown unlocks entries from clear flags, decides whether the extra button
' appears, draws the button backdrops and starts the title BGM. Each title button is a plain box
' and a highlighted "Ro_" box swapped on hover and leave. BtnClickFlag is shared by all buttons: a
' click sets it, plays a sound effect and starts a timer that waits for the effect to end before
' acting, and while it is set, hovers, leaves, right clicks and further clicks are ignored.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'コントロールの配置設定
    Private Sub SetCtrlProperty()
        ' The layout is made for 640x480 and scaled like the fonts in MainForm_Load: 1 at height
        ' 480, 1.3 at 600 and 1.6 otherwise. Positions follow Resol_Size.
        Dim r As Double
        If GameSetting.Resol_Size.Height = 480 Then
            r = 1
        ElseIf GameSetting.Resol_Size.Height = 600 Then
            r = 1.3
        Else
            r = 1.6
        End If
        Dim W As Integer = GameSetting.Resol_Size.Width
        Dim H As Integer = GameSetting.Resol_Size.Height
        ' m is the common margin and gap, scaled with r: 10 at height 480, 13 at 600, 16 at any
        ' other height.
        Dim m As Integer = CInt(10 * r)

        'メッセージウィンドウ（画面下）
        GameSetting.MsgWnd_Size = New Size(W - m * 2, CInt(100 * r))
        ' The message window spans the width minus a margin on each side and sits one margin above
        ' the bottom edge; at 640x480 it is 620x100 at (10, 370).
        GameSetting.MsgWnd_Point = New Point(m, H - m - GameSetting.MsgWnd_Size.Height)
        '表示画像（メッセージウィンドウの左上の角の上）
        GameSetting.FacePic_Size = New Size(CInt(100 * r), CInt(100 * r))
        ' The face picture sits directly on the message window's left corner with no gap; at
        ' 640x480 it is at (10, 270).
        GameSetting.FacePic_Point = New Point(m, GameSetting.MsgWnd_Point.Y - GameSetting.FacePic_Size.Height)
        '入力ウィンドウ（メッセージウィンドウの上、表示画像の右から中央に）
        Dim IW_Left As Integer = GameSetting.FacePic_Point.X + GameSetting.FacePic_Size.Width + m
        ' Subtracting IW_Left on both sides keeps the window horizontally centred while its left
        ' edge clears the face picture. At 640x480, IW_Left = 10 + 100 + 10 = 120, giving a 400x80
        ' window at (120, 280).
        GameSetting.InputWnd_Size = New Size(W - IW_Left * 2, CInt(80 * r))
        GameSetting.InputWnd_Point = New Point(IW_Left, GameSetting.MsgWnd_Point.Y - m - GameSetting.InputWnd_Size.Height)
        '制限時間バー（入力ウィンドウ内の下端）
        LimitBarPic_Size = New Size(GameSetting.InputWnd_Size.Width - m * 2, CInt(6 * r))
        ' This point is relative to the input window, because LimitBarPic is made its child in
        ' ControlSetting; at r = 1 the bar is 380x6 at (10, 70) inside a window 80 high.
        LimitBarPic_Point = New Point(m, GameSetting.InputWnd_Size.Height - LimitBarPic_Size.Height - CInt(4 * r))
        ' The bar's full width is kept separately as the reference width for the limit bar.
        LimitBar_Width = LimitBarPic_Size.Width
        'スタッフロール
        GameSetting.Staffroll_Size = New Size(W * 3 \ 4, H * 3 \ 4)
        ' The staff roll takes three quarters of each dimension, leaving an eighth of the screen
        ' on every side, so it is centred.
        GameSetting.Staffroll_Point = New Point(W \ 8, H \ 8)

        '立ち絵（0:中央, 1:左, 2:右）、大きさはstand_pic_sizeで読み込まれる
        Dim sw As Integer = GameSetting.StandPic_Size.Width
        ' Stand pictures are bottom-aligned, so StandPic_Size must already be loaded before this
        ' runs.
        Dim sy As Integer = H - GameSetting.StandPic_Size.Height
        ' Three slots; StandPic in ControlSetting uses the same index order: centre, left, right.
        ReDim GameSetting.StandPic_Point(2)
        GameSetting.StandPic_Point(0) = New Point((W - sw) \ 2, sy)
        ' Left and right pictures are centred on the quarter points; at width 640 with sw = 200
        ' the x values are 220, 60 and 380.
        GameSetting.StandPic_Point(1) = New Point(W \ 4 - sw \ 2, sy)
        GameSetting.StandPic_Point(2) = New Point(W * 3 \ 4 - sw \ 2, sy)

        'ライフゲージ（0:プレイヤー左上, 1:相手右上）
        GameSetting.LifeGauge_Size = New Size(CInt(200 * r), CInt(16 * r))
        ' Two gauges: index 0 is anchored at the top-left margin and index 1 is right-aligned
        ' against the top-right margin.
        ReDim GameSetting.LifeGauge_Point(1)
        GameSetting.LifeGauge_Point(0) = New Point(m, m)
        GameSetting.LifeGauge_Point(1) = New Point(W - m - GameSetting.LifeGauge_Size.Width, m)
        'ライフ数（左上に横一列）
        GameSetting.P_Life_Size = New Size(CInt(24 * r), CInt(24 * r))
        ' Math.Max keeps at least one slot even when P_LifeMax is zero or negative, so the loop
        ' below always places one icon.
        ReDim GameSetting.P_Life_Point(Math.Max(GameSetting.P_LifeMax, 1) - 1)
        For i As Integer = 0 To GameSetting.P_Life_Point.Length - 1
            ' Icons run left to right with a gap of 4*r; at r = 1 the x values are 10, 38, 66 and
            ' so on.
            GameSetting.P_Life_Point(i) = New Point(m + i * (GameSetting.P_Life_Size.Width + CInt(4 * r)), m)
        Next

        'サムネイル（1ページ9個の3×3、ページ番号の上に中央寄せ）
        GameSetting.Thumbnail_Size = New Size(W \ 4, H \ 4)
        ' Gaps between thumbnails are a thirty-second of the width and a thirtieth of the height.
        Dim gx As Integer = W \ 32
        Dim gy As Integer = H \ 30
        ' tx centres three columns plus two gaps across the width. ty centres three rows in the
        ' top 90% of the height, leaving the bottom tenth for the page label. At 640x480 the
        ' thumbnails are 160x120, gx = 20, gy = 16, tx = (640-480-40)\2 = 60 and ty =
        ' (432-360-32)\2 = 20.
        Dim tx As Integer = (W - GameSetting.Thumbnail_Size.Width * 3 - gx * 2) \ 2
        Dim ty As Integer = (H * 9 \ 10 - GameSetting.Thumbnail_Size.Height * 3 - gy * 2) \ 2
        ' Thumbnail_Point is not resized here, so it must already hold ThumbnailCount entries.
        For i As Integer = 0 To ThumbnailCount - 1
            ' i Mod 3 gives the column and (i Mod 9)\3 the row, so every page repeats the same 3x3
            ' grid; for example, i = 10 lands in column 1, row 0 of the second page.
            GameSetting.Thumbnail_Point(i) = New Point(tx + (i Mod 3) * (GameSetting.Thumbnail_Size.Width + gx), _
                                                       ty + ((i Mod 9) \ 3) * (GameSetting.Thumbnail_Size.Height + gy))
        Next
    End Sub

    ' ゲーム初期設定
    Private Sub ControlSetting()

        '・背景を黒にする
        Me.BackColor = Color.Black

        ' 発行ピクチャボックスの追加
        Me.TittlePic.Controls.Add(Ro_StartBtnPic)
        ' The highlighted boxes are added before the plain ones; controls earlier in a Controls
        ' collection sit in front in the z-order.
        Me.TittlePic.Controls.Add(Ro_ExitBtnPic)
        Me.TittlePic.Controls.Add(Ro_ExtraBtnPic)
        '・スタート・エクストラ・エンドボタンピクチャボックスの追加

        Me.TittlePic.Controls.Add(StartBtnPic)
        Me.TittlePic.Controls.Add(ExitBtnPic)
        Me.TittlePic.Controls.Add(ExtraBtnPic)
        Me.TittlePic.Controls.Add(FreeLicenseLinkLabel)
        ' One link covering the whole label text; its link data is what
        ' FreeLicenseLinkLabel_LinkClicked opens.
        Me.FreeLicenseLinkLabel.Links.Add(0, FreeLicenseLinkLabel.Text.Length, "http://www.license.example/")

        ' Marks the link as visited, so it is drawn in the visited-link colour from the start.
        Me.FreeLicenseLinkLabel.LinkVisited = True
        '・ピクチャボックスのVisible
        Me.StartBtnPic.Visible = True
        Me.ExitBtnPic.Visible = True
        ' The link label is shown only in trial mode.
        If GameSetting.TrialMode Then
            Me.FreeLicenseLinkLabel.Visible = True
        End If

        ' Each entry gets six parallel boxes that share an index, so these arrays must stay the
        ' same length as EntryCount.
        ReDim SelectBtnPic(GameSetting.EntryCount - 1)
        '・選択されていない状態の配列のサイズの初期化
        ReDim Ro_SelectBtnPic(GameSetting.EntryCount - 1)
        '発行配列のサイズの初期化
        ReDim SelectPic(GameSetting.EntryCount - 1)
        '選択されている状態の配列のサイズの初期化
        ReDim Ro_SelectPic(GameSetting.EntryCount - 1)
        '発行配列のサイズの初期化
        ReDim InfoPic(GameSetting.EntryCount - 1)
        '説明ピクチャボックスのサイズの初期化
        ReDim DecidPic(GameSetting.EntryCount - 1)
        '決定ピクチャボックスのサイズの初期化
        Me.SuspendLayout()

        ' MakePictureBox takes the array slot ByRef, so each slot receives its own new hidden box
        ' whose Tag is i. The shared MouseHover and MouseUp handlers can read that Tag to tell
        ' entries apart.
        For i = 0 To GameSetting.EntryCount - 1
            'メイン選択画面の設定
            MakePictureBox(SelectBtnPic(i), "SelectBtnPic_", i)
            'メイン選択されていないピクチャボックスの作成
            MakePictureBox(Ro_SelectBtnPic(i), "Ro_SelectBtnPic_", i)
            '発行ピクチャボックスの作成
            MakePictureBox(SelectPic(i), "SelectPic_", i)
            'メイン選択されているピクチャボックスの作成
            MakePictureBox(Ro_SelectPic(i), "Ro_SelectPic_", i)
            '発行ピクチャボックスの作成
            MakePictureBox(InfoPic(i), "CharPic1_", i)
            '説明ピクチャボックスの作成
            MakePictureBox(DecidPic(i), "CharPic2_", i)
            '決定ピクチャボックスの作成
            Ro_SelectBtnPic(i).Cursor = System.Windows.Forms.Cursors.Hand
            '発行カーソルのハンドル
            AddHandler SelectBtnPic(i).MouseHover, AddressOf Me.SelectBtnPic_MouseHover
            '発行選択されていないイベント
            AddHandler Ro_SelectBtnPic(i).MouseUp, AddressOf Me.Ro_SelectBtnPic_MouseUp

        Next

        'コントロールの追加
        Me.SelectBgPic.Controls.AddRange(SelectBtnPic)
        ' Both button sets are added in one batch while layout is suspended; their final stacking
        ' is set by the BringToFront loops below.
        Me.SelectBgPic.Controls.AddRange(Ro_SelectBtnPic)

        ' False resumes layout logic without forcing an immediate layout pass.
        Me.ResumeLayout(False)

        Me.SelectBgPic.Controls.Add(Me.CharInfoPic)
        Me.SelectBgPic.Controls.Add(Me.CharDecidPic)
        Me.SelectBgPic.Controls.Add(Me.InfoWndBgPic)
        Me.InfoWndBgPic.Controls.Add(Me.InfoWndPic)
        For i = 0 To GameSetting.EntryCount - 1
            ' Per-entry visibility here is provisional; SelectFormShown hides entries that are not
            ' unlocked.
            SelectBtnPic(i).Visible = True
            Ro_SelectBtnPic(i).Visible = True
        Next

        Me.CharInfoPic.Visible = True
        Me.CharDecidPic.Visible = True
        Me.InfoWndBgPic.Visible = True
        Me.InfoWndPic.Visible = True
        '設定ファイルの読み込み後のZオーダー
        For i = 0 To GameSetting.EntryCount - 1
            For j = 0 To GameSetting.EntryCount - 1
                ' TempSelectBtn_ZOrder(j) is the layer rank of button j from the settings file.
                ' For each rank in ascending order, the matching button is raised, so higher ranks
                ' end on top, and SelectBtn_ZOrder(i) records the inverse, button by rank.
                ' Example: {2, 0, 1} raises buttons 1, 2, 0 in turn, leaves button 0 topmost and
                ' gives SelectBtn_ZOrder = {1, 2, 0}. A rank that no button holds leaves its
                ' SelectBtn_ZOrder entry unchanged.
                If GameSetting.TempSelectBtn_ZOrder(j) = i Then
                    SelectBtnPic(j).BringToFront()
                    GameSetting.SelectBtn_ZOrder(i) = j
                    Exit For
                End If
            Next j
        Next i
        For i = 0 To GameSetting.EntryCount - 1
            ' Highlighted buttons are raised in the same rank order, so all of them sit above
            ' every plain button and keep the same relative stacking.
            Ro_SelectBtnPic(GameSetting.SelectBtn_ZOrder(i)).BringToFront()
        Next i
        ' The info, decision and info-window pictures are raised last, so they cover every button.
        Me.CharInfoPic.BringToFront()
        Me.CharDecidPic.BringToFront()
        Me.InfoWndBgPic.BringToFront()

        'コントロールの追加
        MainPic.Controls.Add(InputWndPic)
        ' The limit bar is a child of the input window, which is why its position in
        ' SetCtrlProperty is relative to that window.
        InputWndPic.Controls.Add(LimitBarPic)
        MainPic.Controls.Add(MsgWndPic)
        MainPic.Controls.Add(FacePic)
        MainPic.Controls.Add(StaffrollPic)
        '・味方体力ゲージピクチャボックスの追加
        MainPic.Controls.Add(C_LifeGaugeBgPic)
        C_LifeGaugeBgPic.Controls.Add(C_LifeGaugePic)
        C_LifeGaugePic.Visible = True
        ' P_LifeMode 0 uses an opponent gauge with name plates. Otherwise, P_LifeOpt 0 adds a life
        ' count picture, and any other value adds neither.
        If GameSetting.P_LifeMode = 0 Then
            '・敵キャラピクチャボックスの追加
            MainPic.Controls.Add(P_LifeGaugeBgPic)
            P_LifeGaugeBgPic.Controls.Add(P_LifeGaugePic)
            P_LifeGaugePic.Visible = True
            '・敵キャラ名称ピクチャボックスの追加
            MainPic.Controls.Add(P_NamePic)
            '・味方キャラ名称ピクチャボックスの追加
            MainPic.Controls.Add(C_NamePic)
        ElseIf GameSetting.P_LifeOpt = 0 Then
            MainPic.Controls.Add(LifeCountPic)
        End If
        ' The order here must match StandPic_Point: 0 centre, 1 left, 2 right.
        StandPic = New PictureBox() {CenterStandPic, LeftStandPic, RightStandPic}

        If GameSetting.P_LifeMode = 1 Then
            '・敵キャラハートピクチャボックスの作成
            Me.SuspendLayout()
            ' P_LifeOpt 0 needs only one heart picture; otherwise there is one per life, up to
            ' P_LifeMax.
            If GameSetting.P_LifeOpt = 0 Then
                ReDim P_LifePic(0)
                MakePictureBox(P_LifePic(0), "P_LifePic_", 0)
            Else
                ReDim P_LifePic(GameSetting.P_LifeMax - 1)
                For i = 0 To GameSetting.P_LifeMax - 1
                    MakePictureBox(P_LifePic(i), "P_LifePic_", i)
                Next
            End If
            MainPic.Controls.AddRange(P_LifePic)
            Me.ResumeLayout(False)
        End If

        If GameSetting.ExtraMode > 0 Then
            ' PageCount is the ceiling of ThumbnailCount / 9, with at least one page: 10
            ' thumbnails give 2 pages, 9 give 1 and 0 give 1.
            If ThumbnailCount Mod 9 > 0 Then
                PageCount = ThumbnailCount \ 9 + 1
            Else
                PageCount = ThumbnailCount \ 9
            End If
            If PageCount = 0 Then
                PageCount = 1
            End If
            ReDim ExtraBgPic(PageCount - 1)
            ReDim SelectPageLabel(PageCount - 1)
            ReDim PrevPageLinkLabel(PageCount - 1)
            ReDim NextPageLinkLabel(PageCount - 1)
            ' Every page gets its own background, page label and PREV/NEXT labels. The handlers
            ' are shared, and each control's Tag holds its page index.
            For i = 0 To PageCount - 1
                MakePictureBox(ExtraBgPic(i), "ExtraBgPic_", i)
                MakeLabel(SelectPageLabel(i), "SelectPageLabel_", i)
                MakeLabel(PrevPageLinkLabel(i), "PrevPageLinkLabel_", i)
                MakeLabel(NextPageLinkLabel(i), "NextPageLinkLabel_", i)
                ExtraBgPic(i).BackColor = GameSetting.ExtraBgColor
                AddHandler ExtraBgPic(i).MouseUp, AddressOf Me.ExtraBgPic_MouseUp
                AddHandler PrevPageLinkLabel(i).MouseUp, AddressOf Me.PrevPageLinkLabel_MouseUp
                AddHandler NextPageLinkLabel(i).MouseUp, AddressOf Me.NextPageLinkLabel_MouseUp
            Next
            ' With no thumbnails, one placeholder set is still created, so the arrays are never
            ' empty and the loop below still builds page 0's labels.
            If ThumbnailCount > 0 Then
                ReDim ThumbnailPic(ThumbnailCount - 1)
                ReDim ThumbnailBtnPic(ThumbnailCount - 1)
                ReDim Ro_ThumbnailBtnPic(ThumbnailCount - 1)
                For i = 0 To ThumbnailCount - 1
                    MakePictureBox(ThumbnailPic(i), "ThumbnailPic_", i)
                    MakePictureBox(ThumbnailBtnPic(i), "ThumbnailBtnPic_", i)
                    MakePictureBox(Ro_ThumbnailBtnPic(i), "Ro_ThumbnailBtnPic_", i)
                Next
            Else
                ReDim ThumbnailPic(0)
                ReDim ThumbnailBtnPic(0)
                ReDim Ro_ThumbnailBtnPic(0)
                MakePictureBox(ThumbnailPic(0), "ThumbnailPic_", 0)
                MakePictureBox(ThumbnailBtnPic(0), "ThumbnailBtnPic_", 0)
                MakePictureBox(Ro_ThumbnailBtnPic(0), "Ro_ThumbnailBtnPic", 0)
            End If
            ' The gallery pages are added to the form itself rather than to MainPic.
            Me.Controls.AddRange(ExtraBgPic)
            Dim SelectCount As Integer
            ' Every ninth thumbnail starts a new page. Page 0 shows NEXT only when there are more
            ' pages, and later pages show PREV and show NEXT unless they are last. With 20
            ' thumbnails, i = 9 opens page 1 and i = 18 opens page 2, which gets PREV but no NEXT.
            For i = 0 To ThumbnailPic.Length - 1
                If i Mod 9 = 0 Then
                    If i = 0 Then
                        SelectCount = 0
                        ExtraBgPic(SelectCount).Controls.Add(SelectPageLabel(SelectCount))
                        ExtraBgPic(SelectCount).Controls.Add(PrevPageLinkLabel(SelectCount))
                        ExtraBgPic(SelectCount).Controls.Add(NextPageLinkLabel(SelectCount))
                        SelectPageLabel(SelectCount).Visible = True
                        If PageCount > 1 Then
                            NextPageLinkLabel(SelectCount).Visible = True
                        End If
                    Else
                        SelectCount += 1
                        ExtraBgPic(SelectCount).Controls.Add(SelectPageLabel(SelectCount))
                        ExtraBgPic(SelectCount).Controls.Add(PrevPageLinkLabel(SelectCount))
                        ExtraBgPic(SelectCount).Controls.Add(NextPageLinkLabel(SelectCount))
                        PrevPageLinkLabel(SelectCount).Visible = True
                        SelectPageLabel(SelectCount).Visible = True
                        If SelectCount < PageCount - 1 Then
                            NextPageLinkLabel(SelectCount).Visible = True
                        End If
                    End If
                End If
                'コントロールの追加
                ExtraBgPic(SelectCount).Controls.Add(Ro_ThumbnailBtnPic(i))
                ExtraBgPic(SelectCount).Controls.Add(ThumbnailBtnPic(i))
                ExtraBgPic(SelectCount).Controls.Add(ThumbnailPic(i))
                ThumbnailBtnPic(i).Visible = True
                ' Records which page holds each thumbnail; ThumbnailAddPageIndex must already be
                ' sized for the thumbnail array.
                GameSetting.ThumbnailAddPageIndex(i) = SelectCount
                ThumbnailPic(i).BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                ThumbnailBtnPic(i).BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                Ro_ThumbnailBtnPic(i).BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                'カーソルのハンドル
                Ro_ThumbnailBtnPic(i).Cursor = System.Windows.Forms.Cursors.Hand
                AddHandler ThumbnailBtnPic(i).MouseHover, AddressOf Me.ThumbnailBtnPic_MouseHover
                AddHandler Ro_ThumbnailBtnPic(i).MouseUp, AddressOf Me.Ro_ThumbnailBtnPic_MouseUp
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates a hidden, transparent, stretch-mode 30x30 box at the origin and writes it back
    ''' through the ByRef parameter; real placement and images are applied elsewhere. Tag holds the
    ''' index for the shared event handlers.
    ''' </summary>
    Private Sub MakePictureBox(ByRef p As PictureBox, ByVal pName As String, ByVal pTag As Integer)
        p = New PictureBox()
        p.Name = pName + CStr(pTag)
        p.BackColor = Color.Transparent
        p.SizeMode = PictureBoxSizeMode.StretchImage
        p.Location = New Point(0, 0)
        p.Size = New Size(30, 30)
        p.Tag = pTag
        p.Visible = False
    End Sub

    ''' <summary>
    ''' The name prefix chooses the label type: "PrevPageLinkLabel_" and "NextPageLinkLabel_" become
    ''' hand-cursor links, and any other prefix becomes a page label "n / PageCount". PageCount must
    ''' therefore be set before this is called; page index 1 of 3 reads "2 / 3".
    ''' </summary>
    Private Sub MakeLabel(ByRef l As Label, ByVal lName As String, ByVal i As Integer)
        l = New Label()
        l.Name = lName + CStr(i)
        l.AutoSize = True
        l.BackColor = Color.Transparent
        l.Location = New Point(0, 0)
        If lName = "PrevPageLinkLabel_" Then
            l.Cursor = System.Windows.Forms.Cursors.Hand
            l.ForeColor = GameSetting.LinkColor
            l.Text = "<<PREV"
        ElseIf lName = "NextPageLinkLabel_" Then
            l.Cursor = System.Windows.Forms.Cursors.Hand
            l.ForeColor = GameSetting.LinkColor
            l.Text = "NEXT>>"
        Else
            l.ForeColor = GameSetting.SelectPageColor
            l.Text = CStr(i + 1) & " / " & CStr(PageCount)
        End If
        l.Tag = i
        l.Visible = False

    End Sub

    Private Sub PR_FadeOutTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PR_FadeOutTimer.Tick

        ' Disabled first, so the fade and the title start happen only once.
        PR_FadeOutTimer.Enabled = False

        'フェードアウト
        PictureDraw.FadeOut(PRPic, PRPic.Image, 1)
        PictureDraw.DrawBackColor(PRPic)
        ' Sleep blocks the UI thread for one second after the fade, holding the cleared splash
        ' before the title appears.
        Threading.Thread.Sleep(1000)

        MeStartingFlag = True

        'ピクチャボックスのクリア
        PRPic.Visible = False

        '処理開始
        TittleFormShown()

    End Sub

    ''' <summary>
    ''' ChoiceBtnNo -1 means that no title button is selected; the hover handlers set 0 for start, 1
    ''' for exit and 2 for extra. ShownForm 0 marks the title screen.
    ''' </summary>
    Private Sub TittleFormShown()
        '表示フラグをタイトル画面にする
        ChoiceBtnNo = -1
        ExtraPlayFlag = False
        '配役主人公ひとり制限モードの時の設定
        For i = 0 To GameSetting.EntryCount - 1
            ' The first character of EntrySetting is a mode digit. For mode 2, the text from index
            ' 2 is an unlock condition: one entry index, or indices joined all by " And " or all
            ' by " Or ". The first separator found decides which, so the two are not mixed.
            ' EntryChar is only ever set True here, never cleared.
            If CInt(GameSetting.EntrySetting(i).Remove(1)) = 2 Then
                Dim s As String = GameSetting.EntrySetting(i).Substring(2)
                If s <> "" Then
                    Dim f As Boolean = False
                    ' And case: for "3 And 5", flag 3 is checked, and if it is set, s becomes "5"
                    ' and flag 5 decides; any cleared flag exits the loop with the entry still
                    ' locked.
                    Dim count As Integer = s.IndexOf(" And ")
                    If count > -1 Then
                        'and処理
                        Do Until f
                            count = s.IndexOf(" And ")
                            If count > -1 Then
                                If sd.GameClearFlag(CInt(s.Remove(count))) = False Then
                                    Exit Do
                                Else
                                    s = s.Substring(count + 5)
                                End If
                            Else
                                If sd.GameClearFlag(CInt(s)) Then
                                    GameSetting.EntryChar(i) = True
                                End If
                                f = True
                            End If
                        Loop
                    Else
                        ' Or case: the first set flag unlocks the entry at once; for "1 Or 4",
                        ' flag 4 is checked only if flag 1 is not set.
                        count = s.IndexOf(" Or ")
                        If count > -1 Then
                            'or処理
                            Do Until f
                                count = s.IndexOf(" Or ")
                                If count > -1 Then
                                    If sd.GameClearFlag(CInt(s.Remove(count))) Then
                                        GameSetting.EntryChar(i) = True
                                        Exit Do
                                    Else
                                        s = s.Substring(count + 4)
                                    End If
                                Else
                                    If sd.GameClearFlag(CInt(s)) Then
                                        GameSetting.EntryChar(i) = True
                                    End If
                                    f = True
                                End If
                            Loop
                        Else
                            If sd.GameClearFlag(CInt(s)) Then
                                GameSetting.EntryChar(i) = True
                            End If
                        End If
                    End If
                End If
            End If
        Next
        'エクストラモードを有効にする
        If GameSetting.ExtraMode = 1 Then
            ' In Normal mode, clearing any one entry enables extras. In other modes, every entry
            ' whose mode digit is 1 must be cleared. ExtraMode 2 always enables extras.
            If GameSetting.PlayMode = Modes.Normal Then
                For i = 0 To GameSetting.EntryCount - 1
                    If sd.GameClearFlag(i) Then
                        ExtraMode_Enabled = True
                        ExtraBtnPic.Visible = True
                        Exit For
                    End If
                Next
            Else
                ExtraMode_Enabled = True
                For i = 0 To GameSetting.EntryCount - 1
                    If CInt(GameSetting.EntrySetting(i).Remove(1)) = 1 Then
                        If sd.GameClearFlag(i) = False Then
                            ExtraMode_Enabled = False
                            Exit For
                        End If
                    End If
                Next
                If ExtraMode_Enabled Then
                    ExtraBtnPic.Visible = True
                End If
            End If
        ElseIf GameSetting.ExtraMode = 2 Then
            ExtraMode_Enabled = True
            ExtraBtnPic.Visible = True
        End If
        '開始・終了・（エクストラ）ボタンピクチャボックスのBG描画
        DrawStartBtnPic()
        DrawExitBtnPic()
        DrawExtraBtnPic()
        TittlePic.Visible = True
        ShownForm = 0 '"tittle"
        'タイトルBGM再生
        ms.BGM_Play(GameSetting.TittleBGM, True)
    End Sub

    ''' <summary>
    ''' The extra button's image is drawn into the backdrop only when extras are enabled, matching
    ''' its visibility.
    ''' </summary>
    Public Sub DrawStartBtnPic()
        With TempTittleBtnPic
            .Refresh()
            'コントロールのイメージを初期化する
            .Image = New Bitmap(.Width, .Height)
            'TempPicのイメージを宣言する
            Dim Tempg As Graphics = Graphics.FromImage(.Image)
            'TempPic上にイメージを宣言する
            If ExtraMode_Enabled Then
                'エクストラ
                Tempg.DrawImage(ExtraPic.Image, ExtraBtnPic.Left, ExtraBtnPic.Top, ExtraBtnPic.Width, ExtraBtnPic.Height)
                'イメージを上乗する
            End If
            'エンド
            Tempg.DrawImage(ExitPic.Image, ExitBtnPic.Left, ExitBtnPic.Top, ExitBtnPic.Width, ExitBtnPic.Height)
            'イメージを上乗する
            CompoundPic(StartBtnPic, StartPic.Image, .Image)
            CompoundPic(Ro_StartBtnPic, Ro_StartPic.Image, .Image)
            Tempg.Dispose()
        End With
    End Sub

    Public Sub DrawExitBtnPic()
        With TempTittleBtnPic
            .Refresh()
            'コントロールのイメージを初期化する
            .Image = New Bitmap(.Width, .Height)
            'TempPicのイメージを宣言する
            Dim Tempg As Graphics = Graphics.FromImage(.Image)
            'TempPic上にイメージを宣言する
            If ExtraMode_Enabled Then
                Tempg.DrawImage(ExtraPic.Image, ExtraBtnPic.Left, ExtraBtnPic.Top, ExtraBtnPic.Width, ExtraBtnPic.Height)
            End If
            Tempg.DrawImage(StartPic.Image, StartBtnPic.Left, StartBtnPic.Top, StartBtnPic.Width, StartBtnPic.Height)
            CompoundPic(ExitBtnPic, ExitPic.Image, .Image)
            CompoundPic(Ro_ExitBtnPic, Ro_ExitPic.Image, .Image)
            Tempg.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' The extra button's plain image is copied with ImageCopy instead of being compounded, and
    ''' only its highlighted version gets the backdrop.
    ''' </summary>
    Public Sub DrawExtraBtnPic()
        With TempTittleBtnPic
            .Refresh()
            'コントロールのイメージを初期化する
            .Image = New Bitmap(.Width, .Height)
            'TempPicのイメージを宣言する
            Dim Tempg As Graphics = Graphics.FromImage(.Image)
            'TempPic上にイメージを宣言する
            Tempg.DrawImage(ExitPic.Image, ExitBtnPic.Left, ExitBtnPic.Top, ExitBtnPic.Width, ExitBtnPic.Height)
            Tempg.DrawImage(StartPic.Image, StartBtnPic.Left, StartBtnPic.Top, StartBtnPic.Width, StartBtnPic.Height)
            'イメージを上乗する
            ImageCopy(ExtraPic, ExtraBtnPic)
            CompoundPic(Ro_ExtraBtnPic, Ro_ExtraPic.Image, .Image)
            Tempg.Dispose()
        End With
    End Sub

    Private Sub Ro_StartBtnPic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ro_StartBtnPic.MouseUp

        If e.Button = MouseButtons.Left Then StartBtn_Enter()

    End Sub

    ''' <summary>
    ''' BtnClickFlag ignores repeat clicks until PlayStartTimer_Tick sees the sound effect finish.
    ''' </summary>
    Private Sub StartBtn_Enter()

        If BtnClickFlag = False Then
            BtnClickFlag = True
            'クリックSE再生（重複再生した場合、ボタンの色を変える）
            ms.SE_Play(GameSetting.TittleSE)
            PlayStartTimer.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Polls on every tick until the effect stops, then restores the plain button and starts play.
    ''' </summary>
    Private Sub PlayStartTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayStartTimer.Tick

        'SE再生が終了している場合（ボタンの色を戻す）
        If ms.SEPlaying = False Then
            PlayStartTimer.Enabled = False
            BtnClickFlag = False
            StartBtnPic.Visible = True
            Ro_StartBtnPic.Visible = False
            PlayStart()
        End If

    End Sub

    Private Sub PlayStart()
        '開始処理
        If GameSetting.TittleSE = "Nothing" Then Threading.Thread.Sleep(1000)
        ms.BGM_Stop()
        Select Case GameSetting.PlayMode
            'ゲームモード
            Case Modes.Normal
                If GameSetting.SelectForm_Enabled Then
                    TittlePic.Visible = False
                    SelectFormShown()
                Else
                    ' Starts with the first unlocked entry; if none is unlocked, ChoiceCharNo
                    ' keeps whatever value it had before.
                    For i = 0 To GameSetting.EntryCount - 1
                        If GameSetting.EntryChar(i) Then
                            ChoiceCharNo = i
                            Exit For
                        End If
                    Next
                    TittlePic.Visible = False
                    GameFormShown()
                End If
                'シナリオモード
            Case Modes.Noveler
                For i = 0 To GameSetting.EntryCount - 1
                    If GameSetting.EntryChar(i) Then
                        ChoiceCharNo = i
                        Exit For
                    End If
                Next
                TittlePic.Visible = False
                GameFormShown()
        End Select
    End Sub

    Private Sub Ro_ExitBtnPic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ro_ExitBtnPic.MouseUp

        If e.Button = MouseButtons.Left Then ExitBtn_Enter()

    End Sub

    ''' <summary>
    ''' Same guard as StartBtn_Enter, but BtnClickFlag is never reset, because the form closes once
    ''' the sound ends.
    ''' </summary>
    Private Sub ExitBtn_Enter()

        If BtnClickFlag = False Then
            BtnClickFlag = True
            'クリックSE再生（重複再生した場合、ボタンの色を変える）
            ms.SE_Play(GameSetting.TittleSE)
            ExitTimer.Enabled = True
        End If

    End Sub

    Private Sub ExitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitTimer.Tick

        'SE再生が終了している場合
        If ms.SEPlaying = False Then
            ExitTimer.Enabled = False
            'ゲームを終了する
            Close()
        End If

    End Sub

    Private Sub Ro_ExtraBtnPic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ro_ExtraBtnPic.MouseUp

        If e.Button = MouseButtons.Left Then ExtraBtn_Enter()

    End Sub

    Private Sub ExtraBtn_Enter()

        If BtnClickFlag = False Then
            BtnClickFlag = True
            'クリックSE再生（重複再生した場合、ボタンの色を変える）
            ms.SE_Play(GameSetting.TittleSE)
            ExtraTimer.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Waits for the sound effect like the other button timers, restores the plain extra button,
    ''' then hides the title and opens the extra screen.
    ''' </summary>
    Private Sub ExtraTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtraTimer.Tick

        'SE再生が終了している場合（ボタンの色を戻す）
        If ms.SEPlaying = False Then
            ExtraTimer.Enabled = False
            If GameSetting.TittleSE = "Nothing" Then Threading.Thread.Sleep(1000)
            BtnClickFlag = False
            ExtraBtnPic.Visible = True
            Ro_ExtraBtnPic.Visible = False
            TittlePic.Visible = False
            ExtraFormShown()
        End If

    End Sub

    ''' <summary>
    ''' The highlighted box replaces the plain one under the pointer, so leaving is handled on the
    ''' Ro_ box in Ro_StartBtnPic_MouseLeave.
    ''' </summary>
    Private Sub StartBtnPic_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartBtnPic.MouseHover

        If BtnClickFlag = False Then
            ChoiceBtnNo = 0
            Ro_StartBtnPic.Visible = True
            StartBtnPic.Visible = False
        End If

    End Sub

    Private Sub Ro_StartBtnPic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ro_StartBtnPic.MouseLeave

        If BtnClickFlag = False Then
            ChoiceBtnNo = -1
            StartBtnPic.Visible = True
            Ro_StartBtnPic.Visible = False
        End If

    End Sub

    Private Sub ExitBtnPic_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitBtnPic.MouseHover

        If BtnClickFlag = False Then
            ChoiceBtnNo = 1
            Ro_ExitBtnPic.Visible = True
            ExitBtnPic.Visible = False
        End If

    End Sub

    Private Sub Ro_ExitBtnPic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ro_ExitBtnPic.MouseLeave

        If BtnClickFlag = False Then
            ChoiceBtnNo = -1
            ExitBtnPic.Visible = True
            Ro_ExitBtnPic.Visible = False
        End If

    End Sub

    Private Sub ExtraBtnPic_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtraBtnPic.MouseHover

        If BtnClickFlag = False Then
            ChoiceBtnNo = 2
            Ro_ExtraBtnPic.Visible = True
            ExtraBtnPic.Visible = False
        End If

    End Sub

    Private Sub Ro_ExtraBtnPic_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ro_ExtraBtnPic.MouseLeave

        If BtnClickFlag = False Then
            ChoiceBtnNo = -1
            ExtraBtnPic.Visible = True
            Ro_ExtraBtnPic.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' A right click on the title background opens the modal option dialog with the shared ms and
    ''' us objects, unless a button click is in progress.
    ''' </summary>
    Private Sub TittlePic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TittlePic.MouseUp

        If BtnClickFlag = False Then
            If e.Button = MouseButtons.Right Then
                Dim OptionForm As New OptionForm(ms, us)
                OptionForm.ShowDialog()
                OptionForm.Dispose()
                Me.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
            End If
        End If

    End Sub

    Private Sub FreeLicenseLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles FreeLicenseLinkLabel.LinkClicked
        Try
            ' Links(0) is the single link added in ControlSetting, covering the whole label text.
            System.Diagnostics.Process.Start(FreeLicenseLinkLabel.Links(0).LinkData.ToString())
        Catch ex As System.ComponentModel.Win32Exception
            'シェルで URL を開けない環境（Mono）では、URL を開くもの（xdg-open）に直接渡す
            System.Diagnostics.Process.Start("xdg-open", FreeLicenseLinkLabel.Links(0).LinkData.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Builds the button images, shows only unlocked entries, preselects the first unlocked one and
    ''' draws it through CharChange. ShownForm 1 marks the select screen. The decision and info
    ''' windows start hidden.
    ''' </summary>
    Private Sub SelectFormShown()

        MakeSelectBtnImg()
        Dim i As Integer
        For i = 0 To GameSetting.EntryCount - 1
            If GameSetting.EntryChar(i) Then
                SelectBtnPic(i).Visible = True
            Else
                SelectBtnPic(i).Visible = False
            End If
        Next
        For i = 0 To GameSetting.EntryCount - 1
            If GameSetting.EntryChar(i) Then
                ChoiceCharNo = i
                Exit For
            End If
        Next
        CharChange()
        SelectBgPic.Visible = True
        ShownForm = 1
        If GameSetting.InfoPic_Enabled Then
            CharInfoPic.Visible = True
        Else
            CharInfoPic.Visible = False
        End If
        CharDecidPic.Visible = False
        InfoWndBgPic.Visible = False
        'セレクトBGM再生
        ms.BGM_Play(GameSetting.SelectBGM, True)

    End Sub

    ''' <summary>
    ''' Hides every highlight and then shows only the current one, so exactly one entry looks
    ''' selected. ChoiceCharNo must be a valid entry index. When info pictures are enabled, the info
    ''' background is rebuilt before the current entry's info image is compounded onto it.
    ''' </summary>
    Private Sub CharChange()
        'イベント処理
        Dim i As Integer
        '画像のClear
        For i = 0 To GameSetting.EntryCount - 1
            Ro_SelectBtnPic(i).Visible = False
        Next
        '現在の選択番号
        Ro_SelectBtnPic(ChoiceCharNo).Visible = True
        '画像の変更
        If GameSetting.InfoPic_Enabled Then
            MakeInfoWndBgImg()
            CompoundPic(CharInfoPic, InfoPic(ChoiceCharNo).Image, TempSelectBtnPic.Image)
        End If
    End Sub

End Class
