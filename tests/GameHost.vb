Imports System.Reflection

' テスト用：プログラム自身の MainForm（既定のインスタンス）を動かすための補助
Public Module GameHost

    ''' <summary>
    ''' Flags covers instance and static members of any visibility, so the helpers reach the game's
    ''' private fields and methods.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Answer As DialogResult = DialogResult.None
    Public LastMessage As String
    ''' <summary>
    ''' This is a Windows Forms timer, so it ticks inside the message loop of a modal box while the
    ''' code that opened it is blocked.
    ''' </summary>
    Private WithEvents BoxTimer As New Timer With {.Interval = 50}

    ' プログラムの My.Forms.MainForm（Crypto などが MainForm.～ で読む既定のインスタンス）
    Private ReadOnly Property MyForms() As Object
        Get
            ' The default form instances are reached by reflection through the Forms property of
            ' the type Brironex.My.MyProject in the program's assembly.
            Dim p As PropertyInfo = GetType(MainForm).Assembly.GetType("Brironex.My.MyProject").GetProperty("Forms", Flags)
            Return p.GetValue(Nothing, Nothing)
        End Get
    End Property

    Public Function DataFolder() As String
        Return Path.Combine(Application.StartupPath, "Data")
    End Function

    Public Function UserFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Brironex")
    End Function

    ' 既定のインスタンスを作り直して表示する（Fresh のときは利用者ごとのフォルダを消してから）
    Public Function StartGame(Optional ByVal Fresh As Boolean = True) As MainForm
        EndGame()
        ' Deleting the per-user folder removes saved progress, so the run starts as a first
        ' launch.
        If Fresh AndAlso Directory.Exists(UserFolder()) Then Directory.Delete(UserFolder(), True)
        ' Reading the MainForm property builds a new default instance once EndGame has set it to
        ' Nothing.
        Dim f As MainForm = MyForms.GetType().GetProperty("MainForm").GetValue(MyForms, Nothing)
        f.Show()
        Pump(100)
        Return f
    End Function

    ' 起動して（PR 画像のあと）タイトルが出るまで
    Public Function ToTitle(Optional ByVal Fresh As Boolean = True) As MainForm
        Dim f As MainForm = StartGame(Fresh)
        ' MeStartingFlag together with ShownForm 0 marks that startup, PR image included, has
        ' finished.
        Assert.True(PumpUntil(Function() f.MeStartingFlag AndAlso f.ShownForm = 0))
        Return f
    End Function

    ' フォーム上のコントロール（WithEvents のプロパティ）
    Public Function Ctl(ByVal f As MainForm, ByVal Name As String) As Object
        ' A WithEvents field is exposed as a property whose getter is named get_ plus the name, so
        ' calling that method returns the control.
        Return CallPrivate(f, "get_" & Name)
    End Function

    Public Sub EndGame()
        For Each o As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' 閉じた後にメッセージの描画タイマーが動かないよう止めておく
            If TypeOf o Is MainForm Then
                For Each md As String In {"md_MsgWnd", "md_InfoWnd"}
                    ' The two fields are read late-bound; one that is still Nothing is skipped.
                    If GetField(o, md) IsNot Nothing Then GetField(o, md).DrawMsgTimer.Enabled = False
                Next
            End If
            o.Dispose()
        Next
        ' Clearing the default instance makes the next StartGame build a new MainForm.
        MyForms.GetType().GetProperty("MainForm").SetValue(MyForms, Nothing, Nothing)
        Pump(50)
    End Sub

    Public Function GetField(ByVal o As Object, ByVal Name As String) As Object
        Return TypeOf_(o).GetField(Name, Flags).GetValue(o)
    End Function

    Public Sub SetField(ByVal o As Object, ByVal Name As String, ByVal Value As Object)
        TypeOf_(o).GetField(Name, Flags).SetValue(o, Value)
    End Sub

    Public Function CallPrivate(ByVal o As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Dim t As Type = TypeOf_(o)
        ' The search climbs base types with DeclaredOnly, so protected members such as OnKeyDown
        ' are found on the class that declares them; a name found nowhere walks past Object and
        ' throws.
        While t.GetMethod(Name, Flags Or BindingFlags.DeclaredOnly) Is Nothing
            t = t.BaseType
        End While
        ' Passing a Type instead of an object invokes a static method with no target.
        Return t.GetMethod(Name, Flags Or BindingFlags.DeclaredOnly).Invoke(If(TypeOf o Is Type, Nothing, o), Args)
    End Function

    Private Function TypeOf_(ByVal o As Object) As Type
        Return If(TypeOf o Is Type, DirectCast(o, Type), o.GetType())
    End Function

    Public Sub Pump(ByVal ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        ' DoEvents runs queued messages and timer ticks on this thread, and the short sleep keeps
        ' the loop from spinning.
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    Public Function PumpUntil(ByVal Cond As Func(Of Boolean), Optional ByVal TimeoutMs As Integer = 15000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < TimeoutMs
            If Cond() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        ' The condition is checked once more after the timeout, so a change made by the last
        ' DoEvents still counts.
        Return Cond()
    End Function

    ' フォームの KeyDown（と KeyUp）を、キーを押したときと同じように起こす
    Public Sub Key(ByVal f As Form, ByVal k As Keys)
        ' Calling OnKeyDown raises the form's KeyDown handlers as a real key press would, without
        ' the form needing focus.
        CallPrivate(f, "OnKeyDown", New KeyEventArgs(k))
        CallPrivate(f, "OnKeyUp", New KeyEventArgs(k))
        Application.DoEvents()
    End Sub

    ' 文字入力（KeyPress）
    Public Sub Type(ByVal f As Form, ByVal s As String)
        For Each c As Char In s
            ' Each character goes through OnKeyPress on its own, with DoEvents between, so the
            ' game has reacted to one character before the next arrives.
            CallPrivate(f, "OnKeyPress", New KeyPressEventArgs(c))
            Application.DoEvents()
        Next
    End Sub

    ' コントロール上でのクリック（MouseDown・Click・MouseClick・MouseUp）
    Public Sub Click(ByVal c As Control, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        ' The click is placed at the centre of the control.
        Dim e As New MouseEventArgs(Button, 1, c.Width \ 2, c.Height \ 2, 0)
        CallPrivate(c, "OnMouseDown", e)
        CallPrivate(c, "OnClick", e)
        CallPrivate(c, "OnMouseClick", e)
        CallPrivate(c, "OnMouseUp", e)
        Application.DoEvents()
    End Sub

    ' 次に出る MessageBox に Result で答える（文言は LastMessage に残る）
    Public Sub AnswerMessageBox(ByVal Result As DialogResult)
        Answer = Result
        LastMessage = Nothing
        ' The timer starts before the caller shows the box; its ticks then run inside that box's
        ' modal message loop.
        BoxTimer.Start()
    End Sub

    Private Sub BoxTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles BoxTimer.Tick
        For Each o As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Open forms are matched by the type name MessageBoxForm.
            If o.GetType().Name = "MessageBoxForm" Then
                BoxTimer.Stop()
                ' The message text joins the box's control texts with its msgbox_text field when
                ' present; ?. and CStr leave that part empty if the field does not exist.
                LastMessage = String.Join(vbLf, o.Controls.Cast(Of Control)().Select(Function(c) c.Text).ToArray()) & vbLf & _
                              CStr(If(o.GetType().GetField("msgbox_text", Flags), Nothing)?.GetValue(o))
                ' Setting DialogResult closes the modal box and makes it return Answer to its
                ' caller.
                o.DialogResult = Answer
            End If
        Next
    End Sub

End Module
