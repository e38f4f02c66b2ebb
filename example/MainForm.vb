Public Class MainForm

    ' The stand-in grid has no list of its own to click: a click on it opens the combo cell's list.
    Private Sub FpSpread1_Click(sender As Object, e As EventArgs) Handles FpSpread1.Click
        FpSpread1.OpenComboList(0, 2)
    End Sub

End Class
