''' <summary>
''' Tests Form1 by clicking Button3 and setting the sheet combo's selection, while a timer answers
''' any dialog these actions raise, then checking the listed sheet names and the grid's contents for
''' both .xlsx and .xls workbooks. Answering starts the timer, runs the action and stops it.
''' FindButton gives each tick the button it should click.
''' </summary>
Public Class Form1Tests
    Private ReadOnly Workbook As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Stock.xlsx")

    ' Runs the action while a timer clicks the file dialog's button with the given text, and OK on an error's message box.
    Private Sub Answering(form As MyExcel.Form1, dialogButton As String, action As Action)
        ' Tick is a Windows Forms timer event, so it fires only while a message loop runs, such as
        ' a modal dialog's loop inside the action.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' ToArray takes a snapshot, because clicking a button can close
                                   ' a form while the loop runs.
                                   For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       ' A form titled "Open" gets the requested button, any other
                                       ' form gets OK, and "?." skips forms that lack that button.
                                       If dialog IsNot form Then FindButton(dialog, If(dialog.Text = "Open", dialogButton, "OK"))?.PerformClick()
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Stop()
    End Sub

    ''' <summary>
    ''' Searches depth-first through nested controls and returns the first match.
    ''' </summary>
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
            Answering(form, "Open", AddressOf form.Button3.PerformClick)
            ' "Q1 [stock]" holds spaces and brackets, so its name comes quoted.
            Assert.Equal({"Fruit$", "'Q1 [stock]$'"}, form.cmbSheets.Items.Cast(Of String)())
            Answering(form, "Cancel", AddressOf form.Button3.PerformClick)
            Assert.Empty(form.cmbSheets.Items)
            form.OpenFileDialog1.FileName = IO.Path.ChangeExtension(Workbook, "xls")
            Answering(form, "Open", AddressOf form.Button3.PerformClick)
            Assert.Equal({"Fruit$", "'Q1 stock$'"}, form.cmbSheets.Items.Cast(Of String)())
        End Using
    End Sub

    <Theory>
    <InlineData("xlsx", "'Q1 [stock]$'")>
    <InlineData("xls", "'Q1 stock$'")>
    Public Sub ChoosingASheetShowsItsRowsUnderItsHeaderRow(extension As String, sheet As String)
        Using form As New MyExcel.Form1()
            form.Show()
            form.OpenFileDialog1.FileName = IO.Path.ChangeExtension(Workbook, extension)
            ' The sheet is added by hand so that selecting it loads rows without listing the
            ' workbook first.
            form.cmbSheets.Items.Add(sheet)
            Answering(form, "Open", Sub() form.cmbSheets.SelectedIndex = 0)
            Dim grid As DataGridView = form.DataGridView1
            Assert.Equal({"Item", "Stock"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            ' Skips the grid's new-row placeholder and reads the cells row by row.
            Assert.Equal({"Pen", "12", "Ink", "4"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.FormattedValue.ToString)))
        End Using
    End Sub
End Class
