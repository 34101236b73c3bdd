Imports System.IO
Imports System.Drawing.Imaging

'ゲーム画像の読み込みと画像効果
Public Class PictureDraw

    'Data\Img の画像を復号化してピクチャーボックスに読み込む（"Nothing"なら空の画像にしてFalseを返す）
    Public Shared Function LoadPicture(ByVal p As PictureBox, ByVal FileName As String) As Boolean
        ' The file name "Nothing" means no picture.
        If FileName = "Nothing" Then
            '呼び出し元がすぐにImageを描画するので、コントロールの大きさの空の画像を置く
            p.Image = New Bitmap(Math.Max(p.Width, 1), Math.Max(p.Height, 1))
            Return False
        End If

        '画像ファイルを復号化し、読み込んでから復号化したファイルを削除する
        Crypto.Decryption(MainForm.DataFolderPath & "\Img", FileName, MainForm.CryptoKey)
        ' The decrypted copy is read from TempFolderPath, the folder that DeleteFile below clears
        ' it from.
        Dim fs As New FileStream(MainForm.TempFolderPath & "\" & FileName, FileMode.Open, FileAccess.Read)
        Dim Img As Image = Image.FromStream(fs)
        ' The copy holds its own pixels, so the stream can be closed and the file deleted.
        p.Image = New Bitmap(Img)
        Img.Dispose()
        ' The stream is closed before DeleteFile so the file is no longer held open when it is
        ' deleted.
        fs.Close()
        My.Computer.FileSystem.DeleteFile(MainForm.TempFolderPath & "\" & FileName)
        Return True
    End Function

    '画像を徐々に暗くする（mode 1:黒まで、mode 0:途中まで）
    Public Shared Sub FadeOut(ByVal p As PictureBox, ByVal Img As Image, ByVal mode As Integer)
        ' Twenty steps with a 50 ms pause each make the fade last about one second plus drawing
        ' time; MaxAlpha is 128 only for mode 0, and every other mode fades fully to black.
        Const Steps As Integer = 20
        Dim MaxAlpha As Integer = 255
        If mode = 0 Then MaxAlpha = 128

        ' Frames are drawn from a private copy, so the caller's Img is never changed.
        Dim Src As New Bitmap(Img)
        Dim OldFrame As Image = Nothing
        For i As Integer = 1 To Steps
            Dim Frame As New Bitmap(Src.Width, Src.Height)
            Dim g As Graphics = Graphics.FromImage(Frame)
            g.DrawImage(Src, 0, 0, Src.Width, Src.Height)
            ' Integer division gives the alpha: in mode 0 at step 10, 128 * 10 \ 20 = 64, and at
            ' step 20 it reaches MaxAlpha exactly.
            Dim b As New SolidBrush(Color.FromArgb(MaxAlpha * i \ Steps, Color.Black))
            g.FillRectangle(b, 0, 0, Frame.Width, Frame.Height)
            b.Dispose()
            g.Dispose()

            p.Image = Frame
            ' Refresh paints at once, since this loop blocks the UI thread and queued paint
            ' messages would not run until it ends.
            p.Refresh()
            ' The caller's Img is left alone; only the frames made here are disposed.
            If OldFrame IsNot Nothing Then OldFrame.Dispose()
            OldFrame = Frame
            ' Sleep blocks the calling thread, so the whole fade runs before FadeOut returns.
            Threading.Thread.Sleep(50)
        Next
        Src.Dispose()
    End Sub

    'ピクチャーボックスの画像を背景色で塗りつぶす
    Public Shared Sub DrawBackColor(ByVal p As PictureBox)
        ' Math.Max keeps the bitmap at least 1x1, because Bitmap rejects a zero width or height,
        ' which a collapsed control can have.
        p.Image = New Bitmap(Math.Max(p.Width, 1), Math.Max(p.Height, 1))
        Dim g As Graphics = Graphics.FromImage(p.Image)
        g.Clear(p.BackColor)
        g.Dispose()
        p.Refresh()
    End Sub

    '画像をモノトーンにした複製を返す（mode 0:グレー、mode 1:暗いモノトーン）
    Public Shared Function MonotoneEffect(ByVal Img As Image, ByVal mode As Integer) As Image
        ' In mode 1 every weight is halved, so white comes out near mid-grey (about 128) instead
        ' of white.
        Dim k As Single = 1.0F
        If mode = 1 Then k = 0.5F

        ' Each of R, G and B becomes the same weighted sum of the source; alpha is kept.
        Dim r As Single = 0.299F * k, gr As Single = 0.587F * k, b As Single = 0.114F * k
        ' Rows are the source R, G, B, A and a constant term, and columns are the outputs; pure
        ' red (255, 0, 0) gives about 76 in all three channels.
        Dim cm As New ColorMatrix(New Single()() { _
            New Single() {r, r, r, 0, 0}, _
            New Single() {gr, gr, gr, 0, 0}, _
            New Single() {b, b, b, 0, 0}, _
            New Single() {0, 0, 0, 1, 0}, _
            New Single() {0, 0, 0, 0, 1}})
        Dim ia As New ImageAttributes()
        ia.SetColorMatrix(cm)

        Dim Mono As New Bitmap(Img.Width, Img.Height)
        Dim g As Graphics = Graphics.FromImage(Mono)
        ' Drawing through ImageAttributes applies the matrix to every pixel; the returned bitmap
        ' belongs to the caller to dispose.
        g.DrawImage(Img, New Rectangle(0, 0, Img.Width, Img.Height), 0, 0, Img.Width, Img.Height, GraphicsUnit.Pixel, ia)
        g.Dispose()
        ia.Dispose()
        Return Mono
    End Function

End Class
