''' <summary>
''' Public fields that XmlSerialize writes to and reads from XML; GameClearFlag(5) holds six flags,
''' indices 0 to 5.
''' </summary>
Public Class SaveData

    Public VersionInfo As Int32
    Public GameTittle As String

    Public SaveEventName() As String    '章名
    Public SaveLabelName As String()()  '実行ラベル名
    Public SaveLabelFlag As Boolean()() '実行フラグ
    Public GameClearFlag(5) As Boolean  '実行したレッスンがあればtrue・終了レベル
End Class
