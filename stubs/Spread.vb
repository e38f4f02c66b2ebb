' Stand-in for FarPoint Spread for Windows Forms, a grid control that no registry here serves.
' It holds only the types and members that UserResizeControl, its example and its tests use.

Namespace FarPoint.Win.Spread

    Public Class FpSpread
        Inherits Control

        Public ReadOnly Property Sheets As New List(Of SheetView)

        ''' <summary>
        ''' The sheet shown: the first one.
        ''' </summary>
        Public ReadOnly Property ActiveSheet() As SheetView
            Get
                Return Sheets(0)
            End Get
        End Property

        Public Event ComboDropDown As EventHandler(Of EditorNotifyEventArgs)

        ''' <summary>
        ''' Stands in for the user opening the list of the combo cell at row, column of the active
        ''' sheet: raises ComboDropDown for it, as the grid does. No list is drawn.
        ''' </summary>
        Public Sub OpenComboList(ByVal row As Integer, ByVal column As Integer)
            RaiseEvent ComboDropDown(Me, New EditorNotifyEventArgs(row, column))
        End Sub

        ' Draws the edges of the active sheet's row header and columns, so that their widths show.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Sheets.Count = 0 Then Exit Sub
            e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1)
            Dim x As Integer = 0
            For Each col As Column In ActiveSheet.RowHeader.Columns.Concat(ActiveSheet.Columns)
                x += col.Width
                e.Graphics.DrawLine(Pens.Gray, x, 0, x, Height)
            Next
        End Sub
    End Class

    Public Class EditorNotifyEventArgs
        Inherits EventArgs

        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class SheetView
        Public ReadOnly Property Columns As New List(Of Column)
        Public ReadOnly Property RowHeader As New RowHeader
        Public ReadOnly Property DefaultStyle As New StyleInfo
        Private ReadOnly CellTable As New Dictionary(Of Point, Cell)
        Private ReadOnly RowTable As New Dictionary(Of Integer, Row)

        Public Property ColumnCount() As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal value As Integer)
                Do While Columns.Count < value
                    Columns.Add(New Column)
                Loop
                Columns.RemoveRange(value, Columns.Count - value)
            End Set
        End Property

        Public Function GetColumnWidth(ByVal column As Integer) As Integer
            Return Columns(column).Width
        End Function

        Public Sub SetColumnWidth(ByVal column As Integer, ByVal width As Integer)
            Columns(column).Width = width
        End Sub

        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Dim key As New Point(column, row)
                If Not CellTable.ContainsKey(key) Then CellTable(key) = New Cell
                Return CellTable(key)
            End Get
        End Property

        Public ReadOnly Property Rows(ByVal row As Integer) As Row
            Get
                If Not RowTable.ContainsKey(row) Then RowTable(row) = New Row
                Return RowTable(row)
            End Get
        End Property
    End Class

    Public Class RowHeader
        Public ReadOnly Property Columns As New List(Of Column) From {New Column With {.Width = 40}}
    End Class

    Public Class Column
        Public Property Width As Integer = 60
        Public Property CellType As Object
    End Class

    Public Class Cell
        Public Property CellType As Object
    End Class

    Public Class Row
        Public Property CellType As Object
    End Class

    Public Class StyleInfo
        Public Property CellType As Object
    End Class

    Public Class SpreadHScrollBar
        Inherits Control
    End Class

    Public Class SpreadVScrollBar
        Inherits Control
    End Class

End Namespace

Namespace FarPoint.Win.Spread.CellType

    Public Class ComboBoxCellType
        Public Property Items As String()
        Public Property ListWidth As Integer
    End Class

End Namespace
