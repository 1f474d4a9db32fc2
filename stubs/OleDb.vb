' A stand-in for the Microsoft ACE OLE DB provider, a Windows component: it holds only the members
' that Form1 calls and hands the reading of .xlsx and .xls workbooks on to ExcelDataReader.
Namespace Global.System.Data.OleDb
    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Private ReadOnly DataSource As String
        Private ReadOnly ExtendedProperties As String
        ' One table for each sheet, named as the sheet, while the connection is open.
        Friend Sheets As DataSet

        Public Sub New(connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            DataSource = builder("Data Source")
            ExtendedProperties = builder("Extended Properties")
        End Sub

        Public Sub Open()
            Dim workbook As New DataSet()
            ' "Excel 8.0" reads the old .xls format, "Excel 12.0 Xml" the .xlsx format.
            Using stream As IO.Stream = IO.File.OpenRead(DataSource), reader = If(ExtendedProperties.StartsWith("Excel 8.0"), ExcelDataReader.ExcelReaderFactory.CreateBinaryReader(stream), ExcelDataReader.ExcelReaderFactory.CreateOpenXmlReader(stream))
                Do
                    Dim table As DataTable = workbook.Tables.Add(reader.Name)
                    ' HDR=YES: the first row gives the column names.
                    If reader.Read() Then
                        For i As Integer = 0 To reader.FieldCount - 1
                            table.Columns.Add(CStr(reader.GetValue(i)), GetType(Object))
                        Next
                    End If
                    While reader.Read()
                        Dim values(table.Columns.Count - 1) As Object
                        For i As Integer = 0 To values.Length - 1
                            values(i) = reader.GetValue(i)
                        Next
                        table.Rows.Add(values)
                    End While
                Loop While reader.NextResult()
            End Using
            Sheets = workbook
        End Sub

        Public Sub Close()
            Sheets = Nothing
        End Sub

        ' Every sheet is a TABLE, named "Sheet1$", or "'My Sheet$'" when the name holds another sign.
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim result As New DataTable()
            result.Columns.Add("TABLE_NAME")
            result.Columns.Add("TABLE_TYPE")
            For Each table As DataTable In Sheets.Tables
                Dim name As String = table.TableName & "$"
                If Text.RegularExpressions.Regex.IsMatch(table.TableName, "\W") Then name = "'" & name.Replace("'", "''") & "'"
                If restrictions(3) Is Nothing OrElse restrictions(3) = "TABLE" Then result.Rows.Add(name, "TABLE")
            Next
            Return result
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits Common.DataAdapter
        Private ReadOnly SelectCommandText As String
        Private ReadOnly Connection As OleDbConnection

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            Me.SelectCommandText = selectCommandText
            Connection = selectConnection
        End Sub

        ' Fills the "Table" mapping with the sheet of "SELECT * FROM [Sheet1$]".
        Public Overrides Function Fill(dataSet As DataSet) As Integer
            Dim start As Integer = SelectCommandText.IndexOf("["c) + 1
            Dim name As String = SelectCommandText.Substring(start, SelectCommandText.LastIndexOf("]"c) - start).Replace("]]", "]")
            If name.StartsWith("'") Then name = name.Substring(1, name.Length - 2).Replace("''", "'")
            name = name.Substring(0, name.Length - 1)
            Dim wasClosed As Boolean = Connection.Sheets Is Nothing
            If wasClosed Then Connection.Open()
            Try
                Return Fill(dataSet, "Table", Connection.Sheets.Tables(name).CreateDataReader(), 0, 0)
            Finally
                If wasClosed Then Connection.Close()
            End Try
        End Function
    End Class
End Namespace
