' Sizes and places every picture box and label on MainForm for the chosen screen mode. FormResize
' sets the title picture's bounds and the shared scale factor DrawRatio from the screen mode and
' the base resolution Resol_Size, then calls ControlResize. ControlResize either multiplies each
' control's base size and point by DrawRatio or copies the bounds of a control it has already
' placed. Because of this copying, the order of calls matters: TittlePic and DrawRatio must be
' final before ControlResize runs, and each source control must be placed before its copies.
' SetPictureBoxProperty is the single helper that applies every size and location.
#Region "画面の大きさや向きに関するソース"
Public Class Resize
    '指定された値に基づいてフォームの大きさを変える関数
    Public Shared Sub FormResize()
        ' MF and TP are only short aliases for MainForm and its title picture, so each assignment
        ' below changes the live form.
        Dim MF As Form = MainForm
        Dim TP As PictureBox = MainForm.TittlePic
        With MainForm
            ' Only modes 0 and 1 are handled. Any other value leaves the form and DrawRatio as
            ' they were, but ControlResize still runs with that earlier DrawRatio.
            Select Case .us.ScreenMode
                Case 0      '<ウィンドウモードの場合>
                    TP.Location = New Point(0, 0)
                    TP.Size = New Size(Resol_Size.Width, Resol_Size.Height)
                    ' The form's outer size is 6 pixels wider and 27 taller than the resolution,
                    ' allowing for the fixed single border and caption around the client area that
                    ' holds the picture.
                    MF.Size = New Size(Resol_Size.Width + 6, Resol_Size.Height + 27)

                    ' A ratio of 1 makes every control below take its base size and point
                    ' unchanged.
                    DrawRatio = 1
                    MF.FormBorderStyle = FormBorderStyle.FixedSingle
                    MF.WindowState = FormWindowState.Normal
                Case 1      '<フルスクリーンモードの場合>
                    ' The bounds come from the primary screen, so full-screen scaling follows that
                    ' display's pixel size.
                    Dim ScreenWidth As Integer = My.Computer.Screen.Bounds.Width    '画面の横幅を取得
                    Dim ScreenHeight As Integer = My.Computer.Screen.Bounds.Height  '画面の高さを取得

                    '<フルスクリーンモードでの解像度の幅と高さの関係性によって処理を分岐>
                    If Resol_Size.Width / Resol_Size.Height = ScreenWidth / ScreenHeight Then
                        ' The aspect ratios match, so scaling by width also scales height exactly
                        ' and the picture fills the whole screen from the origin.
                        DrawRatio = ScreenWidth / Resol_Size.Width
                        TP.Size = New Size(ScreenWidth, ScreenHeight)
                        TP.Location = New Point(0, 0)
                    ElseIf Resol_Size.Width / Resol_Size.Height < ScreenWidth / ScreenHeight Then
                        ' The screen is relatively wider, so height limits the scale and the
                        ' picture is centred horizontally. Example: a 640x480 base on 1920x1080
                        ' gives ratio 2.25 and width 1440. The left offset is (1920-1440)/2 = 240.
                        DrawRatio = ScreenHeight / Resol_Size.Height
                        TP.Location = New Point(CInt((ScreenWidth - Resol_Size.Width * DrawRatio) / 2), 0)
                        ' Resol width times ScreenHeight/ResolHeight equals width times DrawRatio,
                        ' so this width matches the offset computed above.
                        TP.Size = New Size(CInt(Resol_Size.Width * (ScreenHeight / Resol_Size.Height)), ScreenHeight)
                    Else
                        ' The screen is relatively taller, so width limits the scale and the
                        ' picture is centred vertically. Example: an 800x600 base on 1280x1024
                        ' gives ratio 1.6 and height 960. The top offset is (1024-960)/2 = 32.
                        DrawRatio = ScreenWidth / Resol_Size.Width
                        TP.Location = New Point(0, CInt((ScreenHeight - Resol_Size.Height * DrawRatio) / 2))
                        TP.Size = New Size(ScreenWidth, CInt(Resol_Size.Height * (ScreenWidth / Resol_Size.Width)))
                    End If

                    ' Removing the border and maximizing lets the form cover the screen, so the
                    ' letterbox offsets above are measured from the screen edge.
                    MF.FormBorderStyle = FormBorderStyle.None
                    MF.WindowState = FormWindowState.Maximized
            End Select
        End With
        ' This must come last because ControlResize reads TittlePic's new bounds and the DrawRatio
        ' just set.
        ControlResize(MF)
    End Sub

    '与えられた引数の値に基づいてコントロールの大きさを変える関数
    Public Shared Sub ControlResize(ByVal f As Form)
        'MainFormのメンバーを利用
        With MainForm
            '//////////////////////////////
            '//タイトル画面関連のコントロール
            '//////////////////////////////
            SetPictureBoxProperty(.PRPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            ' The title screen layers share TittlePic's exact bounds so they stack on it pixel for
            ' pixel.
            SetPictureBoxProperty(.TempTittleBtnPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)

            ' Each scaled value is rounded by CInt. Example: a base X of 100 at ratio 2.25 becomes
            ' 225.
            SetPictureBoxProperty(.StartPic, _
                                    CInt(TittleBtn_Size.Width * DrawRatio), CInt(TittleBtn_Size.Height * DrawRatio), _
                                    CInt(StartBtn_Point.X * DrawRatio), CInt(StartBtn_Point.Y * DrawRatio))
            ' Exit and Extra reuse StartPic's already scaled size, so StartPic must be placed
            ' first.
            SetPictureBoxProperty(.ExitPic, .StartPic.Width, .StartPic.Height, _
                                    CInt(ExitBtn_Point.X * DrawRatio), CInt(ExitBtn_Point.Y * DrawRatio))
            SetPictureBoxProperty(.ExtraPic, .StartPic.Width, .StartPic.Height, _
                                    CInt(ExtraBtn_Point.X * DrawRatio), CInt(ExtraBtn_Point.Y * DrawRatio))
            ' The Ro_ and BtnPic variants copy the bounds of their matching button, so they
            ' overlay it exactly.
            SetPictureBoxProperty(.Ro_StartPic, .StartPic.Width, .StartPic.Height, .StartPic.Left, .StartPic.Top)
            SetPictureBoxProperty(.Ro_ExitPic, .ExitPic.Width, .ExitPic.Height, .ExitPic.Left, .ExitPic.Top)
            SetPictureBoxProperty(.Ro_ExtraPic, .ExtraPic.Width, .ExtraPic.Height, .ExtraPic.Left, .ExtraPic.Top)

            SetPictureBoxProperty(.StartBtnPic, .StartPic.Width, .StartPic.Height, .StartPic.Left, .StartPic.Top)
            SetPictureBoxProperty(.ExitBtnPic, .ExitPic.Width, .ExitPic.Height, .ExitPic.Left, .ExitPic.Top)
            SetPictureBoxProperty(.ExtraBtnPic, .ExtraPic.Width, .ExtraPic.Height, .ExtraPic.Left, .ExtraPic.Top)
            SetPictureBoxProperty(.Ro_StartBtnPic, .StartPic.Width, .StartPic.Height, .StartPic.Left, .StartPic.Top)
            SetPictureBoxProperty(.Ro_ExitBtnPic, .ExitPic.Width, .ExitPic.Height, .ExitPic.Left, .ExitPic.Top)
            SetPictureBoxProperty(.Ro_ExtraBtnPic, .ExtraPic.Width, .ExtraPic.Height, .ExtraPic.Left, .ExtraPic.Top)

            ' The button images are redrawn only while the start flag is set and ShownForm is 0.
            ' All three Draw calls belong to this single-line If and run after the new sizes are
            ' applied.
            If (.MeStartingFlag = True And .ShownForm = 0) Then .DrawStartBtnPic() : .DrawExitBtnPic() : .DrawExtraBtnPic()

            ' The text scale depends on the base height: 480 gives 1, 600 gives 1.25, and any
            ' other height gives 1.6. Example: 9 * 1.25 * 2.25 = 25.3, which becomes a 25-point
            ' font.
            Dim FontSizeRatio As Double
            If Resol_Size.Height = 480 Then
                FontSizeRatio = 1
            ElseIf Resol_Size.Height = 600 Then
                FontSizeRatio = 1.25
            Else
                FontSizeRatio = 1.6
            End If
            .FreeLicenseLinkLabel.Font = New Font("MS UI Gothic", CInt(9 * FontSizeRatio * DrawRatio), _
                                                                            FontStyle.Regular)
            ' The label is placed from TittlePic's right and bottom using its width and height
            ' after the font change. That leaves a gap of 12 and 6 units, scaled by both ratios.
            .FreeLicenseLinkLabel.Location = New Point(CInt(.TittlePic.Width - _
                                                    (.FreeLicenseLinkLabel.Width + (12 * FontSizeRatio * DrawRatio))), _
                                                CInt(.TittlePic.Height - _
                                                    (.FreeLicenseLinkLabel.Height + (6 * FontSizeRatio * DrawRatio))))

            '//////////////////////////////
            '//キャラ選択画面関連のコントロール
            '//////////////////////////////
            SetPictureBoxProperty(.SelectBgPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            ' The character select layers cover the same area as the title screen.
            SetPictureBoxProperty(.TempSelectBtnPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            SetPictureBoxProperty(.TempInfoWndBgPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)

            ' CharInfoPic and CharDecidPic are the templates whose bounds each character's InfoPic
            ' and DecidPic copy in the loop below.
            SetPictureBoxProperty(.CharInfoPic, CInt(InfoPic_Size.Width * DrawRatio), CInt(InfoPic_Size.Height * DrawRatio), _
                                                    CInt(InfoPic_Point.X * DrawRatio), CInt(InfoPic_Point.Y * DrawRatio))
            SetPictureBoxProperty(.CharDecidPic, CInt(DecidPic_Size.Width * DrawRatio), CInt(DecidPic_Size.Height * DrawRatio), _
                                                    CInt(DecidPic_Point.X * DrawRatio), CInt(DecidPic_Point.Y * DrawRatio))

            ' SelectPic, SelectBtn_Point and the other per-entry arrays are indexed up to
            ' EntryCount-1, so each must hold at least EntryCount items.
            For i As Integer = 0 To EntryCount - 1
                SetPictureBoxProperty(.SelectPic(i), CInt(SelectBtn_Size.Width * DrawRatio), CInt(SelectBtn_Size.Height * DrawRatio), _
                                                    CInt(SelectBtn_Point(i).X * DrawRatio), CInt(SelectBtn_Point(i).Y * DrawRatio))
                SetPictureBoxProperty(.Ro_SelectPic(i), .SelectPic(i).Width, .SelectPic(i).Height, _
                                                    .SelectPic(i).Left, .SelectPic(i).Top)

                SetPictureBoxProperty(.SelectBtnPic(i), .SelectPic(i).Width, .SelectPic(i).Height, _
                                                    .SelectPic(i).Left, .SelectPic(i).Top)
                SetPictureBoxProperty(.Ro_SelectBtnPic(i), .SelectPic(i).Width, .SelectPic(i).Height, _
                                                    .SelectPic(i).Left, .SelectPic(i).Top)

                SetPictureBoxProperty(.InfoPic(i), .CharInfoPic.Width, .CharInfoPic.Height, _
                                                        .CharInfoPic.Left, .CharInfoPic.Top)
                SetPictureBoxProperty(.DecidPic(i), .CharDecidPic.Width, .CharDecidPic.Height, _
                                                        .CharDecidPic.Left, .CharDecidPic.Top)
            Next

            ' The Temp picture keeps the unscaled base size and point, unlike InfoWndBgPic just
            ' below, which is multiplied by DrawRatio.
            SetPictureBoxProperty(.TempInfoWndPic, InfoWnd_Size.Width, InfoWnd_Size.Height, InfoWnd_Point.X, InfoWnd_Point.Y)
            SetPictureBoxProperty(.InfoWndBgPic, CInt(InfoWnd_Size.Width * DrawRatio), CInt(InfoWnd_Size.Height * DrawRatio), _
                                                 CInt(InfoWnd_Point.X * DrawRatio), CInt(InfoWnd_Point.Y * DrawRatio))
            ' InfoWndPic is placed at 0,0 with the background's size, so it fills whatever
            ' container holds it.
            SetPictureBoxProperty(.InfoWndPic, .InfoWndBgPic.Width, .InfoWndBgPic.Height, 0, 0)
            SetPictureBoxProperty(.IW_FramePic, .InfoWndBgPic.Width, .InfoWndBgPic.Height, .InfoWndBgPic.Left, .InfoWndBgPic.Top)

            ' When ShownForm is 1 the select screen images are rebuilt at the new sizes. The
            ' character info is recomposed for ChoiceCharNo only if the info picture is enabled.
            If .ShownForm = 1 Then
                .MakeSelectBtnImg()
                If InfoPic_Enabled = True Then
                    .MakeInfoWndBgImg()
                    .CompoundPic(.CharInfoPic, .InfoPic(.ChoiceCharNo).Image, .TempSelectBtnPic.Image)
                End If
            End If

            '//////////////////////////////
            '//ゲーム画面関連のコントロール
            '//////////////////////////////
            SetPictureBoxProperty(.MainPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            ' The game screen layers also copy TittlePic, so screen switching and overlays keep
            ' the same bounds.
            SetPictureBoxProperty(.TempMainPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            SetPictureBoxProperty(.GameOverPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            SetPictureBoxProperty(.WinPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            SetPictureBoxProperty(.LosePic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            SetPictureBoxProperty(.QuakeBgPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
            SetPictureBoxProperty(.BackupMainPic, .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)

            ' The win, lose and backup face pictures copy FacePic's scaled bounds and are set only
            ' when face pictures are enabled.
            If FacePic_Enabled = True Then  '存在する場合―――ゲーム中のキャラクターの顔の大きさを直す
                SetPictureBoxProperty(.FacePic, _
                                         CInt(FacePic_Size.Width * DrawRatio), CInt(FacePic_Size.Height * DrawRatio), _
                                         CInt(FacePic_Point.X * DrawRatio), CInt(FacePic_Point.Y * DrawRatio))
                SetPictureBoxProperty(.WinFacePic, .FacePic.Width, .FacePic.Height, .FacePic.Left, .FacePic.Top)
                SetPictureBoxProperty(.LoseFacePic, .FacePic.Width, .FacePic.Height, .FacePic.Left, .FacePic.Top)
                SetPictureBoxProperty(.BackupFacePic, .FacePic.Width, .FacePic.Height, .FacePic.Left, .FacePic.Top)
            End If

            ' Each window follows the same pattern: an unscaled Temp box, a scaled visible box,
            ' and a frame that copies the visible box.
            SetPictureBoxProperty(.TempInputWndPic, InputWnd_Size.Width, InputWnd_Size.Height, InputWnd_Point.X, InputWnd_Point.Y)
            SetPictureBoxProperty(.InputWndPic, CInt(InputWnd_Size.Width * DrawRatio), CInt(InputWnd_Size.Height * DrawRatio), _
                                                CInt(InputWnd_Point.X * DrawRatio), CInt(InputWnd_Point.Y * DrawRatio))
            SetPictureBoxProperty(.IPW_FramePic, .InputWndPic.Width, .InputWndPic.Height, .InputWndPic.Left, .InputWndPic.Top)

            SetPictureBoxProperty(.TempMsgWndPic, MsgWnd_Size.Width, MsgWnd_Size.Height, MsgWnd_Point.X, MsgWnd_Point.Y)
            SetPictureBoxProperty(.MsgWndPic, CInt(MsgWnd_Size.Width * DrawRatio), CInt(MsgWnd_Size.Height * DrawRatio), _
                                                    CInt(MsgWnd_Point.X * DrawRatio), CInt(MsgWnd_Point.Y * DrawRatio))
            SetPictureBoxProperty(.MW_FramePic, .MsgWndPic.Width, .MsgWndPic.Height, .MsgWndPic.Left, .MsgWndPic.Top)

            SetPictureBoxProperty(.TempStaffrollPic, Staffroll_Size.Width, Staffroll_Size.Height, Staffroll_Point.X, Staffroll_Point.Y)
            SetPictureBoxProperty(.StaffrollPic, CInt(Staffroll_Size.Width * DrawRatio), CInt(Staffroll_Size.Height * DrawRatio), _
                                                    CInt(Staffroll_Point.X * DrawRatio), CInt(Staffroll_Point.Y * DrawRatio))

            ' The bar's width comes from the form's current LimitBar_Width rather than a fixed
            ' size, so its present length is scaled along with its position.
            SetPictureBoxProperty(.LimitBarPic, CInt(.LimitBar_Width * DrawRatio), CInt(.LimitBarPic_Size.Height * DrawRatio), _
                                                    CInt(.LimitBarPic_Point.X * DrawRatio), CInt(.LimitBarPic_Point.Y * DrawRatio))

            ' Three stand pictures are placed, so StandPic_Point needs at least three entries.
            For i As Integer = 0 To 2
                SetPictureBoxProperty(.StandPic(i), CInt(StandPic_Size.Width * DrawRatio), CInt(StandPic_Size.Height * DrawRatio), _
                                            CInt(StandPic_Point(i).X * DrawRatio), CInt(StandPic_Point(i).Y * DrawRatio))
            Next



            ' The opponent's gauge always uses LifeGauge_Point(1), while the player's gauge uses
            ' LifeGauge_Point(0) in the gauge branch below.
            SetPictureBoxProperty(.C_LifeGaugeBgPic, CInt(LifeGauge_Size.Width * DrawRatio), CInt(LifeGauge_Size.Height * DrawRatio), _
                                            CInt(LifeGauge_Point(1).X * DrawRatio), CInt(LifeGauge_Point(1).Y * DrawRatio))
            ' The inner gauge sits at 0,0 with the background's height. Its width is the current
            ' C_LifeGauge_Width times DrawRatio.
            SetPictureBoxProperty(.C_LifeGaugePic, CInt(.C_LifeGauge_Width * DrawRatio), .C_LifeGaugeBgPic.Height, 0, 0)

            '体力表示関連
            If P_LifeMode = 0 Then     '「ゲージ表示」の場合
                ' The player's life display depends on P_LifeMode first. P_LifeOpt is checked only
                ' when P_LifeMode is not 0.
                SetPictureBoxProperty(.P_LifeGaugeBgPic, CInt(LifeGauge_Size.Width * DrawRatio), CInt(LifeGauge_Size.Height * DrawRatio), _
                                                CInt(LifeGauge_Point(0).X * DrawRatio), CInt(LifeGauge_Point(0).Y * DrawRatio))
                SetPictureBoxProperty(.P_LifeGaugePic, CInt(.P_LifeGauge_Width * DrawRatio), .P_LifeGaugeBgPic.Height, _
                                                CInt(.P_LifeGauge_Left * DrawRatio), 0)
                ' The name box sits below the gauge background with a gap of 2 * FontSizeRatio *
                ' DrawRatio. That is 2 pixels for a 480-high base in window mode.
                SetPictureBoxProperty(.P_NamePic, .P_LifeGaugeBgPic.Width, .P_LifeGaugeBgPic.Height, _
                                                 .P_LifeGaugeBgPic.Left, .P_LifeGaugeBgPic.Top + .P_LifeGaugeBgPic.Height + CInt(2 * FontSizeRatio * DrawRatio))
                ' The opponent's name box takes its own gauge's left edge but shares the player's
                ' name top, so both names line up.
                SetPictureBoxProperty(.C_NamePic, .C_LifeGaugeBgPic.Width, .C_LifeGaugeBgPic.Height, _
                                                .C_LifeGaugeBgPic.Left, .P_NamePic.Top)

                ' TempStrPic keeps the unscaled gauge size, matching the other Temp boxes.
                SetPictureBoxProperty(.TempStrPic, LifeGauge_Size.Width, LifeGauge_Size.Height, 0, 0)

            ElseIf P_LifeOpt = 0 Then        '「ライフ数表示」+「数字付き」の場合
                ' Only the first life icon is placed here. The count box beside it fills the rest
                ' of the gauge width.
                SetPictureBoxProperty(.P_LifePic(0), CInt(P_Life_Size.Width * DrawRatio), CInt(P_Life_Size.Height * DrawRatio), _
                                                CInt(P_Life_Point(0).X * DrawRatio), CInt(P_Life_Point(0).Y * DrawRatio))

                ' Example: a base gauge width of 200 and an icon width of 40 give a count box 160
                ' * DrawRatio wide, starting at the icon's right edge.
                SetPictureBoxProperty(.LifeCountPic, CInt((LifeGauge_Size.Width - P_Life_Size.Width) * DrawRatio), .P_LifePic(0).Height, _
                                                .P_LifePic(0).Left + .P_LifePic(0).Width, .P_LifePic(0).Top)

                SetPictureBoxProperty(.TempStrPic, LifeGauge_Size.Width - P_Life_Size.Width, P_Life_Size.Height, 0, 0)
            Else                                '「ライフ数表示」+「数字なし」の場合
                ' P_LifeMax icons are placed, so P_Life_Point and P_LifePic need at least that
                ' many entries.
                For i As Integer = 0 To P_LifeMax - 1
                    SetPictureBoxProperty(.P_LifePic(i), CInt(P_Life_Size.Width * DrawRatio), CInt(P_Life_Size.Height * DrawRatio), _
                                                            CInt(P_Life_Point(i).X * DrawRatio), CInt(P_Life_Point(i).Y * DrawRatio))
                Next
            End If

            '追加モード関連
            If ExtraMode > 0 Then
                ' Each extra page's background copies TittlePic, and its page labels get fonts
                ' scaled like the license label.
                For i As Integer = 0 To .ExtraBgPic.Length - 1
                    SetPictureBoxProperty(.ExtraBgPic(i), .TittlePic.Width, .TittlePic.Height, .TittlePic.Left, .TittlePic.Top)
                    .SelectPageLabel(i).Font = New Font("MS UI Gothic", CInt(9 * FontSizeRatio * DrawRatio), FontStyle.Bold)
                    .PrevPageLinkLabel(i).Font = New Font("MS UI Gothic", CInt(9 * FontSizeRatio * DrawRatio), FontStyle.Underline)
                    .NextPageLinkLabel(i).Font = New Font("MS UI Gothic", CInt(9 * FontSizeRatio * DrawRatio), FontStyle.Underline)
                    ' The page label is centred horizontally at a height of 439 * FontSizeRatio *
                    ' DrawRatio, which is 439 for a 480 base in window mode.
                    .SelectPageLabel(i).Location = New Point(CInt(.ExtraBgPic(i).Width / 2 - .SelectPageLabel(i).Width / 2), CInt(439 * FontSizeRatio * DrawRatio))
                    ' The previous and next links are centred at width/2.8 from the left and from
                    ' the right, mirroring each other. For a width of 640 their centres are about
                    ' 229 and 411.
                    .PrevPageLinkLabel(i).Location = New Point(CInt(.ExtraBgPic(i).Width / 2.8 - .PrevPageLinkLabel(i).Width / 2), .SelectPageLabel(i).Top)
                    .NextPageLinkLabel(i).Location = New Point(CInt(.ExtraBgPic(i).Width - .ExtraBgPic(i).Width / 2.8 - .NextPageLinkLabel(i).Width / 2), .SelectPageLabel(i).Top)
                Next
                ' BlindPic takes one thumbnail's scaled size at 0,0, so it fits inside the
                ' container it covers.
                SetPictureBoxProperty(.BlindPic, CInt(Thumbnail_Size.Width * DrawRatio), CInt(Thumbnail_Size.Height * DrawRatio), 0, 0)

                ' Thumbnail_Point needs an entry for each ThumbnailPic. The button and Ro_ button
                ' copy each thumbnail's bounds.
                For i As Integer = 0 To .ThumbnailPic.Length - 1
                    SetPictureBoxProperty(.ThumbnailPic(i), CInt(Thumbnail_Size.Width * DrawRatio), CInt(Thumbnail_Size.Height * DrawRatio), _
                                                            CInt(Thumbnail_Point(i).X * DrawRatio), CInt(Thumbnail_Point(i).Y * DrawRatio))

                    SetPictureBoxProperty(.ThumbnailBtnPic(i), .ThumbnailPic(i).Width, .ThumbnailPic(i).Height, _
                                                            .ThumbnailPic(i).Left, .ThumbnailPic(i).Top)

                    SetPictureBoxProperty(.Ro_ThumbnailBtnPic(i), .ThumbnailPic(i).Width, .ThumbnailPic(i).Height, _
                                                            .ThumbnailPic(i).Left, .ThumbnailPic(i).Top)
                Next
            End If
        End With
    End Sub

    'ピクチャーボックスのプロパティを設定するサブルーチン
    Public Shared Sub SetPictureBoxProperty(ByVal p As PictureBox, ByVal Width As Integer, ByVal Height As Integer, _
                                            ByVal Left As Integer, ByVal Top As Integer)
        ' Size is applied before Location, each as its own assignment.
        p.Size = New Size(Width, Height)
        p.Location = New Point(Left, Top)
    End Sub

End Class

#End Region
