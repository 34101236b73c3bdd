''' <summary>
''' Plays background music, sound effects and voice through MCI command strings, with a fixed alias
''' for each of the three channels so they can sound at the same time. Each Play method first stops
''' and closes its own alias, returns early on the file name "Nothing", then decrypts the file
''' through Open, applies the stored volume and starts playback. Decrypted files always land in
''' TempFolderPath; BGM and voice files are then moved to their own folders. The Playing properties
''' ask MCI for the alias mode and compare the reply with "playing".
''' </summary>
Public Class MciSound

    'MCI（winmm.dll）にコマンド文字列を送る
    Private Declare Auto Function mciSendString Lib "winmm.dll" (ByVal lpszCommand As String, ByVal lpszReturnString As System.Text.StringBuilder, ByVal cchReturn As Integer, ByVal hwndCallback As IntPtr) As Integer

    'コマンドを送り、返された文字列を返す
    Private Function Mci(ByVal Command As String) As String
        ' The 128-character buffer receives MCI's reply text; the return code of mciSendString is
        ' discarded, so callers see a failure only through the text they get back.
        Dim ret As New System.Text.StringBuilder(128)
        mciSendString(Command, ret, ret.Capacity, IntPtr.Zero)
        Return ret.ToString()
    End Function

    'Dataのサブフォルダから復号して開く（復号先は常にTempFolderPath、BGMとボイスは専用の一時フォルダへ移す）
    Private Sub Open(ByVal SubFolder As String, ByVal FileName As String, ByVal TempFolder As String, ByVal AliasName As String)
        Crypto.Decryption(MainForm.DataFolderPath & "\" & SubFolder, FileName, MainForm.CryptoKey)
        ' MoveFile with overwrite True replaces a file of the same name left in the target folder
        ' by an earlier play.
        If TempFolder <> MainForm.TempFolderPath Then My.Computer.FileSystem.MoveFile(MainForm.TempFolderPath & "\" & FileName, TempFolder & "\" & FileName, True)
        ' The quotes keep spaces in folder names from splitting the command, and type mpegvideo
        ' lets MCI open compressed audio such as MP3.
        Mci("open """ & TempFolder & "\" & FileName & """ type mpegvideo alias " & AliasName)
    End Sub

    'BGM再生（再生中のBGMは止める）
    Public Sub BGM_Play(ByVal FileName As String, ByVal LoopFlag As Boolean)
        ' Stopping first closes the BGM alias so the open below can reuse the name; on an alias
        ' that is not open, stop and close do nothing visible because their results are ignored.
        BGM_Stop()
        If FileName = "Nothing" Then Exit Sub
        Open("BGM", FileName, MainForm.BGMTempFolderPath, "BGM")
        ' Volume is set only after open, since setaudio addresses the alias that open creates.
        BGM_SetVolume()
        If LoopFlag Then
            ' With repeat, MCI restarts the track at its end until stop BGM is sent.
            Mci("play BGM repeat")
        Else
            Mci("play BGM")
        End If
    End Sub
    Public Sub BGM_Stop()
        Mci("stop BGM")
        Mci("close BGM")
    End Sub
    Public Sub SE_Play(ByVal FileName As String)
        SE_Stop()
        If FileName = "Nothing" Then Exit Sub
        Open("SE", FileName, MainForm.TempFolderPath, "SE")
        SE_SetVolume()
        Mci("play SE")
    End Sub
    Public Sub SE_Stop()
        Mci("stop SE")
        Mci("close SE")
    End Sub
    'ボイスはボイス有効時のみ再生
    Public Sub Voice_Play(ByVal FileName As String)
        Voice_Stop()
        ' Voice_Stop runs before the VoiceOpt check, so turning voices off still silences a voice
        ' that is already playing.
        If FileName = "Nothing" Or Not GameSetting.VoiceOpt Then Exit Sub
        Open("Voice", FileName, MainForm.VoiceTempFolderPath, "Voice")
        Voice_SetVolume()
        Mci("play Voice")
    End Sub
    Public Sub Voice_Stop()
        Mci("stop Voice")
        Mci("close Voice")
    End Sub
    Public ReadOnly Property BGMPlaying() As Boolean
        Get
            ' The reply is compared exactly; any other mode, or no reply because the alias is
            ' closed, gives False.
            Return Mci("status BGM mode") = "playing"
        End Get
    End Property
    Public ReadOnly Property SEPlaying() As Boolean
        Get
            Return Mci("status SE mode") = "playing"
        End Get
    End Property
    Public ReadOnly Property VoicePlaying() As Boolean
        Get
            Return Mci("status Voice mode") = "playing"
        End Get
    End Property
    '音量（0～1000）をUserSettingから反映
    Public Sub BGM_SetVolume()
        ' The setting is read at call time, so each Play method picks up a volume changed since
        ' the last play.
        Mci("setaudio BGM volume to " & MainForm.us.BGMVolume)
    End Sub
    Public Sub SE_SetVolume()
        Mci("setaudio SE volume to " & MainForm.us.SEVolume)
    End Sub
    Public Sub Voice_SetVolume()
        Mci("setaudio Voice volume to " & MainForm.us.VoiceVolume)
    End Sub

End Class
