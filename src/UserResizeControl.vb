' Keeps a form's controls proportional to its client size. It fills the form, records each
' qualifying control's bounds and each grid sheet's column widths against a baseline client size,
' and on every resize scales them by the ratio of current to baseline size. Loading runs in order:
' the control's own Load checks that it is the only instance on the form, wires optional text,
' byte-length and combo-width helpers, and schedules itself to move behind its siblings. The
' parent form's Load then records the baseline through BaseSet and LoadControls, and later Resize
' events replay the records through ResizeControls. Control Tag strings steer the walk with flags
' such as "-a", "-c", "-f", "-l", "-t", "-w" and "-h".
Imports System.ComponentModel
Imports System.Text
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.ScrollBar

<TypeConverter(GetType(YControlConverter))>
Public Class UserResizeControl
    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True
        Me.TabStop = False
        ' Filling the form makes this control's Resize event follow the parent's client area,
        ' which is what drives scaling. Being disabled and out of the tab order keeps it from
        ' taking input.
        Me.Dock = DockStyle.Fill
        Me.Enabled = False
    End Sub

    Friend MyParent As Form
    ''' <summary>
    ''' One recorded control: CtrlOb is the control and Rec its baseline bounds. A zero field in Rec
    ''' means that coordinate is not scaled and keeps its live value on resize.
    ''' </summary>
    Friend Structure FormSizeControl
        Dim CtrlOb As Object
        Dim Rec As Rectangle
        Dim F As Integer
    End Structure
    ''' <summary>
    ''' Baseline widths for one sheet. c holds data column widths and r holds row-header column
    ''' widths, both indexed like the sheet.
    ''' </summary>
    Friend Structure ColumnWidths
        Dim c() As Integer
        Dim r() As Integer
    End Structure

    ''' <summary>
    ''' Number of filled MyCtrl slots. The array is kept one longer than this.
    ''' </summary>
    Friend MyCtrlCount As Integer
    ''' <summary>
    ''' Baseline client size the recorded bounds were taken at. Every scaled value is multiplied by
    ''' the current size divided by this.
    ''' </summary>
    Friend myFormW As Single
    Friend myFormH As Single
    ''' <summary>
    ''' Set at the end of the control's Load. Until then the Resize handler does nothing.
    ''' </summary>
    Friend FormLoadCheck As Boolean

    ''' <summary>
    ''' SprObjSV and sprColumnWidths are parallel: slot i holds a recorded sheet and its baseline
    ''' widths. Slot 0 stays Nothing until the first sheet is recorded.
    ''' </summary>
    Friend SprObjSV(0) As FarPoint.Win.Spread.SheetView
    Friend MyCtrl(0) As FormSizeControl
    Friend sprColumnWidths(0) As ColumnWidths
    ''' <summary>
    ''' While this is False, the Resize handler returns without scaling.
    ''' </summary>
    Friend ResizeBool As Boolean = True

    ''' <summary>
    ''' ReLoadCheck True takes the current client size as the new baseline and discards all earlier
    ''' records. False uses the size saved through TopLevelSize and appends to the existing records.
    ''' </summary>
    Protected Friend Sub BaseSet(ReLoadCheck As Boolean)
        If ReLoadCheck = True Then
            myFormW = Parent_Form.ClientSize.Width
            myFormH = Parent_Form.ClientSize.Height
        Else
            myFormW = FormSize.Width
            myFormH = FormSize.Height
        End If
        LoadControls(Parent_Form, ReLoadCheck)
    End Sub
    ''' <summary>
    ''' Switched off in Load unless the configured value starts with "Y". When it is off, no sheets
    ''' are recorded or scaled.
    ''' </summary>
    Private UseSpreadResize As Boolean = True
    Private Sub LoadControls(FormCtrl As Control, ReLoadCheck As Boolean)
        Dim Ctrl As Control
        ' A reload empties all three arrays back to one empty slot, so indexes restart at zero.
        If ReLoadCheck = True Then
            MyCtrlCount = 0
            MyCtrl = Nothing
            ReDim MyCtrl(0)
            SprObjSV = Nothing
            ReDim SprObjSV(0)
            sprColumnWidths = Nothing
            ReDim sprColumnWidths(0)
            ReLoadCheck = False
        End If

        ' A "-a" anywhere in this control's own Tag turns off recording for the whole form.
        ' Appending "" turns a Nothing Tag into an empty string.
        If InStr(Tag & "", "-a") > 0 Then
            Exit Sub
        End If

        If FormCtrl IsNot Nothing Then
            For Each Ctrl In FormCtrl.Controls
                ' Dock sites and scroll bars are left out entirely, and their children are not
                ' walked.
                If TypeOf Ctrl Is DockSite OrElse
                    TypeOf Ctrl Is VScrollBarAdv OrElse
                    TypeOf Ctrl Is HScrollBarAdv OrElse
                    TypeOf Ctrl Is FarPoint.Win.Spread.SpreadHScrollBar OrElse
                    TypeOf Ctrl Is FarPoint.Win.Spread.SpreadVScrollBar Then
                Else
                    If UseSpreadResize AndAlso TypeOf Ctrl Is FarPoint.Win.Spread.FpSpread Then
                        ' A Nothing or empty Tag records the grid. Any other Tag records it unless
                        ' it contains "-f".
                        If Not (Not IsDBNull(Ctrl.Tag) = True AndAlso Ctrl.Tag = "") Then
                            If Ctrl.Tag.ToString.IndexOf("-f") = -1 Then
                                RememberColumns(Ctrl)
                            End If
                        Else
                            RememberColumns(Ctrl)
                        End If
                    End If
                    ' Slot MyCtrlCount is written before we know whether the control is recorded.
                    ' If it is skipped, MyCtrlCount does not advance and the next control
                    ' overwrites this slot.
                    MyCtrl(MyCtrlCount).CtrlOb = Ctrl
                    ' Dx and Dy mean the control is docked to an edge, so its position is left to
                    ' docking. bw marks a fill or splitter-like control, which is not recorded
                    ' unless it is a grid. bt and bl mean docked left/right or top/bottom, so the
                    ' length along the dock edge is left to docking.
                    Dim Dx As Boolean = False, Dy As Boolean = False
                    Dim bw As Boolean = False
                    Dim bt As Boolean = False, bl As Boolean = False

                    '현 컨트롤 x,y,w,h가 fill이 아닐경우
                    If Ctrl.Dock = DockStyle.Fill OrElse TypeOf Ctrl Is RibbonControl OrElse TypeOf Ctrl Is ExpandableSplitter OrElse TypeOf Ctrl Is Splitter OrElse TypeOf Ctrl Is SplitterPanel Then bw = True
                    If Not Ctrl.Dock = DockStyle.Fill And Not Ctrl.Dock = 0 Then : Dx = True : Dy = True : End If
                    If Ctrl.Dock = DockStyle.Left OrElse Ctrl.Dock = DockStyle.Right Then : bt = True : End If
                    If Ctrl.Dock = DockStyle.Top OrElse Ctrl.Dock = DockStyle.Bottom Then : bl = True : End If

                    Dim s As String = Ctrl.Tag & ""
                    '### 50번째줄에서 MyCtrlCount값을 증가시키기 전에 바로 위의 배열 길이가 MyCtrlCount보다 1 더 길게 설정되어 있음.
                    If Not Ctrl.Anchor = (AnchorStyles.Left Or AnchorStyles.Top) _
                        Or Not s.IndexOf("-a") = -1 Then
                    ElseIf bw AndAlso Not TypeOf Ctrl Is FarPoint.Win.Spread.FpSpread Then

                    Else
                        Dim x, y As Integer
                        Dim w, h As Integer
                        ' A closed SlidePanel is recorded with its open bounds, so scaling keeps
                        ' the open size right for when it slides out.
                        If TypeOf Ctrl Is SlidePanel AndAlso Not CType(Ctrl, SlidePanel).IsOpen Then
                            If Dx = False Then
                                x = CType(Ctrl, SlidePanel).OpenBounds.Left
                            Else
                                x = 0
                            End If
                            If Dy = False Then
                                y = CType(Ctrl, SlidePanel).OpenBounds.Top
                            Else
                                y = 0
                            End If
                            w = CType(Ctrl, SlidePanel).OpenBounds.Width
                            h = CType(Ctrl, SlidePanel).OpenBounds.Height
                        Else
                            If Dx = False Then
                                x = Ctrl.Left
                            Else
                                x = 0
                            End If
                            If Dy = False Then
                                y = Ctrl.Top
                            Else
                                y = 0
                            End If
                            w = Ctrl.Width
                            h = Ctrl.Height
                        End If
                        ' Each flag zeroes one field so ResizeControls leaves it alone. For
                        ' example, a Tag of "-l -w" keeps Left and Width fixed while Top and
                        ' Height scale.
                        If Not Trim(s) = "" Then
                            If s.IndexOf("-l") <> -1 OrElse Dx = True Then x = 0
                            If s.IndexOf("-t") <> -1 OrElse Dy = True Then y = 0
                            If s.IndexOf("-h") <> -1 OrElse bt = True Then h = 0
                            If s.IndexOf("-w") <> -1 OrElse bl = True Then w = 0
                        End If

                        ' A control sitting at Left 0 or Top 0 stores a zero here, so that
                        ' coordinate is not scaled either.
                        MyCtrl(MyCtrlCount).Rec = New Rectangle(x, y, w, h)
                        MyCtrlCount += 1
                        ReDim Preserve MyCtrl(MyCtrlCount)
                    End If
                    ' A "-c" in a control's Tag leaves its children unrecorded, including any
                    ' grids inside it.
                    If s.IndexOf("-c") = -1 Then
                        If Ctrl.HasChildren Then LoadControls(Ctrl, False)
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Appends every sheet of the grid to SprObjSV with its current widths. The first sheet ever
    ''' recorded fills the empty slot 0, and later ones grow both arrays by one. For example, a grid
    ''' with two sheets followed by a grid with one sheet lands in slots 0, 1 and 2.
    ''' </summary>
    Private Sub RememberColumns(Ctrl As Control)
        Dim thisSpr As FarPoint.Win.Spread.FpSpread = Ctrl
        Dim x As Integer
        For x = 0 To thisSpr.Sheets.Count - 1
            Dim max, maxX, maxC As Integer
            If SprObjSV(0) IsNot Nothing Then max = SprObjSV.Length
            ReDim Preserve SprObjSV(max)
            ReDim Preserve sprColumnWidths(max)
            SprObjSV(max) = thisSpr.Sheets(x)
            With SprObjSV(max)
                ' maxX or maxC is -1 when there are no such columns. That ReDims to an empty array
                ' and skips the copy loop.
                maxX = .RowHeader.Columns.Count - 1
                maxC = .ColumnCount - 1
                ReDim Preserve sprColumnWidths(max).c(maxC)
                ReDim Preserve sprColumnWidths(max).r(maxX)
                For rowCol As Integer = 0 To maxX
                    sprColumnWidths(max).r(rowCol) = .RowHeader.Columns(rowCol).Width
                Next
                For col As Integer = 0 To maxC
                    sprColumnWidths(max).c(col) = .GetColumnWidth(col)
                Next
            End With
            max += 1
        Next
    End Sub

    ''' <summary>
    ''' Replays the records against sender's client size, with sender used late-bound and expected
    ''' to be the parent form. Each nonzero field is scaled along its own axis. For example, Rec.X
    ''' 100 with a baseline width of 800 and a 1200-wide client gives 100*1200/800 = 150. A zero
    ''' field takes the control's live value.
    ''' </summary>
    Private Sub ResizeControls(sender As Object, e As EventArgs)
        Dim Ob As Object
        Dim x, y, w, h As Integer
        If sender IsNot Nothing Then
            For index = 0 To MyCtrlCount - 1
                Ob = MyCtrl(index).CtrlOb
                '### Resize할 컨트롤의 Deltavalue(MyCtrl(index).rec.x)!=0 - X값이 지정되어 있으면 실행
                If MyCtrl(index).Rec.X <> 0 Then
                    '###  MyCtrl(index).rec.x * MyParent(처음 로드 된 스크린).ClientSize.Width / myFormW (로드된 폼의 사이즈 길이)
                    x = (MyCtrl(index).Rec.X * sender.ClientSize.Width) / myFormW
                Else
                    ' delta값이 없으면 기본값.
                    x = Ob.Left
                End If

                ' Each quotient is a Double. Assigning it to an Integer rounds to the nearest
                ' whole number, with halves going to even.
                If MyCtrl(index).Rec.Y <> 0 Then
                    y = (MyCtrl(index).Rec.Y * sender.ClientSize.Height) / myFormH
                Else
                    y = Ob.Top
                End If


                If MyCtrl(index).Rec.Width <> 0 Then
                    w = (MyCtrl(index).Rec.Width * sender.ClientSize.Width) / myFormW
                Else
                    w = Ob.Width
                End If

                If MyCtrl(index).Rec.Height <> 0 Then
                    h = (MyCtrl(index).Rec.Height * sender.ClientSize.Height) / myFormH
                Else
                    h = Ob.Height
                End If
                '예외처리 SlidePanel. 닫혀 있을 경우 열었을때의 길이만큼을 옵션으로 줌.
                If TypeOf MyCtrl(index).CtrlOb Is SlidePanel AndAlso Not CType(MyCtrl(index).CtrlOb, SlidePanel).IsOpen Then
                    ' A closed SlidePanel gets its OpenBounds scaled instead of being moved. Here
                    ' zero fields stay zero rather than falling back to live values.
                    CType(MyCtrl(index).CtrlOb, SlidePanel).OpenBounds = New Rectangle((MyCtrl(index).Rec.X * sender.ClientSize.Width) / myFormW, (MyCtrl(index).Rec.Y * sender.ClientSize.Height) / myFormH, (MyCtrl(index).Rec.Width * sender.ClientSize.Width) / myFormW, (MyCtrl(index).Rec.Height * sender.ClientSize.Height) / myFormH)
                Else
                    Ob.SetBounds(x, y, w, h)
                End If
                ' After the bounds change, each combo box's text selection is collapsed to an
                ' empty selection at the start.
                If TypeOf MyCtrl(index).CtrlOb Is ComboBox Or TypeOf MyCtrl(index).CtrlOb Is ComboBoxEx Then
                    MyCtrl(index).CtrlOb.Select(0, 0)
                End If
                Ob = Nothing
            Next
        End If
        If UseSpreadResize Then
            ' UBound includes slot 0, which is still Nothing when no sheet was recorded, hence the
            ' skip below.
            Dim szlen As Integer = UBound(SprObjSV)
            For sprIndex As Integer = 0 To szlen
                If SprObjSV(sprIndex) Is Nothing Then
                    Continue For
                End If
                Dim sv As FarPoint.Win.Spread.SheetView = SprObjSV(sprIndex)
                ' Min keeps the index inside both the live sheet and the baseline, so a sheet that
                ' lost columns since recording does not index past either.
                Dim max As Integer = Math.Min(sv.RowHeader.Columns.Count, sprColumnWidths(sprIndex).r.Length) - 1
                Dim col As Integer
                For col = 0 To max
                    ' Widths scale by the width ratio only. Columns added after the baseline was
                    ' recorded keep their width.
                    sv.RowHeader.Columns(col).Width = (sprColumnWidths(sprIndex).r(col) * sender.ClientSize.Width) / myFormW
                Next
                max = Math.Min(sv.ColumnCount, sprColumnWidths(sprIndex).c.Length) - 1
                For col = 0 To max
                    sv.SetColumnWidth(col, (sprColumnWidths(sprIndex).c(col) * sender.ClientSize.Width) / myFormW)
                Next
                sv = Nothing
            Next
        End If
    End Sub
    ''' <summary>
    ''' A one-shot timer defers the reparent and SendToBack until the message loop processes its
    ''' tick, after Load has returned.
    ''' </summary>
    Private Sub SendToBackEvent()

        Dim Sendtoback As New Timer

        Sendtoback.Interval = 1
        AddHandler Sendtoback.Tick, AddressOf timerBack_Tick
        Sendtoback.Start()

    End Sub

    '타이머 끝
    Private Sub timerBack_Tick(sender As Object, e As EventArgs)
        ' Stopping first makes the tick run only once.
        sender.Stop()
        ' Moves this control directly onto the form and behind every sibling, so controls it was
        ' placed over stay visible.
        Me.Parent = Parent_Form
        Me.SendToBack()
        sender.Enabled = False
        sender = Nothing
    End Sub

    Private Sub UserResizeControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim sSKIPpathFile As String
        Dim sSKIPname As String

        If Parent_Form Is Nothing OrElse Parent_Form.IsDisposed Then
            'NullReferenceException방지.
            Exit Sub
        End If

        ' A form with no maximum height or width gets a cap of 2500 by 1500, which also bounds how
        ' far controls can be scaled up.
        If Me.Parent_Form.MaximumSize.Height = 0 Or Me.Parent_Form.MaximumSize.Width = 0 Then
            Me.Parent_Form.MaximumSize = New Size(2500, 1500)
        End If

        ' If either switch is off, including when another instance already claimed this form, the
        ' form stays unscaled and no helpers are wired.
        If Not UseCtrlResize Or Not UseResizeOnClient Then Exit Sub

        ' Runs before the settings are read, so the UseSpreadResize change below affects only
        ' recording and scaling, not the grid combo-width wiring.
        Check_AllControls(Parent_Form)

        ' The second read takes its folder from the first read's result.
        sSKIPpathFile = IniFile_Read(Application.StartupPath & "\eSetup.ini", "eClick", "BasePath")
        sSKIPname = IniFile_Read(sSKIPpathFile & "\SuClient.ini", "0002", "141")
        Dim myWindowListener = New MyNativeWindowListener(Parent_Form, Me)
        AddHandler Parent_Form.HandleCreated, AddressOf myWindowListener.OnHandleCreated
        If Not Strings.Left(sSKIPname, 1) = "Y" Then UseSpreadResize = False
        SendToBackEvent() '디자이너에서 지정한 parentControl에 SendToBack.

        ' From here on, the Resize handler is allowed to scale.
        FormLoadCheck = True

        ' The form's Load records the baseline, and that handler removes itself after one run.
        AddHandler Parent_Form.Load, AddressOf ParentForm_Load

    End Sub
    ''' <summary>
    ''' Designed client size set through TopLevelSize. BaseSet(False) uses it as the baseline.
    ''' </summary>
    Dim FormSize As Size
    Private Sub ParentForm_Load(sender As Object, e As EventArgs)
        If Parent_Form Is Nothing Then Exit Sub
        ' In the normal state the form is restored to its designed client size before recording, so
        ' recorded bounds match the TopLevelSize baseline.
        If Not FormSize = Parent_Form.ClientSize And Me.ParentForm.WindowState = FormWindowState.Normal Then
            Parent_Form.ClientSize = FormSize
        End If
        ' Records against FormSize, appending to whatever is already recorded.
        BaseSet(False)

        ' A form that opens maximized already differs from the baseline, so scaling is applied at
        ' once instead of waiting for a Resize.
        If Parent_Form.WindowState = FormWindowState.Maximized Then
            SuspendDrawing(Parent_Form)
            ResizeControls(Parent_Form, Nothing)
            ResumeDrawing(Parent_Form, True)
        End If
        RemoveHandler Parent_Form.Load, AddressOf ParentForm_Load
    End Sub

    ''' <summary>
    ''' Runs whenever this control, which fills the form, changes size. Each guard returns before
    ''' drawing is suspended. Only a Tag of exactly "-a" stops scaling here, while LoadControls
    ''' treats "-a" anywhere in the Tag as a stop.
    ''' </summary>
    Private Sub UserResizeControl_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        Try
            If Parent_Form Is Nothing Then Exit Sub
            If Not FormLoadCheck Then Exit Sub
            If Me.Tag = "-a" Then Exit Sub
            If Parent_Form.WindowState = FormWindowState.Minimized Then Exit Sub
            '크기조절/이동 시에는 이곳 안에서 조절 및 끝내게끔.
            If Not ResizeBool Then Exit Sub
            SuspendDrawing(Parent_Form)
            ResizeControls(Parent_Form, Nothing)
            ResumeDrawing(Parent_Form, True)
        Catch
            ResumeDrawing(Parent_Form, True)
        End Try
    End Sub

    ''' <summary>
    ''' Any change of Dock is set back to Fill, because scaling relies on Resize following the whole
    ''' client area.
    ''' </summary>
    Private Sub UserResizeControl_DockChanged(sender As Object, e As EventArgs) Handles Me.DockChanged
        Me.Dock = DockStyle.Fill
    End Sub
    <Category("시작 폼 사이즈 조절"), Description("DotNetBarRibbon의 사이즈를 조절합니다. WindowsForm일 경우 ClientSize를 조절합니다.")>
    Public Property TopLevelSize() As Size

        Get
            ' Each read takes the client size from the live form. The catch covers the case where
            ' there is no parent form yet.
            Try
                FormSize = Parent_Form.ClientSize
            Catch : End Try
            Return FormSize
        End Get

        Set(ByVal Value As Size)
            ' Setting the property also resizes the form's client area at once and reparents this
            ' control onto the form.
            FormSize = Value
            If Parent_Form IsNot Nothing Then Parent_Form.ClientSize = FormSize
            If Parent_Form IsNot Nothing Then Me.Parent = Parent_Form
        End Set

    End Property
    <Category("부모 폼"), Description("적용되어 있는 부모 폼. 해당 설정을 변경시 정상적으로 작동하지 않을수 있습니다.")>
    Public Property Parent_Form() As Form
        Get
            ' ParentForm is read on every get and written into MyParent, so a value stored by the
            ' setter is replaced on the next read.
            MyParent = Me.ParentForm
            Return MyParent
        End Get
        Set(ByVal Value As Form)
            MyParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to False by another instance's Check_AllControls when two instances sit on one form.
    ''' </summary>
    Private UseResizeOnClient As Boolean = True

    Private UseResize As Boolean = True
    <Category("Resize기능"), Description("Control Resize기능 사용 여부")>
    Public Property UseCtrlResize() As Boolean

        Get
            Return UseResize
        End Get

        Set(ByVal Value As Boolean)
            UseResize = Value
        End Set
    End Property

    Private SelectAllBoolean As Boolean = False
    <Category("SelectAll"), Description("Textbox, RichTextBox, MaskedTextbox등 폼안에 있는 해당 컨트롤들의 SelectAll 기능 추가.")>
    Public Property _SelectAllOption() As Boolean
        Get
            Return SelectAllBoolean
        End Get
        Set(ByVal value As Boolean)
            SelectAllBoolean = value
        End Set
    End Property

    Private MaxLengthUseChk As Boolean = False
    <Category("MaxLength To Byte"), Description("MaxLength를 바이트 형식으로 전환합니다.")>
    Public Property _MaxLength_Replace_ToByte() As Boolean
        Get
            Return MaxLengthUseChk
        End Get
        Set(ByVal value As Boolean)
            MaxLengthUseChk = value
        End Set
    End Property

    Private Combo_DropdownWidth As Boolean = False
    <Category("Combobox_DropDownWidth"), Description("콤보박스 Dropdown시 Width길이를 텍스트에 맞춰 늘려주는 기능")>
    Public Property _Combobox_DropDownWidth() As Boolean
        Get
            Return Combo_DropdownWidth
        End Get
        Set(ByVal value As Boolean)
            Combo_DropdownWidth = value
        End Set
    End Property

    Private Spr_DropdownWidth As Boolean = False
    <Category("SelectAll"), Description("Spread 콤보박스 DropDown시 Width길이를 텍스트에 맞춰 늘려주는 기능")>
    Public Property _Spread_DropDownWidth() As Boolean
        Get
            Return Spr_DropdownWidth
        End Get
        Set(ByVal value As Boolean)
            Spr_DropdownWidth = value
        End Set
    End Property
    Dim FocusCheck As Boolean = False
    Private SingleCheck As String
    ''' <summary>
    ''' Walks the whole control tree at Load and wires the optional helpers by control type.
    ''' SingleCheck keeps the name of the first instance met. A later instance with a different name
    ''' is switched off, a message is shown, and its subtree is skipped.
    ''' </summary>
    Sub Check_AllControls(ByVal MyCtrl As Control)
        Dim Ctrl As Control
        For Each Ctrl In MyCtrl.Controls
            If TypeOf Ctrl Is UserResizeControl Then
                If SingleCheck <> "" AndAlso
                    SingleCheck <> Ctrl.Name Then
                    CType(Ctrl, UserResizeControl).UseResizeOnClient = False
                    MsgBox("< FormName: " + Parent_Form.Name.ToString + " >에 UserResizeControl이 2개 이상 존재합니다. 한개만 올려주세요.")
                    Continue For
                Else
                    SingleCheck = Ctrl.Name
                End If
            End If

            ' Wiring follows the property values at the time of the walk, so changing them later
            ' does not add or remove handlers.
            If _SelectAllOption AndAlso (TypeOf Ctrl Is TextBox Or
                TypeOf Ctrl Is TextBoxX Or
                TypeOf Ctrl Is MaskedTextBox Or
                TypeOf Ctrl Is RichTextBox Or
                TypeOf Ctrl Is RichTextBoxEx) Then
                AddHandler Ctrl.Enter, AddressOf SelectAll_Enter
                AddHandler Ctrl.MouseUp, AddressOf SelectAll_MouseUp
                AddHandler Ctrl.Leave, AddressOf SelectAll_Leave
            End If

            If _MaxLength_Replace_ToByte AndAlso (TypeOf Ctrl Is TextBox Or
               TypeOf Ctrl Is TextBoxX) Then
                AddHandler Ctrl.TextChanged, AddressOf MaxLength_Byte
            End If

            If _Combobox_DropDownWidth Then
                If TypeOf Ctrl Is ComboBox Then
                    Dim cbo As ComboBox = Ctrl
                    AddHandler cbo.DropDown, AddressOf ComboDropDownWidth
                ElseIf TypeOf Ctrl Is ComboBoxEx Then
                    Dim Ecbo As ComboBoxEx = Ctrl
                    AddHandler Ecbo.DropDown, AddressOf ComboDropDownWidth
                End If
            End If

            If _Spread_DropDownWidth Then
                If TypeOf Ctrl Is FarPoint.Win.Spread.FpSpread Then
                    Dim Spr As FarPoint.Win.Spread.FpSpread = Ctrl
                    AddHandler Spr.ComboDropDown, AddressOf ComboDropDownWidth_Spread
                End If
            End If
            If Ctrl.HasChildren Then
                Check_AllControls(Ctrl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' FocusCheck is one field shared by every wired box. The first mouse-up after entering that
    ''' leaves no selection reselects all, so a click into the box does not undo the select-all from
    ''' Enter. Later clicks place the caret normally until Leave clears the flag.
    ''' </summary>
    Private Sub SelectAll_MouseUp(sender As Object, e As MouseEventArgs)
        If sender.SelectionLength = 0 Then
            If FocusCheck Then : Exit Sub : End If
            FocusCheck = True
            sender.SelectAll()
        End If
    End Sub
    Private Sub SelectAll_Leave(sender As Object, e As EventArgs)
        FocusCheck = False
    End Sub
    Private Sub SelectAll_Enter(sender As Object, e As EventArgs)
        sender.SelectAll()
    End Sub

    Private MaxLengthC As Boolean
    ''' <summary>
    ''' Treats MaxLength as a byte count in the default encoding rather than a character count. It
    ''' encodes ever longer prefixes and cuts the text before the first character that pushes the
    ''' count over. For example, MaxLength 4 with three two-byte characters gives 2, 4 and 6 bytes,
    ''' so the text is cut to two characters.
    ''' </summary>
    Private Sub MaxLength_Byte(sender As Object, e As EventArgs)
        ' Only text changed while the box has focus is trimmed; text set while another control has
        ' focus is left alone.
        If sender.Focused = False Then Exit Sub
        ' Setting Text below raises TextChanged again, and MaxLengthC makes that nested call
        ' return at once.
        If MaxLengthC Then Return
        Dim max As Integer = sender.MaxLength
        For index = 1 To sender.TextLength
            Dim bytes As Byte() = Encoding.Default.GetBytes(sender.Text.Substring(0, index))
            If bytes.Length > max Then
                MaxLengthC = True
                sender.Text = sender.Text.Substring(0, index - 1)
                MaxLengthC = False
                ' The caret goes to the end of the kept text, then a Right key press is queued.
                sender.Select(index - 1, 0)
                SendKeys.Send("{RIGHT}")
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Widens the drop-down list to its widest item, never below the box's own width. Owner-drawn
    ''' lists add 21 pixels plus about 5% of the text width. For example, a 200-pixel item becomes
    ''' 200 + 21 + 10.2, which is stored as 231.
    ''' </summary>
    Sub ComboDropDownWidth(sender As Object, e As EventArgs)
        Dim w As Integer = sender.Width
        Dim temp As Integer = 0

        For Each s In sender.Items
            temp = TextRenderer.MeasureText(s.ToString(), sender.Font).Width
            If Not sender.DrawMode = DrawMode.Normal Then temp += 21 + (temp * 0.051)
            If temp > w Then w = temp
        Next
        sender.DropDownWidth = w
    End Sub
    ''' <summary>
    ''' Sizes the open combo cell's list to its widest item, measured with the grid's font. The list
    ''' is never narrower than the column.
    ''' </summary>
    Sub ComboDropDownWidth_Spread(Spread As FarPoint.Win.Spread.FpSpread, e As FarPoint.Win.Spread.EditorNotifyEventArgs)

        Dim cellW As Integer
        Dim t As Integer
        Dim cbo As FarPoint.Win.Spread.CellType.ComboBoxCellType = Nothing
        Dim sv As FarPoint.Win.Spread.SheetView = Spread.ActiveSheet
        cellW = sv.Columns(e.Column).Width
        ' A combo type on the cell wins over one on the column, then the row, then the sheet default.
        If TypeOf sv.Cells(e.Row, e.Column).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
            cbo = sv.Cells(e.Row, e.Column).CellType
        Else
            If TypeOf sv.Columns(e.Column).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                cbo = sv.Columns(e.Column).CellType
            ElseIf TypeOf sv.Rows(e.Row).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                cbo = sv.Rows(e.Row).CellType
            ElseIf TypeOf sv.DefaultStyle.CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                cbo = sv.DefaultStyle.CellType
            End If
            sv = Nothing
        End If
        For Each s In cbo.Items
            t = TextRenderer.MeasureText(s.ToString(), Spread.Font).Width
            If t > cellW Then cellW = t
        Next
        ' ListWidth is set on the cell type object that was found, so every cell using that same
        ' object gets the new width.
        cbo.ListWidth = cellW
    End Sub
End Class
