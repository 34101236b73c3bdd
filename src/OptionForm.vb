''' <summary>
''' Options dialog that edits the UserSetting passed in by its caller. Load copies the stored values
''' into the controls. The scroll handlers write volume and message speed back at once, and the
''' sound changes straight away on any channel that is playing. FormClosing saves the romanization
''' choices and the screen mode, then calls FormResize.
''' </summary>
Public Class OptionForm

    Dim ms As MciSound
    Dim us As UserSetting

    Sub New(ByVal msValue As MciSound, ByVal usValue As UserSetting)

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ms = msValue
        us = usValue
    End Sub

    Private Sub OptionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = MainForm.Icon


        If MainForm.ShownForm = 2 Then RomanSettingPage.Enabled = False

        ' Volumes are stored at 100 times the slider scale: 5000 shows as 50, and scrolling saves
        ' 50 * 100 = 5000 again. A value the slider range cannot hold makes this assignment throw.
        BGMTrackBar.Value = CInt(us.BGMVolume / 100)
        SETrackBar.Value = CInt(us.SEVolume / 100)
        VoiceTrackBar.Value = CInt(us.VoiceVolume / 100)

        ' The voice controls can be used only when GameSetting.VoiceOpt is set.
        If GameSetting.VoiceOpt Then
            VoiceControl.Enabled = True
        Else
            VoiceControl.Enabled = False
        End If


        WndMode.Text = "ウインドウ (" & GameSetting.Resol_Size.Width & "×" & GameSetting.Resol_Size.Height & ")"


        ' Any value other than 0 or 1 leaves both options unchecked. On close that is then saved
        ' as 1 (full screen).
        Select Case us.ScreenMode
            Case 0
                WndMode.Checked = True
            Case 1
                FullScMode.Checked = True
        End Select

        ' Message speed uses a scale of 10: a stored 30 shows as 3.
        MsgSpeedTrackBar.Value = CInt(us.MsgSpeed / 10)

        ' SelectedIndex throws if a stored value is neither -1 nor a valid item index of its combo
        ' box.
        RomanOptCmb_Si.SelectedIndex = us.RomanOpt_Si
        RomanOptCmb_Zi.SelectedIndex = us.RomanOpt_Zi
        RomanOptCmb_Ti.SelectedIndex = us.RomanOpt_Ti
        RomanOptCmb_Tu.SelectedIndex = us.RomanOpt_Tu
        RomanOptCmb_Hu.SelectedIndex = us.RomanOpt_Hu
        RomanOptCmb_N.SelectedIndex = us.RomanOpt_N
        RomanOptCmb_Sya.SelectedIndex = us.RomanOpt_Sya
        RomanOptCmb_Zya.SelectedIndex = us.RomanOpt_Zya
        RomanOptCmb_Tya.SelectedIndex = us.RomanOpt_Tya
        RomanOptCmb_Lx.SelectedIndex = us.RomanOpt_Lx
    End Sub

    ''' <summary>
    ''' Hides the voice slider and its labels and clears the group caption.
    ''' </summary>
    Private Sub LiteVersionSetting()
        VoiceControl.Text = ""
        VoiceTrackBar.Visible = False
        MinusLabel3.Visible = False
        PlusLabel3.Visible = False
    End Sub

    Private Sub OptionForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An empty selection gives -1, and that value is saved.
        us.RomanOpt_Si = CShort(RomanOptCmb_Si.SelectedIndex)
        us.RomanOpt_Zi = CShort(RomanOptCmb_Zi.SelectedIndex)
        us.RomanOpt_Ti = CShort(RomanOptCmb_Ti.SelectedIndex)
        us.RomanOpt_Tu = CShort(RomanOptCmb_Tu.SelectedIndex)
        us.RomanOpt_Hu = CShort(RomanOptCmb_Hu.SelectedIndex)
        us.RomanOpt_N = CShort(RomanOptCmb_N.SelectedIndex)
        us.RomanOpt_Sya = CShort(RomanOptCmb_Sya.SelectedIndex)
        us.RomanOpt_Zya = CShort(RomanOptCmb_Zya.SelectedIndex)
        us.RomanOpt_Tya = CShort(RomanOptCmb_Tya.SelectedIndex)
        us.RomanOpt_Lx = CShort(RomanOptCmb_Lx.SelectedIndex)

        If WndMode.Checked Then
            us.ScreenMode = 0
        Else
            us.ScreenMode = 1
        End If

        ' Runs on every close, after ScreenMode has been stored.
        FormResize()
    End Sub


    Private Sub BGMTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BGMTrackBar.Scroll
        ' The change is saved right away and is not undone if the dialog is closed some other way.
        us.BGMVolume = BGMTrackBar.Value * 100
        If ms.BGMPlaying Then ms.BGM_SetVolume()
    End Sub

    Private Sub SETrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SETrackBar.Scroll
        us.SEVolume = SETrackBar.Value * 100
        If ms.SEPlaying Then ms.SE_SetVolume()
    End Sub

    Private Sub VoiceTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoiceTrackBar.Scroll
        us.VoiceVolume = VoiceTrackBar.Value * 100
        If ms.VoicePlaying Then ms.Voice_SetVolume()
    End Sub

    Private Sub MsgSpeedTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgSpeedTrackBar.Scroll
        us.MsgSpeed = MsgSpeedTrackBar.Value * 10
    End Sub

    Private Sub OkBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkBtn.Click
        ' Closing raises FormClosing, which saves the rest of the settings.
        Me.Close()
    End Sub
End Class
