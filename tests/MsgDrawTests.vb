''' <summary>
''' Tests MsgDraw's gradual text drawing on a real MainForm by comparing PNG snapshots of a window's
''' PictureBox. The first test walks from the title through character choice and watches the info
''' window and then the game's message window. The second test calls DrawMsgStr and DrawMsgChar
''' directly. Each test calls EndGame inside Finally, so a failed assertion still closes the game.
''' </summary>
Public Class MsgDrawTests

    Private Shared Function Png(ByVal f As Form, ByVal Name As String) As Byte()
        Using ms As New MemoryStream()
            ' Find searches nested controls because its second argument is True, and the first
            ' match is used. An empty result throws, and a control that is not a PictureBox fails
            ' the cast. PNG is lossless, so two snapshots are equal only when their pixels match.
            DirectCast(f.Controls.Find(Name, True)(0), PictureBox).Image.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ' キャラを決めると解説文が徐々に描かれ、Enter で全部出て、ゲームが始まる
    <Fact>
    Public Sub DecidingCharacterDrawsInfoThenGameStarts()
        Dim f As MainForm = ToTitle()
        Try
            ' The second test shows that speed 0 finishes quickly, while 100 keeps a run going
            ' past a 300 ms pump. That is what lets the snapshot below catch a half-drawn window.
            f.us.MsgSpeed = 100
            GameHost.Key(f, Keys.Down)
            GameHost.Key(f, Keys.Enter)
            Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 1))
            GameHost.Key(f, Keys.Enter)
            Dim md As MsgDraw = GameHost.GetField(f, "md_InfoWnd")
            Assert.True(GameHost.PumpUntil(Function() md.MW_Drawing))
            GameHost.Pump(300)
            Dim Part As Byte() = Png(f, "InfoWndPic")
            ' Enter during drawing must finish the text within the shorter limit below, and the
            ' picture must then differ from the partial snapshot.
            GameHost.Key(f, Keys.Enter)
            Assert.True(GameHost.PumpUntil(Function() Not md.MW_Drawing, 500))
            Assert.NotEqual(Part, Png(f, "InfoWndPic"))
            Assert.True(GameHost.PumpUntil(Function() f.ShownForm = 2))
            ' ゲームのメッセージウィンドウもオープニングの文を徐々に描く
            Dim mw As MsgDraw = GameHost.GetField(f, "md_MsgWnd")
            ' No pumping happens between reaching ShownForm 2 and this check, so the message
            ' window must already be drawing when the game screen appears.
            Assert.True(mw.MW_Drawing)
            Assert.True(GameHost.PumpUntil(Function() Not mw.MW_Drawing))
        Finally
            GameHost.EndGame()
        End Try
    End Sub

    ' 一文字ずつの描画は全文で終わり、MW_Cancel でその場で全文になって終わる
    <Fact>
    Public Sub CharRunEndsWithWholeTextAndCancelEndsAtOnce()
        Dim f As MainForm = ToTitle()
        Try
            Dim md As MsgDraw = GameHost.GetField(f, "md_MsgWnd")
            Dim s As String = "一文字ずつ描かれる文章です。窓の幅で折り返されるように、少し長めにしておきます。"
            md.DrawMsgStr(s)
            ' DrawMsgStr draws the whole text at once. Its snapshot is the reference that both
            ' later character runs must match byte for byte.
            Dim Whole As Byte() = Png(f, "MsgWndPic")

            f.us.MsgSpeed = 0
            md.DrawMsgChar(s)
            Assert.True(md.MW_Drawing)
            Assert.True(GameHost.PumpUntil(Function() Not md.MW_Drawing))
            Assert.Equal(Whole, Png(f, "MsgWndPic"))

            f.us.MsgSpeed = 100
            md.DrawMsgChar(s)
            GameHost.Pump(300)
            Assert.True(md.MW_Drawing)
            Assert.NotEqual(Whole, Png(f, "MsgWndPic"))
            ' Setting the flag from outside must end the run early and still leave the full text,
            ' not a partial one.
            md.MW_Cancel = True
            Assert.True(GameHost.PumpUntil(Function() Not md.MW_Drawing, 300))
            Assert.Equal(Whole, Png(f, "MsgWndPic"))
        Finally
            GameHost.EndGame()
        End Try
    End Sub

End Class
