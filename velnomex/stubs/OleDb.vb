' Stands in for the ACE OLE DB provider (System.Data.OleDb), which this machine lacks. It answers only
' the SQL the forms send: select * from [Sheet$] or from a table, with WHERE [column] like ? or WHERE
' id=?, and on a table's .csv insert into t (columns) values (?, ..) or update t set column=?, .. WHERE
' id=?. Data Source is an .xlsx, .xls or .csv file, or a folder holding one <table>.csv per table; the
' first row gives the column names. ExcelDataReader reads the files. OleDbDataReader and OleDbException
' stay System.Data's.
Imports System.Text.RegularExpressions
Imports ExcelDataReader

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Public ConnectionString As String
        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>Each command reads and writes its file itself.</summary>
        Public Sub Open()
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of Object)
        Public Function AddWithValue(name As String, value As Object) As Object
            Add(value)
            Return value
        End Function
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection
        Public Sub New(Optional cmdText As String = Nothing, Optional connection As OleDbConnection = Nothing)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>An insert gives its row the next id (the largest plus one); the whole table is then written back, every value quoted.</summary>
        Public Function ExecuteNonQuery() As Integer
            Dim q = Regex.Match(CommandText, "^\s*(?:insert into\s*(\w+)\s*\(([^)]*)\)\s*values\s*\([?,\s]*\)|update\s*(\w+)\s*set\s*(.+?)\s*where\s*id\s*=\s*\?)\s*$", RegexOptions.IgnoreCase)
            If Not q.Success Then Throw New InvalidOperationException("Syntax error in query: " & CommandText)
            Dim src = Regex.Match(Connection.ConnectionString, "Data Source=([^;]*)").Groups(1).Value
            Dim tbl = q.Groups(1).Value & q.Groups(3).Value
            Dim t = OleDbDataAdapter.ReadSheet(src, tbl)
            Dim cols = Regex.Matches(q.Groups(2).Value & q.Groups(4).Value, "\w+")
            Dim id = If(q.Groups(1).Success, t.Select().Select(Function(r) CInt(r("id"))).DefaultIfEmpty().Max() + 1, Parameters(cols.Count))
            If q.Groups(1).Success Then t.Rows.Add().Item("id") = id
            Dim rows = t.Select().Where(Function(r) CStr(r("id")) = CStr(id)).ToArray()
            For Each r In rows
                For i = 0 To cols.Count - 1
                    r(cols(i).Value) = Parameters(i)
                Next
            Next
            IO.File.WriteAllLines(OleDbDataAdapter.SheetFile(src, tbl), {String.Join(",", t.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))}.Concat(t.Select().Select(Function(r) String.Join(",", r.ItemArray.Select(Function(v) """" & Convert.ToString(v).Replace("""", """""") & """")))))
            Return rows.Length
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As New OleDbCommand
        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand.CommandText = selectCommandText
            SelectCommand.Connection = selectConnection
        End Sub

        Public Function Fill(dataSet As DataSet, Optional srcTable As String = "Table") As Integer
            Dim q = Regex.Match(SelectCommand.CommandText, "^\s*select \* from\s*(?:\[([^\]]+?)\$?\]|(\w+))\s*(?:where\s*\[?([^\]=]+?)\]?\s*(like|=)\s*\?)?\s*$", RegexOptions.IgnoreCase)
            If Not q.Success Then Throw New InvalidOperationException("Syntax error in query: " & SelectCommand.CommandText)
            Dim src = Regex.Match(SelectCommand.Connection.ConnectionString, "Data Source=([^;]*)").Groups(1).Value
            Dim t = ReadSheet(src, q.Groups(1).Value & q.Groups(2).Value)
            t.TableName = srcTable
            If q.Groups(3).Success Then
                Dim p = SelectCommand.Parameters(0)
                Dim pat = New Regex("^" & Regex.Escape(p).Replace("%", ".*").Replace("_", ".") & "$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                For Each r As DataRow In t.Select()
                    Dim v = r(q.Groups(3).Value)
                    If IsDBNull(v) OrElse If(q.Groups(4).Value = "=", CStr(v) <> CStr(p), Not pat.IsMatch(CStr(v))) Then r.Delete()
                Next
                t.AcceptChanges()
            End If
            dataSet.Tables.Add(t)
            Return t.Rows.Count
        End Function

        ''' <summary>The named sheet of a workbook, any csv file's one sheet, or table.csv in a folder.</summary>
        Friend Shared Function ReadSheet(src As String, sheet As String) As DataTable
            src = SheetFile(src, sheet)
            Using rd = OpenBook(src)
                Do While rd.Name <> sheet AndAlso Not src.EndsWith(".csv", StringComparison.OrdinalIgnoreCase)
                    If Not rd.NextResult() Then Throw New InvalidOperationException("The Microsoft Access database engine could not find the object '" & sheet & "$'.")
                Loop
                Dim t As New DataTable
                If Not rd.Read() Then Return t
                For i = 0 To rd.FieldCount - 1
                    t.Columns.Add(If(Convert.ToString(rd.GetValue(i)) = "", "F" & (i + 1), Convert.ToString(rd.GetValue(i))), GetType(Object))
                Next
                Do While rd.Read()
                    Dim vals(t.Columns.Count - 1) As Object
                    For i = 0 To vals.Length - 1
                        vals(i) = If(i < rd.FieldCount AndAlso rd.GetValue(i) IsNot Nothing, rd.GetValue(i), DBNull.Value)
                    Next
                    t.Rows.Add(vals)
                Loop
                Return t
            End Using
        End Function

        ''' <summary>The workbook or csv file itself, or table.csv (a table may be named with its .csv) in a folder.</summary>
        Friend Shared Function SheetFile(src As String, sheet As String) As String
            Return If(IO.Directory.Exists(src), IO.Path.Combine(src, If(sheet.EndsWith(".csv", StringComparison.OrdinalIgnoreCase), sheet, sheet & ".csv")), src)
        End Function

        Friend Shared Function OpenBook(path As String) As IExcelDataReader
            Dim fs = IO.File.Open(path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            If path.EndsWith(".csv", StringComparison.OrdinalIgnoreCase) Then Return ExcelReaderFactory.CreateCsvReader(fs)
            Return ExcelReaderFactory.CreateReader(fs)
        End Function
    End Class
End Namespace
