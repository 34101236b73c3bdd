''' <summary>
''' Builds kana-to-romaji lookup tables from packed text when constructed: single large kana, small
''' kana, and kana combinations (youon) arranged in rows. Each entry pairs a kana with one or more
''' romaji spellings separated by slashes. MakeTable keeps only the first and last spelling of each
''' entry in two columns, while the youon loop keeps up to three spellings, padding short lists. The
''' public arrays hold the results for lookup by other code.
''' </summary>
Public Class RomanTable

    Public Large_Kana() As String
    Public Large_Roman(,) As String
    Public Small_Kana() As String
    Public Small_Roman(,) As String
    Public Youon_Kana(,) As String
    Public Youon_Roman(,,) As String

    'ローマ字対応表の作成
    'かなは文字コード順（2分探索で「<」比較するため）、ローマ字は「/」区切りでOptionFormの選択肢の順
    Public Sub New()
        '大きいかな（添え字はRomanOpt_Si・Zi・Ti・Tu・Hu・N）
        MakeTable("あ:a い:i う:u え:e お:o か:ka が:ga き:ki ぎ:gi く:ku ぐ:gu け:ke げ:ge こ:ko ご:go " & _
                  "さ:sa ざ:za し:si/shi じ:zi/ji す:su ず:zu せ:se ぜ:ze そ:so ぞ:zo た:ta だ:da ち:ti/chi ぢ:di " & _
                  "つ:tu/tsu づ:du て:te で:de と:to ど:do な:na に:ni ぬ:nu ね:ne の:no は:ha ば:ba ぱ:pa " & _
                  "ひ:hi び:bi ぴ:pi ふ:hu/fu ぶ:bu ぷ:pu へ:he べ:be ぺ:pe ほ:ho ぼ:bo ぽ:po ま:ma み:mi む:mu " & _
                  "め:me も:mo や:ya ゆ:yu よ:yo ら:ra り:ri る:ru れ:re ろ:ro わ:wa ゐ:wi ゑ:we を:wo ん:n/nn ヴ:vu", _
                  Large_Kana, Large_Roman)
        '小さいかな（添え字はRomanOpt_Lx）
        MakeTable("ぁ:la/xa ぃ:li/xi ぅ:lu/xu ぇ:le/xe ぉ:lo/xo っ:ltu/xtu ゃ:lya/xya ゅ:lyu/xyu ょ:lyo/xyo " & _
                  "ゎ:lwa/xwa ヵ:lka/xka ヶ:lke/xke", Small_Kana, Small_Roman)

        '拗音（1列目は元のかな、2列目以降は小さいかなとの組み合わせ）
        'しゃ行はRomanOpt_Sya、じゃ行はRomanOpt_Zya、ちゃ行はRomanOpt_Tyaの順
        Dim Rows() As String = { _
            "い:i いぇ:ye", _
            "う:u うぁ:wha うぃ:wi うぇ:we うぉ:who", _
            "き:ki きゃ:kya きぃ:kyi きゅ:kyu きぇ:kye きょ:kyo", _
            "ぎ:gi ぎゃ:gya ぎぃ:gyi ぎゅ:gyu ぎぇ:gye ぎょ:gyo", _
            "く:ku くぁ:kwa くぃ:kwi くぅ:kwu くぇ:kwe くぉ:kwo", _
            "ぐ:gu ぐぁ:gwa ぐぃ:gwi ぐぅ:gwu ぐぇ:gwe ぐぉ:gwo", _
            "し:si/shi しゃ:sya/sha しぃ:syi しゅ:syu/shu しぇ:sye/she しょ:syo/sho", _
            "じ:zi/ji じゃ:zya/ja/jya じぃ:zyi/jyi/jyi じゅ:zyu/ju/jyu じぇ:zye/je/jye じょ:zyo/jo/jyo", _
            "ち:ti/chi ちゃ:tya/cha/cya ちぃ:tyi/cyi/cyi ちゅ:tyu/chu/cyu ちぇ:tye/che/cye ちょ:tyo/cho/cyo", _
            "ぢ:di ぢゃ:dya ぢぃ:dyi ぢゅ:dyu ぢぇ:dye ぢょ:dyo", _
            "つ:tu/tsu つぁ:tsa つぃ:tsi つぇ:tse つぉ:tso", _
            "て:te てゃ:tha てぃ:thi てゅ:thu てぇ:the てょ:tho", _
            "で:de でゃ:dha でぃ:dhi でゅ:dhu でぇ:dhe でょ:dho", _
            "と:to とぁ:twa とぃ:twi とぅ:twu とぇ:twe とぉ:two", _
            "ど:do どぁ:dwa どぃ:dwi どぅ:dwu どぇ:dwe どぉ:dwo", _
            "に:ni にゃ:nya にぃ:nyi にゅ:nyu にぇ:nye にょ:nyo", _
            "ひ:hi ひゃ:hya ひぃ:hyi ひゅ:hyu ひぇ:hye ひょ:hyo", _
            "び:bi びゃ:bya びぃ:byi びゅ:byu びぇ:bye びょ:byo", _
            "ぴ:pi ぴゃ:pya ぴぃ:pyi ぴゅ:pyu ぴぇ:pye ぴょ:pyo", _
            "ふ:hu/fu ふぁ:fa ふぃ:fi ふぅ:fwu ふぇ:fe ふぉ:fo ふゃ:fya ふゅ:fyu ふょ:fyo", _
            "み:mi みゃ:mya みぃ:myi みゅ:myu みぇ:mye みょ:myo", _
            "り:ri りゃ:rya りぃ:ryi りゅ:ryu りぇ:rye りょ:ryo", _
            "ヴ:vu ヴぁ:va ヴぃ:vi ヴぇ:ve ヴぉ:vo ヴゃ:vya ヴゅ:vyu ヴょ:vyo"}
        ' The second dimension is 8 (nine columns) because the longest row, ふ, has nine entries;
        ' shorter rows leave their remaining cells as Nothing, and a row of ten entries would
        ' overflow.
        ReDim Youon_Kana(Rows.Length - 1, 8)
        ' Youon_Roman is indexed (row, spelling slot, column), with three slots to hold the three
        ' spellings given in the じ and ち rows.
        ReDim Youon_Roman(Rows.Length - 1, 2, 8)
        For i As Integer = 0 To Rows.Length - 1
            Dim Items() As String = Rows(i).Split(" "c)
            For j As Integer = 0 To Items.Length - 1
                Youon_Kana(i, j) = Items(j).Split(":"c)(0)
                Dim Roman() As String = Items(j).Split(":"c)(1).Split("/"c)
                '候補の少ないものは最後の候補で埋める
                For k As Integer = 0 To 2
                    ' Example: しゃ lists sya/sha, so slot 0 gets sya and slots 1 and 2 both get
                    ' sha; き lists only ki, which fills all three.
                    Youon_Roman(i, k, j) = Roman(Math.Min(k, Roman.Length - 1))
                Next
            Next
        Next
    End Sub

    '「かな:ローマ字/ローマ字」を空白で区切った文字列から表を作る
    Private Sub MakeTable(ByVal Table As String, ByRef Kana() As String, ByRef Roman(,) As String)
        ' Items are split on single spaces, so the table must not contain doubled spaces, or an
        ' empty item would make Split(":"c)(1) throw.
        Dim Items() As String = Table.Split(" "c)
        ' Kana and Roman are ByRef, so these ReDims replace the caller's field arrays.
        ReDim Kana(Items.Length - 1)
        ' Column 0 takes the first spelling and column 1 the last: か gives ka and ka, し gives si
        ' and shi, and a middle spelling would be dropped.
        ReDim Roman(Items.Length - 1, 1)
        For i As Integer = 0 To Items.Length - 1
            Kana(i) = Items(i).Split(":"c)(0)
            Dim r() As String = Items(i).Split(":"c)(1).Split("/"c)
            Roman(i, 0) = r(0)
            Roman(i, 1) = r(r.Length - 1)
        Next
    End Sub

End Class
