Imports System.ComponentModel
Imports System.Text
Imports DevComponents.DotNetBar.Controls

Public Class OptionTests

    ''' <summary>
    ''' Calls the protected OnMouseUp with a left click at (5, 5), so the control sees a click
    ''' without any real mouse input or change of focus.
    ''' </summary>
    Private Sub Click(ByVal Box As Control)
        Raise(Box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    <Fact>
    Sub TextIsSelectedOnEntryAndTheFirstClickReselectsItOnce()
        Dim Box As New TextBox With {.Text = "select me"}
        Dim Rich As New RichTextBoxEx With {.Text = "rich text", .Top = 50}
        Using f As Form = ShowForm(New UserResizeControl With {._SelectAllOption = True}, Box, Rich)
            ' Rich takes focus first, so that focusing Box next is an entry the control hears
            ' rather than focus Box already had.
            Rich.Focus()
            Pump()
            Box.Select(2, 0)
            Box.Focus()
            Pump()
            ' Entering Box selects all of its text, overriding the caret placed at 2 just before.
            Assert.Equal(Box.TextLength, Box.SelectionLength)
            Box.Select(2, 0)
            Click(Box)
            ' The first click after entry selects all again, even though the caret was moved in
            ' between.
            Assert.Equal(Box.TextLength, Box.SelectionLength)
            Box.Select(2, 0)
            Click(Box)
            ' A second click leaves the caret where the test put it, so the reselection happens
            ' once per entry.
            Assert.Equal(0, Box.SelectionLength)
            Rich.Focus()
            Pump()
            Rich.Select(2, 0)
            Click(Rich)
            Assert.Equal(Rich.TextLength, Rich.SelectionLength)
        End Using
    End Sub

    <Fact>
    Sub TypedTextIsCutAtMaxLengthInBytes()
        ' The expected text keeps as many whole characters as fit in MaxLength bytes under
        ' Encoding.Default; if each character took 3 bytes, 10 \ 3 = 3 characters would remain.
        Dim Wide As New String("가"c, 6)
        Dim Box As New TextBoxX With {.MaxLength = 10}
        Dim Other As New TextBox With {.MaxLength = 10, .Top = 50}
        Using f As Form = ShowForm(New UserResizeControl With {._MaxLength_Replace_ToByte = True}, Box, Other)
            Other.Text = Wide
            Box.Focus()
            Pump()
            Box.Text = Wide
            Pump()
            Assert.Equal(Wide.Substring(0, 10 \ Encoding.Default.GetByteCount("가")), Box.Text)
            ' Other got its text before any box had focus, and it keeps all six characters.
            Assert.Equal(Wide, Other.Text)
        End Using
    End Sub

    <Fact>
    Sub ComboListWidensToItsLongestItem()
        Dim Combo As New ComboBox With {.Width = 80}
        Dim Narrow As New ComboBoxEx With {.Width = 80, .Top = 50}
        Combo.Items.AddRange({"A", "An item far wider than its box"})
        Narrow.Items.Add("A")
        Using f As Form = ShowForm(New UserResizeControl With {._Combobox_DropDownWidth = True}, Combo, Narrow)
            ' Opening the list is simulated by calling the protected OnDropDown directly.
            Raise(Combo, "OnDropDown", EventArgs.Empty)
            Raise(Narrow, "OnDropDown", EventArgs.Empty)
            ' The list is exactly as wide as the widest item's measured text, with no margin
            ' added.
            Assert.Equal(TextRenderer.MeasureText("An item far wider than its box", Combo.Font).Width, Combo.DropDownWidth)
            ' When every item is narrower than the box, the list keeps the box's width.
            Assert.Equal(Narrow.Width, Narrow.DropDownWidth)
        End Using
    End Sub

    <Fact>
    Sub OwnerDrawnComboListGetsExtraWidth()
        Dim Combo As New ComboBox With {.Width = 80, .DrawMode = DrawMode.OwnerDrawFixed}
        Combo.Items.Add("An item far wider than its box")
        Using f As Form = ShowForm(New UserResizeControl With {._Combobox_DropDownWidth = True}, Combo)
            Raise(Combo, "OnDropDown", EventArgs.Empty)
            Dim t As Integer = TextRenderer.MeasureText("An item far wider than its box", Combo.Font).Width
            ' Owner-drawn lists add 21 plus 5.1% of the text width; for t = 200 that is CInt(200 +
            ' 21 + 10.2) = 231.
            Assert.Equal(CInt(t + 21 + t * 0.051), Combo.DropDownWidth)
        End Using
    End Sub

    <Fact>
    Sub SecondControlOnAFormLosesClientResizingAndIsNamed()
        Dim Box As New TextBox With {.Text = "not selected"}
        Dim First As New UserResizeControl With {.Name = "First"}
        Dim Second As New UserResizeControl With {.Name = "Second", ._SelectAllOption = True}
        Dim Message As String = Nothing
        ' Any form other than the host is taken to be a message box shown while the host loads.
        ' The timer records its text from the private msgbox_text field and closes it, so that the
        ' test can go on.
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick,
            Sub()
                For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Open.Name = "HostForm" Then Continue For
                    Message = Open.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Open)
                    Open.Close()
                Next
            End Sub
        Closer.Start()
        ' The designer adds the control made first last, so the walk meets First before Second.
        Using f As Form = NewForm(Second, Box, First)
            f.Show()
            Pump()
            Closer.Stop()
            ' The message names the host form.
            Assert.Contains("HostForm", Message)
            Box.Focus()
            Pump()
            Box.Select(2, 0)
            Click(Box)
            ' Second's _SelectAllOption has no effect here, so the click leaves the caret's empty
            ' selection.
            Assert.Equal(0, Box.SelectionLength)
        End Using
    End Sub

    <Fact>
    Sub PropertyGridSeesOnlyTheListedProperties()
        Dim Resizer As New UserResizeControl
        ' The control's TypeConverter is asked for its properties with a context whose Instance is
        ' the control, as a property grid would ask.
        Dim Names = TypeDescriptor.GetConverter(Resizer).GetProperties(New GridContext With {.Instance = Resizer}, Resizer, Nothing).
            Cast(Of PropertyDescriptor).Select(Function(p) p.Name).OrderBy(Function(n) n, StringComparer.Ordinal)
        ' Ordinal order puts the underscore names last: "_" (0x5F) sorts after every capital
        ' letter, so "UseCtrlResize" comes before "_Combobox_DropDownWidth".
        Assert.Equal({"Name", "Tag", "TopLevelSize", "UseCtrlResize", "_Combobox_DropDownWidth", "_MaxLength_Replace_ToByte",
                      "_SelectAllOption", "_Spread_DropDownWidth"}, Names)
    End Sub

    ''' <summary>
    ''' What a property grid hands a TypeConverter: the object whose properties it shows.
    ''' </summary>
    Private Class GridContext
        Implements ITypeDescriptorContext
        Public Property Instance As Object Implements ITypeDescriptorContext.Instance
        ''' <summary>
        ''' Container and PropertyDescriptor stay Nothing and GetService finds nothing, so the
        ''' converter gets no designer services; OnComponentChanging always allows the change.
        ''' </summary>
        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub
        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function
        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Nothing
        End Function
    End Class

End Class
