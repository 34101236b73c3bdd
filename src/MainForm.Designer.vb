Partial Class MainForm
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''デザイナ サポートに必要なメソッドです。
    '''このメソッドの内容をコード エディタで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Ro_ExitBtnPic = New System.Windows.Forms.PictureBox
        Me.ExitBtnPic = New System.Windows.Forms.PictureBox
        Me.Ro_StartBtnPic = New System.Windows.Forms.PictureBox
        Me.StartBtnPic = New System.Windows.Forms.PictureBox
        Me.TittlePic = New System.Windows.Forms.PictureBox
        Me.ExitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PlayStartTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Ro_ExtraBtnPic = New System.Windows.Forms.PictureBox
        Me.ExtraBtnPic = New System.Windows.Forms.PictureBox
        Me.PRPic = New System.Windows.Forms.PictureBox
        Me.PR_FadeOutTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ResourceCheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FreeLicenseLinkLabel = New System.Windows.Forms.LinkLabel
        Me.TempInputWndPic = New System.Windows.Forms.PictureBox
        Me.InputWndPic = New System.Windows.Forms.PictureBox
        Me.MainPic = New System.Windows.Forms.PictureBox
        Me.SelectBgPic = New System.Windows.Forms.PictureBox
        Me.MsgWndPic = New System.Windows.Forms.PictureBox
        Me.FacePic = New System.Windows.Forms.PictureBox
        Me.StaffrollPic = New System.Windows.Forms.PictureBox
        Me.TempStaffrollPic = New System.Windows.Forms.PictureBox
        Me.MW_FramePic = New System.Windows.Forms.PictureBox
        Me.InfoWndPic = New System.Windows.Forms.PictureBox
        Me.InfoWndBgPic = New System.Windows.Forms.PictureBox
        Me.TempInfoWndPic = New System.Windows.Forms.PictureBox
        Me.IW_FramePic = New System.Windows.Forms.PictureBox
        Me.CharDecidPic = New System.Windows.Forms.PictureBox
        Me.CharInfoPic = New System.Windows.Forms.PictureBox
        Me.TempInfoWndBgPic = New System.Windows.Forms.PictureBox
        Me.CharDecidedTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StaffrollTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CenterStandPic = New System.Windows.Forms.PictureBox
        Me.LeftStandPic = New System.Windows.Forms.PictureBox
        Me.RightStandPic = New System.Windows.Forms.PictureBox
        Me.SelectEffectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ExeEventScript = New System.Windows.Forms.ListBox
        Me.ExtraTimer = New System.Windows.Forms.Timer(Me.components)
        Me.P_LifeGaugePic = New System.Windows.Forms.PictureBox
        Me.P_LifeGaugeBgPic = New System.Windows.Forms.PictureBox
        Me.C_LifeGaugePic = New System.Windows.Forms.PictureBox
        Me.C_LifeGaugeBgPic = New System.Windows.Forms.PictureBox
        Me.LimitBarPic = New System.Windows.Forms.PictureBox
        Me.IW_EffectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.WinPic = New System.Windows.Forms.PictureBox
        Me.IPW_EffectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CountDownEffectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.InputRemainingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.QuakeEffectTimer = New System.Windows.Forms.Timer(Me.components)
        Me.IPW_FramePic = New System.Windows.Forms.PictureBox
        Me.QuakeBgPic = New System.Windows.Forms.PictureBox
        Me.LosePic = New System.Windows.Forms.PictureBox
        Me.LifeCountPic = New System.Windows.Forms.PictureBox
        Me.P_NamePic = New System.Windows.Forms.PictureBox
        Me.LoseFacePic = New System.Windows.Forms.PictureBox
        Me.BackupFacePic = New System.Windows.Forms.PictureBox
        Me.QuestionList = New System.Windows.Forms.ListBox
        Me.EventScript = New System.Windows.Forms.ListBox
        Me.TempMainPic = New System.Windows.Forms.PictureBox
        Me.WaitNextQuestionTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BackupMainPic = New System.Windows.Forms.PictureBox
        Me.TempMsgWndPic = New System.Windows.Forms.PictureBox
        Me.C_NamePic = New System.Windows.Forms.PictureBox
        Me.TempStrPic = New System.Windows.Forms.PictureBox
        Me.CountDownPic = New System.Windows.Forms.PictureBox
        Me.MsgVoiceWaitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BlindPic = New System.Windows.Forms.PictureBox
        Me.ExtraEventStartTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TempTittleBtnPic = New System.Windows.Forms.PictureBox
        Me.ExitPic = New System.Windows.Forms.PictureBox
        Me.ExtraPic = New System.Windows.Forms.PictureBox
        Me.TempSelectBtnPic = New System.Windows.Forms.PictureBox
        Me.Ro_ExtraPic = New System.Windows.Forms.PictureBox
        Me.Ro_ExitPic = New System.Windows.Forms.PictureBox
        Me.StartPic = New System.Windows.Forms.PictureBox
        Me.Ro_StartPic = New System.Windows.Forms.PictureBox
        Me.GameOverPic = New System.Windows.Forms.PictureBox
        Me.WinFacePic = New System.Windows.Forms.PictureBox
        Me.DrawNextQuestionTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GameFormShownTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Ro_ExitBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExitBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ro_StartBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TittlePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ro_ExtraBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExtraBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PRPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempInputWndPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InputWndPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectBgPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MsgWndPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FacePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StaffrollPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempStaffrollPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MW_FramePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InfoWndPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InfoWndBgPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempInfoWndPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IW_FramePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CharDecidPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CharInfoPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempInfoWndBgPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CenterStandPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftStandPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightStandPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_LifeGaugePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_LifeGaugeBgPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C_LifeGaugePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C_LifeGaugeBgPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LimitBarPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WinPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IPW_FramePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuakeBgPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LosePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LifeCountPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_NamePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoseFacePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackupFacePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempMainPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackupMainPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempMsgWndPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C_NamePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempStrPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CountDownPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BlindPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempTittleBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExitPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExtraPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TempSelectBtnPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ro_ExtraPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ro_ExitPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ro_StartPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GameOverPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WinFacePic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Ro_ExitBtnPic
        '
        Me.Ro_ExitBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.Ro_ExitBtnPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ro_ExitBtnPic.Location = New System.Drawing.Point(252, 0)
        Me.Ro_ExitBtnPic.Name = "Ro_ExitBtnPic"
        Me.Ro_ExitBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.Ro_ExitBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Ro_ExitBtnPic.TabIndex = 8
        Me.Ro_ExitBtnPic.TabStop = False
        Me.Ro_ExitBtnPic.Tag = "1"
        Me.Ro_ExitBtnPic.Visible = False
        '
        'ExitBtnPic
        '
        Me.ExitBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.ExitBtnPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExitBtnPic.Location = New System.Drawing.Point(144, 0)
        Me.ExitBtnPic.Name = "ExitBtnPic"
        Me.ExitBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.ExitBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ExitBtnPic.TabIndex = 7
        Me.ExitBtnPic.TabStop = False
        Me.ExitBtnPic.Tag = "1"
        Me.ExitBtnPic.Visible = False
        '
        'Ro_StartBtnPic
        '
        Me.Ro_StartBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.Ro_StartBtnPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ro_StartBtnPic.Location = New System.Drawing.Point(216, 0)
        Me.Ro_StartBtnPic.Name = "Ro_StartBtnPic"
        Me.Ro_StartBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.Ro_StartBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Ro_StartBtnPic.TabIndex = 6
        Me.Ro_StartBtnPic.TabStop = False
        Me.Ro_StartBtnPic.Tag = "0"
        Me.Ro_StartBtnPic.Visible = False
        '
        'StartBtnPic
        '
        Me.StartBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.StartBtnPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.StartBtnPic.Location = New System.Drawing.Point(108, 0)
        Me.StartBtnPic.Name = "StartBtnPic"
        Me.StartBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.StartBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.StartBtnPic.TabIndex = 5
        Me.StartBtnPic.TabStop = False
        Me.StartBtnPic.Tag = "0"
        Me.StartBtnPic.Visible = False
        '
        'TittlePic
        '
        Me.TittlePic.BackColor = System.Drawing.Color.Transparent
        Me.TittlePic.Location = New System.Drawing.Point(0, 0)
        Me.TittlePic.Name = "TittlePic"
        Me.TittlePic.Size = New System.Drawing.Size(30, 30)
        Me.TittlePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TittlePic.TabIndex = 9
        Me.TittlePic.TabStop = False
        Me.TittlePic.Visible = False
        '
        'ExitTimer
        '
        Me.ExitTimer.Interval = 1000
        '
        'PlayStartTimer
        '
        Me.PlayStartTimer.Interval = 10
        '
        'Ro_ExtraBtnPic
        '
        Me.Ro_ExtraBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.Ro_ExtraBtnPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ro_ExtraBtnPic.Location = New System.Drawing.Point(288, 0)
        Me.Ro_ExtraBtnPic.Name = "Ro_ExtraBtnPic"
        Me.Ro_ExtraBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.Ro_ExtraBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Ro_ExtraBtnPic.TabIndex = 11
        Me.Ro_ExtraBtnPic.TabStop = False
        Me.Ro_ExtraBtnPic.Tag = "2"
        Me.Ro_ExtraBtnPic.Visible = False
        '
        'ExtraBtnPic
        '
        Me.ExtraBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.ExtraBtnPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExtraBtnPic.Location = New System.Drawing.Point(180, 0)
        Me.ExtraBtnPic.Name = "ExtraBtnPic"
        Me.ExtraBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.ExtraBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ExtraBtnPic.TabIndex = 10
        Me.ExtraBtnPic.TabStop = False
        Me.ExtraBtnPic.Tag = "2"
        Me.ExtraBtnPic.Visible = False
        '
        'PRPic
        '
        Me.PRPic.BackColor = System.Drawing.Color.Transparent
        Me.PRPic.Location = New System.Drawing.Point(36, 0)
        Me.PRPic.Name = "PRPic"
        Me.PRPic.Size = New System.Drawing.Size(30, 30)
        Me.PRPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PRPic.TabIndex = 12
        Me.PRPic.TabStop = False
        Me.PRPic.Visible = False
        '
        'PR_FadeOutTimer
        '
        Me.PR_FadeOutTimer.Interval = 3000
        '
        'FreeLicenseLinkLabel
        '
        Me.FreeLicenseLinkLabel.AutoSize = True
        Me.FreeLicenseLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.FreeLicenseLinkLabel.LinkVisited = True
        Me.FreeLicenseLinkLabel.Location = New System.Drawing.Point(324, 0)
        Me.FreeLicenseLinkLabel.Name = "FreeLicenseLinkLabel"
        Me.FreeLicenseLinkLabel.Size = New System.Drawing.Size(167, 12)
        Me.FreeLicenseLinkLabel.TabIndex = 0
        Me.FreeLicenseLinkLabel.TabStop = True
        Me.FreeLicenseLinkLabel.Text = "Powered by ツクって たいぴんぐっ!!"
        Me.FreeLicenseLinkLabel.Visible = False
        '
        'TempInputWndPic
        '
        Me.TempInputWndPic.BackColor = System.Drawing.Color.Transparent
        Me.TempInputWndPic.Location = New System.Drawing.Point(216, 216)
        Me.TempInputWndPic.Name = "TempInputWndPic"
        Me.TempInputWndPic.Size = New System.Drawing.Size(30, 30)
        Me.TempInputWndPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempInputWndPic.TabIndex = 88
        Me.TempInputWndPic.TabStop = False
        Me.TempInputWndPic.Visible = False
        '
        'InputWndPic
        '
        Me.InputWndPic.BackColor = System.Drawing.Color.Transparent
        Me.InputWndPic.Location = New System.Drawing.Point(144, 216)
        Me.InputWndPic.Name = "InputWndPic"
        Me.InputWndPic.Size = New System.Drawing.Size(30, 30)
        Me.InputWndPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.InputWndPic.TabIndex = 86
        Me.InputWndPic.TabStop = False
        Me.InputWndPic.Visible = False
        '
        'MainPic
        '
        Me.MainPic.BackColor = System.Drawing.Color.Transparent
        Me.MainPic.Location = New System.Drawing.Point(0, 216)
        Me.MainPic.Name = "MainPic"
        Me.MainPic.Size = New System.Drawing.Size(30, 30)
        Me.MainPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MainPic.TabIndex = 89
        Me.MainPic.TabStop = False
        Me.MainPic.Visible = False
        '
        'SelectBgPic
        '
        Me.SelectBgPic.BackColor = System.Drawing.Color.Transparent
        Me.SelectBgPic.Location = New System.Drawing.Point(0, 108)
        Me.SelectBgPic.Name = "SelectBgPic"
        Me.SelectBgPic.Size = New System.Drawing.Size(30, 30)
        Me.SelectBgPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SelectBgPic.TabIndex = 91
        Me.SelectBgPic.TabStop = False
        Me.SelectBgPic.Visible = False
        '
        'MsgWndPic
        '
        Me.MsgWndPic.BackColor = System.Drawing.Color.Transparent
        Me.MsgWndPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MsgWndPic.Location = New System.Drawing.Point(108, 216)
        Me.MsgWndPic.Name = "MsgWndPic"
        Me.MsgWndPic.Size = New System.Drawing.Size(30, 30)
        Me.MsgWndPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MsgWndPic.TabIndex = 93
        Me.MsgWndPic.TabStop = False
        Me.MsgWndPic.Visible = False
        '
        'FacePic
        '
        Me.FacePic.BackColor = System.Drawing.Color.Transparent
        Me.FacePic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FacePic.Location = New System.Drawing.Point(288, 288)
        Me.FacePic.Name = "FacePic"
        Me.FacePic.Size = New System.Drawing.Size(30, 30)
        Me.FacePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.FacePic.TabIndex = 94
        Me.FacePic.TabStop = False
        Me.FacePic.Visible = False
        '
        'StaffrollPic
        '
        Me.StaffrollPic.BackColor = System.Drawing.Color.Transparent
        Me.StaffrollPic.Location = New System.Drawing.Point(324, 216)
        Me.StaffrollPic.Name = "StaffrollPic"
        Me.StaffrollPic.Size = New System.Drawing.Size(30, 30)
        Me.StaffrollPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.StaffrollPic.TabIndex = 124
        Me.StaffrollPic.TabStop = False
        Me.StaffrollPic.Visible = False
        '
        'TempStaffrollPic
        '
        Me.TempStaffrollPic.BackColor = System.Drawing.Color.Transparent
        Me.TempStaffrollPic.Location = New System.Drawing.Point(360, 216)
        Me.TempStaffrollPic.Name = "TempStaffrollPic"
        Me.TempStaffrollPic.Size = New System.Drawing.Size(30, 30)
        Me.TempStaffrollPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempStaffrollPic.TabIndex = 125
        Me.TempStaffrollPic.TabStop = False
        Me.TempStaffrollPic.Visible = False
        '
        'MW_FramePic
        '
        Me.MW_FramePic.BackColor = System.Drawing.Color.Transparent
        Me.MW_FramePic.Location = New System.Drawing.Point(252, 216)
        Me.MW_FramePic.Name = "MW_FramePic"
        Me.MW_FramePic.Size = New System.Drawing.Size(30, 30)
        Me.MW_FramePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MW_FramePic.TabIndex = 126
        Me.MW_FramePic.TabStop = False
        Me.MW_FramePic.Visible = False
        '
        'InfoWndPic
        '
        Me.InfoWndPic.BackColor = System.Drawing.Color.Transparent
        Me.InfoWndPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.InfoWndPic.Location = New System.Drawing.Point(108, 108)
        Me.InfoWndPic.Name = "InfoWndPic"
        Me.InfoWndPic.Size = New System.Drawing.Size(30, 30)
        Me.InfoWndPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.InfoWndPic.TabIndex = 127
        Me.InfoWndPic.TabStop = False
        Me.InfoWndPic.Visible = False
        '
        'InfoWndBgPic
        '
        Me.InfoWndBgPic.BackColor = System.Drawing.Color.Transparent
        Me.InfoWndBgPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.InfoWndBgPic.Location = New System.Drawing.Point(144, 108)
        Me.InfoWndBgPic.Name = "InfoWndBgPic"
        Me.InfoWndBgPic.Size = New System.Drawing.Size(30, 30)
        Me.InfoWndBgPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.InfoWndBgPic.TabIndex = 128
        Me.InfoWndBgPic.TabStop = False
        Me.InfoWndBgPic.Visible = False
        '
        'TempInfoWndPic
        '
        Me.TempInfoWndPic.BackColor = System.Drawing.Color.Transparent
        Me.TempInfoWndPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.TempInfoWndPic.Location = New System.Drawing.Point(180, 108)
        Me.TempInfoWndPic.Name = "TempInfoWndPic"
        Me.TempInfoWndPic.Size = New System.Drawing.Size(30, 30)
        Me.TempInfoWndPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempInfoWndPic.TabIndex = 129
        Me.TempInfoWndPic.TabStop = False
        Me.TempInfoWndPic.Visible = False
        '
        'IW_FramePic
        '
        Me.IW_FramePic.BackColor = System.Drawing.Color.Transparent
        Me.IW_FramePic.Location = New System.Drawing.Point(216, 108)
        Me.IW_FramePic.Name = "IW_FramePic"
        Me.IW_FramePic.Size = New System.Drawing.Size(30, 30)
        Me.IW_FramePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IW_FramePic.TabIndex = 130
        Me.IW_FramePic.TabStop = False
        Me.IW_FramePic.Visible = False
        '
        'CharDecidPic
        '
        Me.CharDecidPic.BackColor = System.Drawing.Color.Transparent
        Me.CharDecidPic.Location = New System.Drawing.Point(288, 108)
        Me.CharDecidPic.Name = "CharDecidPic"
        Me.CharDecidPic.Size = New System.Drawing.Size(30, 30)
        Me.CharDecidPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CharDecidPic.TabIndex = 133
        Me.CharDecidPic.TabStop = False
        Me.CharDecidPic.Visible = False
        '
        'CharInfoPic
        '
        Me.CharInfoPic.BackColor = System.Drawing.Color.Transparent
        Me.CharInfoPic.Location = New System.Drawing.Point(252, 108)
        Me.CharInfoPic.Name = "CharInfoPic"
        Me.CharInfoPic.Size = New System.Drawing.Size(30, 30)
        Me.CharInfoPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CharInfoPic.TabIndex = 132
        Me.CharInfoPic.TabStop = False
        Me.CharInfoPic.Visible = False
        '
        'TempInfoWndBgPic
        '
        Me.TempInfoWndBgPic.BackColor = System.Drawing.Color.Transparent
        Me.TempInfoWndBgPic.Location = New System.Drawing.Point(36, 144)
        Me.TempInfoWndBgPic.Name = "TempInfoWndBgPic"
        Me.TempInfoWndBgPic.Size = New System.Drawing.Size(30, 30)
        Me.TempInfoWndBgPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempInfoWndBgPic.TabIndex = 134
        Me.TempInfoWndBgPic.TabStop = False
        Me.TempInfoWndBgPic.Visible = False
        '
        'CharDecidedTimer
        '
        Me.CharDecidedTimer.Interval = 1000
        '
        'StaffrollTimer
        '
        Me.StaffrollTimer.Interval = 5000
        '
        'CenterStandPic
        '
        Me.CenterStandPic.BackColor = System.Drawing.Color.Transparent
        Me.CenterStandPic.Location = New System.Drawing.Point(108, 252)
        Me.CenterStandPic.Name = "CenterStandPic"
        Me.CenterStandPic.Size = New System.Drawing.Size(30, 30)
        Me.CenterStandPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CenterStandPic.TabIndex = 137
        Me.CenterStandPic.TabStop = False
        Me.CenterStandPic.Visible = False
        '
        'LeftStandPic
        '
        Me.LeftStandPic.BackColor = System.Drawing.Color.Transparent
        Me.LeftStandPic.Location = New System.Drawing.Point(144, 252)
        Me.LeftStandPic.Name = "LeftStandPic"
        Me.LeftStandPic.Size = New System.Drawing.Size(30, 30)
        Me.LeftStandPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LeftStandPic.TabIndex = 138
        Me.LeftStandPic.TabStop = False
        Me.LeftStandPic.Visible = False
        '
        'RightStandPic
        '
        Me.RightStandPic.BackColor = System.Drawing.Color.Transparent
        Me.RightStandPic.Location = New System.Drawing.Point(180, 252)
        Me.RightStandPic.Name = "RightStandPic"
        Me.RightStandPic.Size = New System.Drawing.Size(30, 30)
        Me.RightStandPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RightStandPic.TabIndex = 139
        Me.RightStandPic.TabStop = False
        Me.RightStandPic.Visible = False
        '
        'ExeEventScript
        '
        Me.ExeEventScript.FormattingEnabled = True
        Me.ExeEventScript.ItemHeight = 12
        Me.ExeEventScript.Location = New System.Drawing.Point(108, 310)
        Me.ExeEventScript.Name = "ExeEventScript"
        Me.ExeEventScript.Size = New System.Drawing.Size(67, 16)
        Me.ExeEventScript.TabIndex = 2
        Me.ExeEventScript.Visible = False
        '
        'ExtraTimer
        '
        Me.ExtraTimer.Interval = 10
        '
        'P_LifeGaugePic
        '
        Me.P_LifeGaugePic.BackColor = System.Drawing.Color.Transparent
        Me.P_LifeGaugePic.Location = New System.Drawing.Point(216, 252)
        Me.P_LifeGaugePic.Name = "P_LifeGaugePic"
        Me.P_LifeGaugePic.Size = New System.Drawing.Size(30, 30)
        Me.P_LifeGaugePic.TabIndex = 144
        Me.P_LifeGaugePic.TabStop = False
        Me.P_LifeGaugePic.Visible = False
        '
        'P_LifeGaugeBgPic
        '
        Me.P_LifeGaugeBgPic.BackColor = System.Drawing.Color.Transparent
        Me.P_LifeGaugeBgPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_LifeGaugeBgPic.Location = New System.Drawing.Point(288, 252)
        Me.P_LifeGaugeBgPic.Name = "P_LifeGaugeBgPic"
        Me.P_LifeGaugeBgPic.Size = New System.Drawing.Size(30, 30)
        Me.P_LifeGaugeBgPic.TabIndex = 143
        Me.P_LifeGaugeBgPic.TabStop = False
        Me.P_LifeGaugeBgPic.Visible = False
        '
        'C_LifeGaugePic
        '
        Me.C_LifeGaugePic.BackColor = System.Drawing.Color.Transparent
        Me.C_LifeGaugePic.Location = New System.Drawing.Point(252, 252)
        Me.C_LifeGaugePic.Name = "C_LifeGaugePic"
        Me.C_LifeGaugePic.Size = New System.Drawing.Size(30, 30)
        Me.C_LifeGaugePic.TabIndex = 146
        Me.C_LifeGaugePic.TabStop = False
        Me.C_LifeGaugePic.Visible = False
        '
        'C_LifeGaugeBgPic
        '
        Me.C_LifeGaugeBgPic.BackColor = System.Drawing.Color.Transparent
        Me.C_LifeGaugeBgPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.C_LifeGaugeBgPic.Location = New System.Drawing.Point(324, 252)
        Me.C_LifeGaugeBgPic.Name = "C_LifeGaugeBgPic"
        Me.C_LifeGaugeBgPic.Size = New System.Drawing.Size(30, 30)
        Me.C_LifeGaugeBgPic.TabIndex = 145
        Me.C_LifeGaugeBgPic.TabStop = False
        Me.C_LifeGaugeBgPic.Visible = False
        '
        'LimitBarPic
        '
        Me.LimitBarPic.BackColor = System.Drawing.Color.Transparent
        Me.LimitBarPic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LimitBarPic.Location = New System.Drawing.Point(252, 288)
        Me.LimitBarPic.Name = "LimitBarPic"
        Me.LimitBarPic.Size = New System.Drawing.Size(30, 30)
        Me.LimitBarPic.TabIndex = 147
        Me.LimitBarPic.TabStop = False
        Me.LimitBarPic.Visible = False
        '
        'IW_EffectTimer
        '
        Me.IW_EffectTimer.Interval = 10
        '
        'WinPic
        '
        Me.WinPic.BackColor = System.Drawing.Color.Transparent
        Me.WinPic.Location = New System.Drawing.Point(0, 288)
        Me.WinPic.Name = "WinPic"
        Me.WinPic.Size = New System.Drawing.Size(30, 30)
        Me.WinPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.WinPic.TabIndex = 149
        Me.WinPic.TabStop = False
        Me.WinPic.Visible = False
        '
        'IPW_EffectTimer
        '
        Me.IPW_EffectTimer.Interval = 10
        '
        'CountDownEffectTimer
        '
        Me.CountDownEffectTimer.Interval = 1000
        '
        'InputRemainingTimer
        '
        Me.InputRemainingTimer.Interval = 10
        '
        'QuakeEffectTimer
        '
        Me.QuakeEffectTimer.Interval = 50
        '
        'IPW_FramePic
        '
        Me.IPW_FramePic.BackColor = System.Drawing.Color.Transparent
        Me.IPW_FramePic.Location = New System.Drawing.Point(288, 216)
        Me.IPW_FramePic.Name = "IPW_FramePic"
        Me.IPW_FramePic.Size = New System.Drawing.Size(30, 30)
        Me.IPW_FramePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IPW_FramePic.TabIndex = 150
        Me.IPW_FramePic.TabStop = False
        Me.IPW_FramePic.Visible = False
        '
        'QuakeBgPic
        '
        Me.QuakeBgPic.BackColor = System.Drawing.Color.Transparent
        Me.QuakeBgPic.Location = New System.Drawing.Point(36, 252)
        Me.QuakeBgPic.Name = "QuakeBgPic"
        Me.QuakeBgPic.Size = New System.Drawing.Size(30, 30)
        Me.QuakeBgPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.QuakeBgPic.TabIndex = 140
        Me.QuakeBgPic.TabStop = False
        Me.QuakeBgPic.Visible = False
        '
        'LosePic
        '
        Me.LosePic.BackColor = System.Drawing.Color.Transparent
        Me.LosePic.Location = New System.Drawing.Point(36, 288)
        Me.LosePic.Name = "LosePic"
        Me.LosePic.Size = New System.Drawing.Size(30, 30)
        Me.LosePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LosePic.TabIndex = 153
        Me.LosePic.TabStop = False
        Me.LosePic.Visible = False
        '
        'LifeCountPic
        '
        Me.LifeCountPic.BackColor = System.Drawing.Color.Transparent
        Me.LifeCountPic.Location = New System.Drawing.Point(180, 288)
        Me.LifeCountPic.Name = "LifeCountPic"
        Me.LifeCountPic.Size = New System.Drawing.Size(30, 30)
        Me.LifeCountPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LifeCountPic.TabIndex = 160
        Me.LifeCountPic.TabStop = False
        Me.LifeCountPic.Visible = False
        '
        'P_NamePic
        '
        Me.P_NamePic.BackColor = System.Drawing.Color.Transparent
        Me.P_NamePic.Location = New System.Drawing.Point(360, 252)
        Me.P_NamePic.Name = "P_NamePic"
        Me.P_NamePic.Size = New System.Drawing.Size(30, 30)
        Me.P_NamePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.P_NamePic.TabIndex = 163
        Me.P_NamePic.TabStop = False
        Me.P_NamePic.Visible = False
        '
        'LoseFacePic
        '
        Me.LoseFacePic.BackColor = System.Drawing.Color.Transparent
        Me.LoseFacePic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LoseFacePic.Location = New System.Drawing.Point(360, 288)
        Me.LoseFacePic.Name = "LoseFacePic"
        Me.LoseFacePic.Size = New System.Drawing.Size(30, 30)
        Me.LoseFacePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LoseFacePic.TabIndex = 168
        Me.LoseFacePic.TabStop = False
        Me.LoseFacePic.Visible = False
        '
        'BackupFacePic
        '
        Me.BackupFacePic.BackColor = System.Drawing.Color.Transparent
        Me.BackupFacePic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackupFacePic.Location = New System.Drawing.Point(396, 288)
        Me.BackupFacePic.Name = "BackupFacePic"
        Me.BackupFacePic.Size = New System.Drawing.Size(30, 30)
        Me.BackupFacePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BackupFacePic.TabIndex = 169
        Me.BackupFacePic.TabStop = False
        Me.BackupFacePic.Visible = False
        '
        'QuestionList
        '
        Me.QuestionList.FormattingEnabled = True
        Me.QuestionList.ItemHeight = 12
        Me.QuestionList.Location = New System.Drawing.Point(108, 332)
        Me.QuestionList.Name = "QuestionList"
        Me.QuestionList.Size = New System.Drawing.Size(67, 16)
        Me.QuestionList.TabIndex = 3
        Me.QuestionList.Visible = False
        '
        'EventScript
        '
        Me.EventScript.FormattingEnabled = True
        Me.EventScript.ItemHeight = 12
        Me.EventScript.Location = New System.Drawing.Point(108, 288)
        Me.EventScript.Name = "EventScript"
        Me.EventScript.Size = New System.Drawing.Size(67, 16)
        Me.EventScript.TabIndex = 1
        Me.EventScript.Visible = False
        '
        'TempMainPic
        '
        Me.TempMainPic.BackColor = System.Drawing.Color.Transparent
        Me.TempMainPic.Location = New System.Drawing.Point(36, 216)
        Me.TempMainPic.Name = "TempMainPic"
        Me.TempMainPic.Size = New System.Drawing.Size(30, 30)
        Me.TempMainPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempMainPic.TabIndex = 90
        Me.TempMainPic.TabStop = False
        Me.TempMainPic.Visible = False
        '
        'WaitNextQuestionTimer
        '
        Me.WaitNextQuestionTimer.Interval = 10
        '
        'BackupMainPic
        '
        Me.BackupMainPic.BackColor = System.Drawing.Color.Transparent
        Me.BackupMainPic.Location = New System.Drawing.Point(0, 324)
        Me.BackupMainPic.Name = "BackupMainPic"
        Me.BackupMainPic.Size = New System.Drawing.Size(30, 30)
        Me.BackupMainPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BackupMainPic.TabIndex = 152
        Me.BackupMainPic.TabStop = False
        Me.BackupMainPic.Visible = False
        '
        'TempMsgWndPic
        '
        Me.TempMsgWndPic.BackColor = System.Drawing.Color.Transparent
        Me.TempMsgWndPic.Location = New System.Drawing.Point(180, 216)
        Me.TempMsgWndPic.Name = "TempMsgWndPic"
        Me.TempMsgWndPic.Size = New System.Drawing.Size(30, 30)
        Me.TempMsgWndPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempMsgWndPic.TabIndex = 92
        Me.TempMsgWndPic.TabStop = False
        Me.TempMsgWndPic.Visible = False
        '
        'C_NamePic
        '
        Me.C_NamePic.BackColor = System.Drawing.Color.Transparent
        Me.C_NamePic.Location = New System.Drawing.Point(396, 252)
        Me.C_NamePic.Name = "C_NamePic"
        Me.C_NamePic.Size = New System.Drawing.Size(30, 30)
        Me.C_NamePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.C_NamePic.TabIndex = 164
        Me.C_NamePic.TabStop = False
        Me.C_NamePic.Visible = False
        '
        'TempStrPic
        '
        Me.TempStrPic.BackColor = System.Drawing.Color.Transparent
        Me.TempStrPic.Location = New System.Drawing.Point(216, 288)
        Me.TempStrPic.Name = "TempStrPic"
        Me.TempStrPic.Size = New System.Drawing.Size(30, 30)
        Me.TempStrPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempStrPic.TabIndex = 165
        Me.TempStrPic.TabStop = False
        Me.TempStrPic.Visible = False
        '
        'CountDownPic
        '
        Me.CountDownPic.BackColor = System.Drawing.Color.Transparent
        Me.CountDownPic.Location = New System.Drawing.Point(396, 216)
        Me.CountDownPic.Name = "CountDownPic"
        Me.CountDownPic.Size = New System.Drawing.Size(30, 30)
        Me.CountDownPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CountDownPic.TabIndex = 151
        Me.CountDownPic.TabStop = False
        Me.CountDownPic.Visible = False
        '
        'MsgVoiceWaitTimer
        '
        Me.MsgVoiceWaitTimer.Interval = 10
        '
        'BlindPic
        '
        Me.BlindPic.BackColor = System.Drawing.Color.Transparent
        Me.BlindPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.BlindPic.Location = New System.Drawing.Point(108, 394)
        Me.BlindPic.Name = "BlindPic"
        Me.BlindPic.Size = New System.Drawing.Size(30, 30)
        Me.BlindPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BlindPic.TabIndex = 172
        Me.BlindPic.TabStop = False
        Me.BlindPic.Tag = ""
        Me.BlindPic.Visible = False
        '
        'ExtraEventStartTimer
        '
        Me.ExtraEventStartTimer.Interval = 10
        '
        'TempTittleBtnPic
        '
        Me.TempTittleBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.TempTittleBtnPic.Location = New System.Drawing.Point(0, 36)
        Me.TempTittleBtnPic.Name = "TempTittleBtnPic"
        Me.TempTittleBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.TempTittleBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempTittleBtnPic.TabIndex = 173
        Me.TempTittleBtnPic.TabStop = False
        Me.TempTittleBtnPic.Visible = False
        '
        'ExitPic
        '
        Me.ExitPic.BackColor = System.Drawing.Color.Transparent
        Me.ExitPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExitPic.Location = New System.Drawing.Point(144, 36)
        Me.ExitPic.Name = "ExitPic"
        Me.ExitPic.Size = New System.Drawing.Size(30, 30)
        Me.ExitPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ExitPic.TabIndex = 175
        Me.ExitPic.TabStop = False
        Me.ExitPic.Tag = "0"
        Me.ExitPic.Visible = False
        '
        'ExtraPic
        '
        Me.ExtraPic.BackColor = System.Drawing.Color.Transparent
        Me.ExtraPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExtraPic.Location = New System.Drawing.Point(180, 36)
        Me.ExtraPic.Name = "ExtraPic"
        Me.ExtraPic.Size = New System.Drawing.Size(30, 30)
        Me.ExtraPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ExtraPic.TabIndex = 176
        Me.ExtraPic.TabStop = False
        Me.ExtraPic.Tag = "2"
        Me.ExtraPic.Visible = False
        '
        'TempSelectBtnPic
        '
        Me.TempSelectBtnPic.BackColor = System.Drawing.Color.Transparent
        Me.TempSelectBtnPic.Location = New System.Drawing.Point(36, 108)
        Me.TempSelectBtnPic.Name = "TempSelectBtnPic"
        Me.TempSelectBtnPic.Size = New System.Drawing.Size(30, 30)
        Me.TempSelectBtnPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TempSelectBtnPic.TabIndex = 131
        Me.TempSelectBtnPic.TabStop = False
        Me.TempSelectBtnPic.Visible = False
        '
        'Ro_ExtraPic
        '
        Me.Ro_ExtraPic.BackColor = System.Drawing.Color.Transparent
        Me.Ro_ExtraPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ro_ExtraPic.Location = New System.Drawing.Point(288, 36)
        Me.Ro_ExtraPic.Name = "Ro_ExtraPic"
        Me.Ro_ExtraPic.Size = New System.Drawing.Size(30, 30)
        Me.Ro_ExtraPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Ro_ExtraPic.TabIndex = 179
        Me.Ro_ExtraPic.TabStop = False
        Me.Ro_ExtraPic.Tag = "2"
        Me.Ro_ExtraPic.Visible = False
        '
        'Ro_ExitPic
        '
        Me.Ro_ExitPic.BackColor = System.Drawing.Color.Transparent
        Me.Ro_ExitPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ro_ExitPic.Location = New System.Drawing.Point(252, 36)
        Me.Ro_ExitPic.Name = "Ro_ExitPic"
        Me.Ro_ExitPic.Size = New System.Drawing.Size(30, 30)
        Me.Ro_ExitPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Ro_ExitPic.TabIndex = 178
        Me.Ro_ExitPic.TabStop = False
        Me.Ro_ExitPic.Tag = "1"
        Me.Ro_ExitPic.Visible = False
        '
        'StartPic
        '
        Me.StartPic.BackColor = System.Drawing.Color.Transparent
        Me.StartPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.StartPic.Location = New System.Drawing.Point(108, 36)
        Me.StartPic.Name = "StartPic"
        Me.StartPic.Size = New System.Drawing.Size(30, 30)
        Me.StartPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.StartPic.TabIndex = 174
        Me.StartPic.TabStop = False
        Me.StartPic.Tag = "0"
        Me.StartPic.Visible = False
        '
        'Ro_StartPic
        '
        Me.Ro_StartPic.BackColor = System.Drawing.Color.Transparent
        Me.Ro_StartPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ro_StartPic.Location = New System.Drawing.Point(216, 36)
        Me.Ro_StartPic.Name = "Ro_StartPic"
        Me.Ro_StartPic.Size = New System.Drawing.Size(30, 30)
        Me.Ro_StartPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Ro_StartPic.TabIndex = 177
        Me.Ro_StartPic.TabStop = False
        Me.Ro_StartPic.Tag = "0"
        Me.Ro_StartPic.Visible = False
        '
        'GameOverPic
        '
        Me.GameOverPic.BackColor = System.Drawing.Color.Transparent
        Me.GameOverPic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GameOverPic.Location = New System.Drawing.Point(0, 252)
        Me.GameOverPic.Name = "GameOverPic"
        Me.GameOverPic.Size = New System.Drawing.Size(30, 30)
        Me.GameOverPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GameOverPic.TabIndex = 136
        Me.GameOverPic.TabStop = False
        Me.GameOverPic.Visible = False
        '
        'WinFacePic
        '
        Me.WinFacePic.BackColor = System.Drawing.Color.Transparent
        Me.WinFacePic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WinFacePic.Location = New System.Drawing.Point(324, 288)
        Me.WinFacePic.Name = "WinFacePic"
        Me.WinFacePic.Size = New System.Drawing.Size(30, 30)
        Me.WinFacePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.WinFacePic.TabIndex = 167
        Me.WinFacePic.TabStop = False
        Me.WinFacePic.Visible = False
        '
        'DrawNextQuestionTimer
        '
        Me.DrawNextQuestionTimer.Interval = 500
        '
        'GameFormShownTimer
        '
        Me.GameFormShownTimer.Interval = 1000
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(480, 480)
        Me.Controls.Add(Me.Ro_ExtraPic)
        Me.Controls.Add(Me.Ro_ExitPic)
        Me.Controls.Add(Me.Ro_StartPic)
        Me.Controls.Add(Me.ExtraPic)
        Me.Controls.Add(Me.ExitPic)
        Me.Controls.Add(Me.StartPic)
        Me.Controls.Add(Me.TempTittleBtnPic)
        Me.Controls.Add(Me.BlindPic)
        Me.Controls.Add(Me.QuestionList)
        Me.Controls.Add(Me.BackupFacePic)
        Me.Controls.Add(Me.LoseFacePic)
        Me.Controls.Add(Me.WinFacePic)
        Me.Controls.Add(Me.LifeCountPic)
        Me.Controls.Add(Me.C_NamePic)
        Me.Controls.Add(Me.P_NamePic)
        Me.Controls.Add(Me.LimitBarPic)
        Me.Controls.Add(Me.C_LifeGaugePic)
        Me.Controls.Add(Me.P_LifeGaugePic)
        Me.Controls.Add(Me.C_LifeGaugeBgPic)
        Me.Controls.Add(Me.P_LifeGaugeBgPic)
        Me.Controls.Add(Me.FacePic)
        Me.Controls.Add(Me.CountDownPic)
        Me.Controls.Add(Me.InputWndPic)
        Me.Controls.Add(Me.MsgWndPic)
        Me.Controls.Add(Me.TempStrPic)
        Me.Controls.Add(Me.LosePic)
        Me.Controls.Add(Me.BackupMainPic)
        Me.Controls.Add(Me.IPW_FramePic)
        Me.Controls.Add(Me.WinPic)
        Me.Controls.Add(Me.ExeEventScript)
        Me.Controls.Add(Me.RightStandPic)
        Me.Controls.Add(Me.LeftStandPic)
        Me.Controls.Add(Me.CenterStandPic)
        Me.Controls.Add(Me.PRPic)
        Me.Controls.Add(Me.Ro_ExtraBtnPic)
        Me.Controls.Add(Me.Ro_ExitBtnPic)
        Me.Controls.Add(Me.Ro_StartBtnPic)
        Me.Controls.Add(Me.GameOverPic)
        Me.Controls.Add(Me.EventScript)
        Me.Controls.Add(Me.TempInfoWndBgPic)
        Me.Controls.Add(Me.CharDecidPic)
        Me.Controls.Add(Me.CharInfoPic)
        Me.Controls.Add(Me.TempSelectBtnPic)
        Me.Controls.Add(Me.IW_FramePic)
        Me.Controls.Add(Me.TempInfoWndPic)
        Me.Controls.Add(Me.InfoWndBgPic)
        Me.Controls.Add(Me.InfoWndPic)
        Me.Controls.Add(Me.MW_FramePic)
        Me.Controls.Add(Me.StaffrollPic)
        Me.Controls.Add(Me.TempStaffrollPic)
        Me.Controls.Add(Me.TempMsgWndPic)
        Me.Controls.Add(Me.SelectBgPic)
        Me.Controls.Add(Me.TempMainPic)
        Me.Controls.Add(Me.MainPic)
        Me.Controls.Add(Me.TempInputWndPic)
        Me.Controls.Add(Me.FreeLicenseLinkLabel)
        Me.Controls.Add(Me.ExtraBtnPic)
        Me.Controls.Add(Me.ExitBtnPic)
        Me.Controls.Add(Me.StartBtnPic)
        Me.Controls.Add(Me.TittlePic)
        Me.Controls.Add(Me.QuakeBgPic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "無題"
        CType(Me.Ro_ExitBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExitBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ro_StartBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TittlePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ro_ExtraBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExtraBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PRPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempInputWndPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InputWndPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectBgPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MsgWndPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FacePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StaffrollPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempStaffrollPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MW_FramePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InfoWndPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InfoWndBgPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempInfoWndPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IW_FramePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CharDecidPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CharInfoPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempInfoWndBgPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CenterStandPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftStandPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightStandPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_LifeGaugePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_LifeGaugeBgPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C_LifeGaugePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C_LifeGaugeBgPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LimitBarPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WinPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IPW_FramePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuakeBgPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LosePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LifeCountPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_NamePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoseFacePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackupFacePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempMainPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackupMainPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempMsgWndPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C_NamePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempStrPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CountDownPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BlindPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempTittleBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExitPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExtraPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TempSelectBtnPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ro_ExtraPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ro_ExitPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ro_StartPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GameOverPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WinFacePic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
