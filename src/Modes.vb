'ゲームの再生モード・補正モード
Public Enum Modes
    ''' <summary>
    ''' The explicit values fix each member's integer, so conversions to and from Integer stay the
    ''' same if members are reordered.
    ''' </summary>
    Normal = 0
    Noveler = 1
End Enum
