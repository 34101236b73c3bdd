' Sets up the game player when the form loads. It checks that three encrypted data files sit in
' the Data folder beside the executable. It then decrypts them into a temp folder and loads user
' settings, game settings, images, fonts and the two message-window drawers from them. Next it
' reads the event script into the EventScript list and builds event and label tables from it.
' Those tables are merged with any saved progress, so flags for labels that still exist survive
' and new labels start cleared. The Load handler fixes the call order; the other methods are
' helpers for paths, save-data reset and size parsing.
Imports System.IO
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The key is the text form of the two hex code parts joined in that order, and every
        ' decryption below uses it.
        CryptoKey = HexBinConvert.HexToString(PrimaryCode & SecondaryCode)
        ' GetMyPath always ends in a backslash, so this yields "<startup>\Data" with a single
        ' separator.
        DataFolderPath = GetMyPath() & "Data"
        TempFolderPath = Path.GetTempPath() & "\Brironex_Temp"
        ' All three files must exist, otherwise the Else branch warns and closes the form. `And`
        ' evaluates all three checks, with no short-circuit.
        If My.Computer.FileSystem.FileExists(DataFolderPath & "\UserSetting.dat") And _
           My.Computer.FileSystem.FileExists(DataFolderPath & "\GameSetting.dat") And _
           My.Computer.FileSystem.FileExists(DataFolderPath & "\EventScript.dat") Then
            My.Computer.FileSystem.CreateDirectory(TempFolderPath)
            MakeLocalAppFolder()
            BGMTempFolderPath = LocalAppFolderPath & "\BGM_Temp"
            VoiceTempFolderPath = LocalAppFolderPath & "\Voice_Temp"
            ' The BGM and voice temp folders are wiped on every start so nothing from an earlier
            ' run remains. Each is recreated only when the game ships the matching Data subfolder.
            If My.Computer.FileSystem.DirectoryExists(BGMTempFolderPath) Then
                My.Computer.FileSystem.DeleteDirectory(BGMTempFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            If My.Computer.FileSystem.DirectoryExists(VoiceTempFolderPath) Then
                My.Computer.FileSystem.DeleteDirectory(VoiceTempFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            If My.Computer.FileSystem.DirectoryExists(DataFolderPath & "\BGM") Then
                My.Computer.FileSystem.CreateDirectory(BGMTempFolderPath)
            End If
            If My.Computer.FileSystem.DirectoryExists(DataFolderPath & "\Voice") Then
                My.Computer.FileSystem.CreateDirectory(VoiceTempFolderPath)
            End If
            ' User settings are decrypted from the per-user copy rather than from Data, so a
            ' player's changes persist. The plain result is read back from TempFolderPath.
            Crypto.Decryption(LocalAppFolderPath, "UserSetting.dat", CryptoKey)
            XmlSerialize.U_DeSerialize(TempFolderPath & "\UserSetting.dat", us)
            Crypto.Decryption(DataFolderPath, "GameSetting.dat", CryptoKey)
            ReadTittleFormSetting()
            ReadSelectFormSetting()
            ReadGameFormCommonSetting()
            ReadExtraFormSetting()
            ReadQuestionData()
            SetCtrlProperty()
            ControlSetting()
            FormResize()
            ReadTittleFormImg()
            ReadSelectFormImg()
            ReadGameFormCommonImg()
            ReadExtraFormImg()
            Dim defo_Size As Integer
            Dim defo_Margin As Integer
            ' For example, a height of 600 gives size 13 and margin 15. Any height other than 480
            ' or 600 falls to 16 and 19.
            If GameSetting.Resol_Size.Height = 480 Then
                defo_Size = 10
                defo_Margin = 12
            ElseIf GameSetting.Resol_Size.Height = 600 Then
                defo_Size = 13
                defo_Margin = 15
            Else
                defo_Size = 16
                defo_Margin = 19
            End If
            MW_Font = New Font("MS UI Gothic", defo_Size, GameSetting.MW_FontStyle)
            IPW_Font = New Font("MS UI Gothic", defo_Size, FontStyle.Bold)
            ' Kana text is 60% of the base size, rounded by CInt: 10 gives 6, 13 gives 7.8 and so
            ' 8, and 16 gives 9.6 and so 10.
            IPW_KanaFont = New Font("MS UI Gothic", CInt(defo_Size * 0.6), FontStyle.Regular)
            Life_Font = New Font("MS UI Gothic", defo_Size, GameSetting.LifeFontStyle)
            ' All three windows share the resolution-based margin, which overwrites whatever
            ' margins were loaded with the settings.
            GameSetting.IW_Margin = defo_Margin
            GameSetting.MW_Margin = defo_Margin
            GameSetting.IPW_Margin = defo_Margin
            md_InfoWnd = New MsgDraw(InfoWndPic, TempInfoWndPic, IW_FramePic, GameSetting.IW_Margin, _
                                     New Font("MS UI Gothic", defo_Size, GameSetting.IW_FontStyle), GameSetting.IW_FontColor, _
                                     GameSetting.IW_ShadowOpt, GameSetting.IW_ShadowColor)
            md_MsgWnd = New MsgDraw(MsgWndPic, TempMsgWndPic, MW_FramePic, GameSetting.MW_Margin, MW_Font, _
                                    GameSetting.MW_FontColor, GameSetting.MW_ShadowOpt, GameSetting.MW_ShadowColor)
            ' The plain copies are removed only after every settings, image and font step above
            ' has run.
            My.Computer.FileSystem.DeleteFile(TempFolderPath & "\UserSetting.dat")
            My.Computer.FileSystem.DeleteFile(TempFolderPath & "\GameSetting.dat")
            Crypto.Decryption(DataFolderPath, "EventScript.dat", CryptoKey)
            ' Encoding.Default is the system ANSI code page, so the script text must be stored in
            ' that encoding to read correctly.
            Dim DR As New StreamReader(TempFolderPath & "\EventScript.dat", Encoding.Default)
            Dim strReader As String
            While Not DR.EndOfStream
                strReader = DR.ReadLine
                ' Blank lines are dropped, so EventScript indexes count only non-empty lines.
                If strReader <> "" Then
                    EventScript.Items.Add(strReader)
                End If
            End While
            DR.Close()
            My.Computer.FileSystem.DeleteFile(TempFolderPath & "\EventScript.dat")
            ' Must follow the full read, since it scans the finished list for event and label
            ' tags.
            SetEventAdminInfo()
        Else
            MessageBox.Show("このファイルは『ツクって たいぴんぐっ!!』で作成されたゲームを起動するためのプログラムです。" & vbCrLf _
                             & "ゲーム起動には別途『ツクって たいぴんぐっ!!』でビルドされた設定ファイルが必要です。", "警告", _
                             MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Closing inside Load ends the form before it is ever shown.
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Forces a fixed set of options: PlayMode Noveler, no select form, Normal extra mode, voices
    ''' off and the trial flag on.
    ''' </summary>
    Private Sub LiteVersionSetting()

        GameSetting.PlayMode = Modes.Noveler
        GameSetting.SelectForm_Enabled = False
        GameSetting.ExtraMode = Modes.Normal
        GameSetting.VoiceOpt = False
        GameSetting.TrialMode = True

    End Sub

    ''' <summary>
    ''' Rewrites each line beginning with "select;" whose choices are separated by `&gt;,&lt;"`.
    ''' When there are three or more choices, the last one is dropped.
    ''' </summary>
    Private Sub SelectScriptConv()

        Dim i, k As Integer
        Dim s, t As String
        Dim F As Boolean
        Dim j As Integer
        For i = 0 To EventScript.Items.Count - 1
            k = CStr(EventScript.Items(i)).IndexOf("select;")
            If k = 0 Then
                ' Skips "select;" plus the two characters after it, the opening `<"` in the
                ' expected form. A "select;" line shorter than 9 characters would throw here.
                s = CStr(EventScript.Items(i)).Substring(9)
                t = ""
                F = False
                j = 0
                While F = False
                    k = s.IndexOf(">,<""")
                    If k > -1 Then
                        ' Remove(k + 4) keeps everything up to and including the four-character
                        ' separator. j counts the separators found.
                        t = t & s.Remove(k + 4)
                        s = s.Substring(k + 4)
                        j = j + 1
                    Else
                        ' Example: `select;<"A">,<"B">,<"C">` leaves s as `A">,<"B">,<"C">` and
                        ' gives j = 2, t = `A">,<"B">,<"`, so the line becomes
                        ' `select;<"A">,<"B">`. With two choices (j = 1) the line is left
                        ' unchanged.
                        If j >= 2 Then
                            EventScript.Items.RemoveAt(i)
                            ' t always ends with `>,<"`, so removing three characters leaves the
                            ' closing `>`.
                            EventScript.Items.Insert(i, "select;<""" & t.Remove(t.Length - 3))
                        End If
                        F = True
                    End If
                End While
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets LocalAppFolderPath to a per-user folder named after the last segment of the
    ''' executable's directory, so games in different folders keep separate files.
    ''' </summary>
    Private Sub MakeLocalAppFolder()

        Dim PathEndPoint As Integer
        Dim FolderName As String
        PathEndPoint = My.Application.Info.DirectoryPath.LastIndexOf("\")
        FolderName = My.Application.Info.DirectoryPath.Substring(PathEndPoint + 1)
        ' The segment is empty when the directory path ends in a backslash, as at a drive root.
        If FolderName = "" Then
            FolderName = "Game"
        End If
        LocalAppFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & _
                            "\Brironex\" & FolderName
        ' An existing per-user file is left alone so saved settings survive; the copy only seeds
        ' the first run.
        If Not My.Computer.FileSystem.FileExists(LocalAppFolderPath & "\UserSetting.dat") Then
            My.Computer.FileSystem.CopyFile(GetMyPath() & "Data\UserSetting.dat", LocalAppFolderPath & "\UserSetting.dat", True)
        End If

    End Sub

    ''' <summary>
    ''' Returns the startup path with exactly one trailing backslash, ready for a relative name to
    ''' be appended.
    ''' </summary>
    Private Function GetMyPath() As String

        GetMyPath = Application.StartupPath
        If Not GetMyPath.EndsWith("\") Then
            GetMyPath &= "\"
        End If

    End Function

    ''' <summary>
    ''' Builds AdminEventName and the jagged AdminLabelName and AdminLabelFlag arrays, indexed by
    ''' event order in the script. It then reconciles the save data sd with them. Nothing happens
    ''' when the script is empty.
    ''' </summary>
    Private Sub SetEventAdminInfo()

        If EventScript.Items.Count > 0 Then
            Dim EventCount As Integer = 0
            Dim k As Integer
            For k = 0 To EventScript.Items.Count - 1
                If CStr(EventScript.Items(k)).IndexOf("<event ") = 0 Then
                    EventCount += 1
                End If
            Next
            ' The counting pass sizes the outer arrays exactly. With lines present but no events,
            ' EventCount is 0 and the arrays become empty.
            ReDim AdminEventName(EventCount - 1)
            ReDim AdminLabelName(EventCount - 1)
            ReDim AdminLabelFlag(EventCount - 1)
            For k = 0 To EventCount - 1
                ' Each inner array starts with one slot, so an event without labels keeps a single
                ' Nothing name with a False flag.
                ReDim AdminLabelName(k)(0)
                ReDim AdminLabelFlag(k)(0)
            Next
            Dim i, j As Integer
            Dim s, t, u As String
            i = 0
            EventCount = 0
            Do While i <= EventScript.Items.Count - 1
                s = EventScript.Items(i)
                If s.IndexOf("<event ") = 0 Then
                    EventCount += 1
                    ' "<event intro>" becomes "intro>" after Substring(7) and then "intro" once
                    ' the last character is removed. Label lines are cut the same way below.
                    t = s.Substring(7)
                    t = t.Remove(t.Length - 1)
                    AdminEventName(EventCount - 1) = t
                    j = 0
                    ' Labels are collected until the matching "</event name>". Scanning then
                    ' resumes on the line after it, or ends when the closing tag is missing.
                    For k = i + 1 To EventScript.Items.Count - 1
                        s = EventScript.Items(k)
                        If s <> "</event " & t & ">" Then
                            If s.IndexOf("<label ") = 0 Then
                                j += 1
                                ' The first label resizes to index 0, which is the slot that
                                ' already exists. Each later label grows the array by one and
                                ' keeps the earlier entries.
                                ReDim Preserve AdminLabelName(EventCount - 1)(j - 1)
                                ReDim Preserve AdminLabelFlag(EventCount - 1)(j - 1)
                                u = s.Substring(7)
                                u = u.Remove(u.Length - 1)
                                AdminLabelName(EventCount - 1)(j - 1) = u
                                AdminLabelFlag(EventCount - 1)(j - 1) = False
                            End If
                        Else
                            Exit For
                        End If
                    Next
                    i = k + 1
                Else
                    ' イベントの外の行は読み飛ばす
                    i += 1
                End If
            Loop
            If My.Computer.FileSystem.FileExists(LocalAppFolderPath & "\Save.dat") Then
                Crypto.Decryption(LocalAppFolderPath, "Save.dat", CryptoKey)
                XmlSerialize.S_DeSerialize(TempFolderPath & "\Save.dat", sd)
                ' A save whose title differs from the form caption belongs to another game, so it
                ' is rebuilt from scratch.
                If sd.GameTittle <> Me.Text Then
                    SaveDataReSetting()
                Else
                    ' The saved arrays are copied aside because sd's arrays are about to be
                    ' reallocated to the current script's shape.
                    ReDim TempEventName(sd.SaveEventName.Length - 1)
                    ReDim TempLabelName(TempEventName.Length - 1)
                    ReDim TempLabelFlag(TempEventName.Length - 1)
                    For i = 0 To TempLabelName.Length - 1
                        ReDim TempLabelName(i)(sd.SaveLabelName(i).Length - 1)
                        ReDim TempLabelFlag(i)(sd.SaveLabelFlag(i).Length - 1)
                    Next
                    For i = 0 To TempEventName.Length - 1
                        TempEventName(i) = sd.SaveEventName(i)
                    Next
                    For i = 0 To TempLabelName.Length - 1
                        For j = 0 To TempLabelName(i).Length - 1
                            TempLabelName(i)(j) = sd.SaveLabelName(i)(j)
                            TempLabelFlag(i)(j) = sd.SaveLabelFlag(i)(j)
                        Next
                    Next
                    ' ReDim without Preserve clears the arrays, so from here sd matches the Admin
                    ' shape exactly.
                    ReDim sd.SaveEventName(AdminEventName.Length - 1)
                    ReDim sd.SaveLabelName(AdminLabelName.Length - 1)
                    ReDim sd.SaveLabelFlag(AdminLabelFlag.Length - 1)
                    For i = 0 To sd.SaveLabelName.Length - 1
                        ReDim sd.SaveLabelName(i)(AdminLabelName(i).Length - 1)
                        ReDim sd.SaveLabelFlag(i)(AdminLabelFlag(i).Length - 1)
                    Next
                    Dim find As Boolean
                    ' Events and labels are matched by name. After Exit For, j (and EventCount in
                    ' the inner loop) holds the matching saved index.
                    For i = 0 To AdminEventName.Length - 1
                        find = False
                        For j = 0 To TempEventName.Length - 1
                            If AdminEventName(i) = TempEventName(j) Then
                                find = True
                                Exit For
                            End If
                        Next
                        If find = True Then
                            sd.SaveEventName(i) = TempEventName(j)
                            For k = 0 To AdminLabelName(i).Length - 1
                                find = False
                                For EventCount = 0 To TempLabelName(j).Length - 1
                                    If AdminLabelName(i)(k) = TempLabelName(j)(EventCount) Then
                                        find = True
                                        Exit For
                                    End If
                                Next
                                ' Example: saved labels a=True and b=False with current labels a
                                ' and c give a=True, c=False, and b is dropped.
                                If find = True Then
                                    sd.SaveLabelName(i)(k) = TempLabelName(j)(EventCount)
                                    sd.SaveLabelFlag(i)(k) = TempLabelFlag(j)(EventCount)
                                Else
                                    sd.SaveLabelName(i)(k) = AdminLabelName(i)(k)
                                    sd.SaveLabelFlag(i)(k) = AdminLabelFlag(i)(k)
                                End If
                            Next
                        Else
                            sd.SaveEventName(i) = AdminEventName(i)
                            For j = 0 To AdminLabelName(i).Length - 1
                                sd.SaveLabelName(i)(j) = AdminLabelName(i)(j)
                                sd.SaveLabelFlag(i)(j) = AdminLabelFlag(i)(j)
                            Next
                        End If
                    Next
                    ' An entry whose setting string starts with the digit 0 gets its clear flag
                    ' reset. CInt throws if that first character is not numeric.
                    For i = 0 To GameSetting.EntryCount - 1
                        If CInt(GameSetting.EntrySetting(i).Remove(1)) = 0 Then
                            sd.GameClearFlag(i) = False
                        End If
                    Next
                    My.Computer.FileSystem.DeleteFile(TempFolderPath & "\Save.dat")
                End If
            Else
                SaveDataReSetting()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds sd from the current event and label tables, stamping it with the form caption as
    ''' its title. It clears every label flag and the first EntryCount clear flags.
    ''' </summary>
    Private Sub SaveDataReSetting()

        Dim i, j, k As Integer
        sd.VersionInfo = 102
        sd.GameTittle = Me.Text
        ReDim sd.SaveEventName(AdminEventName.Length - 1)
        ReDim sd.SaveLabelName(sd.SaveEventName.Length - 1)
        ReDim sd.SaveLabelFlag(sd.SaveEventName.Length - 1)
        For i = 0 To sd.SaveLabelName.Length - 1
            ReDim sd.SaveLabelName(i)(AdminLabelName(i).Length - 1)
            ReDim sd.SaveLabelFlag(i)(AdminLabelFlag(i).Length - 1)
        Next
        For i = 0 To sd.SaveEventName.Length - 1
            sd.SaveEventName(i) = AdminEventName(i)
        Next
        For i = 0 To sd.SaveLabelName.Length - 1
            For j = 0 To sd.SaveLabelName(i).Length - 1
                sd.SaveLabelName(i)(j) = AdminLabelName(i)(j)
                sd.SaveLabelFlag(i)(j) = AdminLabelFlag(i)(j)
            Next
        Next
        For k = 0 To GameSetting.EntryCount - 1
            sd.GameClearFlag(k) = False
        Next

    End Sub

    ''' <summary>
    ''' Parses a comma-separated size string. Each value before the last comma overwrites W and the
    ''' final value becomes H, so "640,480" gives 640×480, "1,2,3" gives 2×3 and "480" gives 0×480.
    ''' A non-numeric part makes CInt throw.
    ''' </summary>
    Private Function GetSizeStructure(ByVal SizeStr As String) As System.Drawing.Size

        Dim F, H, W As Integer
        Dim EndFlag As Boolean = False
        While EndFlag = False
            F = SizeStr.IndexOf(",")
            If F > -1 Then
                W = CInt(SizeStr.Remove(F))
                SizeStr = SizeStr.Substring(F + 1)
            Else
                H = CInt(SizeStr)
                EndFlag = True
            End If
        End While
        GetSizeStructure = New Size(W, H)

    End Function

End Class
