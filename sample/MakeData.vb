Imports System.IO
Imports System.Reflection

' サンプルゲーム（平文の game フォルダ）を、指定したフォルダの Data へプログラム自身の Crypto で暗号化して書き出す
' 使い方: MakeData.exe <Brironex.exe のあるフォルダ> [平文のゲームフォルダ]
Module MakeData

    ''' <summary>
    ''' args(0) is required; run with no arguments, the indexing throws.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim Target As String = Path.Combine(Path.GetFullPath(args(0)), "Data")
        ' With no second argument, the source is the "game" folder three levels above the
        ' executable's folder.
        Dim Source As String = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "game")))

        ' Crypto が読む MainForm.～ は既定のインスタンス（My.Forms.MainForm）なので、それを作って使う
        Dim Forms As Object = GetType(Brironex.Crypto).Assembly.GetType("Brironex.My.MyProject").GetProperty("Forms", Flags).GetValue(Nothing, Nothing)
        ' f is typed Object, so its members below are late-bound and resolved by name at run time.
        Dim f As Object = Forms.GetType().GetProperty("MainForm").GetValue(Forms, Nothing)
        ' 鍵はプログラムと同じ手順で作る（表示も保存もしない）
        Dim Key As String = Brironex.HexBinConvert.HexToString(f.GetType().GetField("PrimaryCode", Flags).GetValue(f) & _
                                                               f.GetType().GetField("SecondaryCode", Flags).GetValue(f))

        ' Target is deleted recursively first, so files from an earlier run do not remain.
        If Directory.Exists(Target) Then Directory.Delete(Target, True)
        ' The empty entry covers files at the Source root; only these four subfolders are copied,
        ' and GetFiles does not descend into nested folders.
        For Each SubDir As String In New String() {"", "Img", "BGM", "SE", "Voice"}
            If Directory.Exists(Path.Combine(Source, SubDir)) Then
                Directory.CreateDirectory(Path.Combine(Target, SubDir))
                ' Both paths are set per folder before the Encryption calls, which receive only a
                ' file name.
                f.TempFolderPath = Path.Combine(Source, SubDir)
                f.LocalAppFolderPath = Path.Combine(Target, SubDir)
                For Each FilePath As String In Directory.GetFiles(Path.Combine(Source, SubDir))
                    Brironex.Crypto.Encryption(Path.GetFileName(FilePath), Key)
                Next
            End If
        Next
        Console.WriteLine("Data written: " & Target)
    End Sub

End Module
