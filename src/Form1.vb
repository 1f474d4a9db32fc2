' Lists the worksheets of a chosen Excel workbook through the ACE OLE DB provider and shows the
' selected sheet in a grid. Button3 picks the file and fills the sheet combo box from the
' provider's table schema. The combo's selection handler then reopens the file through
' OpenFileDialog1.FileName, so it depends on Button3 having run first.
Imports System.Data.OleDb

Public Class Form1
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim ObjConn As OleDbConnection
        Dim ObjDT As DataTable
        Dim Row As DataRow
        Dim MyException As Exception
        cmbSheets.Items.Clear()

        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        ' Each filter entry is a description|pattern pair, so the dialog offers two choices: .xlsx
        ' and .xls.
        OpenFileDialog1.Filter = "Microsoft Office Excel 2007|*.xlsx|Microsoft Office Excel 972003|*.xls"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ObjDT = Nothing
        Try
            ' "Excel 8.0" opens the old .xls format; HDR=YES takes the first sheet row as column names.
            ObjConn = New OleDbConnection("PROVIDER=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties=""" & If(OpenFileDialog1.FileName.ToLower.EndsWith(".xls"), "Excel 8.0", "Excel 12.0 Xml") & ";HDR=YES"";")
            ObjConn.Open()
            ' The restriction array filters on the fourth schema column, the table type, and keeps
            ' only "TABLE" rows.
            ObjDT = ObjConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For Each Row In ObjDT.Rows
                ' Worksheet names end in "$", or in "$'" when the provider quotes a name
                ' containing spaces, so names without the "$" are skipped.
                If Row("TABLE_NAME").ToString.EndsWith("$") Or Row("TABLE_NAME").ToString.EndsWith("$'") Then
                    cmbSheets.Items.Add(Row("TABLE_NAME").ToString)
                End If
            Next
            cmbSheets.Text = "Choose Sheet"
            ObjConn.Close()
        Catch MyException
            MsgBox(MyException.ToString)
        Finally

        End Try

    End Sub

    Private Sub cmbSheets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSheets.SelectedIndexChanged
        Try
            Dim ConStr As String = "PROVIDER=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties=""" & If(OpenFileDialog1.FileName.ToLower.EndsWith(".xls"), "Excel 8.0", "Excel 12.0 Xml") & ";HDR=YES"";"
            ' Doubling "]" escapes it inside the bracketed name: Sheet]1$ becomes [Sheet]]1$].
            Dim sql As String = String.Format("SELECT * FROM [{0}]", cmbSheets.Text.Replace("]", "]]"))
            Dim objConn As New OleDbConnection(ConStr)
            Dim da As New OleDbDataAdapter(sql, objConn)

            objConn.Close()
            da.TableMappings.Add("Table", "Net-informations.com")

            DataGridView1.DataSource = Nothing
            DataGridView1.Rows.Clear()

            Dim dbDataSet As New DataSet()

            ' Fill opens the closed connection itself and closes it afterwards, and the mapping
            ' above sets the name of the resulting table.
            da.Fill(dbDataSet)
            DataGridView1.DataSource = dbDataSet.Tables(0)


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
