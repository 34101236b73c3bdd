' Loads the game's settings and pictures from GameSetting.dat in TempFolderPath, a text file of
' tagged sections that hold key;value lines. Each reader method reopens the file and skips to its
' own section: <common_setting>, <character_N> for the chosen character, or <extra>. It applies
' the keys to GameSetting or to picture controls, then stops at that section's closing tag. List
' values have the form <a>,<b>,… and are split by GetItemCount, SetStrArray, SetEventReq and
' SetThumbnailSetting. ReadQuestionData() must fill QuestionList before ReadGameFormSetting runs,
' because its def_question key looks up a question block there.
Imports System.IO

Partial Public Class MainForm
    Inherits Form


    ''' <summary>
    ''' Loads the frame pictures and the player life picture from the &lt;common_setting&gt;
    ''' section. If that section is missing, the whole file is read and nothing changes.
    ''' </summary>
    Private Sub ReadGameFormCommonImg()
        Dim sr As StreamReader
        Dim Key As String
        Dim flag As Boolean = False


        sr = New StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)

        Do While sr.EndOfStream = False
            Dim LineStr As String = sr.ReadLine

            ' flag stays False until the opening tag is seen, so key lines before the section,
            ' including those of other sections, are ignored.
            If flag = False Then
                If LineStr = "<common_setting>" Then
                    flag = True
                End If
            Else
                If LineStr = "" Then
                    '処理なし
                ElseIf LineStr.IndexOf(";") > -1 Then
                    ' The line is split at its first semicolon, so the value may contain more
                    ' semicolons: "a;b;c" gives key "a" and value "b;c".
                    Dim pos As Integer = LineStr.IndexOf(";")
                    Dim Value As String = LineStr.Substring(pos + 1)

                    Key = LineStr.Remove(pos)
                    Select Case Key
                        Case "msgwnd_frame_img"
                            LoadPicture(MW_FramePic, Value)
                        Case "inputwnd_frame_img"
                            LoadPicture(IPW_FramePic, Value)
                        Case "p_life_img"
                            ' The life picture is loaded only in life mode 1. With option 1, slots
                            ' 1 to P_LifeMax - 1 are given slot 0's Image object instead of
                            ' loading the file again.
                            If GameSetting.P_LifeMode = 1 Then
                                LoadPicture(P_LifePic(0), Value)
                                If GameSetting.P_LifeOpt = 1 Then
                                    For i As Integer = 1 To GameSetting.P_LifeMax - 1
                                        P_LifePic(i).Image = P_LifePic(0).Image
                                    Next
                                End If
                            End If
                    End Select
                ElseIf LineStr = "</common_setting>" Then
                    ' Reading stops at the closing tag, so same-named keys in later sections are
                    ' not applied.
                    Exit Do
                End If
            End If
        Loop

        sr.Close()
    End Sub


    ''' <summary>
    ''' Reads the chosen character's settings from its &lt;character_N&gt; section into GameSetting,
    ''' and loads that character's question list.
    ''' </summary>
    Private Sub ReadGameFormSetting()
        Dim sr As StreamReader
        Dim flag As Boolean = False
        ' ChoiceCharNo counts from zero while section tags count from 1, so ChoiceCharNo 0 selects
        ' <character_1>.
        Dim ChoiceChar As String = "<character_" & ChoiceCharNo + 1 & ">"
        Dim ChoiceCharEnd As String = "</character_" & ChoiceCharNo + 1 & ">"
        Dim Key As String

        sr = New StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)

        Do While sr.EndOfStream = False
            Dim LineStr As String = sr.ReadLine

            If flag = False Then
                If LineStr = ChoiceChar Then
                    flag = True
                End If
            Else
                If LineStr = "" Then
                    '処理なし
                ElseIf LineStr.IndexOf(";") > -1 Then
                    Dim pos As Integer = LineStr.IndexOf(";")
                    Dim Value As String = LineStr.Substring(pos + 1)
                    Dim i, Count1, Count2 As Integer

                    Key = LineStr.Remove(pos)
                    Select Case Key
                        Case "c_name"
                            GameSetting.C_Name = Value
                        Case "c_life"
                            GameSetting.C_LifeMax = CInt(Value)
                        Case "main_bgm"
                            GameSetting.MainBGM = Value
                        Case "def_question"
                            '指定された入力問題リストが抽出されていないならゲームできない
                            GameSetting.DefQuestion = Value
                            ' The header line in QuestionList must match exactly, and i + 1 is the
                            ' index of the first data line under it. If no header matches, Kana
                            ' and Question keep their previous contents.
                            For i = 0 To QuestionList.Items.Count - 1
                                If "<question " & GameSetting.DefQuestion & ">" = CStr(QuestionList.Items(i)) Then
                                    ReadQuestionData(GameSetting.DefQuestion, i + 1)
                                    Exit For
                                End If
                            Next
                        Case "typemiss_subtime"
                            GameSetting.TypeMissSubTime = CInt(Value)
                        Case "input_limittime"
                            GameSetting.CharInputLimitTime = CInt(Value)
                        Case "win_msg"
                            ' win_msg sets the size of both WinMsg and WinVoice. SetStrArray only
                            ' fills the slots an array already has, so win_voice has to appear
                            ' after win_msg in the section.
                            Count1 = GetItemCount(Value)
                            ReDim GameSetting.WinMsg(Count1 - 1)
                            ReDim GameSetting.WinVoice(Count1 - 1)
                            SetStrArray(GameSetting.WinMsg, Value)
                        Case "win_voice"
                            SetStrArray(GameSetting.WinVoice, Value)
                        Case "lose_msg"
                            ' As with win_msg, lose_msg sets the size of both LoseMsg and
                            ' LoseVoice, so lose_voice has to appear after it.
                            Count2 = GetItemCount(Value)
                            ReDim GameSetting.LoseMsg(Count2 - 1)
                            ReDim GameSetting.LoseVoice(Count2 - 1)
                            SetStrArray(GameSetting.LoseMsg, Value)
                        Case "lose_voice"
                            SetStrArray(GameSetting.LoseVoice, Value)
                        Case "route_setting"
                            GameSetting.RouteSetting = Value
                        Case "win_event_req"
                            ' Both event keys go through SetEventReq, which resizes the passed
                            ' array in place.
                            SetEventReq(GameSetting.WinEventReq, Value)
                        Case "lose_event_req"
                            SetEventReq(GameSetting.LoseEventReq, Value)
                    End Select
                ElseIf LineStr = ChoiceCharEnd Then
                    Exit Do
                End If
            End If
        Loop

        sr.Close()
    End Sub


    ''' <summary>
    ''' Parses "&lt;a,b&gt;,&lt;c,d&gt;" into rows of two columns. For "&lt;x,1&gt;,&lt;y,2&gt;",
    ''' Count is 2 and the rows become ("x","1") and ("y","2").
    ''' </summary>
    Private Sub SetEventReq(ByRef EventReq As String(,), ByVal Value As String)
        Dim flag As Boolean
        Dim Count As Integer = 0
        Dim TempStr As String
        Dim pos As Integer
        Dim index As Integer

        flag = False
        TempStr = Value
        Do While flag = False
            ' The first pass counts the ">,<" separators plus one, like GetItemCount.
            pos = TempStr.IndexOf(">,<")
            If pos > -1 Then
                Count += 1
                TempStr = TempStr.Substring(pos + 3)
            Else
                Count += 1

                flag = True
            End If
        Loop

        ' ReDim replaces the array object, which is why EventReq is ByRef. Afterwards the outer <
        ' and > of the whole value are removed.
        ReDim EventReq(Count - 1, 1)
        Value = Value.Substring(1)
        Value = Value.Remove(Value.Length - 1)

        For index = 0 To Count - 1
            pos = Value.IndexOf(">,<")

            If pos > -1 Then
                TempStr = Value.Remove(pos)
                Value = Value.Substring(pos + 3)
                ' Each pair is split at its first comma, so the second column may keep further
                ' commas: "<x,1,2>" gives "x" and "1,2".
                pos = TempStr.IndexOf(",")
                EventReq(index, 0) = TempStr.Remove(pos)
                EventReq(index, 1) = TempStr.Substring(pos + 1)
            Else
                pos = Value.IndexOf(",")
                EventReq(index, 0) = Value.Remove(pos)
                EventReq(index, 1) = Value.Substring(pos + 1)
            End If
        Next
    End Sub


    '指定された文字列から要素数を返す
    Private Function GetItemCount(ByVal Value As String) As Integer
        Dim flag As Boolean = False
        Dim Count As Integer = 0
        Dim pos As Integer

        ' Returns the number of ">,<" separators plus one. "<a>,<b>,<c>" gives 3, and a value with
        ' no separator, even an empty one, gives 1.
        Do While flag = False
            pos = Value.IndexOf(">,<")

            If pos > -1 Then
                Count += 1
                Value = Value.Substring(pos + 3)
            Else
                Count += 1

                flag = True
            End If
        Loop

        Return Count
    End Function


    '文字列を要素分割して配列にセットする
    Private Sub SetStrArray(ByVal StrArray() As String, ByVal Value As String)
        Dim index As Integer
        Dim pos As Integer

        ' StrArray is passed ByVal, but writes to its elements still reach the caller's array, and
        ' only its existing length is used. The leading < is removed once, and each item is cut at
        ' the next ">,<". The last item loses its trailing >, so "<hi>,<bye>" fills two slots with
        ' "hi" and "bye". Extra items beyond the array length are dropped. If the array is longer
        ' than the list, the remaining slots repeat the last item.
        Value = Value.Substring(1)
        For index = 0 To StrArray.Length - 1
            pos = Value.IndexOf(">,<")

            If pos > -1 Then
                StrArray(index) = Value.Remove(pos)
                Value = Value.Substring(pos + 3)
            Else
                StrArray(index) = Value.Remove(Value.Length - 1)
            End If
        Next
    End Sub


    '指定された問題データを設定データの中から取得する
    Private Sub ReadQuestionData(ByVal qName As String, ByVal i As Integer)
        Dim flag As Boolean
        Dim Count, index As Integer
        Dim pos As Integer


        ' The first pass counts data lines from index i up to the matching "</question qName>"
        ' line. That closing line must follow, or Items(index) runs past the end of the list.
        Count = 0
        index = i
        flag = False
        Do While flag = False
            If "</question " & qName & ">" = CStr(QuestionList.Items(index)) Then
                flag = True
            Else
                Count += 1

                index += 1
            End If
        Loop

        ' Both arrays get the counted size, so an empty block gives zero-length arrays.
        ReDim Kana(Count - 1)
        ReDim Question(Count - 1)

        index = i
        flag = False
        Count = 0
        Do While flag = False
            If "</question " & qName & ">" = CStr(QuestionList.Items(index)) Then
                flag = True
            Else
                Dim LineStr As String = CStr(QuestionList.Items(index))

                ' Each line has the form "kana","question". For "abc","ABC": dropping the first
                ' quote leaves abc","ABC"; the separator is at 3, so Kana is abc. Substring(6)
                ' leaves ABC", and removing the last quote gives Question ABC.
                LineStr = LineStr.Substring(1)

                pos = LineStr.IndexOf(""",""")
                Kana(Count) = LineStr.Remove(pos)

                LineStr = LineStr.Substring(pos + 3)

                Question(Count) = LineStr.Remove(LineStr.Length - 1)

                index += 1
                Count += 1
            End If
        Loop

        ' MakeRomanStr runs only after Kana and Question are filled. RndInt is then sized to the
        ' resulting Roman array before MakeRandomInt is given that length.
        MakeRomanStr()

        ReDim RndInt(Roman.Length - 1)
        MakeRandomInt(RndInt.Length)
    End Sub


    ''' <summary>
    ''' Loads the chosen character's pictures from the same &lt;character_N&gt; section that
    ''' ReadGameFormSetting reads.
    ''' </summary>
    Private Sub ReadGameFormImg()
        Dim sr As StreamReader
        Dim flag As Boolean = False
        Dim ChoiceChar As String = "<character_" & ChoiceCharNo + 1 & ">"
        Dim ChoiceCharEnd As String = "</character_" & ChoiceCharNo + 1 & ">"
        Dim Key As String

        sr = New StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)

        Do While sr.EndOfStream = False
            Dim LineStr As String = sr.ReadLine

            If flag = False Then
                If LineStr = ChoiceChar Then
                    flag = True
                End If
            Else
                If LineStr = "" Then
                    '処理なし
                ElseIf LineStr.IndexOf(";") > -1 Then
                    Dim pos As Integer = LineStr.IndexOf(";")
                    Dim Value As String = LineStr.Substring(pos + 1)

                    Key = LineStr.Remove(pos)
                    Select Case Key
                        Case "default_img"
                            LoadPicture(MainPic, Value)
                        Case "def_face_img"
                            LoadPicture(FacePic, Value)
                        Case "win_img"
                            ' For the four win and lose pictures, LoadPicture's return value is
                            ' kept in the matching flag. The other pictures ignore it.
                            WinPicFlag = LoadPicture(WinPic, Value)
                        Case "win_face_img"
                            WinFacePicFlag = LoadPicture(WinFacePic, Value)
                        Case "lose_img"
                            LosePicFlag = LoadPicture(LosePic, Value)
                        Case "lose_face_img"
                            LoseFacePicFlag = LoadPicture(LoseFacePic, Value)
                        Case "gameover_img"
                            LoadPicture(GameOverPic, Value)
                    End Select
                ElseIf LineStr = ChoiceCharEnd Then
                    Exit Do
                End If
            End If
        Loop

        sr.Close()
    End Sub


    ''' <summary>
    ''' Reads the &lt;extra&gt; section's colors, sounds, mono flag and thumbnail list into
    ''' GameSetting.
    ''' </summary>
    Private Sub ReadExtraFormSetting()
        Dim sr As StreamReader
        Dim Key As String
        Dim flag As Boolean = False


        sr = New StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)

        Do While sr.EndOfStream = False
            Dim LineStr As String = sr.ReadLine

            If flag = False Then
                If LineStr = "<extra>" Then
                    flag = True
                End If
            Else
                If LineStr = "" Then
                    '処理なし
                ElseIf LineStr.IndexOf(";") > -1 Then
                    Dim pos As Integer = LineStr.IndexOf(";")
                    Dim Value As String = LineStr.Substring(pos + 1)

                    Key = LineStr.Remove(pos)
                    Select Case Key
                        Case "thumbnail_mono_effect"
                            ' CBool accepts "True", "False" or numeric text. Any other text throws
                            ' InvalidCastException.
                            GameSetting.Thumbnail_MonoEffect = CBool(Value)
                        Case "extra_bgcolor"
                            GameSetting.ExtraBgColor = ColorFromArgb(Value)
                        Case "link_color"
                            GameSetting.LinkColor = ColorFromArgb(Value)
                        Case "selectpage_color"
                            GameSetting.SelectPageColor = ColorFromArgb(Value)
                        Case "thumbnail_setting"
                            SetThumbnailSetting(Value)
                        Case "extra_bgm"
                            GameSetting.ExtraBGM = Value
                        Case "extra_se"
                            GameSetting.ExtraSE = Value

                    End Select
                ElseIf LineStr = "</extra>" Then
                    Exit Do
                End If
            End If
        Loop

        sr.Close()
    End Sub


    Private Sub SetThumbnailSetting(ByVal Value As String)
        Dim flag As Boolean = False
        Dim pos As Integer
        Dim TempStr As String


        ' ThumbnailCount is added to, never reset here, so the result builds on whatever value it
        ' held before this call.
        TempStr = Value

        ' An empty value adds nothing. If ThumbnailCount was still 0, the placeholder branch runs.
        If TempStr = "" Then
            '処理なし
        Else
            Do While flag = False
                pos = TempStr.IndexOf(">,<")

                If pos > -1 Then
                    ThumbnailCount += 1
                    TempStr = TempStr.Substring(pos + 3)
                Else
                    ThumbnailCount += 1

                    flag = True
                End If
            Loop
        End If

        If ThumbnailCount > 0 Then
            ReDim GameSetting.ThumbnailImg(ThumbnailCount - 1)
            ReDim GameSetting.ThumbnailSetting(ThumbnailCount - 1)
            ReDim GameSetting.Thumbnail_Enabled(ThumbnailCount - 1)
            ReDim GameSetting.Thumbnail_Point(ThumbnailCount - 1)
            ReDim GameSetting.ThumbnailAddPageIndex(ThumbnailCount - 1)
            ' The outer < and > are removed. For "<a.png :1,2>,<b.png :3>", the first item is
            ' "a.png :1,2", which gives image "a.png" and setting "1,2"; the second gives "b.png"
            ' and "3".
            Value = Value.Substring(1)
            Value = Value.Remove(Value.Length - 1)

            For j As Integer = 0 To ThumbnailCount - 1
                pos = Value.IndexOf(">,<")

                If pos > -1 Then
                    TempStr = Value.Remove(pos)
                    Value = Value.Substring(pos + 3)
                    ' The split is at the last " :", so an image path may itself contain " :". The
                    ' setting is the text after that two-character separator.
                    pos = TempStr.LastIndexOf(" :")
                    GameSetting.ThumbnailImg(j) = TempStr.Remove(pos)
                    GameSetting.ThumbnailSetting(j) = TempStr.Substring(pos + 2)
                    ' Every thumbnail starts disabled. Thumbnail_Point and ThumbnailAddPageIndex
                    ' are only sized here.
                    GameSetting.Thumbnail_Enabled(j) = False
                Else
                    pos = Value.LastIndexOf(" :")
                    GameSetting.ThumbnailImg(j) = Value.Remove(pos)
                    GameSetting.ThumbnailSetting(j) = Value.Substring(pos + 2)
                    GameSetting.Thumbnail_Enabled(j) = False
                End If
            Next
        Else
            ' With no thumbnails, a single placeholder entry named "Nothing" with an empty setting
            ' keeps every thumbnail array non-empty.
            ReDim GameSetting.ThumbnailImg(0)
            ReDim GameSetting.ThumbnailSetting(0)
            ReDim GameSetting.Thumbnail_Enabled(0)
            ReDim GameSetting.Thumbnail_Point(0)
            ReDim GameSetting.ThumbnailAddPageIndex(0)
            GameSetting.ThumbnailImg(0) = "Nothing"
            GameSetting.ThumbnailSetting(0) = ""
            GameSetting.Thumbnail_Enabled(0) = False
        End If
    End Sub


    ''' <summary>
    ''' Loads the extra screen's background and blind pictures and, when the extra mode is on, every
    ''' thumbnail picture.
    ''' </summary>
    Private Sub ReadExtraFormImg()
        Dim sr As StreamReader
        Dim Key As String
        Dim flag As Boolean = False
        Dim index As Integer


        sr = New StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)

        Do While sr.EndOfStream = False
            Dim LineStr As String = sr.ReadLine

            If flag = False Then
                If LineStr = "<extra>" Then
                    flag = True
                End If
            Else
                If LineStr = "" Then
                    '処理なし
                ElseIf LineStr.IndexOf(";") > -1 Then
                    Dim pos As Integer = LineStr.IndexOf(";")
                    Dim Value As String = LineStr.Substring(pos + 1)

                    Key = LineStr.Remove(pos)
                    Select Case Key
                        Case "extra_bg_img"
                            ' The background is loaded from the file once into slot 0, and
                            ' ImageCopy then fills each other ExtraBgPic slot from it.
                            LoadPicture(ExtraBgPic(0), Value)
                            For i As Integer = 1 To ExtraBgPic.Length - 1
                                ImageCopy(ExtraBgPic(0), ExtraBgPic(i))
                            Next
                        Case "blind_img"
                            LoadPicture(BlindPic, Value)
                    End Select
                ElseIf LineStr = "</extra>" Then
                    Exit Do
                End If
            End If
        Loop
        sr.Close()


        ' ThumbnailImg is read by ThumbnailPic's index, so ReadExtraFormSetting must have run
        ' first and left at least ThumbnailPic.Length entries. With the placeholder entry,
        ' LoadPicture receives "Nothing".
        If GameSetting.ExtraMode > 0 Then
            For index = 0 To ThumbnailPic.Length - 1
                LoadPicture(ThumbnailPic(index), GameSetting.ThumbnailImg(index))
            Next
        End If


    End Sub


    ''' <summary>
    ''' Copies every question block from the file into QuestionList, header and closing lines
    ''' included, for the two-argument overload to read later.
    ''' </summary>
    Private Sub ReadQuestionData()
        Dim sr As StreamReader
        Dim flag As Boolean = False

        QuestionList.Items.Clear()

        sr = New StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)

        Do While sr.EndOfStream = False
            Dim LineStr As String = sr.ReadLine()

            If flag = False Then
                ' IndexOf returning 0 means the line starts with the tag. Text between blocks is
                ' skipped.
                If LineStr.IndexOf("<question ") = 0 Then
                    QuestionList.Items.Add(LineStr)
                    flag = True
                End If
            Else
                ' Blank lines inside a block are not added, so each block in the list holds only
                ' its header, data lines and closing line.
                If LineStr = "" Then
                    '処理なし
                ElseIf LineStr.IndexOf("</question ") = 0 Then
                    QuestionList.Items.Add(LineStr)
                    flag = False
                Else
                    QuestionList.Items.Add(LineStr)
                End If
            End If
        Loop

        sr.Close()
    End Sub


    ''' <summary>
    ''' On each tick, the form's title shows the available physical and virtual memory in bytes.
    ''' </summary>
    Private Sub ResourceCheckTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResourceCheckTimer.Tick
        Me.Text = "物理メモリ：" & My.Computer.Info.AvailablePhysicalMemory & ", 仮想メモリ：" & My.Computer.Info.AvailableVirtualMemory

    End Sub
End Class
