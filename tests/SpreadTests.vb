Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Public Class SpreadTests
    Implements IDisposable

    Private Function NewGrid(ByVal Tag As String) As FpSpread
        Dim Grid As New FpSpread With {.Bounds = New Rectangle(10, 10, 300, 150), .Tag = Tag}
        Grid.Sheets.Add(New SheetView With {.ColumnCount = 3})
        Return Grid
    End Function

    <Fact>
    Sub SheetColumnsScaleWithTheFormWidth()
        ' Writes both INI files with "Yes" as the value, a setting under which the test expects
        ' columns to scale.
        WriteSettings("Yes")
        Dim Grid As FpSpread = NewGrid(Nothing), Fixed As FpSpread = NewGrid("-f")
        Using f As Form = ShowForm(New UserResizeControl, Grid, Fixed)
            f.ClientSize = New Size(800, 450)
            Pump()
            Dim Ratio As Double = f.ClientSize.Width / BaseSize.Width
            ' With the width doubled to 800, a 60-pixel column becomes 120 and the 40-pixel row
            ' header becomes 80; the "-f" grid keeps its columns at 60.
            Assert.Equal(CInt(60 * Ratio), Grid.Sheets(0).GetColumnWidth(2))
            Assert.Equal(CInt(40 * Ratio), Grid.Sheets(0).RowHeader.Columns(0).Width)
            Assert.Equal(60, Fixed.Sheets(0).GetColumnWidth(2))
        End Using
    End Sub

    <Theory>
    <InlineData("eSetup.ini", "Y")>
    <InlineData("SuClient.ini", "Y")>
    <InlineData("", "N")>
    Sub ColumnScalingNeedsBothIniFilesAndY(ByVal Missing As String, ByVal Value141 As String)
        Dim BasePath As String = WriteSettings(Value141)
        If Missing = "eSetup.ini" Then IO.File.Delete(SetupIni)
        If Missing = "SuClient.ini" Then IO.File.Delete(IO.Path.Combine(BasePath, Missing))
        Dim Grid As FpSpread = NewGrid(Nothing)
        Using f As Form = ShowForm(New UserResizeControl, Grid)
            f.ClientSize = New Size(800, 450)
            Pump()
            Assert.Equal(60, Grid.Sheets(0).GetColumnWidth(2))
        End Using
    End Sub

    <Fact>
    Sub GridComboListWidensToItsLongestItem()
        Dim Grid As FpSpread = NewGrid(Nothing)
        Dim ColumnType As New ComboBoxCellType With {.Items = {"A", "A list item far wider than its column"}}
        Dim RowType As New ComboBoxCellType With {.Items = {"A row's list item far wider than its column"}}
        Dim DefaultType As New ComboBoxCellType With {.Items = {"A sheet's list item far wider than its column"}}
        Grid.Sheets(0).Columns(1).CellType = ColumnType
        Grid.Sheets(0).Rows(1).CellType = RowType
        Grid.Sheets(0).DefaultStyle.CellType = DefaultType
        Using f As Form = ShowForm(New UserResizeControl With {._Spread_DropDownWidth = True}, Grid)
            ' The list for (0, 1) takes column 1's type and (1, 0) takes row 1's type. (2, 0) has
            ' neither, so it takes the sheet's default style type.
            Grid.OpenComboList(0, 1)
            Grid.OpenComboList(1, 0)
            Grid.OpenComboList(2, 0)
            ' Each list width is exactly the measured width of its widest item in the grid's font.
            Assert.Equal(TextRenderer.MeasureText(ColumnType.Items(1), Grid.Font).Width, ColumnType.ListWidth)
            Assert.Equal(TextRenderer.MeasureText(RowType.Items(0), Grid.Font).Width, RowType.ListWidth)
            Assert.Equal(TextRenderer.MeasureText(DefaultType.Items(0), Grid.Font).Width, DefaultType.ListWidth)
        End Using
    End Sub

    <Fact>
    Sub CellComboTypeWinsOverTheColumnsAndListIsNoNarrowerThanTheColumn()
        Dim Grid As FpSpread = NewGrid(Nothing)
        Dim ColumnType As New ComboBoxCellType With {.Items = {"A list item far wider than its column"}}
        Dim CellType As New ComboBoxCellType With {.Items = {"A"}}
        Grid.Sheets(0).Columns(1).CellType = ColumnType
        Grid.Sheets(0).Cells(2, 1).CellType = CellType
        Using f As Form = ShowForm(New UserResizeControl With {._Spread_DropDownWidth = True}, Grid)
            Grid.OpenComboList(2, 1)
            ' A cell's own combo type is used first. Its only item, "A", is narrower than the
            ' column, so the list takes column 1's width of 60.
            Assert.Equal(60, CellType.ListWidth)
            ' The column's type is left untouched at 0.
            Assert.Equal(0, ColumnType.ListWidth)
        End Using
    End Sub

    ''' <summary>
    ''' xUnit disposes the class after each test, so eSetup.ini does not outlast the test that wrote
    ''' it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(SetupIni)
    End Sub

End Class
