' Shows the first worksheet of the spreadsheet at excel_file_path in DataGridView1, filters it by
' one column as the user types, and copies the chosen row into the controls on imagelayout.
' LOAD_DB_DATA uses Excel automation only to learn the first sheet's name, stores the bracketed
' table name in table_name, and then reads the rows through OleDb. GET_FIELDS and Button2_Click
' reuse table_name, so Load must run LOAD_DB_DATA first. Search_DB_DATA repeats the sheet lookup
' and adds a LIKE filter. Every way out of the form re-enables imagelayout.
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Public Class show_data
    ''' <summary>
    ''' Bracketed OleDb table name of the first sheet, set by LOAD_DB_DATA and Search_DB_DATA, and
    ''' empty until one of them runs with a path set.
    ''' </summary>
    Dim table_name As String
    Private Sub show_data_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        imagelayout.Enabled = True
        Me.Dispose()
        Me.Close()
    End Sub

    Private Sub show_data_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            imagelayout.Enabled = True
            Me.Dispose()
            Me.Close()
        End If
    End Sub

    Private Sub show_data_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Lets the form see Escape before the focused control does, which show_data_KeyDown needs
        ' in order to close the form.
        Me.KeyPreview = True
        DataGridView1.Font = New Font("verdana", 9, FontStyle.Regular)
        LOAD_DB_DATA()
        ' GET_FIELDS runs after LOAD_DB_DATA because it reads table_name, which is only set there
        ' when a path exists.
        If excel_file_path <> "" Then
            GET_FIELDS(table_name)
        End If
    End Sub
    ''' <summary>
    ''' Fills cmb_fields with the table's column names in column order, reading the whole table only
    ''' to get its columns. Items are added, not replaced, so each call appends another set.
    ''' </summary>
    Private Sub GET_FIELDS(ByVal tbl_nm As String)
        Dim myConn = New OleDbConnection(DataConnection(excel_file_path))
        Dim str As String = "select * from " & tbl_nm
        Dim myAdapter = New OleDbDataAdapter(str, myConn)
        Dim ds = New DataSet
        myAdapter.Fill(ds)
        Dim dt As DataTable = ds.Tables(0)
        Dim myArray(dt.Columns.Count) As String
        Dim i As Integer = 0
        For Each dc As DataColumn In dt.Columns
            myArray(i) = dc.ColumnName
            cmb_fields.Items.Add(myArray(i))
            i += 1
        Next
    End Sub
    Private Sub LOAD_DB_DATA()
        If excel_file_path <> "" Then
            Dim sheet_nm As String
            Dim book1 As Excel.Workbook
            Dim refApp As New Excel.Application
            Dim file_info = New FileInfo(excel_file_path)
            Try
                book1 = refApp.Workbooks.Open(excel_file_path)
                sheet_nm = book1.Worksheets(1).Name
                ' The OleDb Excel provider names a worksheet table as the sheet name plus "$", and the
                ' brackets allow spaces in it; a .csv file's table is its file name.
                sheet_nm = sheet_nm & SheetSuffix(excel_file_path)
                table_name = "[" & sheet_nm & "]"
                ' Excel is closed, quit and released here, also when the file fails to open; it is
                ' only used to read the first sheet's name before OleDb reads the file.
                book1.Close()
            Finally
                refApp.Quit()
                releaseObject(refApp)
            End Try
            releaseObject(book1)
            Dim file_path = file_info.FullName
            Dim myConn = New OleDbConnection(DataConnection(file_path))

            Dim myAdapter = New OleDbDataAdapter("Select * From [" & sheet_nm & "]", myConn)
            Dim ds = New DataSet
            myAdapter.Fill(ds, "[" & sheet_nm & "]")
            ' The count is shown even when it is zero, but the grid is rebound only when rows came
            ' back, so a load with no rows leaves the grid as it was.
            lbl_tot_records.Text = ds.Tables(0).Rows.Count & " Record(s) Found."
            If ds.Tables(0).Rows.Count > 0 Then
                DataGridView1.DataSource = ds.Tables(0)
            End If
        End If
    End Sub
    Private Sub Search_DB_DATA(ByVal field_nm As String)
        If excel_file_path <> "" Then
            Dim sheet_nm As String
            Dim book1 As Excel.Workbook
            Dim refApp As New Excel.Application
            Dim file_info = New FileInfo(excel_file_path)
            Try
                book1 = refApp.Workbooks.Open(excel_file_path)
                sheet_nm = book1.Worksheets(1).Name
                ' Same first-sheet lookup as LOAD_DB_DATA, so table_name is refreshed on every
                ' search.
                sheet_nm = sheet_nm & SheetSuffix(excel_file_path)
                table_name = "[" & sheet_nm & "]"
                book1.Close()
            Finally
                refApp.Quit()
                releaseObject(refApp)
            End Try
            releaseObject(book1)
            Dim file_path = file_info.FullName
            ' For field Name and search text ab, this builds Select * From [Sheet1$]Where [Name]
            ' like ? with the value %ab%, so the text matches anywhere in the cell. OleDb binds ?
            ' by position, so the parameter's name plays no part.
            field_nm = "[" & field_nm & "] like "
            Dim myConn = New OleDbConnection(DataConnection(file_path))
            Dim str = "Select * From [" & sheet_nm & "]" & "Where " & field_nm & " ?"
            Dim myAdapter = New OleDbDataAdapter(str, myConn)
            myAdapter.SelectCommand.Parameters.AddWithValue("@search", "%" & txt_search.Text & "%")
            Dim ds = New DataSet
            myAdapter.Fill(ds, "[" & sheet_nm & "]")
            lbl_tot_records.Text = ds.Tables(0).Rows.Count & " Record(s) Found."
            ' As in LOAD_DB_DATA, a search with no matches updates the label but keeps the
            ' previous rows in the grid.
            If ds.Tables(0).Rows.Count > 0 Then
                DataGridView1.DataSource = ds.Tables(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Releases a COM object from Excel automation and then forces a garbage collection, which runs
    ''' in the Finally block even when the release throws.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' Closes the form like Escape and the close box, re-enabling imagelayout first.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        imagelayout.Enabled = True
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub txt_search_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_search.TextChanged
        ' Runs on every keystroke once a field is chosen, and each run starts Excel once to read the
        ' sheet name.
        If cmb_fields.Text <> "" Then Search_DB_DATA(cmb_fields.Text)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' With this, any failing statement is skipped and the next one runs, so, for example, a
        ' control whose name matches no column just keeps its old content.
        On Error Resume Next
        ' The grid index is the fallback when no sheet row matches below.
        imagelayout.rec_no = DataGridView1.CurrentRow.Index

        Dim myConn = New OleDbConnection(DataConnection(excel_file_path))
        Dim str As String = "select * from " & table_name
        Dim myAdapter = New OleDbDataAdapter(str, myConn)
        Dim ds = New DataSet
        myAdapter.Fill(ds)
        Dim dt As DataTable = ds.Tables(0)
        ' After a search the grid holds only the matches, so the chosen row is found in the whole sheet.
        For Each r As DataRow In dt.Rows
            ' Cells are compared one by one and the first equal row wins, so duplicate rows
            ' resolve to the earliest. Example: a search leaves two rows and the user picks the
            ' second, grid index 1; if that row is row 7 of the sheet, rec_no becomes 7.
            If r.ItemArray.SequenceEqual(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.ItemArray) Then imagelayout.rec_no = dt.Rows.IndexOf(r) : Exit For
        Next
        ' Each Panel in imagelayout.Panel1 gets, in its first child, the text of the column named
        ' like the panel. Each PictureBox loads the image file whose path is in the column named
        ' like it. Panel3 is handled the same way below.
        For Each mycon As Control In imagelayout.Panel1.Controls
            If mycon.GetType.ToString.Contains("Panel") Then
                Dim pan As Panel = TryCast(mycon, Panel)
                pan.Controls(0).Text = ds.Tables(0).Rows(imagelayout.rec_no)(mycon.Name).ToString
            Else
                If mycon.GetType.ToString.Contains("PictureBox") Then
                    Dim pict As PictureBox = TryCast(mycon, PictureBox)
                    If pict IsNot Nothing Then
                        Dim old As Image = pict.Image
                        pict.Image = Image.FromFile(ds.Tables(0).Rows(imagelayout.rec_no)(mycon.Name).ToString)
                        ' Only a replaced image is released, with the file it holds open.
                        If old IsNot Nothing AndAlso pict.Image IsNot old Then old.Dispose()
                    End If
                End If
            End If
        Next
        For Each mycon As Control In imagelayout.Panel3.Controls
            If mycon.GetType.ToString.Contains("Panel") Then
                Dim pan As Panel = TryCast(mycon, Panel)
                pan.Controls(0).Text = ds.Tables(0).Rows(imagelayout.rec_no)(mycon.Name).ToString
            Else
                If mycon.GetType.ToString.Contains("PictureBox") Then
                    Dim pict As PictureBox = TryCast(mycon, PictureBox)
                    If pict IsNot Nothing Then
                        Dim old As Image = pict.Image
                        pict.Image = Image.FromFile(ds.Tables(0).Rows(imagelayout.rec_no)(mycon.Name).ToString)
                        ' Only a replaced image is released, with the file it holds open.
                        If old IsNot Nothing AndAlso pict.Image IsNot old Then old.Dispose()
                    End If
                End If
            End If
        Next
        ' imagelayout is re-enabled before this form goes, as on every other exit.
        imagelayout.Enabled = True
        Me.Dispose()
        Me.Close()
    End Sub
End Class
