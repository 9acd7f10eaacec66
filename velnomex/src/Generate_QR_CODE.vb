' Loads the first worksheet of a chosen Excel or CSV file into one grid, lists its column names as
' checkable rows in a second grid and a combo box, and draws QR code images into a picture box.
' Excel automation is used only to read the first sheet's name. The rows are read through OLE DB,
' using DataConnection on the shared excel_file_path. LOAD_DB_DATA has to run before GET_FIELDS,
' because it sets table_name. Each QR code is written to QR.png in the startup folder and then
' copied into the picture box.
Imports System.IO
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Drawing.Graphics
Imports ObtaNex.Barcode
Imports System.Drawing.Imaging
Imports Microsoft.Office.Interop


Public Class Generate_QR_CODE
    ''' <summary>
    ''' Bracketed sheet name, such as "[Sheet1$]", set by LOAD_DB_DATA and read by GET_FIELDS and
    ''' Button2_Click; it stays empty until a file loads.
    ''' </summary>
    Dim table_name As String

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' A code is drawn only when a row is selected and its checkbox cell is true; every other
        ' case clears the picture.
        If DataGridView2.SelectedRows.Count > 0 Then
            If DataGridView2.SelectedRows(0).Cells(0).Value = True Then
                Dim strSQL As String
                Dim conn As OleDbConnection = New OleDbConnection(DataConnection(excel_file_path))
                strSQL = "select * from " & table_name
                Dim da As New System.Data.OleDb.OleDbDataAdapter(strSQL, conn)
                Dim ds As New DataSet()
                da.Fill(ds)
                ' The text encoded is the selected row's field name. For example, the row for a
                ' column "Name" encodes "Name", and row 0 encodes "Select All".
                GENERATE_CODE(DataGridView2.SelectedRows(0).Cells(1).Value)


            Else
                PB_Barcode.Image = Nothing
            End If
        Else
            PB_Barcode.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Draws the fixed text "TEST CODE" through the same steps as GENERATE_CODE, whether or not a
    ''' file is loaded.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        ' Err is checked once, right after drawing; a later failure, such as reading QR.png,
        ' passes without a message.
        On Error Resume Next

        Dim bw As QRCode = New QRCode()
        bw.Code = "TEST CODE"
        ' The resolution and rotation match GENERATE_CODE, so both buttons give the same image
        ' layout.
        bw.Resolution = 104
        bw.Rotate = Rotate.Rotate270
        bw.Format = ImageFormat.Png
        bw.drawBarcode2ImageFile(Application.StartupPath & "/QR.png")
        If Err.Number <> 0 Then PB_Barcode.Image = Nothing : MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Warning") : Exit Sub
        ' The image is copied into a new Bitmap and the loaded one disposed, which releases the
        ' lock on QR.png so the next click can overwrite it.
        Dim img As Image = Image.FromFile(Application.StartupPath & "/QR.png")
        PB_Barcode.Image = New Bitmap(img)
        img.Dispose()

    End Sub

    ''' <summary>
    ''' When the form opens, a path already held in excel_file_path is loaded again.
    ''' </summary>
    Private Sub Generate_QR_CODE_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        DataGridView1.Font = New Font("verdana", 9, FontStyle.Regular)
        DataGridView2.Font = New Font("verdana", 9, FontStyle.Regular)
        LOAD_DB_DATA()
        ' Fields are listed only when there is a path, since table_name is empty otherwise.
        If excel_file_path <> "" Then
            GET_FIELDS(table_name)

        End If


    End Sub
    ''' <summary>
    ''' The whole sheet is read, but only its column schema is used. Row 0 is "Select All" and row
    ''' i+1 holds column i, so columns Id and Name give rows "Select All", "Id", "Name" and a
    ''' RowCount of 3.
    ''' </summary>
    Private Sub GET_FIELDS(tbl_nm As String)

        Dim strSQL As String
        Dim conn As OleDbConnection = New OleDbConnection(DataConnection(excel_file_path))
        strSQL = "select * from " & tbl_nm
        Dim da As New System.Data.OleDb.OleDbDataAdapter(strSQL, conn)
        Dim ds As New DataSet()
        da.Fill(ds)
        Dim table As DataTable = ds.Tables(0)
        Dim CheckCol As New DataGridViewCheckBoxColumn

        ' A file read again, or another file, lists its fields afresh.
        DataGridView2.Columns.Clear()
        cmb_fields.Items.Clear()
        DataGridView2.Columns.Add(CheckCol)
        CheckCol.HeaderText = "Select"
        CheckCol.Name = "chk1"
        DataGridView2.Columns(0).Width = 50
        ' Adds the text column at index 1, next to the checkbox column at index 0.
        DataGridView2.ColumnCount = DataGridView2.ColumnCount + 1
        DataGridView2.RowCount = 1
        DataGridView2.Rows(0).Cells(1).Value = "Select All"
        DataGridView2.Columns(1).HeaderText = "Fields"
        Dim i As Integer
        Dim header_array(table.Columns.Count) As String

        i = 0
        For Each col As DataColumn In table.Columns
            header_array(i) = col.ColumnName
            cmb_fields.Items.Add(header_array(i))

            DataGridView2.RowCount = DataGridView2.RowCount + 1
            DataGridView2.Rows(i + 1).Cells(1).Value = header_array(i)
            i = i + 1
        Next

    End Sub
    ''' <summary>
    ''' Does nothing while no path is set.
    ''' </summary>
    Private Sub LOAD_DB_DATA()
        If excel_file_path <> "" Then

            Dim objExcel As Excel.Application
            Dim objWorkbook As Excel.Workbook
            Dim path, sheet_nm As String

            objExcel = New Excel.Application
            Dim info As New FileInfo(excel_file_path)
            Try
                objWorkbook = objExcel.Workbooks.Open(excel_file_path)
                sheet_nm = objWorkbook.Worksheets(1).Name
                sheet_nm = sheet_nm + SheetSuffix(excel_file_path)
                ' The ACE provider names a whole worksheet by its name plus "$" in brackets, e.g.
                ' "[Sheet1$]", and a .csv file by its file name; only the first worksheet is read.
                table_name = "[" & sheet_nm & "]"
                ' Excel is opened only to learn the sheet name and is closed and released before OLE
                ' DB opens the same file, also when the file fails to open.
                objWorkbook.Close()
            Finally
                objExcel.Quit()
                releaseObject(objExcel)
            End Try
            ' Reached only when the workbook opened; if Open throws, the exception leaves the
            ' method after Excel has quit.
            releaseObject(objWorkbook)

            path = info.FullName
            Dim objConnection As New System.Data.OleDb.OleDbConnection(DataConnection(path))
            Dim objAdapter As New System.Data.OleDb.OleDbDataAdapter("Select * From [" & sheet_nm & "]", objConnection)
            Dim objdst As New DataSet()
            objAdapter.Fill(objdst, "[" & sheet_nm & "]")
            ' The first grid shows every row of the sheet, bound to the filled table.
            DataGridView1.DataSource = objdst.Tables(0)
        End If

    End Sub
    ''' <summary>
    ''' Lowers the COM reference count on the wrapper so Excel can exit. Any failure is swallowed,
    ''' and a garbage collection is forced either way.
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

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim dlg As New OpenFileDialog
        dlg.InitialDirectory = "C:/"
        dlg.Filter = "Excel files (*.xlsx)|*.xlsx|CSV Files (*.csv)|*.csv|XLS Files (*.xls)|*xls"
        ' The path changes only on OK, but the reload below runs anyway, so Cancel reloads the
        ' previous file or does nothing when there is none.
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            txt_datafile_path.Text = dlg.FileName
            excel_file_path = dlg.FileName
        End If
        LOAD_DB_DATA()
        If excel_file_path <> "" Then
            GET_FIELDS(table_name)
        End If
    End Sub

    ''' <summary>
    ''' Encodes the given text into QR.png in the startup folder, then shows a copy of it.
    ''' </summary>
    Private Sub GENERATE_CODE(code As String)

        ' A QR.png that can't be written is reported, and the picture is cleared rather than showing the old file.
        On Error Resume Next

        Dim bw As QRCode = New QRCode()
        bw.Code = code
        bw.Resolution = 104
        bw.Rotate = Rotate.Rotate270
        bw.Format = ImageFormat.Png
        bw.drawBarcode2ImageFile(Application.StartupPath & "/QR.png")
        If Err.Number <> 0 Then PB_Barcode.Image = Nothing : MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Warning") : Exit Sub
        Dim img As Image = Image.FromFile(Application.StartupPath & "/QR.png")
        PB_Barcode.Image = New Bitmap(img)
        img.Dispose()
    End Sub
    ''' <summary>
    ''' These grid events take no action; checkbox state is read only when Button2 is pressed.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

    End Sub

    Private Sub DataGridView2_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellEndEdit

    End Sub

    Private Sub DataGridView2_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView2.MouseClick

    End Sub
End Class
