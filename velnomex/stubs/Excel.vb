' Stands in for Excel's COM interop (Microsoft.Office.Interop.Excel), which this machine lacks: only
' what the forms call to learn a workbook's first sheet name. ExcelDataReader reads the names; a .csv
' file has one sheet named after the file, as Excel names it.
Namespace Global.Microsoft.Office.Interop.Excel
    Public Class Application
        Public ReadOnly Workbooks As New Workbooks
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(Filename As String) As Workbook
            Dim book As New Workbook
            Using rd = System.Data.OleDb.OleDbDataAdapter.OpenBook(Filename)
                Do
                    book.names.Add(If(Filename.EndsWith(".csv", StringComparison.OrdinalIgnoreCase), IO.Path.GetFileNameWithoutExtension(Filename), rd.Name))
                Loop While rd.NextResult()
            End Using
            Return book
        End Function
    End Class

    Public Class Workbook
        Friend names As New List(Of String)
        ''' <summary>Worksheets(1) is the first sheet.</summary>
        Public ReadOnly Property Worksheets(index As Integer) As Worksheet
            Get
                Return New Worksheet With {.Name = names(index - 1)}
            End Get
        End Property
        Public Sub Close()
        End Sub
    End Class

    Public Class Worksheet
        Public Name As String
    End Class
End Namespace
