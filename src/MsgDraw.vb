Public Class MsgDraw

    Public MW_Drawing As Boolean = False
    Public MW_Cancel As Boolean = False
    Public WithEvents DrawMsgTimer As New System.Windows.Forms.Timer

    Public Sub New(ByVal DrawPic As PictureBox, ByVal TempPic As PictureBox, ByVal FramePic As PictureBox, ByVal Margin As Integer, _
                   ByVal Font As Font, ByVal FontColor As Color, ByVal ShadowOpt As Boolean, ByVal ShadowColor As Color)
    End Sub

    Public Sub DrawMsgStr(ByVal s As String)
    End Sub

    Public Sub DrawMsgChar(ByVal s As String)
    End Sub

End Class
