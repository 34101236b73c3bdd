Public Class MciSound

    Public Sub BGM_Play(ByVal FileName As String, ByVal LoopFlag As Boolean)
    End Sub
    Public Sub BGM_Stop()
    End Sub
    Public Sub SE_Play(ByVal FileName As String)
    End Sub
    Public Sub SE_Stop()
    End Sub
    Public Sub Voice_Play(ByVal FileName As String)
    End Sub
    Public Sub Voice_Stop()
    End Sub
    Public ReadOnly Property BGMPlaying() As Boolean
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SEPlaying() As Boolean
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property VoicePlaying() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Sub BGM_SetVolume()
    End Sub
    Public Sub SE_SetVolume()
    End Sub
    Public Sub Voice_SetVolume()
    End Sub

End Class
