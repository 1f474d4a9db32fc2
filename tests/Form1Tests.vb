Public Class Form1Tests
    Private ReadOnly Workbook As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Stock.xlsx")

    ' Clicks Open and then the file dialog's button with the given text.
    Private Sub ClickOpen(form As MyExcel.Form1, dialogButton As String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If dialog.Text = "Open" Then
                                           timer.Stop()
                                           FindButton(dialog, dialogButton).PerformClick()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        form.Button3.PerformClick()
    End Sub

    Private Function FindButton(parent As Control, text As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = text Then Return child
            Dim found As Button = FindButton(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OpenListsEverySheetAndCancelLeavesTheListEmpty()
        Using form As New MyExcel.Form1()
            form.Show()
            form.OpenFileDialog1.FileName = Workbook
            ClickOpen(form, "Open")
            Assert.Equal({"Fruit$", "'Q1 [stock]$'"}, form.cmbSheets.Items.Cast(Of String)())
            ClickOpen(form, "Cancel")
            Assert.Empty(form.cmbSheets.Items)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingASheetShowsItsRowsUnderItsHeaderRow()
        Using form As New MyExcel.Form1()
            form.Show()
            form.OpenFileDialog1.FileName = Workbook
            form.cmbSheets.Items.Add("'Q1 [stock]$'")
            form.cmbSheets.SelectedIndex = 0
            Dim grid As DataGridView = form.DataGridView1
            Assert.Equal({"Item", "Stock"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal({"Pen", "12", "Ink", "4"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.FormattedValue.ToString)))
        End Using
    End Sub
End Class
