' Stand-in for DevComponents DotNetBar, a Windows Forms control suite that no registry here serves.
' It holds only the types and members that UserResizeControl uses.

Namespace DevComponents.DotNetBar

    Public Class DockSite
        Inherits Control
    End Class

    Public Class RibbonControl
        Inherits Control
    End Class

    Public Class ExpandableSplitter
        Inherits Control
    End Class

    ''' <summary>
    ''' A panel that slides out of the way when closed and back to OpenBounds when opened.
    ''' </summary>
    Public Class SlidePanel
        Inherits Panel

        Private PanelOpen As Boolean = True
        Private ClosedOpenBounds As Rectangle

        Public Property IsOpen() As Boolean
            Get
                Return PanelOpen
            End Get
            Set(ByVal value As Boolean)
                If value = PanelOpen Then Exit Property
                If value Then
                    PanelOpen = True
                    Bounds = ClosedOpenBounds
                Else
                    ClosedOpenBounds = Bounds
                    PanelOpen = False
                    Left = -Width
                End If
            End Set
        End Property

        ''' <summary>
        ''' The bounds the panel has when open: its live bounds while open, the kept ones while closed.
        ''' </summary>
        Public Property OpenBounds() As Rectangle
            Get
                If PanelOpen Then Return Bounds
                Return ClosedOpenBounds
            End Get
            Set(ByVal value As Rectangle)
                ClosedOpenBounds = value
                If PanelOpen Then Bounds = value
            End Set
        End Property
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Controls

    Public Class TextBoxX
        Inherits TextBox
    End Class

    Public Class RichTextBoxEx
        Inherits RichTextBox
    End Class

    Public Class ComboBoxEx
        Inherits ComboBox
    End Class

End Namespace

Namespace DevComponents.DotNetBar.ScrollBar

    Public Class VScrollBarAdv
        Inherits Control
    End Class

    Public Class HScrollBarAdv
        Inherits Control
    End Class

End Namespace
