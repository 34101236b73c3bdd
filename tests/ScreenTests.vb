' 画面：PR 画像・タイトル・アルバムと、それを支える画像読み込み・解放条件・ページ分け・配置
Public Class ScreenTests

    Private Shared Sub Press(ByVal f As MainForm, ByVal ParamArray k() As Keys)
        ' Sends the keys one at a time in the given order.
        For Each One As Keys In k
            GameHost.Key(f, One)
        Next
    End Sub

    ' 画像の相対位置 (x, y) の色
    Private Shared Function Px(ByVal i As Image, ByVal x As Double, ByVal y As Double) As Integer
        ' x and y are fractions from 0 to 1, scaled to Width-1 and Height-1 so that 1.0 hits the
        ' last pixel. For example, 0.5 on a 160-wide image gives CInt(79.5) = 80, because CInt
        ' rounds halves to even. The cast fails for an image that is not a Bitmap.
        Return CType(i, Bitmap).GetPixel(CInt(x * (i.Width - 1)), CInt(y * (i.Height - 1))).ToArgb()
    End Function

    ' PR 画像がコマ送りで黒まで暗くなって消え、タイトルが出る
    <Fact>
    Public Sub SplashFadesIntoTitle()
        Dim f As MainForm = GameHost.StartGame()
        Dim PR As PictureBox = Ctl(f, "PRPic")
        Dim Reds As New List(Of Integer)
        ' Each repaint records the red channel at (5, 5), so Reds holds one sample per frame of
        ' the fade.
        AddHandler PR.Paint, Sub(s, e) Reds.Add(CType(PR.Image, Bitmap).GetPixel(5, 5).R)
        Assert.True(PR.Visible)
        Assert.True(GameHost.PumpUntil(Function() f.MeStartingFlag AndAlso f.ShownForm = 0))
        Assert.False(PR.Visible)
        Assert.True(Ctl(f, "TittlePic").Visible)
        ' More than ten frames must be seen and the first must not be black. Min() = 0 means some
        ' frame reached black.
        Assert.True(Reds.Count > 10 AndAlso Reds(0) > 0)
        Assert.Equal(0, Reds.Min())
        GameHost.EndGame()
    End Sub

    ' キーで選択が動き（エクストラは解放時だけ）、「終了」で暗号化して保存し、次の起動が読む
    <Fact>
    Public Sub TitleKeysExtraAndExitSave()
        Dim f As MainForm = ToTitle()
        Assert.False(Ctl(f, "ExtraBtnPic").Visible)
        Press(f, Keys.Down, Keys.Down, Keys.Down)
        ' With the extra button hidden, three Downs land on button 0. After the unlock, two Ups
        ' land on 2, so the number of selectable buttons depends on the unlock.
        Assert.Equal(0S, CShort(GameHost.GetField(f, "ChoiceBtnNo")))
        f.sd.GameClearFlag(1) = True
        ' The clear flag is changed behind the form's back, so TittleFormShown is invoked directly
        ' to make the title re-evaluate which buttons show.
        GameHost.CallPrivate(f, "TittleFormShown")
        Assert.True(Ctl(f, "ExtraBtnPic").Visible)
        Press(f, Keys.Up, Keys.Up)
        Assert.Equal(2S, CShort(GameHost.GetField(f, "ChoiceBtnNo")))
        f.us.MsgSpeed = 77
        Press(f, Keys.Up, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.IsDisposed OrElse Not f.Visible))
        ' The names carry their own leading backslash because they are appended straight to the
        ' folder path. A file that starts with "<?xml" would mean plain XML was written.
        For Each Name As String In {"\UserSetting.dat", "\Save.dat"}
            Dim Head() As Byte = File.ReadAllBytes(f.LocalAppFolderPath & Name).Take(5).ToArray()
            Assert.NotEqual("<?xml", System.Text.Encoding.ASCII.GetString(Head))
        Next

        ' False is passed here, and the speed, clear flag and unlocked button written on exit are
        ' expected back after the restart.
        f = ToTitle(False)
        Assert.Equal(77, f.us.MsgSpeed)
        Assert.True(f.sd.GameClearFlag(1))
        Assert.True(Ctl(f, "ExtraBtnPic").Visible)
        GameHost.EndGame()
    End Sub

    ' アルバムのページ送り、未読は目隠し画像、既読を選ぶとそのイベントを再生
    <Fact>
    Public Sub AlbumPagesBlindAndReplay()
        Dim f As MainForm = ToTitle()
        ' Marks the "メイン" label of the opening event as seen and clears character 0. The asserts
        ' below expect this to enable only the first of the first two thumbnails.
        Dim Ev As Integer = Array.IndexOf(CType(GameHost.GetField(f, "AdminEventName"), String()), "#1_オープニング")
        f.sd.SaveLabelFlag(Ev)(Array.IndexOf(f.sd.SaveLabelName(Ev), "メイン")) = True
        f.sd.GameClearFlag(0) = True
        GameHost.CallPrivate(f, "TittleFormShown")
        Press(f, Keys.Down, Keys.Down, Keys.Down, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 4))

        Dim Ro() As PictureBox = f.Ro_ThumbnailBtnPic
        Dim Blind As Image = Ctl(f, "BlindPic").Image
        Assert.Equal({True, False}, GameSetting.Thumbnail_Enabled.Take(2).ToArray())
        ' A disabled thumbnail must show the blind image at both sampled points. The enabled one
        ' only has to differ at (0.2, 0.2).
        Assert.Equal(Px(Blind, 0.5, 0.5), Px(Ro(1).Image, 0.5, 0.5))
        Assert.Equal(Px(Blind, 0.2, 0.2), Px(Ro(1).Image, 0.2, 0.2))
        Assert.NotEqual(Px(Blind, 0.2, 0.2), Px(Ro(0).Image, 0.2, 0.2))
        Assert.True(f.NextPageLinkLabel(0).Visible AndAlso Not f.PrevPageLinkLabel(0).Visible)

        ' From page 0, PageUp moves to the last page. The selection lands on index 9, the first
        ' thumbnail of page 1 according to ThumbnailAddPageIndex.
        Press(f, Keys.PageUp)
        Assert.True(f.ExtraBgPic(1).Visible AndAlso Not f.ExtraBgPic(0).Visible)
        Assert.Equal(9, GameHost.GetField(f, "SelectThumbnailIndex"))
        Assert.True(f.PrevPageLinkLabel(1).Visible AndAlso Not f.NextPageLinkLabel(1).Visible)
        ' PageDown returns to page 0 and Right selects index 1. Enter on that locked thumbnail
        ' must leave the album open after 300 ms.
        Press(f, Keys.PageDown, Keys.Right, Keys.Enter)
        Assert.Equal(1, GameHost.GetField(f, "SelectThumbnailIndex"))
        GameHost.Pump(300)
        Assert.Equal(4S, f.ShownForm)

        ' Left selects index 0, whose event was marked seen above, so Enter must replay it on the
        ' game screen.
        Press(f, Keys.Left, Keys.Enter)
        Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 2))
        Assert.True(Ctl(f, "MainPic").Visible)
        Assert.Equal("#1_オープニング", GameHost.GetField(f, "ExeEventName"))
        GameHost.EndGame()
    End Sub

    ' LoadPicture："Nothing" は読まずに空の画像を置き、実在の画像は復号して読み、平文の複製を残さない
    <Fact>
    Public Sub LoadPictureNothingAndFile()
        Dim f As MainForm = ToTitle()
        Dim p As New PictureBox With {.Size = New Size(12, 8)}
        ' "Nothing" returns False and leaves a blank image at the box's own 12×8. A real file
        ' returns True and takes its own size. No decrypted copy may remain in TempFolderPath
        ' afterwards.
        Assert.False(PictureDraw.LoadPicture(p, "Nothing"))
        Assert.Equal(New Size(12, 8), p.Image.Size)
        Assert.True(PictureDraw.LoadPicture(p, "blind.png"))
        Assert.Equal(New Size(160, 120), p.Image.Size)
        Assert.False(File.Exists(f.TempFolderPath & "\blind.png"))
        GameHost.EndGame()
    End Sub

    ' TittleFormShown の解放条件："2:" の And / Or、play_mode 1 のエクストラは "1" の全員のクリアが要る
    <Fact>
    Public Sub UnlockRules()
        Dim f As MainForm = ToTitle()
        ' In play mode 1, clearing character 0 alone keeps the extra button hidden, and clearing
        ' character 1 as well shows it.
        GameSetting.PlayMode = 1
        f.sd.GameClearFlag(0) = True
        GameHost.CallPrivate(f, "TittleFormShown")
        Assert.False(Ctl(f, "ExtraBtnPic").Visible)
        f.sd.GameClearFlag(1) = True
        GameHost.CallPrivate(f, "TittleFormShown")
        Assert.True(Ctl(f, "ExtraBtnPic").Visible)

        ' Each row holds the setting string, the clear flags for characters 0 and 1, and the
        ' expected EntryChar(2). For example, "2:0 And 1" with True and False expects False, while
        ' "2:0 Or 1" with False and True expects True.
        For Each c As Object() In {New Object() {"2:0 And 1", True, False, False}, New Object() {"2:0 And 1", True, True, True}, _
                                   New Object() {"2:0 Or 1", False, True, True}, New Object() {"2:0 Or 1", False, False, False}}
            GameSetting.EntrySetting(2) = c(0)
            ' Reset before every call so a True left by the previous row cannot pass the next
            ' assertion.
            GameSetting.EntryChar(2) = False
            f.sd.GameClearFlag(0) = c(1)
            f.sd.GameClearFlag(1) = c(2)
            GameHost.CallPrivate(f, "TittleFormShown")
            Assert.Equal(c(3), GameSetting.EntryChar(2))
        Next
        GameHost.EndGame()
    End Sub

    ' ページ分け（9個ずつ、3×3）と、ウインドウ・フルスクリーン両方での配置
    <Fact>
    Public Sub PagingAndLayoutInBothModes()
        Dim f As MainForm = ToTitle()
        Dim P() As Point = GameSetting.Thumbnail_Point
        ' Three distinct X and three distinct Y values among the first nine points make a 3×3
        ' grid. Points 9 and 10 reuse the positions of 0 and 1 on the next page.
        Assert.Equal(3, P.Take(9).Select(Function(q) q.X).Distinct().Count())
        Assert.Equal(3, P.Take(9).Select(Function(q) q.Y).Distinct().Count())
        Assert.Equal(P.Take(2), P.Skip(9))
        ' Eleven thumbnails: nine on page 0 and two on page 1.
        Assert.Equal({0, 0, 0, 0, 0, 0, 0, 0, 0, 1, 1}, GameSetting.ThumbnailAddPageIndex)

        For Each Mode As Short In {0S, 1S}
            f.us.ScreenMode = Mode
            ' FormResize lays the form out again for the screen mode just set. The same checks
            ' then run in both modes.
            Resize.FormResize()
            ' ClientRectangle starts at (0, 0) while Bounds is in parent coordinates, so these
            ' checks read each named control as a child of MainPic.
            Dim Main As Rectangle = Ctl(f, "MainPic").ClientRectangle
            For Each Name As String In {"MsgWndPic", "InputWndPic", "FacePic", "StaffrollPic", "P_LifeGaugeBgPic", "C_LifeGaugeBgPic"}
                Assert.True(Main.Contains(Ctl(f, Name).Bounds), Name & " " & Mode)
            Next
            Assert.True(Ctl(f, "InputWndPic").ClientRectangle.Contains(Ctl(f, "LimitBarPic").Bounds))
            ' The input window and face picture must both end above the message window, and the
            ' player name must sit below its life gauge.
            Assert.True(Ctl(f, "InputWndPic").Bottom <= Ctl(f, "MsgWndPic").Top)
            Assert.True(Ctl(f, "FacePic").Bottom <= Ctl(f, "MsgWndPic").Top)
            Assert.True(Ctl(f, "P_NamePic").Top >= Ctl(f, "P_LifeGaugeBgPic").Bottom)
            For i As Integer = 0 To 8
                Assert.True(f.ExtraBgPic(0).ClientRectangle.Contains(f.ThumbnailPic(i).Bounds))
                Assert.True(f.ThumbnailPic(i).Bottom < f.SelectPageLabel(0).Top)
            Next
        Next
        GameHost.EndGame()
    End Sub

End Class
