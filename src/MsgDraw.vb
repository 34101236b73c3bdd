'メッセージウィンドウ・解説ウィンドウの文字描画
Public Class MsgDraw

    ''' <summary>
    ''' MW_Drawing and MW_Cancel let callers see whether a message is still being typed out and ask
    ''' for it to finish; the Tick handler resets both.
    ''' </summary>
    Public MW_Drawing As Boolean = False    '一文字ずつ描画している間True
    Public MW_Cancel As Boolean = False     'Trueにすると残りを一度に描画して終了
    ''' <summary>
    ''' WithEvents is what lets the Handles clause of DrawMsgTimer_Tick attach to this timer.
    ''' </summary>
    Public WithEvents DrawMsgTimer As New System.Windows.Forms.Timer

    Private DrawPic As PictureBox           '表示用（DrawRatio倍の大きさ）
    Private TempPic As PictureBox           '描画用（設定上の大きさ）
    Private FramePic As PictureBox          '枠画像
    Private Margin As Integer
    Private MsgFont As Font
    Private FontColor As Color
    Private ShadowOpt As Boolean
    Private ShadowColor As Color

    Private MsgLines As New List(Of String) '折り返した行
    Private MsgLength As Integer            '全体の文字数
    Private DrawLength As Integer           '描画済みの文字数

    Public Sub New(ByVal DrawPic As PictureBox, ByVal TempPic As PictureBox, ByVal FramePic As PictureBox, ByVal Margin As Integer, _
                   ByVal Font As Font, ByVal FontColor As Color, ByVal ShadowOpt As Boolean, ByVal ShadowColor As Color)
        Me.DrawPic = DrawPic
        Me.TempPic = TempPic
        Me.FramePic = FramePic
        Me.Margin = Margin
        Me.MsgFont = Font
        Me.FontColor = FontColor
        Me.ShadowOpt = ShadowOpt
        Me.ShadowColor = ShadowColor
    End Sub

    '文字列を一度に描画する（""なら枠だけになる）
    Public Sub DrawMsgStr(ByVal s As String)
        ' Stopping the timer first keeps a tick still pending from a character-by-character run
        ' from overwriting the full text with a partial one.
        DrawMsgTimer.Enabled = False
        MW_Drawing = False
        SetMsgLines(s)
        ' Passing MsgLength draws every line in full, since MsgLength counts every character
        ' except line breaks.
        DrawMsg(MsgLength)
    End Sub

    '文字列をタイマーで一文字ずつ描画する
    Public Sub DrawMsgChar(ByVal s As String)
        ' Lines are wrapped before DrawLength is reset and the timer starts, because each tick
        ' compares DrawLength with the new MsgLength.
        SetMsgLines(s)
        DrawLength = 0
        DrawMsg(0)
        MW_Cancel = False
        MW_Drawing = True
        ' MsgSpeedは0～100で、小さいほど速い（一文字あたりのミリ秒）
        DrawMsgTimer.Interval = Math.Max(1, MainForm.us.MsgSpeed)
        ' The timer is enabled last, after the empty frame is shown and the flags are set, so the
        ' first tick draws exactly one character.
        DrawMsgTimer.Enabled = True
    End Sub

    Private Sub DrawMsgTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawMsgTimer.Tick
        If MW_Cancel = True Then
            '残りを一度に描画
            MW_Cancel = False
            ' Jumping DrawLength to MsgLength makes the check below stop the timer on this same
            ' tick.
            DrawLength = MsgLength
        Else
            DrawLength += 1
        End If
        DrawMsg(DrawLength)
        ' Using >= also ends an empty message: MsgLength is 0, the first tick makes DrawLength 1,
        ' and the timer stops.
        If DrawLength >= MsgLength Then
            DrawMsgTimer.Enabled = False
            MW_Drawing = False
        End If
    End Sub

    '余白の内側の幅で折り返して行に分ける
    Private Sub SetMsgLines(ByVal s As String)
        ' Example: a TempPic 400 pixels wide with Margin 10 leaves 380 pixels for each line.
        Dim MaxWidth As Integer = TempPic.Width - Margin * 2
        Dim Line As String = ""
        MsgLines.Clear()
        MsgLength = 0
        ' Carriage returns are dropped so CR LF and a lone LF each end a line exactly once.
        For Each c As Char In s.Replace(vbCr, "")
            If c = vbLf Then
                MsgLines.Add(Line) : Line = ""
            Else
                ' The Line <> "" test puts at least one character on every line, so a character
                ' wider than MaxWidth gets a line of its own instead of an empty line before it.
                If Line <> "" AndAlso TextRenderer.MeasureText(Line & c, MsgFont, New Size, TextFormatFlags.NoPrefix).Width > MaxWidth Then
                    MsgLines.Add(Line) : Line = ""
                End If
                Line &= c
                MsgLength += 1
            End If
        Next
        ' The last line is always added, so an empty string gives one empty line and a trailing LF
        ' gives a final empty line.
        MsgLines.Add(Line)
    End Sub

    '枠と先頭からCount文字を描画用ピクチャーに描き、表示用ピクチャーに拡大して映す
    Private Sub DrawMsg(ByVal Count As Integer)
        With TempPic
            Dim OldImg As Image = .Image
            ' A new bitmap is made for each frame; the previous one stays in OldImg and is
            ' disposed only after DrawPic has been switched away from it.
            .Image = New Bitmap(.Width, .Height)
            Dim g As Graphics = Graphics.FromImage(.Image)
            g.DrawImage(FramePic.Image, 0, 0, .Width, .Height)

            Dim y As Integer = Margin
            For Each Line As String In MsgLines
                If Count <= 0 Then Exit For
                ' Count is spent line by line: with lines of 5 and 3 characters and Count 6, the
                ' first line is drawn whole and one character of the second.
                Dim s As String = Line.Substring(0, Math.Min(Count, Line.Length))
                Count -= s.Length
                '影は右下に1ピクセルずらして先に描く
                If ShadowOpt = True Then
                    TextRenderer.DrawText(g, s, MsgFont, New Point(Margin + 1, y + 1), ShadowColor, TextFormatFlags.NoPrefix)
                End If
                TextRenderer.DrawText(g, s, MsgFont, New Point(Margin, y), FontColor, TextFormatFlags.NoPrefix)
                ' Lines step down by the font height with no check against the bottom, so text
                ' beyond the picture height is cut off by the bitmap edge.
                y += MsgFont.Height
            Next
            g.Dispose()

            ' After this, DrawPic and TempPic show the same Image object.
            DrawPic.Image = .Image
            If OldImg IsNot Nothing Then OldImg.Dispose()
        End With
    End Sub

End Class
