' Turns each kana reading in Kana into a typing string in Roman, and switches the form's pictures,
' life display, message window and sound into and out of event and ending scenes. MakeRomanStr
' walks each reading one character at a time: plain kana go to BinarySearch over the large or
' small tables in rt, and kana that can start a contracted sound go to BinarySearch_Youon, which
' hands two-character forms to LinearSearch. Every piece passes through RomanStrConv for letter
' case. GetCandidateNo turns the user's spelling options in us into the column read from those
' tables, so rt's kana columns must be sorted for the halving searches. EventStartSetting saves
' the screen that EventEndSetting later restores, both skip that work while NextEventFlag marks a
' chained event, and EndingEndSetting either shows the staff roll or starts the next entered
' character.
Imports System.Math
Imports Brironex.GameSetting

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "変数一覧"

#Region "グラフィック系"

    'インターミッション用のテキストメッセージ
    'キャラクターのライフを表示するピクチャーボックス
    '立ち絵を表示するピクチャーボックス

#End Region

#Region "コントロール"

#End Region

#Region "キャラクター状態"

    '使用方法の設定値
    'キー設定などのデータ
    '音声再生制御用
    'キーが押されたときの挙動を記録する
    'キャラクター情報のNo
    'キャンセルボタンが押されたかどうか

#End Region

#Region "イベント"

    '次もイベントであることを表す

#End Region

#Region "ローマ字"

    'かな
    'ローマ字対応表

#End Region

#End Region

#Region "ローマ字対応表関係"

    ''' <summary>
    ''' Rebuilds Roman from Kana, one romaji string per reading, choosing spellings from the us
    ''' options and letter case from RomanStyle.
    ''' </summary>
    Private Sub MakeRomanStr()
        '未入力のローマ字
        Dim TempRoman As String
        '検索結果のローマ字
        Dim TempResult As String
        'ローマ字の対応表
        Dim RomanPut As String
        ' ReDim without Preserve drops the previous strings and gives one slot per reading.
        ReDim Roman(Kana.Length - 1)

        For i As Integer = 0 To Roman.Length - 1
            '全てひらがなに変換 次に全て小文字に変換
            TempRoman = StrConv(Kana(i), (VbStrConv.Hiragana Or VbStrConv.Wide Or VbStrConv.Lowercase))
            ' TempRoman holds the reading folded to wide lowercase hiragana, so one set of
            ' comparisons covers katakana, half-width and capital input; Roman(i) starts empty so
            ' the appends below build from nothing.
            Roman(i) = ""

            ' s indexes TempRoman; every branch moves it by one, or by two when a kana and the
            ' small kana after it are read as one sound, or leaves the loop, so the While always
            ' ends.
            Dim s As Integer = 0
            While s < TempRoman.Length
                RomanPut = TempRoman.Substring(s, 1)
                'ひらがな0x3040-0x309f全角カタカナ0x30a0-0x30ff

                If RomanPut >= "ぁ" And RomanPut <= "ん" Or RomanPut >= "ヴ" And RomanPut <= "ヶ" Then
                    ' A small tsu doubles the first letter of the romaji for the sound that
                    ' follows, so the character after it is read here rather than on the next
                    ' pass.
                    If RomanPut = "っ" Then
                        '次の文字なし
                        s += 1
                        ' A trailing small tsu has nothing to double and is typed alone, as ltu or
                        ' xtu according to RomanOpt_Lx; with any other setting nothing is added
                        ' before leaving the loop.
                        If s = TempRoman.Length Then
                            Select Case us.RomanOpt_Lx
                                Case 0
                                    Roman(i) &= RomanStrConv("ltu")
                                    Exit While
                                Case 1
                                    Roman(i) &= RomanStrConv("xtu")
                                    Exit While
                            End Select
                            Exit While
                        End If
                        '"っ"の次の文字
                        RomanPut = TempRoman.Substring(s, 1)

                        '小さい"っ"のあとに"か"行の文字が来る場合
                        If RomanPut >= "き" And RomanPut <= "ぐ" _
                            Or RomanPut = "し" _
                            Or RomanPut = "じ" _
                            Or RomanPut = "ち" _
                            Or RomanPut = "ぢ" _
                            Or RomanPut = "つ" _
                            Or RomanPut >= "て" And RomanPut <= "ど" _
                            Or RomanPut = "に" _
                            Or RomanPut >= "ひ" And RomanPut <= "ふ" _
                            Or RomanPut = "み" _
                            Or RomanPut = "り" _
                            Or RomanPut = "ヴ" Then
                            '現在いる"っ"の次の次の文字
                            s += 1
                            ' s now points past the kana that follows the small tsu; if that was
                            ' the last character, the kana is looked up alone through its
                            ' contracted-sound row.
                            If s = TempRoman.Length Then
                                '小さい"っ"が単独で表示されている場合
                                TempResult = BinarySearch_Youon(RomanPut)
                                ' Prefixing the first letter doubles the consonant, so a lookup
                                ' result such as ki becomes kki.
                                Roman(i) &= RomanStrConv(TempResult.Substring(0, 1) & TempResult)
                                Exit While
                            Else
                                Dim TempKana As String = RomanPut         '保存     
                                RomanPut = TempRoman.Substring(s, 1)
                                ' A small vowel or small ya, yu or yo after the saved kana joins
                                ' it into one contracted sound, which is doubled as a whole and
                                ' consumes one more character.
                                If RomanPut = "ぁ" Or RomanPut = "ぃ" Or RomanPut = "ぅ" Or RomanPut = "ぇ" Or RomanPut = "ぉ" _
                                    Or RomanPut = "ゃ" Or RomanPut = "ゅ" Or RomanPut = "ょ" Then

                                    TempResult = BinarySearch_Youon(TempKana & RomanPut)
                                    Roman(i) &= RomanStrConv(TempResult.Substring(0, 1) & TempResult)
                                    s += 1
                                Else
                                    ' Otherwise only the saved kana is converted, and s stays on
                                    ' the next character for the next pass to read.
                                    TempResult = BinarySearch_Youon(TempKana)
                                    Roman(i) &= RomanStrConv(TempResult.Substring(0, 1) & TempResult)
                                End If
                            End If

                        ElseIf RomanPut = "か" _
                            Or RomanPut = "が" _
                            Or RomanPut >= "け" And RomanPut <= "ざ" _
                            Or RomanPut >= "す" And RomanPut <= "だ" _
                            Or RomanPut = "づ" _
                            Or RomanPut = "な" _
                            Or RomanPut >= "ぬ" And RomanPut <= "ぱ" _
                            Or RomanPut >= "ぶ" And RomanPut <= "ま" _
                            Or RomanPut >= "む" And RomanPut <= "も" _
                            Or RomanPut = "や" _
                            Or RomanPut = "ゆ" _
                            Or RomanPut = "よ" _
                            Or RomanPut = "ら" _
                            Or RomanPut >= "る" And RomanPut <= "ろ" _
                            Or RomanPut >= "わ" And RomanPut <= "を" _
                            Or RomanPut = "ヴ" Then
                            '"っ"のつぎの文字はいわゆる"大きい"カナ
                            TempResult = BinarySearch(rt.Large_Kana, rt.Large_Roman, RomanPut)
                            ' The large kana after the small tsu comes from the plain table, is
                            ' doubled, and s moves past it.
                            Roman(i) &= RomanStrConv(TempResult.Substring(0, 1) & TempResult)
                            s += 1

                        ElseIf RomanPut = "ぁ" Or RomanPut = "ぃ" Or RomanPut = "ぅ" Or RomanPut = "ぇ" Or RomanPut = "ぉ" _
                            Or RomanPut = "っ" Or RomanPut = "ゃ" Or RomanPut = "ゅ" Or RomanPut = "ょ" _
                            Or RomanPut = "ゎ" Or RomanPut = "ヵ" Or RomanPut = "ヶ" Then
                            ' A small kana after a small tsu, including a second small tsu, comes
                            ' from the small table with its first letter doubled.
                            TempResult = BinarySearch(rt.Small_Kana, rt.Small_Roman, RomanPut)
                            Roman(i) &= RomanStrConv(TempResult.Substring(0, 1) & TempResult)
                            s += 1
                        Else

                            ' Anything else after a small tsu, such as a vowel, a digit or a
                            ' symbol, gets a standalone ltu or xtu; s is not moved again, so that
                            ' character is handled by the next pass.
                            Select Case us.RomanOpt_Lx
                                Case 0
                                    Roman(i) &= RomanStrConv("ltu")
                                Case 1
                                    Roman(i) &= RomanStrConv("xtu")
                            End Select
                        End If
                    ElseIf RomanPut = "ぁ" Or RomanPut = "ぃ" Or RomanPut = "ぅ" Or RomanPut = "ぇ" Or RomanPut = "ぉ" _
                    Or RomanPut = "ゃ" Or RomanPut = "ゅ" Or RomanPut = "ょ" Or RomanPut = "ゎ" _
                    Or RomanPut = "ヵ" Or RomanPut = "ヶ" Then
                        'ひらがな一文字だけでかな
                        'ぁぃぅぇぉゃゅょゎ＊ヵ＊ヶ
                        Roman(i) &= RomanStrConv(BinarySearch(rt.Small_Kana, rt.Small_Roman, RomanPut))
                        ' A small kana with no small tsu before it is typed on its own from the
                        ' small table and takes one character.
                        s += 1

                    ElseIf RomanPut = "い" Or RomanPut = "う" Or RomanPut >= "き" And RomanPut <= "ぐ" _
                        Or RomanPut = "し" _
                        Or RomanPut = "じ" _
                        Or RomanPut = "ち" _
                        Or RomanPut = "ぢ" _
                        Or RomanPut = "つ" _
                        Or RomanPut >= "て" And RomanPut <= "ど" _
                        Or RomanPut = "に" _
                        Or RomanPut >= "ひ" And RomanPut <= "ふ" _
                        Or RomanPut = "み" _
                        Or RomanPut = "り" _
                        Or RomanPut = "ヴ" Then

                        ' Kana that can begin a contracted sound, such as き or ふ, are read one
                        ' character ahead so a small kana after them joins the same lookup.
                        s += 1
                        ' At the end of the reading the kana is converted alone, from column 0 of
                        ' its contracted-sound row.
                        If s = TempRoman.Length Then
                            '次の文字がない
                            Roman(i) &= RomanStrConv(BinarySearch_Youon(RomanPut))
                            'ループから脱出(ロマ字の終了)
                            Exit While
                        End If
                        '次の文字
                        Dim TempKana As String = RomanPut         '保存

                        RomanPut = TempRoman.Substring(s, 1)
                        '次が小さいかなの場合
                        If RomanPut = "ぁ" Or RomanPut = "ぃ" Or RomanPut = "ぅ" Or RomanPut = "ぇ" Or RomanPut = "ぉ" _
                            Or RomanPut = "ゃ" Or RomanPut = "ゅ" Or RomanPut = "ょ" Then

                            ' For example き followed by ゃ is looked up as the pair きゃ, and s moves
                            ' past both characters.
                            Roman(i) &= RomanStrConv(BinarySearch_Youon(TempKana & RomanPut))
                            s += 1
                        Else

                            Roman(i) &= RomanStrConv(BinarySearch_Youon(TempKana))
                        End If

                    Else
                        '普通の文字
                        Roman(i) &= RomanStrConv(BinarySearch(rt.Large_Kana, rt.Large_Roman, RomanPut))
                        ' Any other kana is looked up directly in the large table.
                        s += 1

                    End If
                ElseIf RomanPut >= "０" And RomanPut <= "９" Or RomanPut >= "ａ" And RomanPut <= "ｚ" Then
                    ' With AlphaOpt, the character at the same position in the unfolded Kana(i) is
                    ' narrowed, so its original case survives and RomanStyle is not applied;
                    ' otherwise the folded lowercase character is narrowed and passed through
                    ' RomanStrConv.
                    If AlphaOpt Then
                        Roman(i) &= StrConv(Kana(i).Substring(s, 1), VbStrConv.Narrow)
                    Else
                        Roman(i) &= RomanStrConv(StrConv(RomanPut, VbStrConv.Narrow))
                    End If
                    s += 1
                Else
                    '半角にして記号だけを書く
                    RomanPut = StrConv(RomanPut, VbStrConv.Narrow)

                    ' Only half-width ASCII punctuation, the half-width Japanese punctuation block
                    ' and the prolonged sound mark are kept, and the Japanese ones are mapped to
                    ' ASCII look-alikes: 、 narrows to ､ and is typed as a comma, and ー ends up as
                    ' a hyphen.
                    If RomanPut >= " " And RomanPut <= "/" _
                    Or RomanPut >= ":" And RomanPut <= "@" _
                    Or RomanPut >= "[" And RomanPut <= "`" _
                    Or RomanPut >= "{" And RomanPut <= "~" _
                    Or RomanPut >= "｡" And RomanPut <= "･" _
                    Or RomanPut = "ｰ" Then

                        If RomanPut = "｡" Then
                            RomanPut = "."
                        ElseIf RomanPut = "｢" Then
                            RomanPut = "["
                        ElseIf RomanPut = "｣" Then
                            RomanPut = "]"
                        ElseIf RomanPut = "､" Then
                            RomanPut = ","
                        ElseIf RomanPut = "･" Then
                            RomanPut = "/"
                        ElseIf RomanPut = "ｰ" Then
                            RomanPut = "-"
                        End If
                        Roman(i) &= RomanPut
                        s += 1
                    Else
                        ' Any other character becomes a space, so every character of the reading
                        ' still produces output.
                        RomanPut = " "
                        Roman(i) &= RomanPut
                        s += 1
                    End If

                End If

            End While

        Next
    End Sub

    ''' <summary>
    ''' Applies the letter case chosen by RomanStyle, where 0 gives lowercase and 1 uppercase.
    ''' </summary>
    Private Function RomanStrConv(ByVal TempRoman As String) As String
        'ローマ字の大文字、小文字設定をして表示する

        Select Case RomanStyle
            Case 0
                Return StrConv(TempRoman, VbStrConv.Lowercase)
            Case 1
                Return StrConv(TempRoman, VbStrConv.Uppercase)
            Case Else

        End Select
    End Function

    ''' <summary>
    ''' Maps a kana or kana pair to the spelling column chosen by the user: し, じ, ち, つ, ふ and ん each
    ''' have their own setting, each of the し, じ and ち contracted rows shares one setting, and every
    ''' small kana shares RomanOpt_Lx; anything else uses column 0.
    ''' </summary>
    Private Function GetCandidateNo(ByVal s As String) As Short
        'ロマ字変換表で表示するべきローマ字の添え字を返す
        '"っ"については他の部分で処理している


        If s = "し" Then
            Return us.RomanOpt_Si                           '"し"
        End If

        If s = "じ" Then
            Return us.RomanOpt_Zi                           '"じ"
        End If

        If s = "ち" Then
            Return us.RomanOpt_Ti                           '"ち"
        End If

        If s = "つ" Then
            Return us.RomanOpt_Tu                           '"つ"
        End If

        If s = "ふ" Then
            Return us.RomanOpt_Hu                           '"ふ"
        End If

        If s = "ん" Then
            Return us.RomanOpt_N                            '"ん"
        End If

        If s = "しゃ" _
            Or s = "しぃ" _
            Or s = "しゅ" _
            Or s = "しぇ" _
            Or s = "しょ" Then
            Return us.RomanOpt_Sya                          '"しゃしぃしゅしぇしょ"
        End If

        If s = "じゃ" _
            Or s = "じぃ" _
            Or s = "じゅ" _
            Or s = "じぇ" _
            Or s = "じょ" Then
            Return us.RomanOpt_Zya                          '"じゃじぃじゅじぇじょ"
        End If

        If s = "ちゃ" _
            Or s = "ちぃ" _
            Or s = "ちゅ" _
            Or s = "ちぇ" _
            Or s = "ちょ" Then
            Return us.RomanOpt_Tya                          '"ちゃちぃちゅちぇちょ"
        End If

        If s = "ぁ" Or s = "ぃ" Or s = "ぅ" _
                Or s = "ぇ" Or s = "ぉ" _
                Or s = "っ" _
                Or s = "ゃ" Or s = "ゅ" _
                Or s = "ょ" Or s = "ゎ" _
                Or s = "ヵ" Or s = "ヶ" Then
            Return us.RomanOpt_Lx                           '"ぁぃぅぇぉゃゅょゎっヵヶ"
        End If

        Return 0                                        '"それ以外はそのまま"
    End Function


    ''' <summary>
    ''' Halves the range of the sorted Kana array until TempChar matches, then returns the romaji in
    ''' the column GetCandidateNo picks; Kana must be ordered the way the &lt; operator orders
    ''' strings, or matches are missed.
    ''' </summary>
    Private Function BinarySearch(ByVal Kana() As String, ByVal Roman(,) As String, ByVal TempChar As String) As String
        '2分探索法

        '上下限
        Dim Lowerbound As Integer = 0
        Dim Upperbound As Integer = Kana.Length - 1

        '現在地を探る
        Dim index As Integer
        Dim OptionNo As Integer = GetCandidateNo(TempChar)
        While Lowerbound <= Upperbound
            ' Example: with 5 entries and a key greater than Kana(2), the range 0 to 4 narrows to
            ' 3 to 4, and index becomes 3.
            index = (Lowerbound + Upperbound) \ 2
            'ローマ字表とひらがな用かな表の比較
            If TempChar = Kana(index) Then
                Return Roman(index, OptionNo)

            ElseIf TempChar < Kana(index) Then
                Upperbound = index - 1
            Else
                Lowerbound = index + 1
            End If
        End While
    End Function

    ''' <summary>
    ''' Finds the contracted-sound row by its first kana, held in column 0 of rt.Youon_Kana, with
    ''' the same halving search; a single kana returns column 0 of that row, and a pair goes to
    ''' LinearSearch to find its column.
    ''' </summary>
    Private Function BinarySearch_Youon(ByVal TempStr As String) As String

        Dim Lowerbound As Integer = 0
        Dim Upperbound As Integer = rt.Youon_Kana.GetLength(0) - 1

        Dim index As Integer
        ' The option is taken from the whole string, so the pair しゃ reads the RomanOpt_Sya column
        ' while し alone reads RomanOpt_Si.
        Dim OptionNo As Integer = GetCandidateNo(TempStr)

        While Lowerbound <= Upperbound
            index = (Lowerbound + Upperbound) \ 2

            If TempStr.Substring(0, 1) = rt.Youon_Kana(index, 0) Then
                If TempStr.Length = 1 Then
                    Return rt.Youon_Roman(index, OptionNo, 0)
                Else
                    Return LinearSearch(TempStr, index)
                End If
            ElseIf TempStr.Substring(0, 1) < rt.Youon_Kana(index, 0) Then
                Upperbound = index - 1
            Else
                Lowerbound = index + 1
            End If
        End While
    End Function

    ''' <summary>
    ''' Scans the remaining columns of one row for the exact pair; if the row has no column for a
    ''' pair such as き with ぇ, the result is the romaji of き followed by that of ぇ from the small
    ''' table.
    ''' </summary>
    Private Function LinearSearch(ByVal TempStr As String, ByVal FirstDimension As Integer) As String

        Dim OptionNo As Integer = GetCandidateNo(TempStr)

        For i As Integer = 1 To rt.Youon_Kana.GetLength(1) - 1
            If TempStr = rt.Youon_Kana(FirstDimension, i) Then
                Return rt.Youon_Roman(FirstDimension, OptionNo, i)
            End If
        Next
        Return rt.Youon_Roman(FirstDimension, OptionNo, 0) & BinarySearch(rt.Small_Kana, rt.Small_Roman, TempStr.Substring(1, 1))
    End Function

#End Region

#Region "イベント"

#Region "イベント開始"

    ''' <summary>
    ''' Prepares the form for an event scene; the three standing pictures get z-order 0, 1 and 2,
    ''' have their flags cleared and are reformatted.
    ''' </summary>
    Private Sub EventStartSetting()
        Dim index As Integer

        For index = 0 To 2
            TempStandPic_ZOrder(index) = index
            StandPic_ZOrder(index) = index
            StandPicFlag(index) = False
            PictureBoxImgFormat(StandPic(index))
        Next

        ' When the previous event leads straight into this one, the screen saved at the first
        ' event is kept and nothing is hidden again, and EventEndSetting skips its restore under
        ' the same test.
        If NextEventFlag = False Then
            ' BackupMainPic is what EventEndSetting copies back; TempMainPic receives a separate
            ' copy.
            ImageCopy(MainPic, BackupMainPic)
            ImageCopy(MainPic, TempMainPic)

            If FacePic_Enabled Then
                ImageCopy(FacePic, BackupFacePic)
            End If

            ' The life display is hidden only when Life_Visible is False, and EventEndSetting
            ' shows it again under the same test.
            If Life_Visible = False Then
                LifeControlDraw(False)
            End If
            InputWndPic.Visible = False
            md_MsgWnd.DrawMsgStr("")

            If EventBGM_Enabled Then
                ' Setting EventBGM to the text Nothing and stopping playback clears the music for
                ' the event; EventEndSetting resumes MainBGM.
                EventBGM = "Nothing"
                ms.BGM_Stop()
            End If
        End If
        ' Set on every event start, chained or not.
        PressKeyCancel = True
    End Sub

    ''' <summary>
    ''' Shows or hides the life display in its current layout: C_LifeGaugeBgPic always; with
    ''' P_LifeMode 0 the player gauge background and both name pictures; otherwise the first life
    ''' picture and counter when P_LifeOpt is 0, or one picture per unit of P_LifeValue, so a value
    ''' of 3 toggles P_LifePic(0) to P_LifePic(2).
    ''' </summary>
    Private Sub LifeControlDraw(ByVal DrawFlag As Boolean)
        Dim Index As Integer
        C_LifeGaugeBgPic.Visible = DrawFlag

        If GameSetting.P_LifeMode = 0 Then
            P_LifeGaugeBgPic.Visible = DrawFlag
            P_NamePic.Visible = DrawFlag
            C_NamePic.Visible = DrawFlag

        ElseIf GameSetting.P_LifeOpt = 0 Then
            P_LifePic(0).Visible = DrawFlag
            LifeCountPic.Visible = DrawFlag
        Else
            For Index = 0 To P_LifeValue - 1
                P_LifePic(Index).Visible = DrawFlag
            Next
        End If

    End Sub

#End Region

#Region "イベント終了"

    ''' <summary>
    ''' Undoes EventStartSetting when the last event of a chain ends; the message window is cleared
    ''' and the voice stopped even between chained events.
    ''' </summary>
    Private Sub EventEndSetting()
        If NextEventFlag = False Then

            ImageCopy(BackupMainPic, MainPic)

            If GameSetting.FacePic_Enabled Then
                ImageCopy(BackupFacePic, FacePic)
            End If

            If Life_Visible = False Then
                LifeControlDraw(True)
            End If
            InputWndPic.Visible = True

            If EventBGM_Enabled Then
                ms.BGM_Play(MainBGM, True)
            End If
        End If
        md_MsgWnd.DrawMsgStr("")
        ms.Voice_Stop()
    End Sub

#End Region

#End Region

#Region "エンディング"

#Region "エンディング開始"

    ''' <summary>
    ''' Repeats the standing picture reset of EventStartSetting, but takes no backup and hides the
    ''' life display regardless of Life_Visible, since EndingEndSetting restores nothing.
    ''' </summary>
    Private Sub EndingStartSetting()
        Dim index As Integer
        For index = 0 To 2
            TempStandPic_ZOrder(index) = index
            StandPic_ZOrder(index) = index
            StandPicFlag(index) = False
            PictureBoxImgFormat(StandPic(index))
        Next

        ImageCopy(MainPic, TempMainPic)

        LifeControlDraw(False)
        InputWndPic.Visible = False
        md_MsgWnd.DrawMsgStr("")
        EventBGM = "Nothing"
        ms.BGM_Stop()

    End Sub


#End Region

#Region "エンディング終了"

    ''' <summary>
    ''' Stops all sound, then records the clear for the current character and saves before either
    ''' the staff roll or the next character; modes other than Normal and Noveler only stop the
    ''' sound.
    ''' </summary>
    Private Sub EndingEndSetting()
        ms.Voice_Stop()
        ms.BGM_Stop()

        Select Case GameSetting.PlayMode
            Case Modes.Normal
                sd.GameClearFlag(ChoiceCharNo) = True
                WriteSaveData()
                DrawStaffroll()
            Case Modes.Noveler      'Continuation
                Dim NextCharNo As Integer
                Dim CharFlag As Boolean = False

                sd.GameClearFlag(ChoiceCharNo) = True
                WriteSaveData()

                ' Moves on to the next entered character after the current one: with ChoiceCharNo
                ' 2, EntryCount 5 and only EntryChar(4) set, ChoiceCharNo becomes 4; if none
                ' follows, the staff roll is shown.
                For NextCharNo = ChoiceCharNo + 1 To EntryCount - 1
                    If GameSetting.EntryChar(NextCharNo) Then
                        ChoiceCharNo = NextCharNo
                        CharFlag = True
                        Exit For
                    End If
                Next

                If CharFlag Then
                    '次のキャラでゲーム開始メッセージWndの表示順の調整
                    MainPic.Visible = False
                    ' MainPic is hidden before GameFormShown starts the game again for the new
                    ' character.
                    GameFormShown()
                Else
                    DrawStaffroll()
                End If

        End Select

    End Sub

#End Region

#End Region

End Class
