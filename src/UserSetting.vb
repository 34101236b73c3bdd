''' <summary>
''' Player options kept as public fields so XmlSerializer can write each one as an XML element named
''' after the field and restore it from that element.
''' </summary>
Public Class UserSetting
    Public VersionInfo As Int32

    Public BGMVolume As Integer
    Public SEVolume As Integer
    Public VoiceVolume As Integer
    Public ScreenMode As Short

    Public MsgSpeed As Int32                'メッセージ表示速度

    '追加オプション
    Public RomanOpt_Si As Short
    Public RomanOpt_Zi As Short
    Public RomanOpt_Ti As Short
    Public RomanOpt_Tu As Short
    Public RomanOpt_Hu As Short
    Public RomanOpt_N As Short
    Public RomanOpt_Sya As Short
    Public RomanOpt_Zya As Short
    Public RomanOpt_Tya As Short
    Public RomanOpt_Lx As Short

End Class
