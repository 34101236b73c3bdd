<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionForm))
        Me.OkBtn = New System.Windows.Forms.Button
        Me.OptionTab = New System.Windows.Forms.TabControl
        Me.OtherSettingPage = New System.Windows.Forms.TabPage
        Me.MsgSpeedControl = New System.Windows.Forms.GroupBox
        Me.LowLabel = New System.Windows.Forms.Label
        Me.HighLabel = New System.Windows.Forms.Label
        Me.MsgSpeedTrackBar = New System.Windows.Forms.TrackBar
        Me.ScreenSizeField = New System.Windows.Forms.GroupBox
        Me.FullScMode = New System.Windows.Forms.RadioButton
        Me.WndMode = New System.Windows.Forms.RadioButton
        Me.VolumeControlField = New System.Windows.Forms.GroupBox
        Me.VoiceControl = New System.Windows.Forms.GroupBox
        Me.PlusLabel3 = New System.Windows.Forms.Label
        Me.MinusLabel3 = New System.Windows.Forms.Label
        Me.VoiceTrackBar = New System.Windows.Forms.TrackBar
        Me.SEControl = New System.Windows.Forms.GroupBox
        Me.PlusLabel2 = New System.Windows.Forms.Label
        Me.MinusLabel2 = New System.Windows.Forms.Label
        Me.SETrackBar = New System.Windows.Forms.TrackBar
        Me.BGMControl = New System.Windows.Forms.GroupBox
        Me.PlusLabel1 = New System.Windows.Forms.Label
        Me.MinusLabel1 = New System.Windows.Forms.Label
        Me.BGMTrackBar = New System.Windows.Forms.TrackBar
        Me.RomanSettingPage = New System.Windows.Forms.TabPage
        Me.RomanSettingField = New System.Windows.Forms.GroupBox
        Me.RomanOptLabel_Lx = New System.Windows.Forms.Label
        Me.RomanOptLabel_Tya = New System.Windows.Forms.Label
        Me.RomanOptLabel_Zya = New System.Windows.Forms.Label
        Me.RomanOptLabel_Sya = New System.Windows.Forms.Label
        Me.RomanOptLabel_N = New System.Windows.Forms.Label
        Me.RomanOptLabel_Hu = New System.Windows.Forms.Label
        Me.RomanOptLabel_Tu = New System.Windows.Forms.Label
        Me.RomanOptLabel_Ti = New System.Windows.Forms.Label
        Me.RomanOptLabel_Zi = New System.Windows.Forms.Label
        Me.RomanOptLabel_Si = New System.Windows.Forms.Label
        Me.RomanOptCmb_Lx = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Tya = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Zya = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Sya = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_N = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Hu = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Tu = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Ti = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Zi = New System.Windows.Forms.ComboBox
        Me.RomanOptCmb_Si = New System.Windows.Forms.ComboBox
        Me.OptionTab.SuspendLayout()
        Me.OtherSettingPage.SuspendLayout()
        Me.MsgSpeedControl.SuspendLayout()
        CType(Me.MsgSpeedTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ScreenSizeField.SuspendLayout()
        Me.VolumeControlField.SuspendLayout()
        Me.VoiceControl.SuspendLayout()
        CType(Me.VoiceTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SEControl.SuspendLayout()
        CType(Me.SETrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BGMControl.SuspendLayout()
        CType(Me.BGMTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RomanSettingPage.SuspendLayout()
        Me.RomanSettingField.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkBtn
        '
        Me.OkBtn.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OkBtn.Location = New System.Drawing.Point(142, 212)
        Me.OkBtn.Name = "OkBtn"
        Me.OkBtn.Size = New System.Drawing.Size(75, 23)
        Me.OkBtn.TabIndex = 1
        Me.OkBtn.Text = "OK"
        Me.OkBtn.UseVisualStyleBackColor = True
        '
        'OptionTab
        '
        Me.OptionTab.Controls.Add(Me.OtherSettingPage)
        Me.OptionTab.Controls.Add(Me.RomanSettingPage)
        Me.OptionTab.Dock = System.Windows.Forms.DockStyle.Top
        Me.OptionTab.Location = New System.Drawing.Point(0, 0)
        Me.OptionTab.Name = "OptionTab"
        Me.OptionTab.SelectedIndex = 0
        Me.OptionTab.Size = New System.Drawing.Size(358, 203)
        Me.OptionTab.TabIndex = 0
        '
        'OtherSettingPage
        '
        Me.OtherSettingPage.Controls.Add(Me.MsgSpeedControl)
        Me.OtherSettingPage.Controls.Add(Me.ScreenSizeField)
        Me.OtherSettingPage.Controls.Add(Me.VolumeControlField)
        Me.OtherSettingPage.Location = New System.Drawing.Point(4, 22)
        Me.OtherSettingPage.Name = "OtherSettingPage"
        Me.OtherSettingPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OtherSettingPage.Size = New System.Drawing.Size(350, 177)
        Me.OtherSettingPage.TabIndex = 0
        Me.OtherSettingPage.Text = "各種設定"
        Me.OtherSettingPage.UseVisualStyleBackColor = True
        '
        'MsgSpeedControl
        '
        Me.MsgSpeedControl.Controls.Add(Me.LowLabel)
        Me.MsgSpeedControl.Controls.Add(Me.HighLabel)
        Me.MsgSpeedControl.Controls.Add(Me.MsgSpeedTrackBar)
        Me.MsgSpeedControl.Location = New System.Drawing.Point(193, 104)
        Me.MsgSpeedControl.Name = "MsgSpeedControl"
        Me.MsgSpeedControl.Size = New System.Drawing.Size(150, 68)
        Me.MsgSpeedControl.TabIndex = 2
        Me.MsgSpeedControl.TabStop = False
        Me.MsgSpeedControl.Text = "メッセージ表示速度"
        '
        'LowLabel
        '
        Me.LowLabel.AutoSize = True
        Me.LowLabel.BackColor = System.Drawing.Color.Transparent
        Me.LowLabel.Location = New System.Drawing.Point(117, 40)
        Me.LowLabel.Name = "LowLabel"
        Me.LowLabel.Size = New System.Drawing.Size(27, 12)
        Me.LowLabel.TabIndex = 2
        Me.LowLabel.Text = "遅い"
        '
        'HighLabel
        '
        Me.HighLabel.AutoSize = True
        Me.HighLabel.BackColor = System.Drawing.Color.Transparent
        Me.HighLabel.Location = New System.Drawing.Point(6, 40)
        Me.HighLabel.Name = "HighLabel"
        Me.HighLabel.Size = New System.Drawing.Size(27, 12)
        Me.HighLabel.TabIndex = 1
        Me.HighLabel.Text = "速い"
        '
        'MsgSpeedTrackBar
        '
        Me.MsgSpeedTrackBar.BackColor = System.Drawing.Color.White
        Me.MsgSpeedTrackBar.LargeChange = 1
        Me.MsgSpeedTrackBar.Location = New System.Drawing.Point(15, 18)
        Me.MsgSpeedTrackBar.Name = "MsgSpeedTrackBar"
        Me.MsgSpeedTrackBar.Size = New System.Drawing.Size(107, 45)
        Me.MsgSpeedTrackBar.TabIndex = 0
        '
        'ScreenSizeField
        '
        Me.ScreenSizeField.Controls.Add(Me.FullScMode)
        Me.ScreenSizeField.Controls.Add(Me.WndMode)
        Me.ScreenSizeField.Location = New System.Drawing.Point(6, 104)
        Me.ScreenSizeField.Name = "ScreenSizeField"
        Me.ScreenSizeField.Size = New System.Drawing.Size(181, 68)
        Me.ScreenSizeField.TabIndex = 1
        Me.ScreenSizeField.TabStop = False
        Me.ScreenSizeField.Text = "画面設定"
        '
        'FullScMode
        '
        Me.FullScMode.AutoSize = True
        Me.FullScMode.Location = New System.Drawing.Point(23, 38)
        Me.FullScMode.Name = "FullScMode"
        Me.FullScMode.Size = New System.Drawing.Size(84, 16)
        Me.FullScMode.TabIndex = 1
        Me.FullScMode.TabStop = True
        Me.FullScMode.Text = "フルスクリーン"
        Me.FullScMode.UseVisualStyleBackColor = True
        '
        'WndMode
        '
        Me.WndMode.AutoSize = True
        Me.WndMode.Location = New System.Drawing.Point(24, 18)
        Me.WndMode.Name = "WndMode"
        Me.WndMode.Size = New System.Drawing.Size(128, 16)
        Me.WndMode.TabIndex = 0
        Me.WndMode.TabStop = True
        Me.WndMode.Text = "ウインドウ (480×480)"
        Me.WndMode.UseVisualStyleBackColor = True
        '
        'VolumeControlField
        '
        Me.VolumeControlField.Controls.Add(Me.VoiceControl)
        Me.VolumeControlField.Controls.Add(Me.SEControl)
        Me.VolumeControlField.Controls.Add(Me.BGMControl)
        Me.VolumeControlField.Location = New System.Drawing.Point(6, 6)
        Me.VolumeControlField.Name = "VolumeControlField"
        Me.VolumeControlField.Size = New System.Drawing.Size(337, 92)
        Me.VolumeControlField.TabIndex = 0
        Me.VolumeControlField.TabStop = False
        Me.VolumeControlField.Text = "音量"
        '
        'VoiceControl
        '
        Me.VoiceControl.Controls.Add(Me.PlusLabel3)
        Me.VoiceControl.Controls.Add(Me.MinusLabel3)
        Me.VoiceControl.Controls.Add(Me.VoiceTrackBar)
        Me.VoiceControl.Location = New System.Drawing.Point(226, 18)
        Me.VoiceControl.Name = "VoiceControl"
        Me.VoiceControl.Size = New System.Drawing.Size(103, 67)
        Me.VoiceControl.TabIndex = 2
        Me.VoiceControl.TabStop = False
        Me.VoiceControl.Text = "Voice"
        '
        'PlusLabel3
        '
        Me.PlusLabel3.AutoSize = True
        Me.PlusLabel3.BackColor = System.Drawing.Color.Transparent
        Me.PlusLabel3.Location = New System.Drawing.Point(82, 37)
        Me.PlusLabel3.Name = "PlusLabel3"
        Me.PlusLabel3.Size = New System.Drawing.Size(17, 12)
        Me.PlusLabel3.TabIndex = 2
        Me.PlusLabel3.Text = "＋"
        '
        'MinusLabel3
        '
        Me.MinusLabel3.AutoSize = True
        Me.MinusLabel3.BackColor = System.Drawing.Color.Transparent
        Me.MinusLabel3.Location = New System.Drawing.Point(5, 37)
        Me.MinusLabel3.Name = "MinusLabel3"
        Me.MinusLabel3.Size = New System.Drawing.Size(17, 12)
        Me.MinusLabel3.TabIndex = 1
        Me.MinusLabel3.Text = "－"
        '
        'VoiceTrackBar
        '
        Me.VoiceTrackBar.BackColor = System.Drawing.Color.White
        Me.VoiceTrackBar.LargeChange = 1
        Me.VoiceTrackBar.Location = New System.Drawing.Point(7, 16)
        Me.VoiceTrackBar.Name = "VoiceTrackBar"
        Me.VoiceTrackBar.Size = New System.Drawing.Size(83, 45)
        Me.VoiceTrackBar.TabIndex = 0
        Me.VoiceTrackBar.Value = 10
        '
        'SEControl
        '
        Me.SEControl.Controls.Add(Me.PlusLabel2)
        Me.SEControl.Controls.Add(Me.MinusLabel2)
        Me.SEControl.Controls.Add(Me.SETrackBar)
        Me.SEControl.Location = New System.Drawing.Point(117, 18)
        Me.SEControl.Name = "SEControl"
        Me.SEControl.Size = New System.Drawing.Size(103, 67)
        Me.SEControl.TabIndex = 1
        Me.SEControl.TabStop = False
        Me.SEControl.Text = "SE"
        '
        'PlusLabel2
        '
        Me.PlusLabel2.AutoSize = True
        Me.PlusLabel2.BackColor = System.Drawing.Color.Transparent
        Me.PlusLabel2.Location = New System.Drawing.Point(82, 37)
        Me.PlusLabel2.Name = "PlusLabel2"
        Me.PlusLabel2.Size = New System.Drawing.Size(17, 12)
        Me.PlusLabel2.TabIndex = 2
        Me.PlusLabel2.Text = "＋"
        '
        'MinusLabel2
        '
        Me.MinusLabel2.AutoSize = True
        Me.MinusLabel2.BackColor = System.Drawing.Color.Transparent
        Me.MinusLabel2.Location = New System.Drawing.Point(5, 37)
        Me.MinusLabel2.Name = "MinusLabel2"
        Me.MinusLabel2.Size = New System.Drawing.Size(17, 12)
        Me.MinusLabel2.TabIndex = 1
        Me.MinusLabel2.Text = "－"
        '
        'SETrackBar
        '
        Me.SETrackBar.BackColor = System.Drawing.Color.White
        Me.SETrackBar.LargeChange = 1
        Me.SETrackBar.Location = New System.Drawing.Point(7, 16)
        Me.SETrackBar.Name = "SETrackBar"
        Me.SETrackBar.Size = New System.Drawing.Size(83, 45)
        Me.SETrackBar.TabIndex = 0
        Me.SETrackBar.Value = 10
        '
        'BGMControl
        '
        Me.BGMControl.Controls.Add(Me.PlusLabel1)
        Me.BGMControl.Controls.Add(Me.MinusLabel1)
        Me.BGMControl.Controls.Add(Me.BGMTrackBar)
        Me.BGMControl.Location = New System.Drawing.Point(8, 18)
        Me.BGMControl.Name = "BGMControl"
        Me.BGMControl.Size = New System.Drawing.Size(103, 67)
        Me.BGMControl.TabIndex = 0
        Me.BGMControl.TabStop = False
        Me.BGMControl.Text = "BGM"
        '
        'PlusLabel1
        '
        Me.PlusLabel1.AutoSize = True
        Me.PlusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.PlusLabel1.Location = New System.Drawing.Point(82, 37)
        Me.PlusLabel1.Name = "PlusLabel1"
        Me.PlusLabel1.Size = New System.Drawing.Size(17, 12)
        Me.PlusLabel1.TabIndex = 2
        Me.PlusLabel1.Text = "＋"
        '
        'MinusLabel1
        '
        Me.MinusLabel1.AutoSize = True
        Me.MinusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.MinusLabel1.Location = New System.Drawing.Point(5, 37)
        Me.MinusLabel1.Name = "MinusLabel1"
        Me.MinusLabel1.Size = New System.Drawing.Size(17, 12)
        Me.MinusLabel1.TabIndex = 1
        Me.MinusLabel1.Text = "－"
        '
        'BGMTrackBar
        '
        Me.BGMTrackBar.BackColor = System.Drawing.Color.White
        Me.BGMTrackBar.LargeChange = 1
        Me.BGMTrackBar.Location = New System.Drawing.Point(7, 16)
        Me.BGMTrackBar.Name = "BGMTrackBar"
        Me.BGMTrackBar.Size = New System.Drawing.Size(83, 45)
        Me.BGMTrackBar.TabIndex = 0
        Me.BGMTrackBar.Value = 10
        '
        'RomanSettingPage
        '
        Me.RomanSettingPage.Controls.Add(Me.RomanSettingField)
        Me.RomanSettingPage.Location = New System.Drawing.Point(4, 22)
        Me.RomanSettingPage.Name = "RomanSettingPage"
        Me.RomanSettingPage.Padding = New System.Windows.Forms.Padding(3)
        Me.RomanSettingPage.Size = New System.Drawing.Size(350, 177)
        Me.RomanSettingPage.TabIndex = 1
        Me.RomanSettingPage.Text = "ローマ字設定"
        Me.RomanSettingPage.UseVisualStyleBackColor = True
        '
        'RomanSettingField
        '
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Lx)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Tya)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Zya)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Sya)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_N)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Hu)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Tu)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Ti)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Zi)
        Me.RomanSettingField.Controls.Add(Me.RomanOptLabel_Si)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Lx)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Tya)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Zya)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Sya)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_N)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Hu)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Tu)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Ti)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Zi)
        Me.RomanSettingField.Controls.Add(Me.RomanOptCmb_Si)
        Me.RomanSettingField.Location = New System.Drawing.Point(6, 6)
        Me.RomanSettingField.Name = "RomanSettingField"
        Me.RomanSettingField.Size = New System.Drawing.Size(337, 166)
        Me.RomanSettingField.TabIndex = 0
        Me.RomanSettingField.TabStop = False
        '
        'RomanOptLabel_Lx
        '
        Me.RomanOptLabel_Lx.Location = New System.Drawing.Point(172, 116)
        Me.RomanOptLabel_Lx.Name = "RomanOptLabel_Lx"
        Me.RomanOptLabel_Lx.Size = New System.Drawing.Size(42, 12)
        Me.RomanOptLabel_Lx.TabIndex = 18
        Me.RomanOptLabel_Lx.Text = "小文字"
        Me.RomanOptLabel_Lx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Tya
        '
        Me.RomanOptLabel_Tya.Location = New System.Drawing.Point(16, 116)
        Me.RomanOptLabel_Tya.Name = "RomanOptLabel_Tya"
        Me.RomanOptLabel_Tya.Size = New System.Drawing.Size(128, 12)
        Me.RomanOptLabel_Tya.TabIndex = 16
        Me.RomanOptLabel_Tya.Text = "ちゃ　　　　ちゅ　　　　ちょ"
        Me.RomanOptLabel_Tya.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Zya
        '
        Me.RomanOptLabel_Zya.Location = New System.Drawing.Point(172, 67)
        Me.RomanOptLabel_Zya.Name = "RomanOptLabel_Zya"
        Me.RomanOptLabel_Zya.Size = New System.Drawing.Size(128, 12)
        Me.RomanOptLabel_Zya.TabIndex = 14
        Me.RomanOptLabel_Zya.Text = "じゃ　　　　じゅ　　　　じょ"
        Me.RomanOptLabel_Zya.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Sya
        '
        Me.RomanOptLabel_Sya.Location = New System.Drawing.Point(16, 67)
        Me.RomanOptLabel_Sya.Name = "RomanOptLabel_Sya"
        Me.RomanOptLabel_Sya.Size = New System.Drawing.Size(128, 12)
        Me.RomanOptLabel_Sya.TabIndex = 12
        Me.RomanOptLabel_Sya.Text = "しゃ　　　　しゅ　　　　しょ"
        Me.RomanOptLabel_Sya.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_N
        '
        Me.RomanOptLabel_N.Location = New System.Drawing.Point(276, 18)
        Me.RomanOptLabel_N.Name = "RomanOptLabel_N"
        Me.RomanOptLabel_N.Size = New System.Drawing.Size(27, 12)
        Me.RomanOptLabel_N.TabIndex = 10
        Me.RomanOptLabel_N.Text = "ん"
        Me.RomanOptLabel_N.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Hu
        '
        Me.RomanOptLabel_Hu.Location = New System.Drawing.Point(224, 18)
        Me.RomanOptLabel_Hu.Name = "RomanOptLabel_Hu"
        Me.RomanOptLabel_Hu.Size = New System.Drawing.Size(27, 12)
        Me.RomanOptLabel_Hu.TabIndex = 8
        Me.RomanOptLabel_Hu.Text = "ふ"
        Me.RomanOptLabel_Hu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Tu
        '
        Me.RomanOptLabel_Tu.Location = New System.Drawing.Point(172, 18)
        Me.RomanOptLabel_Tu.Name = "RomanOptLabel_Tu"
        Me.RomanOptLabel_Tu.Size = New System.Drawing.Size(27, 12)
        Me.RomanOptLabel_Tu.TabIndex = 6
        Me.RomanOptLabel_Tu.Text = "つ"
        Me.RomanOptLabel_Tu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Ti
        '
        Me.RomanOptLabel_Ti.Location = New System.Drawing.Point(120, 18)
        Me.RomanOptLabel_Ti.Name = "RomanOptLabel_Ti"
        Me.RomanOptLabel_Ti.Size = New System.Drawing.Size(27, 12)
        Me.RomanOptLabel_Ti.TabIndex = 4
        Me.RomanOptLabel_Ti.Text = "ち"
        Me.RomanOptLabel_Ti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Zi
        '
        Me.RomanOptLabel_Zi.Location = New System.Drawing.Point(68, 18)
        Me.RomanOptLabel_Zi.Name = "RomanOptLabel_Zi"
        Me.RomanOptLabel_Zi.Size = New System.Drawing.Size(27, 12)
        Me.RomanOptLabel_Zi.TabIndex = 2
        Me.RomanOptLabel_Zi.Text = "じ"
        Me.RomanOptLabel_Zi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptLabel_Si
        '
        Me.RomanOptLabel_Si.Location = New System.Drawing.Point(16, 18)
        Me.RomanOptLabel_Si.Name = "RomanOptLabel_Si"
        Me.RomanOptLabel_Si.Size = New System.Drawing.Size(27, 12)
        Me.RomanOptLabel_Si.TabIndex = 0
        Me.RomanOptLabel_Si.Text = "し"
        Me.RomanOptLabel_Si.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RomanOptCmb_Lx
        '
        Me.RomanOptCmb_Lx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Lx.FormattingEnabled = True
        Me.RomanOptCmb_Lx.Items.AddRange(New Object() {"l", "x"})
        Me.RomanOptCmb_Lx.Location = New System.Drawing.Point(174, 131)
        Me.RomanOptCmb_Lx.Name = "RomanOptCmb_Lx"
        Me.RomanOptCmb_Lx.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_Lx.TabIndex = 19
        '
        'RomanOptCmb_Tya
        '
        Me.RomanOptCmb_Tya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Tya.FormattingEnabled = True
        Me.RomanOptCmb_Tya.Items.AddRange(New Object() {"tya　　　　tyu　 　　　tyo", "cha　　　　chu　　　　cho", "cya　　　　cyu　　　　cyo"})
        Me.RomanOptCmb_Tya.Location = New System.Drawing.Point(18, 131)
        Me.RomanOptCmb_Tya.Name = "RomanOptCmb_Tya"
        Me.RomanOptCmb_Tya.Size = New System.Drawing.Size(144, 20)
        Me.RomanOptCmb_Tya.TabIndex = 17
        '
        'RomanOptCmb_Zya
        '
        Me.RomanOptCmb_Zya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Zya.FormattingEnabled = True
        Me.RomanOptCmb_Zya.Items.AddRange(New Object() {"zya　　　　zyu　　　　zyo", "ja　　　　　ju　　　　　jo", "jya　　　　 jyu　　　　jyo"})
        Me.RomanOptCmb_Zya.Location = New System.Drawing.Point(174, 82)
        Me.RomanOptCmb_Zya.Name = "RomanOptCmb_Zya"
        Me.RomanOptCmb_Zya.Size = New System.Drawing.Size(144, 20)
        Me.RomanOptCmb_Zya.TabIndex = 15
        '
        'RomanOptCmb_Sya
        '
        Me.RomanOptCmb_Sya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Sya.FormattingEnabled = True
        Me.RomanOptCmb_Sya.Items.AddRange(New Object() {"sya　　　　syu　　　　syo", "sha　　　　shu　　　　sho"})
        Me.RomanOptCmb_Sya.Location = New System.Drawing.Point(18, 82)
        Me.RomanOptCmb_Sya.Name = "RomanOptCmb_Sya"
        Me.RomanOptCmb_Sya.Size = New System.Drawing.Size(144, 20)
        Me.RomanOptCmb_Sya.TabIndex = 13
        '
        'RomanOptCmb_N
        '
        Me.RomanOptCmb_N.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_N.FormattingEnabled = True
        Me.RomanOptCmb_N.Items.AddRange(New Object() {"n", "nn"})
        Me.RomanOptCmb_N.Location = New System.Drawing.Point(278, 33)
        Me.RomanOptCmb_N.Name = "RomanOptCmb_N"
        Me.RomanOptCmb_N.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_N.TabIndex = 11
        '
        'RomanOptCmb_Hu
        '
        Me.RomanOptCmb_Hu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Hu.FormattingEnabled = True
        Me.RomanOptCmb_Hu.Items.AddRange(New Object() {"hu", "fu"})
        Me.RomanOptCmb_Hu.Location = New System.Drawing.Point(226, 33)
        Me.RomanOptCmb_Hu.Name = "RomanOptCmb_Hu"
        Me.RomanOptCmb_Hu.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_Hu.TabIndex = 9
        '
        'RomanOptCmb_Tu
        '
        Me.RomanOptCmb_Tu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Tu.FormattingEnabled = True
        Me.RomanOptCmb_Tu.Items.AddRange(New Object() {"tu", "tsu"})
        Me.RomanOptCmb_Tu.Location = New System.Drawing.Point(174, 33)
        Me.RomanOptCmb_Tu.Name = "RomanOptCmb_Tu"
        Me.RomanOptCmb_Tu.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_Tu.TabIndex = 7
        '
        'RomanOptCmb_Ti
        '
        Me.RomanOptCmb_Ti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Ti.FormattingEnabled = True
        Me.RomanOptCmb_Ti.Items.AddRange(New Object() {"ti", "chi"})
        Me.RomanOptCmb_Ti.Location = New System.Drawing.Point(122, 33)
        Me.RomanOptCmb_Ti.Name = "RomanOptCmb_Ti"
        Me.RomanOptCmb_Ti.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_Ti.TabIndex = 5
        '
        'RomanOptCmb_Zi
        '
        Me.RomanOptCmb_Zi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Zi.FormattingEnabled = True
        Me.RomanOptCmb_Zi.Items.AddRange(New Object() {"zi", "ji"})
        Me.RomanOptCmb_Zi.Location = New System.Drawing.Point(70, 33)
        Me.RomanOptCmb_Zi.Name = "RomanOptCmb_Zi"
        Me.RomanOptCmb_Zi.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_Zi.TabIndex = 3
        '
        'RomanOptCmb_Si
        '
        Me.RomanOptCmb_Si.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RomanOptCmb_Si.FormattingEnabled = True
        Me.RomanOptCmb_Si.Items.AddRange(New Object() {"si", "shi"})
        Me.RomanOptCmb_Si.Location = New System.Drawing.Point(18, 33)
        Me.RomanOptCmb_Si.Name = "RomanOptCmb_Si"
        Me.RomanOptCmb_Si.Size = New System.Drawing.Size(40, 20)
        Me.RomanOptCmb_Si.TabIndex = 1
        '
        'OptionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 246)
        Me.Controls.Add(Me.OptionTab)
        Me.Controls.Add(Me.OkBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション"
        Me.OptionTab.ResumeLayout(False)
        Me.OtherSettingPage.ResumeLayout(False)
        Me.MsgSpeedControl.ResumeLayout(False)
        Me.MsgSpeedControl.PerformLayout()
        CType(Me.MsgSpeedTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ScreenSizeField.ResumeLayout(False)
        Me.ScreenSizeField.PerformLayout()
        Me.VolumeControlField.ResumeLayout(False)
        Me.VoiceControl.ResumeLayout(False)
        Me.VoiceControl.PerformLayout()
        CType(Me.VoiceTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SEControl.ResumeLayout(False)
        Me.SEControl.PerformLayout()
        CType(Me.SETrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BGMControl.ResumeLayout(False)
        Me.BGMControl.PerformLayout()
        CType(Me.BGMTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RomanSettingPage.ResumeLayout(False)
        Me.RomanSettingField.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkBtn As System.Windows.Forms.Button
    Friend WithEvents OptionTab As System.Windows.Forms.TabControl
    Friend WithEvents OtherSettingPage As System.Windows.Forms.TabPage
    Friend WithEvents MsgSpeedControl As System.Windows.Forms.GroupBox
    Friend WithEvents LowLabel As System.Windows.Forms.Label
    Friend WithEvents HighLabel As System.Windows.Forms.Label
    Friend WithEvents MsgSpeedTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents ScreenSizeField As System.Windows.Forms.GroupBox
    Friend WithEvents FullScMode As System.Windows.Forms.RadioButton
    Friend WithEvents WndMode As System.Windows.Forms.RadioButton
    Friend WithEvents VolumeControlField As System.Windows.Forms.GroupBox
    Friend WithEvents VoiceControl As System.Windows.Forms.GroupBox
    Friend WithEvents PlusLabel3 As System.Windows.Forms.Label
    Friend WithEvents MinusLabel3 As System.Windows.Forms.Label
    Friend WithEvents VoiceTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents SEControl As System.Windows.Forms.GroupBox
    Friend WithEvents PlusLabel2 As System.Windows.Forms.Label
    Friend WithEvents MinusLabel2 As System.Windows.Forms.Label
    Friend WithEvents SETrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents BGMControl As System.Windows.Forms.GroupBox
    Friend WithEvents PlusLabel1 As System.Windows.Forms.Label
    Friend WithEvents MinusLabel1 As System.Windows.Forms.Label
    Friend WithEvents BGMTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents RomanSettingPage As System.Windows.Forms.TabPage
    Friend WithEvents RomanSettingField As System.Windows.Forms.GroupBox
    Friend WithEvents RomanOptCmb_Sya As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Sya As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Tya As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Zya As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Hu As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_N As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Tu As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Hu As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_N As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Tu As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Ti As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Ti As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Zi As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Zi As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Si As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Si As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Zya As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Tya As System.Windows.Forms.Label
    Friend WithEvents RomanOptCmb_Lx As System.Windows.Forms.ComboBox
    Friend WithEvents RomanOptLabel_Lx As System.Windows.Forms.Label
End Class
