Public Class PictureDraw

    Public Shared Function LoadPicture(ByVal p As PictureBox, ByVal FileName As String) As Boolean
        Return False
    End Function

    Public Shared Sub FadeOut(ByVal p As PictureBox, ByVal Img As Image, ByVal mode As Integer)
    End Sub

    Public Shared Sub DrawBackColor(ByVal p As PictureBox)
    End Sub

    Public Shared Function MonotoneEffect(ByVal Img As Image, ByVal mode As Integer) As Image
        Return Img
    End Function

End Class
