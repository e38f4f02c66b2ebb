<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ComboBoxCellType1 As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType()
        Me.UserResizeControl1 = New UserResizeControl.UserResizeControl()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.FpSpread1 = New FarPoint.Win.Spread.FpSpread()
        Me.FpSpread1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.SlidePanel1 = New DevComponents.DotNetBar.SlidePanel()
        Me.SuspendLayout()
        '
        'UserResizeControl1
        '
        Me.UserResizeControl1.Name = "UserResizeControl1"
        Me.UserResizeControl1.TopLevelSize = New System.Drawing.Size(600, 400)
        Me.UserResizeControl1._SelectAllOption = True
        Me.UserResizeControl1._MaxLength_Replace_ToByte = True
        Me.UserResizeControl1._Combobox_DropDownWidth = True
        Me.UserResizeControl1._Spread_DropDownWidth = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(20, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(200, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "Select all on entry"
        '
        'TextBoxX1
        '
        Me.TextBoxX1.Location = New System.Drawing.Point(240, 20)
        Me.TextBoxX1.MaxLength = 10
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxX1.TabIndex = 1
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"Short", "An item much wider than the box that holds it"})
        Me.ComboBox1.Location = New System.Drawing.Point(20, 60)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'FpSpread1
        '
        Me.FpSpread1.Location = New System.Drawing.Point(20, 100)
        Me.FpSpread1.Name = "FpSpread1"
        Me.FpSpread1.Sheets.Add(Me.FpSpread1_Sheet1)
        Me.FpSpread1.Size = New System.Drawing.Size(400, 200)
        Me.FpSpread1.TabIndex = 3
        '
        'FpSpread1_Sheet1
        '
        ComboBoxCellType1.Items = New String() {"One", "A list item wider than its column"}
        Me.FpSpread1_Sheet1.ColumnCount = 3
        Me.FpSpread1_Sheet1.Columns(2).CellType = ComboBoxCellType1
        '
        'SlidePanel1
        '
        Me.SlidePanel1.Location = New System.Drawing.Point(440, 100)
        Me.SlidePanel1.Name = "SlidePanel1"
        Me.SlidePanel1.Size = New System.Drawing.Size(140, 200)
        Me.SlidePanel1.TabIndex = 4
        Me.SlidePanel1.IsOpen = False
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.SlidePanel1)
        Me.Controls.Add(Me.FpSpread1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBoxX1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.UserResizeControl1)
        Me.Name = "MainForm"
        Me.Text = "UserResizeControl example"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UserResizeControl1 As UserResizeControl.UserResizeControl
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FpSpread1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents SlidePanel1 As DevComponents.DotNetBar.SlidePanel

End Class
