' Loads the game's layout, option, image and sound settings from the plain-text GameSetting.dat in
' TempFolderPath into GameSetting fields and the form's controls. The file is split into tagged
' sections (<tittle>, <char_select>, <common_setting>), and each reader method opens the file,
' skips lines until its opening tag, then turns every non-empty "key;value" line into one
' assignment chosen by Select Case. A section ends at its closing tag or at end of file.
' ReadTittleFormSetting must run before the select-screen readers and LoadPictureArray, because it
' sets EntryCount and sizes the per-entry arrays they index. Option Strict Off lets string values
' flow into typed fields and enums without explicit conversion.
Option Strict Off
Option Explicit On
Imports System.IO.File
Imports System.IO
Imports System.Media
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region "変数"
    '------------------------------------------------
#End Region
#Region " Windows フォーム デザイナで生成されたコード "
#End Region
    ''' <summary>
    ''' Reads the &lt;tittle&gt; section's non-image keys: version text, window title and icon,
    ''' title-screen geometry, entry count and per-entry data, mode flags and title/staff-roll sound
    ''' names. Image keys in the same section are ignored here and handled by ReadTittleFormImg.
    ''' </summary>
    Private Sub ReadTittleFormSetting()
        Dim read As System.IO.StreamReader  '読込処理
        Dim left As String                  'タグ以前の文字列
        Dim right As String                 'タグまでの文字列
        Dim Tag As Boolean                  'タグフラグ
        Dim count As Integer
        Dim StrArray(0) As String
        'ゲームセッティングデータを読み込む
        Tag = False
        ' The file is opened with the system's default ANSI code page. Each reader in this class
        ' opens its own StreamReader, so the file is rescanned from the top once per section read.
        read = New System.IO.StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)
        ' If the opening tag never appears, Tag stays False and the whole file is read with no
        ' assignments made.
        While Not (read.EndOfStream = True)
            left = read.ReadLine()
            If Tag = False Then
                ' The tag must match the whole line exactly, so leading spaces or different letter
                ' case keep the section from being found.
                If left = "<tittle>" Then
                    Tag = True
                End If
            Else
                If left <> "" Then
                    ' The split uses the first semicolon only, so a value may itself contain
                    ' semicolons: "game_tittle;Typing;Demo" gives key "game_tittle" and value
                    ' "Typing;Demo".
                    count = left.IndexOf(";")
                    If count > -1 Then
                        right = left.Substring(count + 1)
                        left = left.Remove(count)
                        '各種オプションを代入
                        Select Case left
                            Case "version_info"         'バージョン情報
                                GameSetting.VersionInfo = right
                            Case "game_tittle"          'ゲームタイトルバー文字
                                ' An empty value leaves the form's current caption in place.
                                If right <> "" Then
                                    Me.Text = right
                                End If
                            Case "icon_img"             'ゲームタイトルバーアイコン
                                ' The literal text "Nothing" in the file means no custom icon.
                                If right <> "Nothing" Then
                                    Try
                                        'アイコンファイルを復号化し、表示してから暗号化ファイルを削除する
                                        Crypto.Decryption(DataFolderPath & "\Img", right, CryptoKey)
                                        ' The icon is built from the decrypted copy under
                                        ' TempFolderPath that carries the same file name as the
                                        ' encrypted image in DataFolderPath\Img. Any exception in
                                        ' these three steps is discarded and the form keeps its
                                        ' previous icon.
                                        Me.Icon = New System.Drawing.Icon(TempFolderPath & "\" & right)
                                        ' The decrypted copy is deleted only after the Icon object
                                        ' has been created from it.
                                        My.Computer.FileSystem.DeleteFile(TempFolderPath & "\" & right)
                                    Catch ex As Exception
                                    End Try
                                End If
                            Case "resol_size"           'ゲーム画面全体の解像度サイズ
                                GameSetting.Resol_Size = GetSizeStructure(right)
                            Case "start_btn_point"      'ゲームスタートボタンの位置
                                GameSetting.StartBtn_Point = GetPointStructure(right)
                            Case "exit_btn_point"       'ゲームエンドボタンの位置
                                GameSetting.ExitBtn_Point = GetPointStructure(right)
                            Case "extra_btn_point"      'エクストラボタンの位置
                                GameSetting.ExtraBtn_Point = GetPointStructure(right)
                            Case "tittle_btn_size"      'メニュー系ボタンのサイズ
                                GameSetting.TittleBtn_Size = GetSizeStructure(right)
                            Case "entry_count"          'タイピングエントリー数
                                ' The value is assigned as a string. Option Strict Off converts it
                                ' to EntryCount's type at this point.
                                GameSetting.EntryCount = right
                            Case "entry_setting"        'タイピングエントリー文字列データの取得
                                ' An entry_count line must come before entry_setting in the
                                ' section, because every array here is sized from EntryCount. For
                                ' example, entry_count;3 gives indices 0 to 2, and a count of 0
                                ' gives upper bound -1, which makes empty arrays.
                                ReDim GameSetting.EntrySetting(GameSetting.EntryCount - 1)
                                ReDim GameSetting.EntryChar(GameSetting.EntryCount - 1)
                                ' SetStrArray receives the freshly sized EntrySetting array
                                ' together with the raw value.
                                SetStrArray(GameSetting.EntrySetting, right)
                                'エントリー設定毎のキャラ判断
                                For count = 0 To GameSetting.EntryCount - 1
                                    ' Only the first character of each entry is read: "1…" sets
                                    ' EntryChar True and any other digit sets it False. An empty
                                    ' entry makes Remove(1) throw, and a non-numeric first
                                    ' character makes CInt throw.
                                    If CInt(GameSetting.EntrySetting(count).Remove(1)) = 1 Then
                                        GameSetting.EntryChar(count) = True
                                    Else
                                        GameSetting.EntryChar(count) = False
                                    End If
                                Next count
                                'その他配列の設定
                                ReDim GameSetting.SelectBtn_Point(GameSetting.EntryCount - 1)
                                ' These arrays are sized only here. ReadSelectFormSetting writes
                                ' SelectBtn_Point, TempSelectBtn_ZOrder, InfoMsg and InfoVoice by
                                ' entry index, so they must already exist at EntryCount length
                                ' when it runs.
                                ReDim GameSetting.TempSelectBtn_ZOrder(GameSetting.EntryCount - 1)
                                ReDim GameSetting.SelectBtn_ZOrder(GameSetting.EntryCount - 1)
                                ReDim GameSetting.InfoMsg(GameSetting.EntryCount - 1)
                                ReDim GameSetting.InfoVoice(GameSetting.EntryCount - 1)
                            Case "play_mode"            'プレイ回数モード設定
                                GameSetting.PlayMode = right
                            Case "extra_mode"           'エクストラ設定
                                GameSetting.ExtraMode = right
                            Case "selectform_enabled"        'キャラクター選択画面使用フラグ
                                GameSetting.SelectForm_Enabled = right
                            Case "voice_opt"            '音声機能使用フラグ
                                GameSetting.VoiceOpt = right
                            Case "staffroll_mode"
                                GameSetting.StaffrollMode = right
                            Case "staffroll_msg"
                                ' MsgPreservation fills StrArray from the value and returns an
                                ' integer.
                                Dim val As Integer = MsgPreservation(right, StrArray)
                                ReDim GameSetting.StaffrollMsg(val)
                                ' The array allocated by the ReDim above is replaced by a copy of
                                ' StrArray, so StaffrollMsg ends up as long as StrArray, not
                                ' val+1.
                                GameSetting.StaffrollMsg = StrArray.Clone
                            Case "trial_mode"
                                GameSetting.TrialMode = right
                            Case "tittle_bgm"
                                GameSetting.TittleBGM = right
                            Case "tittle_se"
                                GameSetting.TittleSE = right
                            Case "staffroll_bgm"
                                GameSetting.StaffrollBGM = right
                        End Select
                    Else
                        ' A line without a semicolon only matters if it is the closing tag. Any
                        ' other such line is skipped.
                        If left = "</tittle>" Then
                            Exit While
                        End If
                    End If
                End If
            End If
        End While
        ' Exit While also lands here, so the reader is closed both after the closing tag and at
        ' end of file.
        read.Close()
    End Sub
    ''' <summary>
    ''' Makes a second pass over the &lt;tittle&gt; section, loading only the title-screen images
    ''' into their PictureBoxes. Each key maps to one fixed control, and non-image keys fall through
    ''' the Select Case.
    ''' </summary>
    Private Sub ReadTittleFormImg()
        Dim read As System.IO.StreamReader
        Dim left, right As String
        Dim Tag As Boolean
        Dim count As Integer
        'タイトルファイル参照
        Tag = False
        read = New System.IO.StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)
        While Not (read.EndOfStream = True)
            left = read.ReadLine()
            If Tag = False Then
                If left = "<tittle>" Then
                    Tag = True
                End If
            Else
                If left <> "" Then
                    count = left.IndexOf(";")
                    If count > -1 Then
                        right = left.Substring(count + 1)
                        left = left.Remove(count)
                        Select Case left
                            Case "tittle_img"           'タイトルファイル
                                ' Unlike pr_img, this key has no "Nothing" check, so its value is
                                ' always passed to PictureDraw.LoadPicture.
                                PictureDraw.LoadPicture(Me.TittlePic, right)
                            Case "pr_img"               'プロデュサー名表示
                                If right <> "Nothing" Then
                                    ' PRFlag is only ever set True here. A "Nothing" value leaves
                                    ' it at whatever it held before this call.
                                    GameSetting.PRFlag = True
                                    PictureDraw.LoadPicture(Me.PRPic, right)
                                End If
                            Case "start_btn_img"        'ゲームスタートボタン
                                PictureDraw.LoadPicture(Me.StartPic, right)
                            Case "ro_start_btn_img"     'ゲームスタートボタン(ロールオーバー)
                                PictureDraw.LoadPicture(Me.Ro_StartPic, right)
                            Case "exit_btn_img"         'ゲームエンドボタン
                                PictureDraw.LoadPicture(Me.ExitPic, right)
                            Case "ro_exit_btn_img"      'ゲームエンドボタン(ロールオーバー)
                                PictureDraw.LoadPicture(Me.Ro_ExitPic, right)
                            Case "extra_btn_img"        'エクストラボタン
                                PictureDraw.LoadPicture(Me.ExtraPic, right)
                            Case "ro_extra_btn_img"     'エクストラボタン
                                PictureDraw.LoadPicture(Me.Ro_ExtraPic, right)
                        End Select
                    Else
                        If left = "</tittle>" Then
                            Exit While
                        End If
                    End If
                End If
            End If
        End While
        read.Close()
    End Sub
    ''' <summary>
    ''' Reads the &lt;char_select&gt; section's layout, colour, info-window text style, per-entry
    ''' positions, messages, voices and z-order values. It depends on EntryCount and the arrays that
    ''' ReadTittleFormSetting allocated.
    ''' </summary>
    Private Sub ReadSelectFormSetting()
        Dim read As System.IO.StreamReader
        Dim left, right As String
        Dim Tag As Boolean
        Dim count, basecount, ZCount As Integer
        'キャラクター選択画面ファイル参照
        Tag = False
        read = New System.IO.StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)
        While Not (read.EndOfStream = True)
            left = read.ReadLine()
            If Tag = False Then
                If left = "<char_select>" Then      '最後に<>をつけないとタグが阻害されるので注意
                    Tag = True
                End If
            Else
                If left <> "" Then
                    count = left.IndexOf(";")
                    If count > -1 Then
                        right = left.Substring(count + 1)
                        left = left.Remove(count)
                        Select Case left
                            Case "select_bgcolor"   '選択画面背景色
                                Me.SelectBgPic.BackColor = ColorFromArgb(right)
                            Case "select_btn_point"
                                ' select_btn_point is a list shaped like "<x>,<y>" items. With
                                ' EntryCount 2, "<10,20>,<30,40>" first loses its leading "<" to
                                ' become "10,20>,<30,40>". ">,<" is found at 5, giving "10,20" for
                                ' entry 0 and leaving "30,40>". No separator is left, so the
                                ' trailing ">" is dropped and entry 1 gets "30,40".
                                right = right.Substring(1)
                                'エントリー数を基準にしてボタンの位置設定
                                For basecount = 0 To GameSetting.EntryCount - 1
                                    'カンマの文字列があるか判断し、処理を行う
                                    count = right.IndexOf(">,<")
                                    If count > -1 Then
                                        GameSetting.SelectBtn_Point(basecount) = GetPointStructure(right.Remove(count))
                                        right = right.Substring(count + 3)
                                    Else
                                        ' The else branch does not shorten right, so if the list
                                        ' has fewer items than EntryCount, the last item is reused
                                        ' for every remaining entry. Items beyond EntryCount are
                                        ' ignored.
                                        GameSetting.SelectBtn_Point(basecount) = GetPointStructure(right.Remove(right.Length - 1))
                                    End If
                                Next
                            Case "select_btn_size"  'キャラ選択ボタンのサイズ
                                GameSetting.SelectBtn_Size = GetSizeStructure(right)
                            Case "info_pic_point"   'キャラ選択画面のキャラ情報画像の位置
                                GameSetting.InfoPic_Point = GetPointStructure(right)
                            Case "info_pic_size"    'キャラ選択画面のキャラ情報画像の大きさ
                                GameSetting.InfoPic_Size = GetSizeStructure(right)
                            Case "decid_pic_point"  'ゲーム開始決定時の立ち絵の位置
                                GameSetting.DecidPic_Point = GetPointStructure(right)
                            Case "decid_pic_size"
                                GameSetting.DecidPic_Size = GetSizeStructure(right)
                            Case "infownd_point"    '情報ウィンドウの位置
                                GameSetting.InfoWnd_Point = GetPointStructure(right)
                            Case "infownd_size"     '情報ウィンドウの大きさ
                                GameSetting.InfoWnd_Size = GetSizeStructure(right)
                            Case "infownd_bgcolor"
                                Me.InfoWndPic.BackColor = ColorFromArgb(right)
                            Case "infownd_fontcolor"
                                GameSetting.IW_FontColor = ColorFromArgb(right)
                            Case "infownd_fontstyle"
                                ' The integer is cast to FontStyle flags, so values combine: 3
                                ' means Bold (1) plus Italic (2).
                                GameSetting.IW_FontStyle = CType(CInt(right), System.Drawing.FontStyle)
                            Case "infownd_shadow_opt"
                                ' CBool on a string accepts "True"/"False" or a numeric string,
                                ' where zero is False. Any other text throws InvalidCastException
                                ' out of this method.
                                GameSetting.IW_ShadowOpt = CBool(right)
                            Case "infownd_shadow_color"
                                GameSetting.IW_ShadowColor = ColorFromArgb(right)
                            Case "info_pic_enabled" 'キャラ情報画像の有効フラグ
                                GameSetting.InfoPic_Enabled = CBool(right)
                            Case "infownd_enabled"
                                GameSetting.InfoWnd_Enabled = CBool(right)
                            Case "info_msg"         'キャラ情報の文字列
                                ' After the messages are set, every InfoVoice slot is reset to
                                ' "Nothing". An info_voice line therefore has to come after
                                ' info_msg in the file, or its voices are overwritten.
                                SetStrArray(GameSetting.InfoMsg, right)
                                '音声なしでキャラ設定
                                For count = 0 To GameSetting.EntryCount - 1
                                    GameSetting.InfoVoice(count) = "Nothing"
                                Next
                            Case "info_voice"       'キャラ情報の音声
                                SetStrArray(GameSetting.InfoVoice, right)
                            Case "select_btn_zorder"
                                'エントリー数を基準にしてZ軸番号設定
                                For basecount = 0 To GameSetting.EntryCount - 1
                                    'カンマの文字列があるか判断し、処理を行う
                                    ZCount = right.IndexOf(",")
                                    If ZCount > -1 Then
                                        ' Only TempSelectBtn_ZOrder is filled here.
                                        ' SelectBtn_ZOrder is only sized in ReadTittleFormSetting
                                        ' and is not written by this reader.
                                        GameSetting.TempSelectBtn_ZOrder(basecount) = CInt(right.Remove(ZCount))
                                        right = right.Substring(ZCount + 1)
                                    Else
                                        GameSetting.TempSelectBtn_ZOrder(basecount) = CInt(right)
                                    End If
                                Next
                            Case "btn_mono_effect"
                                GameSetting.SelectBtn_MonoEffect = CBool(right)
                            Case "btn_visible"
                                GameSetting.SelectBtn_Visible = CBool(right)
                            Case "select_bgm"
                                GameSetting.SelectBGM = right
                            Case "select_se"
                                GameSetting.SelectSE = right
                        End Select
                    Else
                        If left = "</char_select>" Then
                            Exit While
                        End If
                    End If
                End If
            End If
        End While
        read.Close()
    End Sub
    ''' <summary>
    ''' Makes a second pass over &lt;char_select&gt; for images only. Single images load straight
    ''' into one control, and per-entry image lists go through LoadPictureArray into the matching
    ''' PictureBox arrays.
    ''' </summary>
    Private Sub ReadSelectFormImg()
        Dim read As System.IO.StreamReader
        Dim left, right As String
        Dim Tag As Boolean
        Dim count As Integer
        'キャラクター選択画面ファイル参照
        Tag = False
        read = New System.IO.StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)
        While Not (read.EndOfStream = True)
            left = read.ReadLine()
            If Tag = False Then
                If left = "<char_select>" Then      '最後に<>をつけないとタグが阻害されるので注意
                    Tag = True
                End If
            Else
                If left <> "" Then
                    count = left.IndexOf(";")
                    If count > -1 Then
                        right = left.Substring(count + 1)
                        left = left.Remove(count)
                        Select Case left
                            Case "select_bg_img"    '選択画面背景
                                PictureDraw.LoadPicture(Me.SelectBgPic, right)
                            Case "select_btn_img"
                                LoadPictureArray(Me.SelectPic, right)
                            Case "ro_select_btn_img"
                                LoadPictureArray(Me.Ro_SelectPic, right)
                            Case "info_img"         'キャラ情報の表示画像
                                LoadPictureArray(Me.InfoPic, right)
                            Case "decid_img"        'キャラ決定時表示画像
                                LoadPictureArray(Me.DecidPic, right)
                            Case "infownd_frame_img"
                                PictureDraw.LoadPicture(Me.IW_FramePic, right)
                        End Select
                    Else
                        If left = "</char_select>" Then
                            Exit While
                        End If
                    End If
                End If
            End If
        End While
        read.Close()
    End Sub
    ''' <summary>
    ''' Splits a "&lt;a&gt;,&lt;b&gt;,…" list the same way as select_btn_point and loads item i into
    ''' pArray(i) for each i below EntryCount. Value is ByVal, so trimming it does not change the
    ''' caller's string. pArray needs at least EntryCount elements.
    ''' </summary>
    Private Sub LoadPictureArray(ByVal pArray() As PictureBox, ByVal Value As String)
        Dim count, basecount As Integer
        ' Drops the leading "<" so that each ">,<" search starts inside an item. "<a.png>,<b.png>"
        ' becomes "a.png>,<b.png>".
        Value = Value.Substring(1)
        For basecount = 0 To GameSetting.EntryCount - 1
            'カンマの文字列があるか判断し、処理を行う
            count = Value.IndexOf(">,<")
            If count > -1 Then
                PictureDraw.LoadPicture(pArray(basecount), Value.Remove(count))
                ' Skips the three separator characters so Value starts at the next item's first
                ' character.
                Value = Value.Substring(count + 3)
            Else
                ' The last item still ends with ">", which is cut off here. If there are fewer
                ' items than entries, the same final image is loaded again for each remaining
                ' entry.
                PictureDraw.LoadPicture(pArray(basecount), Value.Remove(Value.Length - 1))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the &lt;common_setting&gt; section used during play: window, input and life-gauge
    ''' colours and styles, typing options, player life values, countdown and quake effects, and
    ''' sound names. Some keys set control properties directly and others fill GameSetting for later
    ''' use.
    ''' </summary>
    Private Sub ReadGameFormCommonSetting()
        Dim read As System.IO.StreamReader
        Dim left, right As String
        Dim Tag As Boolean
        Dim count As Integer
        'ゲームデータの設定
        Tag = False
        read = New System.IO.StreamReader(TempFolderPath & "\GameSetting.dat", System.Text.Encoding.Default)
        While Not (read.EndOfStream = True)
            left = read.ReadLine()
            If Tag = False Then
                If left = "<common_setting>" Then
                    Tag = True
                End If
            Else
                If left <> "" Then
                    count = left.IndexOf(";")
                    If count > -1 Then
                        right = left.Substring(count + 1)
                        left = left.Remove(count)
                        Select Case left
                            Case "face_pic_enabled"     '立ち絵表示の有効フラグ
                                GameSetting.FacePic_Enabled = CBool(right)
                            Case "event_bgm_enabled"    'イベントBGMの有効フラグ
                                GameSetting.EventBGM_Enabled = CBool(right)
                            Case "life_visible"
                                GameSetting.Life_Visible = CBool(right)
                            Case "msgwnd_bgcolor"
                                Me.MsgWndPic.BackColor = ColorFromArgb(right)
                            Case "msgwnd_fontcolor"
                                GameSetting.MW_FontColor = ColorFromArgb(right)
                            Case "msgwnd_fontstyle"
                                GameSetting.MW_FontStyle = CType(CInt(right), System.Drawing.FontStyle)
                            Case "msgwnd_shadow_opt"
                                GameSetting.MW_ShadowOpt = CBool(right)
                            Case "msgwnd_shadow_color"
                                GameSetting.MW_ShadowColor = ColorFromArgb(right)
                            Case "msgwnd_rectcolor"
                                GameSetting.MW_RectColor = ColorFromArgb(right)
                            Case "inputwnd_bgcolor"
                                Me.InputWndPic.BackColor = ColorFromArgb(right)
                            Case "inputwnd_fontcolor"
                                GameSetting.IPW_FontColor = ColorFromArgb(right)
                            Case "inputwnd_typemiss_color"
                                GameSetting.IPW_TypeMissColor = ColorFromArgb(right)
                            Case "inputwnd_after_color"
                                GameSetting.IPW_AfterColor = ColorFromArgb(right)
                            Case "inputwnd_shadow_opt"
                                GameSetting.IPW_ShadowOpt = CBool(right)
                            Case "inputwnd_shadow_color"
                                GameSetting.IPW_ShadowColor = ColorFromArgb(right)
                            Case "limitbar_color"       '制限時間バーの色
                                Me.LimitBarPic.BackColor = ColorFromArgb(right)
                            Case "limitbar_bstyle"
                                ' Under Option Strict Off the integer converts to the BorderStyle
                                ' enum: 0 None, 1 FixedSingle, 2 Fixed3D.
                                Me.LimitBarPic.BorderStyle = CInt(right)
                            Case "input_opt"
                                GameSetting.InputOpt = CInt(right)
                            Case "roman_style"          'ローマ字表記
                                GameSetting.RomanStyle = CInt(right)
                            Case "alpha_opt"            'アルファベット表記
                                GameSetting.AlphaOpt = CBool(right)
                            Case "question_interval"    '問題移行時間間隔ミリ秒
                                ' The value is in milliseconds. A Windows Forms Timer rejects
                                ' intervals below 1 with ArgumentOutOfRangeException.
                                Me.DrawNextQuestionTimer.Interval = CInt(right)
                            Case "kana_enabled"         'かな表記
                                GameSetting.Kana_Enabled = CBool(right)
                            Case "life_bgcolor"
                                ' One colour key styles both the P_ and C_ gauge backgrounds, so
                                ' the two gauges always share these settings.
                                Me.P_LifeGaugeBgPic.BackColor = ColorFromArgb(right)
                                Me.C_LifeGaugeBgPic.BackColor = ColorFromArgb(right)
                            Case "life_color"
                                Me.P_LifeGaugePic.BackColor = ColorFromArgb(right)
                                Me.C_LifeGaugePic.BackColor = ColorFromArgb(right)
                            Case "life_bstyle"
                                Me.P_LifeGaugeBgPic.BorderStyle = CInt(right)
                                Me.C_LifeGaugeBgPic.BorderStyle = CInt(right)
                            Case "life_fontstyle"       'ライフ設定のフォント設定
                                GameSetting.LifeFontStyle = CType(CInt(right), System.Drawing.FontStyle)
                            Case "p_name"
                                GameSetting.P_Name = right
                            Case "p_life"
                                GameSetting.P_LifeMax = CInt(right)
                            Case "p_life_mode"
                                GameSetting.P_LifeMode = CInt(right)
                            Case "p_life_opt"
                                GameSetting.P_LifeOpt = CInt(right)
                            Case "countdown_effect"
                                GameSetting.CountDownEffect = CInt(right)
                            Case "countdown_item"
                                ' The array is sized from the item count of the same value before
                                ' SetStrArray is called, so it matches the list on every read.
                                ReDim GameSetting.CountDownItem(GetItemCount(right) - 1)
                                SetStrArray(GameSetting.CountDownItem, right)
                            Case "countdown_pic_size"
                                ' The size goes straight onto the control rather than into
                                ' GameSetting.
                                Me.CountDownPic.Size = GetSizeStructure(right)
                            Case "countdown_interval"
                                Me.CountDownEffectTimer.Interval = CInt(right)
                            Case "win_quake_effect"
                                ' QuakeEffect is indexed by outcome: 1 holds the win setting, and
                                ' 0, set by lose_quake_effect below, holds the lose setting.
                                GameSetting.QuakeEffect(1) = CBool(right)
                            Case "lose_quake_effect"
                                GameSetting.QuakeEffect(0) = CBool(right)
                            Case "quake_blink"
                                GameSetting.QuakeBlink = CInt(right)
                            Case "stand_pic_size"       'キャラ立ち絵のサイズ
                                GameSetting.StandPic_Size = GetSizeStructure(right)
                            Case "click_se"
                                GameSetting.ClickSE = right
                            Case "win_se"
                                GameSetting.WinSE = right
                            Case "lose_se"
                                GameSetting.LoseSE = right
                            Case "typemiss_se"
                                GameSetting.TypeMissSE = right
                            Case "gameover_bgm"
                                GameSetting.GameOverBGM = right
                        End Select
                    Else
                        ' Reaching the closing tag ends the scan early. Without it, lines from
                        ' later sections would also be checked against these keys.
                        If left = "</common_setting>" Then
                            Exit While
                        End If
                    End If
                End If
            End If
        End While
        ' The reader is closed on both exits from the loop, after the closing tag or at end of
        ' file.
        read.Close()
    End Sub
End Class
