' Runs a scripted event inside the main form: EventProcessing copies one "<event …>" block from
' EventScript into ExeEventScript, picks a starting label from the RouteSetting string by testing
' label-seen flags, and hands control to ScriptProcessing, which executes "name;body" lines from
' LinePointer. Route conditions are resolved through the parallel arrays AdminEventName,
' AdminLabelName and AdminLabelFlag, whose indices must line up. SetLinePointer and
' SetExeLabelFlag record each label entered in both AdminLabelFlag and sd.SaveLabelFlag.
' ScriptProcessing stops at "wait", "select" or "exit" and keeps its position in the shared
' LinePointer, so a later call starts from that line. The picture helpers build MainPic from the
' background held in TempMainPic plus three stand slots drawn in the order kept by
' StandPic_ZOrder, and the mouse handler highlights the choices that "select" laid out.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "プロジェクト設定関連"

    ' イベント名とラベル名のリスト
    Private AdminLabelName()() As String '<label ラベル名>の中身、文字列配列の多次元

#Region "イベント実行"
    ' <event ○○○>～</event ○○○>の文字列も含めてコピーしておく

    Private Function EventProcessing(ByVal Sign As String, ByVal EventName As String) As Boolean
        ' Returns True after an error box when the event or its route entry is missing; otherwise
        ' it returns whatever ScriptProcessing returns. The event is looked up with Sign
        ' prepended, so EventName "A" with Sign "x" needs the exact line "<event xA>".
        Dim NotFoundFlag As Boolean = True
        ExeEventName = Sign & EventName
        Dim EventStartCount, EventEndCount As Integer
        For EventStartCount = 0 To EventScript.Items.Count - 1
            ' The start tag must equal the whole list item, so any extra space or text on that
            ' line makes the event unfindable.
            If "<event " & ExeEventName & ">" = CStr(EventScript.Items(EventStartCount)) Then
                NotFoundFlag = False
                ExeEventScript.Items.Clear()
                For EventEndCount = EventStartCount + 1 To EventScript.Items.Count - 1
                    If "</event " & ExeEventName & ">" = CStr(EventScript.Items(EventEndCount)) Then
                        Exit For
                    Else
                        ExeEventScript.Items.Add(EventScript.Items(EventEndCount))
                    End If
                Next
                ' EventEndCount stays inside the list only when an end tag was found, and then the
                ' search stops. Without one, the inner loop ends at Items.Count and the outer loop
                ' keeps looking, so a later identical start tag would clear ExeEventScript and
                ' copy again; with none, the copy runs to the end of EventScript.
                If EventEndCount <= EventScript.Items.Count - 1 Then
                    Exit For
                End If
            End If
        Next

        If Not NotFoundFlag Then
            Dim IsJudge As Boolean
            Dim LabelName, UncheckedRouteSetting, OneRouteList, CheckLabelName, CheckJunction, CheckEventName As String
            Dim RouteSplitPoint, RoutePointer As Integer

            ' EventShowFlag is raised as soon as the event block is found, before any route is
            ' chosen.
            EventShowFlag = True

            ' RouteSetting is consumed on a copy as "name//routes$$" entries, and the name part is
            ' compared with EventName without Sign. An entry is reachable only if "$$" follows it:
            ' in "A//<…>$$B//<…>" only A can be found, and asking for B shows the error. Each
            ' entry needs "//", because its index feeds Remove directly.
            UncheckedRouteSetting = RouteSetting
            OneRouteList = ""
            IsJudge = False
            '設定ファイルから一番に実行するルートリストの取得を試みる
            Do While IsJudge = False
                RoutePointer = UncheckedRouteSetting.IndexOf("$$")
                If RoutePointer > -1 Then
                    OneRouteList = UncheckedRouteSetting.Remove(RoutePointer)
                    UncheckedRouteSetting = UncheckedRouteSetting.Substring(RoutePointer + 2)
                    RoutePointer = OneRouteList.IndexOf("//")
                    If EventName = OneRouteList.Remove(RoutePointer) Then
                        OneRouteList = OneRouteList.Substring(RoutePointer + 2)
                        IsJudge = True
                    End If
                Else
                    MessageBox.Show("指定されたイベントのルート設定がありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return True
                End If
            Loop
            '最初のの『<』をカット(後でラベルのメイン実行を行う時に使用されるルールを記した、<メイン>の処理のため)
            OneRouteList = OneRouteList.Substring(1)
            IsJudge = False
            Do While IsJudge = False
                RouteSplitPoint = OneRouteList.IndexOf(">,<")
                If RouteSplitPoint > -1 Then
                    CheckLabelName = OneRouteList.Remove(RouteSplitPoint)
                    OneRouteList = OneRouteList.Substring(RouteSplitPoint + 3)

                    ' An empty piece, from "<>", is skipped and the next route is tried. Text
                    ' before " :" is the condition and text after it is the target label, so each
                    ' non-empty piece must contain " :".
                    If Not CheckLabelName = "" Then
                        '諸条件として設定されているラベル(建前:\、本音 :のマルチカストの方が後で楽になるよ!!)
                        RouteSplitPoint = CheckLabelName.IndexOf(" :")
                        CheckJunction = CheckLabelName.Remove(RouteSplitPoint)
                        CheckLabelName = CheckLabelName.Substring(RouteSplitPoint + 2)
                        'and or条件は、どっちか一つでも含まれてる場合、すべてがその仕様を持つこととする
                        '故に優先順位としては、全ての文字が"and"でつながってる場合か、一つでも"or"を含むかのどちらか
                        If CheckJunction.IndexOf(" And ") > -1 Then
                            ' " And " is tested first, so a condition holding both " And " and "
                            ' Or " is split only on " And ", and the " Or " text stays inside its
                            ' pieces. A route is taken only when its condition holds and its label
                            ' line exists in the copied event; otherwise the loop moves on to the
                            ' next route.
                            If RouteJudgment(Sign, CheckJunction, " And ") Then
                                If SetLinePointer(CheckLabelName) Then
                                    IsJudge = True
                                End If
                            End If

                        ElseIf CheckJunction.IndexOf(" Or ") > -1 Then
                            If RouteJudgment(Sign, CheckJunction, " Or ") Then
                                If SetLinePointer(CheckLabelName) Then
                                    IsJudge = True
                                End If
                            End If

                        Else
                            ' A single "Event\Label" condition holds only if the event, with Sign,
                            ' is in AdminEventName, the label is in that event's AdminLabelName
                            ' row, and the matching AdminLabelFlag is set. An unknown event or
                            ' label counts as not met, and each condition needs a "\".
                            Dim EventPoint, LabelPoint As Integer
                            RouteSplitPoint = CheckJunction.IndexOf("\")
                            CheckEventName = Sign & CheckJunction.Remove(RouteSplitPoint)
                            LabelName = CheckJunction.Substring(RouteSplitPoint + 1)

                            EventPoint = -1
                            For RoutePointer = 0 To AdminEventName.Length - 1
                                If CheckEventName = AdminEventName(RoutePointer) Then
                                    EventPoint = RoutePointer
                                    Exit For
                                End If
                            Next
                            LabelPoint = -1
                            If EventPoint > -1 Then
                                For RoutePointer = 0 To AdminLabelName(EventPoint).Length - 1
                                    If LabelName = AdminLabelName(EventPoint)(RoutePointer) Then
                                        LabelPoint = RoutePointer
                                        Exit For
                                    End If
                                Next
                                If LabelPoint > -1 Then
                                    If AdminLabelFlag(EventPoint)(LabelPoint) Then
                                        If SetLinePointer(CheckLabelName) Then
                                            IsJudge = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    'スクリプト実行ポインタを一回リセットしなければ検索開始がラベルの後になり、
                    'スキップしてしまうことに気づいた昨今である
                    Dim LabelSearchPointer As Integer
                    ' Scanning from index 0 finds the main label wherever it sits in the copied
                    ' event, so earlier routes that moved LinePointer do not make it get skipped.
                    ' If no "<label メイン>" line exists, LinePointer keeps its earlier value, while
                    ' SetExeLabelFlag still tries to mark メイン as seen.
                    For LabelSearchPointer = 0 To ExeEventScript.Items.Count - 1
                        If "<label メイン>" = CStr(ExeEventScript.Items(LabelSearchPointer)) Then
                            LinePointer = LabelSearchPointer + 1
                            Exit For
                        End If
                    Next

                    SetExeLabelFlag("メイン")
                    IsJudge = True
                End If
            Loop

            ' The route search always ends with IsJudge set, so control reaches ScriptProcessing,
            ' and its result becomes this method's result.
            Return ScriptProcessing()
        Else
            MessageBox.Show("指定されたイベントがありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return True
        End If
    End Function
    ''' <summary>
    ''' "<route >"引数: 亜種論理演算子、常時論理演算子
    ''' </summary>
    Private Function RouteJudgment(ByVal Sign As String, ByVal Requirement As String, ByVal Logical As String) As Boolean
        ' Splits Requirement on Logical and tests each "Event\Label" piece the same way as the
        ' single-condition branch of EventProcessing. With " Or " it returns True at the first
        ' piece whose flag is set, and with " And " it returns False at the first piece that is
        ' unknown or unset. The last piece, left when no separator remains, decides the result if
        ' the loop gets that far. Example: "E1\a And E2\b" with only a seen passes a and returns
        ' False on b, while "E1\a Or E2\b" with only b seen returns True on the last piece.
        Dim JudgeEnd, Judge As Boolean
        Dim EventName, LabelName As String
        Dim RouteSplitPoint, RoutePointer As Integer

        Judge = False
        JudgeEnd = False
        Do While JudgeEnd = False
            RouteSplitPoint = Requirement.IndexOf(Logical)
            If RouteSplitPoint > -1 Then
                Dim LabelNameStr As String = Requirement.Remove(RouteSplitPoint)
                ' Skipping Logical.Length characters removes the whole separator, so both the
                ' five-character " And " and the four-character " Or " work.
                Requirement = Requirement.Substring(RouteSplitPoint + Logical.Length)
                Dim EventPoint, LabelPoint As Integer
                RouteSplitPoint = LabelNameStr.IndexOf("\")
                EventName = Sign & LabelNameStr.Remove(RouteSplitPoint)
                LabelName = LabelNameStr.Substring(RouteSplitPoint + 1)

                EventPoint = -1
                For RoutePointer = 0 To AdminEventName.Length - 1
                    If EventName = AdminEventName(RoutePointer) Then
                        EventPoint = RoutePointer
                        Exit For
                    End If
                Next
                LabelPoint = -1
                If EventPoint > -1 Then
                    For RoutePointer = 0 To AdminLabelName(EventPoint).Length - 1
                        If LabelName = AdminLabelName(EventPoint)(RoutePointer) Then
                            LabelPoint = RoutePointer
                            Exit For
                        End If
                    Next
                    If LabelPoint > -1 Then
                        ' A set flag ends the loop only under " Or ", and an unset or missing one
                        ' ends it only under " And ". In every other case the next piece is
                        ' tested.
                        If AdminLabelFlag(EventPoint)(LabelPoint) Then
                            If Logical = " Or " Then
                                Judge = True
                                JudgeEnd = True
                            End If
                        Else
                            If Logical = " And " Then
                                JudgeEnd = True
                            End If
                        End If
                    Else
                        If Logical = " And " Then
                            JudgeEnd = True
                        End If
                    End If
                Else
                    If Logical = " And " Then
                        JudgeEnd = True
                    End If
                End If
            Else
                Dim EventPoint, LabelPoint As Integer
                RouteSplitPoint = Requirement.IndexOf("\")
                EventName = Sign & Requirement.Remove(RouteSplitPoint)
                LabelName = Requirement.Substring(RouteSplitPoint + 1)

                EventPoint = -1
                For RoutePointer = 0 To AdminEventName.Length - 1
                    If EventName = AdminEventName(RoutePointer) Then
                        EventPoint = RoutePointer
                        Exit For
                    End If
                Next
                LabelPoint = -1
                If EventPoint > -1 Then
                    For RoutePointer = 0 To AdminLabelName(EventPoint).Length - 1
                        If LabelName = AdminLabelName(EventPoint)(RoutePointer) Then
                            LabelPoint = RoutePointer
                            Exit For
                        End If
                    Next
                    If LabelPoint > -1 Then
                        If AdminLabelFlag(EventPoint)(LabelPoint) Then
                            Judge = True
                        End If
                    End If
                End If
                ' The last piece always ends the loop, whatever its outcome.
                JudgeEnd = True

            End If
        Loop

        Return Judge
    End Function

    ''' <summary>
    ''' Finds the first "&lt;label Name&gt;" line in ExeEventScript, points LinePointer one line
    ''' past it and marks the label as seen. When the label is absent, it returns False and leaves
    ''' LinePointer untouched, which lets EventProcessing fall through to the next route.
    ''' </summary>
    Private Function SetLinePointer(ByVal DestLabelName As String) As Boolean
        Dim FoundLabelFlag As Boolean = False
        Dim SearchPointer As Integer
        For SearchPointer = 0 To ExeEventScript.Items.Count - 1
            If "<label " & DestLabelName & ">" = CStr(ExeEventScript.Items(SearchPointer)) Then
                LinePointer = SearchPointer + 1
                SetExeLabelFlag(DestLabelName) ' ラベルフラグセット
                FoundLabelFlag = True
                Exit For
            End If
        Next
        Return FoundLabelFlag
    End Function

    ''' <summary>
    ''' Marks ExeLabelName as seen for the running event in both AdminLabelFlag and sd.SaveLabelFlag
    ''' at the same indices, so sd.SaveLabelFlag must be shaped like AdminLabelFlag. Nothing is
    ''' recorded while ExtraPlayFlag is set. It stops at the first matching label, and unknown
    ''' events or labels are ignored.
    ''' </summary>
    Private Sub SetExeLabelFlag(ByVal ExeLabelName As String)
        If Not ExtraPlayFlag Then
            Dim EventCount, LabelCount As Integer
            For EventCount = 0 To AdminEventName.Length - 1
                If ExeEventName = AdminEventName(EventCount) Then
                    For LabelCount = 0 To AdminLabelName(EventCount).Length - 1
                        If ExeLabelName = AdminLabelName(EventCount)(LabelCount) Then
                            AdminLabelFlag(EventCount)(LabelCount) = True
                            sd.SaveLabelFlag(EventCount)(LabelCount) = True
                            Exit Sub
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the flag for a label of the running event from sd.SaveLabelFlag, not from
    ''' AdminLabelFlag. With ExtraMode 2, any label that exists reads as True; a label or event that
    ''' cannot be found reads as False in every mode.
    ''' </summary>
    Private Function GetExeLabelFlag(ByVal ExeLabelName As String) As Boolean
        Dim EventCount, LabelCount As Integer
        For EventCount = 0 To AdminEventName.Length - 1
            If ExeEventName = AdminEventName(EventCount) Then
                For LabelCount = 0 To AdminLabelName(EventCount).Length - 1
                    If ExeLabelName = AdminLabelName(EventCount)(LabelCount) Then
                        If ExtraMode = 2 Then
                            Return True
                        Else
                            Return sd.SaveLabelFlag(EventCount)(LabelCount)
                        End If
                    End If
                Next
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Executes ExeEventScript from LinePointer one "command;body" line at a time, splitting at the
    ''' first ";" so the body may hold more semicolons. "exit" returns True. "wait" and "select"
    ''' leave the loop and return False, the Boolean default, and so does running past the last
    ''' line. Unknown command names are ignored.
    ''' </summary>
    Private Function ScriptProcessing() As Boolean
        Dim RouteSplitPoint As Integer
        Dim OperationContent, CommandName, CommandBody, TempCommandBody As String
        ' Lines without ";", such as "<label name>", are stepped over.
        Do While LinePointer <= ExeEventScript.Items.Count - 1
            OperationContent = ExeEventScript.Items(LinePointer)
            RouteSplitPoint = OperationContent.IndexOf(";")
            If RouteSplitPoint > -1 Then
                CommandName = OperationContent.Remove(RouteSplitPoint)
                CommandBody = OperationContent.Substring(RouteSplitPoint + 1)

                Select Case CommandName
                    Case "set_img"
                        PictureDraw.LoadPicture(MainPic, CommandBody)
                        ' The newly loaded background is copied into TempMainPic so that
                        ' ReDrawStandPic can rebuild MainPic from it each time a stand image
                        ' changes.
                        ImageCopy(MainPic, TempMainPic)
                        ReDrawStandPic()
                    Case "set_face_img"
                        PictureDraw.LoadPicture(FacePic, CommandBody)
                    Case "set_txt"
                        md_MsgWnd.DrawMsgChar(CommandBody)
                    Case "play_bgm"
                        ' BGM_Play is skipped while ms.BGMPlaying is True and EventBGM already
                        ' equals the requested name, so repeated play_bgm lines do not restart it.
                        ' Outside extra play, events named Sign plus "オープニング", "エンディング" or
                        ' "ゲームオーバー" always play it, and other events play it only when
                        ' EventBGM_Enabled is set. In extra play it is always played. EventBGM
                        ' remembers the last name started.
                        If Not ExtraPlayFlag Then
                            If ExeEventName = Sign & "オープニング" Or ExeEventName = Sign & "エンディング" Or ExeEventName = Sign & "ゲームオーバー" Then
                                If ms.BGMPlaying And EventBGM = CommandBody Then
                                Else
                                    EventBGM = CommandBody
                                    ms.BGM_Play(CommandBody, True)
                                End If
                            Else
                                If EventBGM_Enabled Then
                                    If ms.BGMPlaying And EventBGM = CommandBody Then
                                    Else
                                        EventBGM = CommandBody
                                        ms.BGM_Play(CommandBody, True)
                                    End If
                                End If
                            End If
                        Else
                            If ms.BGMPlaying And EventBGM = CommandBody Then
                            Else
                                EventBGM = CommandBody
                                ms.BGM_Play(CommandBody, True)
                            End If
                        End If
                    Case "play_voice"
                        ms.Voice_Play(CommandBody)
                    ' LinePointer is advanced past the wait before the loop is left, so the next
                    ' ScriptProcessing call starts on the following line.
                    Case "wait"
                        LinePointer += 1
                        Exit Do
                    Case "set_stand_img"
                        DrawStandPic(CommandBody)

                    Case "del_stand_img"
                        DeleteStandPic(CommandBody)

                    ' The body has the form <"text":label>,<"text":label>, and one choice is
                    ' counted for each >,<" plus one. Example: <"Yes":A>,<"No":B> counts 2, is
                    ' trimmed to Yes":A>,<"No":B, and splits into ("Yes", "A") and ("No", "B").
                    ' Column 2 holds GetExeLabelFlag for that label, which the mouse handler reads
                    ' back.
                    Case "select"
                        Dim SelectCount As Integer
                        Dim SelectNo As Integer
                        Dim SelectEndFlag As Boolean
                        Dim TempSelectSet As String
                        SelectCount = 0
                        SelectEndFlag = False
                        TempSelectSet = CommandBody
                        Do While SelectEndFlag = False
                            RouteSplitPoint = TempSelectSet.IndexOf(">,<" & """")
                            If RouteSplitPoint > -1 Then
                                SelectCount += 1
                                TempSelectSet = TempSelectSet.Substring(RouteSplitPoint + 4)
                            Else
                                SelectCount += 1
                                SelectEndFlag = True
                            End If
                        Loop

                        ReDim SelectStr(SelectCount - 1, 2)
                        CommandBody = CommandBody.Substring(2)
                        CommandBody = CommandBody.Remove(CommandBody.Length - 1)
                        For SelectNo = 0 To SelectCount - 1
                            RouteSplitPoint = CommandBody.IndexOf(">,<" & """")
                            If RouteSplitPoint > -1 Then
                                TempCommandBody = CommandBody.Remove(RouteSplitPoint)
                                CommandBody = CommandBody.Substring(RouteSplitPoint + 4)
                                RouteSplitPoint = TempCommandBody.IndexOf("""" & ":")
                                SelectStr(SelectNo, 0) = TempCommandBody.Remove(RouteSplitPoint)
                                SelectStr(SelectNo, 1) = TempCommandBody.Substring(RouteSplitPoint + 2)
                                SelectStr(SelectNo, 2) = GetExeLabelFlag(SelectStr(SelectNo, 1))
                            Else
                                RouteSplitPoint = CommandBody.IndexOf("""" & ":")
                                SelectStr(SelectNo, 0) = CommandBody.Remove(RouteSplitPoint)
                                SelectStr(SelectNo, 1) = CommandBody.Substring(RouteSplitPoint + 2)
                                SelectStr(SelectNo, 2) = GetExeLabelFlag(SelectStr(SelectNo, 1))
                            End If
                        Next
                        ' Exit Do without advancing LinePointer leaves it on the select line. The
                        ' voice is stopped before the choices are drawn.
                        ms.Voice_Stop()
                        DrawSelectStr()
                        Exit Do
                    Case "set_def_img"
                        ' After a fixed five-character prefix and the closing ">" are dropped, the
                        ' body splits at ">,<フェイス:", and the face path starts eight characters on,
                        ' the length of that separator. The face image is loaded only when
                        ' FacePic_Enabled is set.
                        CommandBody = CommandBody.Substring(5)
                        CommandBody = CommandBody.Remove(CommandBody.Length - 1)
                        RouteSplitPoint = CommandBody.IndexOf(">,<" & "フェイス:")
                        PictureDraw.LoadPicture(BackupMainPic, CommandBody.Remove(RouteSplitPoint))
                        If FacePic_Enabled Then
                            PictureDraw.LoadPicture(BackupFacePic, CommandBody.Substring(RouteSplitPoint + 8))
                        End If
                    Case "set_win_img"
                        CommandBody = CommandBody.Substring(5)
                        CommandBody = CommandBody.Remove(CommandBody.Length - 1)
                        RouteSplitPoint = CommandBody.IndexOf(">,<" & "フェイス:")
                        ' Uses the same layout as set_def_img, but LoadPicture's results are kept
                        ' in WinPicFlag and WinFacePicFlag; set_lose_img does the same for the
                        ' lose pictures.
                        WinPicFlag = PictureDraw.LoadPicture(WinPic, CommandBody.Remove(RouteSplitPoint))
                        If FacePic_Enabled Then
                            WinFacePicFlag = PictureDraw.LoadPicture(WinFacePic, CommandBody.Substring(RouteSplitPoint + 8))
                        End If
                    Case "set_win_msg"
                        MsgReSetting(WinMsg, WinVoice, CommandBody)
                    Case "set_lose_img"
                        CommandBody = CommandBody.Substring(5)
                        CommandBody = CommandBody.Remove(CommandBody.Length - 1)
                        RouteSplitPoint = CommandBody.IndexOf(">,<" & "フェイス:")
                        LosePicFlag = PictureDraw.LoadPicture(LosePic, CommandBody.Remove(RouteSplitPoint))
                        If FacePic_Enabled Then
                            LoseFacePicFlag = PictureDraw.LoadPicture(LoseFacePic, CommandBody.Substring(RouteSplitPoint + 8))
                        End If
                    Case "set_lose_msg"
                        MsgReSetting(LoseMsg, LoseVoice, CommandBody)

                    ' After six leading and three trailing characters are trimmed, the text before
                    ' "">,<タイプミス時の減タイム :" is the level name, and the 17 characters of that
                    ' separator are skipped. A new question set is loaded only when the name is
                    ' non-empty, differs from DefQuestion, and its "<question …>" block has at
                    ' least one line before "</question …>". Otherwise the current set and
                    ' QuestionNo stay as they are.
                    Case "set_level"
                        Dim ThisLevelName As String
                        CommandBody = CommandBody.Substring(6)
                        CommandBody = CommandBody.Remove(CommandBody.Length - 3)
                        RouteSplitPoint = CommandBody.IndexOf("""" & ">,<" & "タイプミス時の減タイム :")
                        ThisLevelName = CommandBody.Remove(RouteSplitPoint)
                        CommandBody = CommandBody.Substring(RouteSplitPoint + 17)
                        If Not ThisLevelName = "" And Not ThisLevelName = DefQuestion Then
                            Dim QuestionCount As Integer
                            For QuestionCount = 0 To QuestionList.Items.Count - 1
                                If "<question " & ThisLevelName & ">" = CStr(QuestionList.Items(QuestionCount)) Then
                                    Dim AddCount, QuestionListCount As Integer
                                    AddCount = 0
                                    For QuestionListCount = QuestionCount + 1 To QuestionList.Items.Count - 1
                                        If "</question " & ThisLevelName & ">" = CStr(QuestionList.Items(QuestionListCount)) Then
                                            Exit For
                                        End If
                                        AddCount += 1
                                    Next
                                    If AddCount > 0 Then
                                        DefQuestion = ThisLevelName
                                        ReadQuestionData(DefQuestion, QuestionCount + 1)
                                        QuestionNo = 0
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                        ' The remainder reads like "300ms>,<入力制限時間（一文字当たり） :2", which gives
                        ' TypeMissSubTime 300 and, 21 characters past the split,
                        ' CharInputLimitTime 2. Both go through CInt, which throws on text that is
                        ' not a number.
                        RouteSplitPoint = CommandBody.IndexOf("ms>,<入力制限時間（一文字当たり） :")
                        TypeMissSubTime = CInt(CommandBody.Remove(RouteSplitPoint))
                        CharInputLimitTime = CInt(CommandBody.Substring(RouteSplitPoint + 21))
                    Case "exit"
                        ' EventShowFlag is cleared only here, on an explicit exit.
                        EventShowFlag = False
                        Return True
                End Select
            End If
            LinePointer += 1
        Loop
    End Function

    ''' <summary>
    ''' Counts the lines of QuestionList from QuestionListIndex up to, but not including, the first
    ''' line equal to EndTag, scanning no further than QuestionListCount - 1. Example: a start of 5
    ''' with the end tag at 9 gives 4. Without the end tag it gives QuestionListCount - 5, and a
    ''' start at or past QuestionListCount gives 0.
    ''' </summary>
    Private Function GetQuestionCount(ByVal QuestionListIndex As Integer, ByVal QuestionListCount As Integer, ByVal EndTag As String) As Integer
        Dim Count As Integer = 0
        Dim IndexCount As Integer
        For IndexCount = QuestionListIndex To QuestionListCount - 1
            If EndTag = CStr(QuestionList.Items(IndexCount)) Then
                Exit For
            End If
            Count += 1
        Next
        Return Count
    End Function

    ''' <summary>
    ''' Replaces the box's image with a new bitmap of the control's size. A new Bitmap starts fully
    ''' transparent, so a slot cleared this way adds nothing when ReDrawStandPic paints it.
    ''' </summary>
    Private Sub PictureBoxImgFormat(ByVal p As PictureBox)
        p.Refresh()
        p.Image = New Bitmap(p.Width, p.Height)
        Dim g As Graphics = Graphics.FromImage(p.Image)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Stretches p1's current image into a new bitmap sized to p2, so p2 ends up holding its own
    ''' bitmap rather than p1's.
    ''' </summary>
    Private Sub ImageCopy(ByVal p1 As PictureBox, ByVal p2 As PictureBox)
        p2.Refresh()
        p2.Image = New Bitmap(p2.Width, p2.Height)
        Dim g As Graphics = Graphics.FromImage(p2.Image)
        g.DrawImage(p1.Image, 0, 0, p2.Width, p2.Height)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The argument is "path,slot", and LastIndexOf lets the path itself contain commas; a string
    ''' with no comma does nothing. Example: "a.png,1" loads a.png into StandPic(1). A slot that was
    ''' empty is moved to the front first, and an occupied slot keeps its layer. The slot number
    ''' must be a valid index of StandPicFlag and StandPic.
    ''' </summary>
    Private Sub DrawStandPic(ByVal FileName As String)
        Dim BodyPoint As Integer
        Dim StandPosition As Integer

        BodyPoint = FileName.LastIndexOf(",")

        If BodyPoint > -1 Then
            StandPosition = CType(FileName.Substring(BodyPoint + 1), Integer)
            FileName = FileName.Remove(BodyPoint)

            If Not StandPicFlag(StandPosition) Then ' false
                ChangeStand_ZOrder(StandPosition)
            End If

            StandPicFlag(StandPosition) = True
            PictureDraw.LoadPicture(StandPic(StandPosition), FileName)

            ReDrawStandPic()
        End If
    End Sub
    '立ち位置の重なり
    Private Sub ChangeStand_ZOrder(ByVal StandPos As Integer)
        ' TempStandPic_ZOrder maps slot to layer (0 at the back, 2 at the front), and
        ' StandPic_ZOrder maps layer to slot. The chosen slot goes to layer 2 and every other slot
        ' above layer 0 drops by one, which keeps a permutation of 0 to 2 a permutation. Example:
        ' [0,1,2] with slot 0 brought forward becomes [2,0,1], and the inverse pass gives
        ' StandPic_ZOrder [1,2,0].
        Dim ZOrder As Integer
        If TempStandPic_ZOrder(StandPos) < 2 Then
            For ZOrder = 0 To 2
                If ZOrder = StandPos Then
                    TempStandPic_ZOrder(ZOrder) = 2
                Else
                    If TempStandPic_ZOrder(ZOrder) > 0 Then
                        TempStandPic_ZOrder(ZOrder) -= 1
                    End If
                End If
            Next
        End If
        ' The inverse is rebuilt for every layer, even when the slot was already in front and
        ' nothing moved, so the two arrays always agree.
        For ZOrder = 0 To 2
            Dim PicturePosition As Integer
            For PicturePosition = 0 To 2
                If TempStandPic_ZOrder(PicturePosition) = ZOrder Then
                    StandPic_ZOrder(ZOrder) = PicturePosition
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' del_stand_img passes its command text here, so that text must convert to a slot number. Only
    ''' the slot's flag and image are cleared before the redraw, and its z-order is kept.
    ''' </summary>
    Private Sub DeleteStandPic(ByVal StandPos As Integer)
        StandPicFlag(StandPos) = False

        PictureBoxImgFormat(StandPic(StandPos))

        ReDrawStandPic()
    End Sub

    ''' <summary>
    ''' Rebuilds MainPic from scratch: the background in TempMainPic is stretched over it, and then
    ''' the three stand slots are drawn back to front in StandPic_ZOrder order. Each slot is drawn
    ''' at its own box's Left, Top, Width and Height, so its place on MainPic follows that control's
    ''' placement. All three slots are drawn whatever StandPicFlag says.
    ''' </summary>
    Private Sub ReDrawStandPic()
        With MainPic
            .Refresh()
            .Image = New Bitmap(.Width, .Height)
            Dim g As Graphics = Graphics.FromImage(.Image)
            g.DrawImage(TempMainPic.Image, 0, 0, .Width, .Height)
            Dim ZOrder As Integer
            For ZOrder = 0 To 2
                With StandPic(StandPic_ZOrder(ZOrder))
                    g.DrawImage(StandPic(StandPic_ZOrder(ZOrder)).Image, .Left, .Top, .Width, .Height)
                End With
            Next
            g.Dispose()
        End With
    End Sub

#End Region

#Region "選択肢関連"

    ' マウスの移動を利用して選択肢の範囲選択を行う

    Private Sub MsgWndPic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MsgWndPic.MouseMove
        ' Acts only while a choice is shown and no selection effect is running. Each choice
        ' rectangle is stored unscaled and is multiplied by DrawRatio before testing, edges
        ' included: with DrawRatio 1.5, a choice at (100,200) sized 80 by 20 covers X 150 to 270
        ' and Y 300 to 330. Choices are tested in order, and the first hit wins. During extra play
        ' a choice is highlighted only if column 2 of SelectStr marks its label as seen. Only one
        ' to three choices are handled, and any other count highlights nothing.
        If SelectFlag = True Then
            If SelectEffectTimer.Enabled = False Then
                Dim MousePoint As Point = MsgWndPic.PointToClient(Cursor.Position)
                Select Case SelectStr.GetLength(0)
                    Case 1
                        If MousePoint.X >= SelectStrPoint(0).X * DrawRatio And MousePoint.X <= (SelectStrPoint(0).X + SelectStrSize(0).Width) * DrawRatio And MousePoint.Y >= SelectStrPoint(0).Y * DrawRatio And MousePoint.Y <= (SelectStrPoint(0).Y + SelectStrSize(0).Height) * DrawRatio Then
                            If Not ExtraPlayFlag Then
                                ChoiceSelectNo = 0
                                DrawSelectStrRect()
                            Else
                                If CType(SelectStr(0, 2), Boolean) Then
                                    ChoiceSelectNo = 0
                                    DrawSelectStrRect()
                                End If
                            End If
                        End If
                    Case 2
                        If MousePoint.X >= SelectStrPoint(0).X * DrawRatio And MousePoint.X <= (SelectStrPoint(0).X + SelectStrSize(0).Width) * DrawRatio And MousePoint.Y >= SelectStrPoint(0).Y * DrawRatio And MousePoint.Y <= (SelectStrPoint(0).Y + SelectStrSize(0).Height) * DrawRatio Then
                            If Not ExtraPlayFlag Then
                                ChoiceSelectNo = 0
                                DrawSelectStrRect()
                            Else
                                If CType(SelectStr(0, 2), Boolean) Then
                                    ChoiceSelectNo = 0
                                    DrawSelectStrRect()
                                End If
                            End If

                        ElseIf MousePoint.X >= SelectStrPoint(1).X * DrawRatio And MousePoint.X <= (SelectStrPoint(1).X + SelectStrSize(1).Width) * DrawRatio And MousePoint.Y >= SelectStrPoint(1).Y * DrawRatio And MousePoint.Y <= (SelectStrPoint(1).Y + SelectStrSize(1).Height) * DrawRatio Then
                            If Not ExtraPlayFlag Then
                                ChoiceSelectNo = 1
                                DrawSelectStrRect()
                            Else
                                If CType(SelectStr(1, 2), Boolean) Then
                                    ChoiceSelectNo = 1
                                    DrawSelectStrRect()
                                End If
                            End If
                        End If
                    Case 3
                        If MousePoint.X >= SelectStrPoint(0).X * DrawRatio And MousePoint.X <= (SelectStrPoint(0).X + SelectStrSize(0).Width) * DrawRatio And MousePoint.Y >= SelectStrPoint(0).Y * DrawRatio And MousePoint.Y <= (SelectStrPoint(0).Y + SelectStrSize(0).Height) * DrawRatio Then
                            If Not ExtraPlayFlag Then
                                ChoiceSelectNo = 0
                                DrawSelectStrRect()
                            Else
                                If CType(SelectStr(0, 2), Boolean) Then
                                    ChoiceSelectNo = 0
                                    DrawSelectStrRect()
                                End If
                            End If

                        ElseIf MousePoint.X >= SelectStrPoint(1).X * DrawRatio And MousePoint.X <= (SelectStrPoint(1).X + SelectStrSize(1).Width) * DrawRatio And MousePoint.Y >= SelectStrPoint(1).Y * DrawRatio And MousePoint.Y <= (SelectStrPoint(1).Y + SelectStrSize(1).Height) * DrawRatio Then
                            If Not ExtraPlayFlag Then
                                ChoiceSelectNo = 1
                                DrawSelectStrRect()
                            Else
                                If CType(SelectStr(1, 2), Boolean) Then
                                    ChoiceSelectNo = 1
                                    DrawSelectStrRect()
                                End If
                            End If

                        ElseIf MousePoint.X >= SelectStrPoint(2).X * DrawRatio And MousePoint.X <= (SelectStrPoint(2).X + SelectStrSize(2).Width) * DrawRatio And MousePoint.Y >= SelectStrPoint(2).Y * DrawRatio And MousePoint.Y <= (SelectStrPoint(2).Y + SelectStrSize(2).Height) * DrawRatio Then
                            If Not ExtraPlayFlag Then
                                ChoiceSelectNo = 2
                                DrawSelectStrRect()
                            Else
                                If CType(SelectStr(2, 2), Boolean) Then
                                    ChoiceSelectNo = 2
                                    DrawSelectStrRect()
                                End If
                            End If
                        End If
                End Select
            End If
        End If
    End Sub

#End Region

#End Region

End Class
