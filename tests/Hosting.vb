Imports System.Reflection

' The forms share one display and one message loop, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Hosts the control on a form as a program's designer code does, and plays the window system's part.
''' </summary>
Module Hosting

    Public ReadOnly BaseSize As New Size(400, 300)

    ''' <summary>
    ''' Shows a NewForm and lets it load.
    ''' </summary>
    Public Function ShowForm(ByVal Resizer As UserResizeControl, ByVal ParamArray Children As Control()) As Form
        Dim f As Form = NewForm(Resizer, Children)
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>
    ''' Sets the control up, adds the children and then the control, and sizes the client area to
    ''' BaseSize.
    ''' </summary>
    Public Function NewForm(ByVal Resizer As UserResizeControl, ByVal ParamArray Children As Control()) As Form
        Dim f As New Form With {.Name = "HostForm", .AutoScaleMode = AutoScaleMode.None}
        If Resizer.Name = "" Then Resizer.Name = "Resizer"
        Resizer.TopLevelSize = BaseSize
        f.Controls.AddRange(Children)
        f.Controls.Add(Resizer)
        f.ClientSize = BaseSize
        Return f
    End Function

    ''' <summary>
    ''' Bounds recorded at Baseline, scaled to the form's client size now. Under Mono the client area
    ''' shrinks a little once the control's listener is attached, so expectations follow the live size.
    ''' </summary>
    Public Function Scaled(ByVal Bounds As Rectangle, ByVal f As Form, Optional ByVal Baseline As Size = Nothing) As Rectangle
        If Baseline.IsEmpty Then Baseline = BaseSize
        Dim W As Integer = f.ClientSize.Width, H As Integer = f.ClientSize.Height
        Return New Rectangle(CInt(Bounds.X * W / Baseline.Width), CInt(Bounds.Y * H / Baseline.Height),
                             CInt(Bounds.Width * W / Baseline.Width), CInt(Bounds.Height * H / Baseline.Height))
    End Function

    Public ReadOnly SetupIni As String = IO.Path.Combine(Application.StartupPath, "eSetup.ini")

    ''' <summary>
    ''' Writes eSetup.ini beside the test host, naming a folder whose SuClient.ini holds Value141.
    ''' </summary>
    Public Function WriteSettings(ByVal Value141 As String) As String
        Dim BasePath As String = IO.Path.Combine(IO.Path.GetTempPath(), "UserResizeControlTests")
        IO.Directory.CreateDirectory(BasePath)
        IO.File.WriteAllText(SetupIni, "[eClick]" & vbCrLf & "BasePath=" & BasePath & vbCrLf)
        IO.File.WriteAllText(IO.Path.Combine(BasePath, "SuClient.ini"), "[0002]" & vbCrLf & "141=" & Value141 & vbCrLf)
        Return BasePath
    End Function

    ''' <summary>
    ''' Runs the form's messages and timers for a moment.
    ''' </summary>
    Public Sub Pump()
        Dim Until As Date = Now.AddMilliseconds(150)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < Until
    End Sub

    ''' <summary>
    ''' Delivers a window message to the form's handle as the system would, through Mono's driver.
    ''' </summary>
    Public Sub SendMessage(ByVal f As Form, ByVal Msg As Integer, ByVal WParam As Integer)
        Dim Forms As Assembly = GetType(Form).Assembly
        Dim MsgType As Type = Forms.GetType("System.Windows.Forms.Msg")
        Dim Send As MethodInfo = Forms.GetType("System.Windows.Forms.XplatUI").GetMethod("SendMessage",
            BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing,
            {GetType(IntPtr), MsgType, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        Send.Invoke(Nothing, {f.Handle, [Enum].ToObject(MsgType, Msg), New IntPtr(WParam), IntPtr.Zero})
        Pump()
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method, as the control does when the user acts on it.
    ''' </summary>
    Public Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal e As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {e})
    End Sub

End Module
