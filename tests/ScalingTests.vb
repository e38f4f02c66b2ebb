''' <summary>
''' Checks that the children of a form hosting UserResizeControl keep their designed proportions as
''' the form's client area changes. Each test builds the form through Hosting, changes ClientSize
''' and lets Pump run the messages. It then compares the children's bounds with Designed run through
''' Scaled, which follows the live client size. Window messages sent through SendMessage stand in
''' for the system minimizing or restoring the form, starting a size command or notifying the
''' parent. Tag flags on children, or on the control itself, switch parts of the scaling off.
''' </summary>
Public Class ScalingTests

    ''' <summary>
    ''' These are the Win32 message numbers as delivered to the form's handle; the wParam of WM_SIZE
    ''' tells minimized (1) from restored (0).
    ''' </summary>
    Private Const WM_SIZE As Integer = &H5
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const WM_PARENTNOTIFY As Integer = &H210
    Private Const WM_LBUTTONDOWN As Integer = &H201

    ''' <summary>
    ''' Laid out against the 400x300 BaseSize the form has when the control loads.
    ''' </summary>
    Private ReadOnly Designed As New Rectangle(40, 30, 100, 50)

    <Fact>
    Sub ChildrenScaleWithTheForm()
        Dim Inner As New Panel With {.Bounds = New Rectangle(10, 10, 20, 20)}
        Dim Outer As New Panel With {.Bounds = Designed}
        Outer.Controls.Add(Inner)
        Using f As Form = ShowForm(New UserResizeControl, Outer)
            f.ClientSize = New Size(800, 450)
            Pump()
            ' Going from 400x300 to 800x450 doubles X and width and multiplies Y and height by
            ' 1.5, so Designed becomes (80, 45, 200, 75) when the client area keeps that size.
            Assert.Equal(Scaled(Designed, f), Outer.Bounds)
            ' Inner, nested in Outer, is scaled by the same ratios within its parent.
            Assert.Equal(Scaled(New Rectangle(10, 10, 20, 20), f), Inner.Bounds)
        End Using
    End Sub

    <Fact>
    Sub FormOpeningMaximizedIsScaledAtOnce()
        ' With no window manager Mono maximizes nothing, so the form opens at a maximized size.
        Dim Child As New Panel With {.Bounds = Designed}
        Dim Resizer As New UserResizeControl
        Dim AtLoad As Rectangle
        Using f As Form = NewForm(Resizer, Child)
            f.ClientSize = New Size(800, 600)
            f.WindowState = FormWindowState.Maximized
            ' Added once the control has loaded, this runs right after the control's own Load handler.
            AddHandler Resizer.Load, Sub() AddHandler f.Load, Sub() AtLoad = Child.Bounds
            f.Show()
            ' At 800x600 both axes double, so (40, 30, 100, 50) must already be (80, 60, 200, 100)
            ' when the form's Load handlers run, before any later resize.
            Assert.Equal(New Rectangle(80, 60, 200, 100), AtLoad)
        End Using
    End Sub

    <Fact>
    Sub SizeCommandRecordsTheBaselineAgain()
        Dim Child As New Panel With {.Bounds = Designed}
        Using f As Form = ShowForm(New UserResizeControl, Child)
            f.ClientSize = New Size(800, 600)
            Pump()
            ' The child is moved by hand after scaling, so the baseline taken next records this
            ' rectangle instead of the scaled Designed one.
            Child.Bounds = New Rectangle(100, 100, 100, 100)
            Dim Baseline As Size = f.ClientSize
            SendMessage(f, WM_SYSCOMMAND, &HF002)
            f.ClientSize = BaseSize
            Pump()
            ' Back at about 400x300 from a baseline of 800x600, the hand-set (100, 100, 100, 100)
            ' halves to about (50, 50, 50, 50).
            Assert.Equal(Scaled(New Rectangle(100, 100, 100, 100), f, Baseline), Child.Bounds)
        End Using
    End Sub

    <Fact>
    Sub FormIsSetUpAroundTheControl()
        Dim Resizer As New UserResizeControl With {.Name = "Resizer"}
        Using f As New Form With {.AutoScaleMode = AutoScaleMode.None}
            f.Controls.Add(Resizer)
            f.Controls.Add(New Button)
            Resizer.TopLevelSize = New Size(500, 350)
            ' Setting TopLevelSize sizes the form's client area at once, before the form is shown.
            Assert.Equal(New Size(500, 350), f.ClientSize)
            Resizer.Dock = DockStyle.Top
            ' The control replaces any other Dock with Fill.
            Assert.Equal(DockStyle.Fill, Resizer.Dock)
            Assert.Equal(0, f.Controls.GetChildIndex(Resizer))
            f.Show()
            Pump()
            Assert.Equal(New Size(2500, 1500), f.MaximumSize)
            Assert.Equal(f.ClientSize, Resizer.Size)
            Assert.False(Resizer.Enabled)
            Assert.False(Resizer.TabStop)
            ' Once loaded, the control has moved from index 0 to behind the button, filling the
            ' client area, disabled and out of the tab order.
            Assert.Equal(1, f.Controls.GetChildIndex(Resizer))
        End Using
    End Sub

    <Fact>
    Sub TagFlagsOnChildren()
        ' Tag flags are separated by spaces: "-a" leaves a child alone, "-l" and "-t" keep its
        ' left and top, "-w" and "-h" keep its width and height, and "-c" scales the child but not
        ' its own children.
        Dim Skipped As New Panel With {.Bounds = Designed, .Tag = "-a"}
        Dim KeepLeftTop As New Panel With {.Bounds = Designed, .Tag = "-l -t"}
        Dim KeepSize As New Panel With {.Bounds = Designed, .Tag = "-w -h"}
        Dim NoWalk As New Panel With {.Bounds = Designed, .Tag = "-c"}
        Dim Inner As New Panel With {.Bounds = New Rectangle(10, 10, 20, 20)}
        NoWalk.Controls.Add(Inner)
        Using f As Form = ShowForm(New UserResizeControl, Skipped, KeepLeftTop, KeepSize, NoWalk)
            f.ClientSize = New Size(800, 600)
            Pump()
            Dim Full As Rectangle = Scaled(Designed, f)
            Assert.Equal(Designed, Skipped.Bounds)
            Assert.Equal(New Rectangle(Designed.Location, Full.Size), KeepLeftTop.Bounds)
            Assert.Equal(New Rectangle(Full.Location, Designed.Size), KeepSize.Bounds)
            Assert.Equal(Full, NoWalk.Bounds)
            Assert.Equal(New Rectangle(10, 10, 20, 20), Inner.Bounds)
        End Using
    End Sub

    <Fact>
    Sub DockedAnchoredAndClosedSlidePanelChildren()
        Dim Docked As New Panel With {.Width = 100, .Dock = DockStyle.Left}
        Dim Anchored As New Panel With {.Bounds = Designed, .Anchor = AnchorStyles.Left Or AnchorStyles.Right}
        Dim Slide As New DevComponents.DotNetBar.SlidePanel With {.Bounds = Designed}
        Slide.IsOpen = False
        Using f As Form = ShowForm(New UserResizeControl, Docked, Anchored, Slide)
            f.ClientSize = New Size(800, 600)
            Pump()
            ' A left-docked panel gets a scaled width, while docking keeps it at the left edge at
            ' the full client height.
            Assert.Equal(New Rectangle(0, 0, Scaled(Designed, f).Width, f.ClientSize.Height), Docked.Bounds)
            ' An anchored child keeps its left edge rather than being moved by the scaling.
            Assert.Equal(Designed.X, Anchored.Left)
            ' A closed SlidePanel is scaled through OpenBounds rather than its off-screen bounds,
            ' so opening it puts it at the scaled place.
            Assert.Equal(Scaled(Designed, f), Slide.OpenBounds)
            Slide.IsOpen = True
            Assert.Equal(Scaled(Designed, f), Slide.Bounds)
        End Using
    End Sub

    <Fact>
    Sub TagOnTheControlItselfStopsScaling()
        Dim Child As New Panel With {.Bounds = Designed}
        Using f As Form = ShowForm(New UserResizeControl With {.Tag = "-a"}, Child)
            f.ClientSize = New Size(800, 600)
            Pump()
            ' "-a" on the control itself leaves every child at its designed bounds.
            Assert.Equal(Designed, Child.Bounds)
        End Using
    End Sub

    <Fact>
    Sub MinimizingSizeMessagePausesScalingAndTheNextResumesIt()
        Dim Child As New Panel With {.Bounds = Designed}
        Using f As Form = ShowForm(New UserResizeControl, Child)
            Dim Loaded As Rectangle = Child.Bounds
            SendMessage(f, WM_SIZE, 1)
            f.ClientSize = New Size(800, 600)
            Pump()
            ' After the minimized WM_SIZE, a resize leaves the child where it was at load.
            Assert.Equal(Loaded, Child.Bounds)
            SendMessage(f, WM_SIZE, 0)
            f.ClientSize = New Size(600, 450)
            Pump()
            ' The restored WM_SIZE resumes scaling, and the new size is measured from the designed
            ' baseline, not from the size reached while paused.
            Assert.Equal(Scaled(Designed, f), Child.Bounds)
        End Using
    End Sub

    <Fact>
    Sub ParentNotifySendsTheControlBackUnlessLeftClick()
        Dim Resizer As New UserResizeControl
        Using f As Form = ShowForm(Resizer, New Button)
            Resizer.BringToFront()
            SendMessage(f, WM_PARENTNOTIFY, WM_LBUTTONDOWN)
            ' A left-button press reported through WM_PARENTNOTIFY leaves the control in front at
            ' index 0.
            Assert.Equal(0, f.Controls.GetChildIndex(Resizer))
            SendMessage(f, WM_PARENTNOTIFY, 1)
            ' Any other notification sends it back behind the button.
            Assert.Equal(1, f.Controls.GetChildIndex(Resizer))
        End Using
    End Sub

    <Fact>
    Sub ListenerReattachesWhenTheFormHandleIsRecreated()
        Dim Child As New Panel With {.Bounds = Designed}
        Dim Resizer As New UserResizeControl
        Using f As Form = ShowForm(Resizer, Child)
            ' Mono raises the control's Load again with the new handle: this keeps it from attaching
            ' a listener of its own, so only the first one can hear the message below.
            Resizer.UseCtrlResize = False
            ' RecreateHandle is protected, so it is reached through reflection; the form gets a
            ' new window handle.
            GetType(Control).GetMethod("RecreateHandle", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
            Pump()
            Dim Loaded As Rectangle = Child.Bounds
            SendMessage(f, WM_SIZE, 1)
            f.ClientSize = New Size(800, 600)
            Pump()
            ' The minimized message still pauses scaling, so the first listener has followed the
            ' form onto its new handle.
            Assert.Equal(Loaded, Child.Bounds)
        End Using
    End Sub

End Class
