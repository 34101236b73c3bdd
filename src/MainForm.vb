' Declares the designer-side half of the main game form: the form's PictureBox, ListBox and Timer
' controls, arrays of controls, and the many fields holding game, message-window, typing-question,
' life-gauge and extra-mode page state. The constructor runs field initializers first, so the
' settings, save-data and sound objects exist before InitializeComponent builds the controls.
' Dispose releases the designer component container and then always hands off to the base Form's
' disposal.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------
    'MainForm クラス
    '--------------------------------------------------------------------------------

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive these controls' events, and rebinds
    ''' them automatically when a field is assigned a new control.
    ''' </summary>
    Friend WithEvents BackupFacePic As System.Windows.Forms.PictureBox
    Friend WithEvents QuestionList As System.Windows.Forms.ListBox
    Friend WithEvents EventScript As System.Windows.Forms.ListBox
    Friend WithEvents TempMainPic As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' These Timer fields are declared here but not started; each raises Tick only while Enabled
    ''' and at its own Interval.
    ''' </summary>
    Friend WithEvents WaitNextQuestionTimer As System.Windows.Forms.Timer
    Friend WithEvents BackupMainPic As System.Windows.Forms.PictureBox
    Friend WithEvents TempMsgWndPic As System.Windows.Forms.PictureBox
    Friend WithEvents C_NamePic As System.Windows.Forms.PictureBox
    Friend WithEvents TempStrPic As System.Windows.Forms.PictureBox
    Friend WithEvents CountDownPic As System.Windows.Forms.PictureBox
    Friend WithEvents MsgVoiceWaitTimer As System.Windows.Forms.Timer
    Friend WithEvents BlindPic As System.Windows.Forms.PictureBox
    Friend WithEvents ExtraEventStartTimer As System.Windows.Forms.Timer
    Friend WithEvents TempTittleBtnPic As System.Windows.Forms.PictureBox
    Friend WithEvents ExitPic As System.Windows.Forms.PictureBox
    Friend WithEvents ExtraPic As System.Windows.Forms.PictureBox
    Friend WithEvents TempSelectBtnPic As System.Windows.Forms.PictureBox
    Friend WithEvents Ro_ExtraPic As System.Windows.Forms.PictureBox
    Friend WithEvents Ro_ExitPic As System.Windows.Forms.PictureBox
    Friend WithEvents StartPic As System.Windows.Forms.PictureBox
    Friend WithEvents Ro_StartPic As System.Windows.Forms.PictureBox
    Friend WithEvents GameOverPic As System.Windows.Forms.PictureBox
    Friend WithEvents WinFacePic As System.Windows.Forms.PictureBox
    Friend WithEvents DrawNextQuestionTimer As System.Windows.Forms.Timer
    Friend WithEvents GameFormShownTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' These control arrays are declared without a size, so each stays Nothing until code assigns
    ''' an array; indexing them earlier throws NullReferenceException.
    ''' </summary>
    Public SelectBtnPic As System.Windows.Forms.PictureBox()
    Public Ro_SelectBtnPic As System.Windows.Forms.PictureBox()
    Public SelectPic As System.Windows.Forms.PictureBox()
    Public Ro_SelectPic As System.Windows.Forms.PictureBox()
    Public InfoPic As System.Windows.Forms.PictureBox()
    Public DecidPic As System.Windows.Forms.PictureBox()
    Public P_LifePic As System.Windows.Forms.PictureBox()
    Public StandPic As System.Windows.Forms.PictureBox()
    Public ExtraBgPic As System.Windows.Forms.PictureBox()
    Public ThumbnailBtnPic As System.Windows.Forms.PictureBox()
    Public Ro_ThumbnailBtnPic As System.Windows.Forms.PictureBox()
    Public ThumbnailPic As System.Windows.Forms.PictureBox()
    Public SelectPageLabel As System.Windows.Forms.Label()
    Public PrevPageLinkLabel As System.Windows.Forms.Label()
    Public NextPageLinkLabel As System.Windows.Forms.Label()

    ''' <summary>
    ''' Both message-window drawers start as Nothing and must be assigned before use.
    ''' </summary>
    Private md_InfoWnd As MsgDraw
    Private md_MsgWnd As MsgDraw

    ''' <summary>
    ''' These three objects are created by field initializers, which run before the constructor body
    ''' calls InitializeComponent.
    ''' </summary>
    Public us As UserSetting = New UserSetting()
    Public sd As SaveData = New SaveData()
    Public ms As MciSound = New MciSound()

    Private rt As RomanTable = New RomanTable()
    Private PrimaryCode As String = "86b2a7cebd889ec6afaf"
    Private SecondaryCode As String = "91b5abaaa79a91cacba89dcf958bac"
    Public CryptoKey As String
    Public TempFolderPath As String
    Public BGMTempFolderPath As String
    Public VoiceTempFolderPath As String
    Public DataFolderPath As String
    Public LocalAppFolderPath As String

    ''' <summary>
    ''' Fonts are disposable GDI+ objects and are not placed in the components container, so Dispose
    ''' here does not release them.
    ''' </summary>
    Private MW_Font As Font
    Private IPW_Font As Font
    Private IPW_KanaFont As Font
    Private Life_Font As Font

    Private AdminEventName As String()

    Private TempEventName As String()
    ''' <summary>
    ''' A jagged array: each outer entry is its own String array, so rows may differ in length and
    ''' each must be allocated separately.
    ''' </summary>
    Private TempLabelName As String()()
    Private TempLabelFlag As Boolean()()

    Public MeStartingFlag As Boolean = False

    ''' <summary>
    ''' Short field starting at 0; Short holds values from -32768 to 32767.
    ''' </summary>
    Public ShownForm As Short = 0

    Private ExtraMode_Enabled As Boolean = False

    Private BtnClickFlag As Boolean = False

    Private PressKey As Boolean = False
    Private ChoiceBtnNo As Short
    Public ChoiceCharNo As Integer
    Private PressKeyCancel As Boolean

    Private MW_Effect_Left As Integer
    Private MW_Effect_Width As Integer

    Private Sign As String
    Private EventShowFlag As Boolean

    Private ExeEventName As String
    Private LinePointer As Integer
    Private MsgWndDrawFlag As Boolean
    Private MsgPointer As Integer
    Private WinReqIndex As Integer
    Private LoseReqIndex As Integer
    Private NextEventFlag As Boolean
    Private EventBGM As String

    ''' <summary>
    ''' A two-dimensional array indexed as (row, column), unlike the jagged arrays above.
    ''' </summary>
    Private SelectStr As String(,)
    Private SelectStrSize As Size()
    Private SelectStrPoint As System.Drawing.Point()
    Private ChoiceSelectNo As Short
    Private SelectFlag As Boolean
    Private SelectBlink As Boolean
    Private BlinkCount As Integer

    ''' <summary>
    ''' New Integer(2) {} gives upper bound 2, so each of these three arrays has three elements,
    ''' indices 0 to 2, with every element initialized to 0 or False.
    ''' </summary>
    Private TempStandPic_ZOrder As Integer() = New Integer(2) {}
    Private StandPic_ZOrder As Integer() = New Integer(2) {}
    Private StandPicFlag As Boolean() = New Boolean(2) {}

    Private CountDownIndex As Integer

    Private QuestionNo As Integer
    Private InputPos As Integer
    Private InputState As Boolean
    Private QuestionErrCount As Short
    Private EffectsGiven As Short

    Private WinPicFlag As Boolean
    Private LosePicFlag As Boolean
    Private WinFacePicFlag As Boolean
    Private LoseFacePicFlag As Boolean

    Public P_LifeValue As Integer
    Public C_LifeValue As Integer
    ''' <summary>
    ''' Gauge fields start at 0 explicitly; Integer fields without an initializer also default to 0.
    ''' </summary>
    Public P_LifeGauge_Left As Integer = 0
    Public P_LifeGauge_Width As Integer = 0
    Public C_LifeGauge_Width As Integer = 0

    Private AllInputCount As Integer
    Private InputCount As Integer

    Private MissCount As Integer
    Private RndInt As Integer()
    Private Kana As String()
    Private Question As String()
    Private Roman As String()
    Private KanaStr As String
    Private QuestionStr As String
    Private RomanStr As String
    Private KanaStr_Point As System.Drawing.Point
    Private QuestionStr_Point As System.Drawing.Point
    Private RomanStr_Point As System.Drawing.Point
    Private RomanStr_Size As System.Drawing.Size
    Private InputLimitTime As Integer
    Private InputRemainingTime As Integer
    Public LimitBarPic_Point As System.Drawing.Point
    Public LimitBarPic_Size As System.Drawing.Size
    Public LimitBar_Width As Integer

    Private ExtraPlayFlag As Boolean

    ''' <summary>
    ''' Starts at zero, while PageCount and the selection indexes get Integer's default of 0.
    ''' </summary>
    Private ThumbnailCount As Integer = 0
    Private PageCount As Integer
    Private SelectPageIndex As Integer
    Private SelectThumbnailIndex As Integer

    ''' <summary>
    ''' InitializeComponent must run before any control field above is used, because until then
    ''' every WithEvents control is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures MyBase.Dispose runs even if disposing the component container
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call, where disposing is True;
            ' the null check covers a form that never had a component container created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the base Form release its own window handle and child
            ' controls in the same mode.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
