' Runs a card designer form that places text, image and QR elements on a front and a back face. It
' previews those elements against records of a spreadsheet read through OLE DB, and renders one
' JPEG per record and face. Elements are built from the menus, registered with the form's
' controlHandler, and selected through the shared active_ctrl and active_new_ctrl values, which
' every footer handler tests before editing the selected element. LOAD_DB_DATA must run first,
' because every query and record step depends on the table_name and tot_recs it sets. Generation
' walks each face's Controls for every row, fills each element by its Name, draws a QR image into
' each unnamed PictureBox, captures the face, stamps an overlay text and saves the result.
Imports System.Data.OleDb.OleDbConnection
Imports System.Data.OleDb.OleDbDataAdapter
Imports System.Data.OleDb.OleDbException
Imports ObtaNex.Barcode
Imports Microsoft.Office.Interop

''' <summary>
''' Card layout designer with two faces: panel1 is the front and Panel3 the back, and only one is
''' visible at a time. A placed text element is a Panel whose first child is a Label. A placed image
''' or QR element is a PictureBox. An element's Name holds the spreadsheet column it is bound to
''' (a static image's Name its file), and every per-record fill looks the value up by that Name.
''' </summary>
Public Class imagelayout
    ''' <summary>
    ''' Bracketed OLE DB table name set by LOAD_DB_DATA. Every select in this form is built by
    ''' appending it, so it must be set before any query runs.
    ''' </summary>
    Dim table_name As String
    ''' <summary>
    ''' Zero-based index of the row shown in the designer. The previous and next record steps keep
    ''' it within 0 to tot_recs - 1, and the binding and QR preview handlers read that row.
    ''' </summary>
    Public rec_no As Long
    ''' <summary>
    ''' Row count of the sheet, set by LOAD_DB_DATA. It stays 0 when no spreadsheet path is set, and
    ''' the next-record step then reports the last record at once: rec_no 0 becomes 1, which is
    ''' greater than -1, so it goes back to 0.
    ''' </summary>
    Dim tot_recs As Long
    ''' <summary>
    ''' One controlHandler for the whole form. Each element created here is added to its
    ''' boundControls before bindControls runs, and its deselectAll runs before clicks, previews and
    ''' generation.
    ''' </summary>
    Private worker As controlHandler = New controlHandler

    ''' <summary>
    ''' Clicking empty form space clears the shared selection. The footer handlers all test
    ''' active_ctrl, so after this they stop changing the element that was last selected.
    ''' </summary>
    Private Sub imagelayout_Click(sender As Object, e As EventArgs) Handles Me.Click
        active_ctrl = False
        active_new_ctrl = Nothing
        panel1.Focus()
    End Sub

    ''' <summary>
    ''' This form is used while Form1 is disabled; closing it enables Form1 again and gives it
    ''' focus.
    ''' </summary>
    Private Sub imagelayout_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Form1.Enabled = True
        Form1.Focus()
    End Sub

    Private Sub imagelayout_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    Private Sub imagelayout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button1.FlatAppearance.BorderSize = 0
        Button6.FlatAppearance.BorderSize = 0
        Button2.FlatAppearance.BorderSize = 0
        Button3.FlatAppearance.BorderSize = 0
        btn_front.FlatAppearance.BorderSize = 0
        btn_back.FlatAppearance.BorderSize = 0
        ' A single-sided project hides the back face and its button, so this form's buttons can
        ' show only the front, and each new element lands on panel1.
        If CreateProject.cmb_card_type.Text = "Single Sided" Then
            Me.Panel3.Visible = False
            Me.btn_back.Visible = False
        End If

        ' Starts on the front face; this also sets the face button colours and the front and back
        ' labels.
        btn_front_Click(sender, e)
        Me.KeyPreview = True
        ' Sets table_name and tot_recs; GET_FIELDS below depends on table_name being set here.
        LOAD_DB_DATA(rec_no)
        If excel_file_path <> "" Then
            ' Select All is added first, at index 0, before the column names. The QR loops in this
            ' form start at index 1 so that they skip it.
            cmb_CODE_Fields.Items.Add("Select All")
            GET_FIELDS(table_name)
        End If

        Dim installedFontCollection = New System.Drawing.Text.InstalledFontCollection()
        For Each family As System.Drawing.FontFamily In installedFontCollection.Families
            cmb_font_name.Items.Add(family.Name)
        Next family

        cmb_font_style.Items.Add("Regular")
        cmb_font_style.Items.Add("Bold")
        cmb_font_style.Items.Add("Italic")
        cmb_font_style.Items.Add("Underline")
        ' The three font handlers compare against these exact item texts, so renaming an item here
        ' means renaming it in every handler too.
        cmb_font_style.Items.Add("Stirkeout")

        ' Each text matches a ContentAlignment member and the string compared in
        ' cmb_text_align_SelectedIndexChanged.
        cmb_text_align.Items.Add("TopLeft")
        cmb_text_align.Items.Add("TopCenter")
        cmb_text_align.Items.Add("TopRight")
        cmb_text_align.Items.Add("MiddleLeft")
        cmb_text_align.Items.Add("MiddleCenter")
        cmb_text_align.Items.Add("MiddleRight")
        cmb_text_align.Items.Add("BottomLeft")
        cmb_text_align.Items.Add("BottomCenter")
        cmb_text_align.Items.Add("BottomRight")

    End Sub

    ''' <summary>
    ''' Fills both column dropdowns with the sheet's column names, in column order. It loads the
    ''' whole table to read its schema, and the fetched rows are not used here.
    ''' </summary>
    Private Sub GET_FIELDS(tbl_nm As String)

        Dim xlConn As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
        Dim xlCmd As String = "select * from " + tbl_nm
        Dim xlDa As New System.Data.OleDb.OleDbDataAdapter(xlCmd, xlConn)
        Dim xlDs As New System.Data.DataSet
        xlDa.Fill(xlDs)
        Dim xlDt As DataTable = xlDs.Tables(0)
        Dim fields(xlDt.Columns.Count) As String

        Dim i As Integer = 0
        For Each dc As DataColumn In xlDt.Columns
            fields(i) = dc.ColumnName
            cmb_Fields.Items.Add(fields(i))
            cmb_CODE_Fields.Items.Add(fields(i))
            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Opens the workbook through Excel automation only to learn the name of the first worksheet,
    ''' then closes Excel and reads that sheet through OLE DB to count its rows. When
    ''' excel_file_path is empty nothing runs, and table_name stays unset.
    ''' </summary>
    Public Sub LOAD_DB_DATA(rec As Long)

        If excel_file_path <> "" Then

            Dim app As New Excel.Application
            ' The FileInfo supplies the full path used later for the OLE DB connection string.
            Dim file_info As System.IO.FileInfo = New System.IO.FileInfo(excel_file_path)
            Dim xbook = app.Workbooks.Open(excel_file_path)
            ' Only the first worksheet is used. Appending "$" and bracketing turns a sheet named
            ' Sheet1 into the OLE DB table [Sheet1$]; a .csv file's table is its file name.
            Dim sheet_name As String = xbook.Worksheets(1).Name
            sheet_name += SheetSuffix(excel_file_path)
            table_name = "[" + sheet_name + "]"

            ' The workbook is closed and Excel quit before the OLE DB read, and the release calls
            ' then drop the COM references held in this method.
            xbook.Close()
            app.Quit()
            ReleaseObject(app)
            ReleaseObject(xbook)

            Dim file_path As String = file_info.FullName
            Dim MyConn As System.Data.OleDb.OleDbConnection
            Dim MyAdapter As System.Data.OleDb.OleDbDataAdapter

            MyConn = New System.Data.OleDb.OleDbConnection(DataConnection(file_path))


            MyAdapter = New System.Data.OleDb.OleDbDataAdapter("Select * From " + table_name, MyConn)
            Dim DtSet As DataSet
            DtSet = New DataSet
            ' The DataSet is new, so Tables(0) is the table filled here.
            MyAdapter.Fill(DtSet, table_name)

            ' Sets the upper bound for record stepping: with 5 rows, rec_no may range from 0 to 4.
            tot_recs = DtSet.Tables(0).Rows.Count

            If DtSet.Tables(0).Rows.Count > 0 Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Releases this process's reference to a COM object and ignores any failure. The Finally block
    ''' runs a full garbage collection in every case.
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

    ''' <summary>
    ''' Disables this form while show_data is open; it stays disabled until other code enables it
    ''' again.
    ''' </summary>
    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click
        Me.Enabled = False
        show_data.Show()
    End Sub

    ''' <summary>
    ''' The chosen file becomes the stretched background of whichever face is visible. DrawToBitmap
    ''' paints that background into every capture. Image.FromFile keeps the file open for as long as
    ''' the image lives.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim OFD As New OpenFileDialog With {.InitialDirectory = "C:/",
                                             .Filter = "All Files Jpg files (*.jpg)|*.jpg|png Files (*.png)|*.png|bmp Files (*.bmp)|*bmp"}
        If OFD.ShowDialog(Me) = DialogResult.OK Then
            If panel1.Visible = True Then
                panel1.BackgroundImage = Image.FromFile(OFD.FileName)
                panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            ElseIf Panel3.Visible = True Then
                Panel3.BackgroundImage = Image.FromFile(OFD.FileName)
                Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            End If


        End If

    End Sub

    ''' <summary>
    ''' ContextMenuStrip.Show with two integers takes screen coordinates; here they are derived from
    ''' the label's location inside its container.
    ''' </summary>
    Private Sub lbl_textbox_Click(sender As Object, e As EventArgs) Handles lbl_textbox.Click
        ContextMenuStrip1.Show(lbl_textbox.Location.X + 25, lbl_textbox.Location.Y + 75)
    End Sub

    ''' <summary>
    ''' Binds the selected element to the chosen column. The element's Name becomes the column name,
    ''' and every later fill uses that Name as the lookup key. The current record's value is shown
    ''' at once: a PictureBox loads the cell as an image file path and ignores a failed load, while
    ''' a text panel puts the cell text in its Label. The whole table is loaded again on each
    ''' change.
    ''' </summary>
    Private Sub cmb_Fields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_Fields.SelectedIndexChanged
        If active_ctrl = True Then
            Dim xlConn As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
            Dim xlCmd As String = "select * from " + table_name
            Dim textch As TextBox = TryCast(active_new_ctrl, TextBox)
            If active_new_ctrl.GetType().ToString.Contains("PictureBox") Then
                Dim xlDa As New System.Data.OleDb.OleDbDataAdapter(xlCmd, xlConn)
                Dim xlDs As New System.Data.DataSet
                xlDa.Fill(xlDs)
                ' The rename comes before the image load, so the binding holds even when the file
                ' cannot be read.
                active_new_ctrl.Name = cmb_Fields.Text

                If Not IsDBNull(xlDs.Tables(0).Rows(rec_no)(cmb_Fields.Text).ToString) Then
                    Try
                        Dim pic As PictureBox = TryCast(active_new_ctrl, PictureBox)
                        If Not pic Is Nothing Then
                            pic.Image = Image.FromFile(xlDs.Tables(0).Rows(rec_no)(cmb_Fields.Text).ToString)
                        End If
                    Catch ex As Exception

                    End Try


                End If
            ElseIf active_new_ctrl.GetType().ToString.Contains("Panel") Then
                Dim xlDa As New System.Data.OleDb.OleDbDataAdapter(xlCmd, xlConn)
                Dim xlDs As New System.Data.DataSet
                xlDa.Fill(xlDs)
                active_new_ctrl.Name = cmb_Fields.Text
                Dim p As Panel = TryCast(active_new_ctrl, Panel)
                ' Controls.Item(0) is the Label added when the panel was created. A blank cell
                ' shows as empty text.
                p.Controls.Item(0).Text = xlDs.Tables(0).Rows(rec_no)(cmb_Fields.Text).ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Click follows MouseDown, so worker.deselectAll has already run when the shared selection is
    ''' cleared here.
    ''' </summary>
    Private Sub panel1_Click(sender As Object, e As EventArgs) Handles panel1.Click
        active_ctrl = False
        active_new_ctrl = Nothing
        panel1.Focus()
    End Sub

    Private Sub lbl_image_Click(sender As Object, e As EventArgs) Handles lbl_image.Click
        ' Uses lbl_textbox's position as well, 25 pixels further right than the text menu.
        ContextMenuStrip2.Show(lbl_textbox.Location.X + 50, lbl_textbox.Location.Y + 75)
    End Sub

    ''' <summary>
    ''' Clears the worker's selection on any press on the front face background, then repaints the
    ''' form.
    ''' </summary>
    Private Sub panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panel1.MouseDown
        worker.deselectAll()
        Me.Invalidate()


    End Sub

    Private Sub imagelayout_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        worker.deselectAll()
        Me.Invalidate()


    End Sub


    ''' <summary>
    ''' This handler and the font style and size handlers rebuild the same Font from all three
    ''' footer values, so their logic must stay identical. NUD_font_size spans 1 to 72, as a Font
    ''' needs a size above 0.
    ''' </summary>
    Private Sub cmb_font_name_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_font_name.SelectedIndexChanged
        ' Nothing changes unless an element is selected. A selected PictureBox is also left alone,
        ' because only text panels carry a Label.
        If active_ctrl = True Then
            If active_new_ctrl.GetType.ToString.Contains("Panel") Then
                Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                ' Only one FontStyle applies at a time. A style text that matches none of the five
                ' items leaves the font as it was. For example, Arial, 14 and Italic give New
                ' Font("Arial", 14, FontStyle.Italic).
                If cmb_font_style.Text = "Regular" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Regular)
                ElseIf cmb_font_style.Text = "Bold" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Bold)
                ElseIf cmb_font_style.Text = "Italic" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Italic)
                ElseIf cmb_font_style.Text = "Underline" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Underline)
                ElseIf cmb_font_style.Text = "Stirkeout" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Strikeout)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the picked colour to the selected text element's Label. Cancelling the dialog, or
    ''' having no selection, changes nothing, but the dialog still opens.
    ''' </summary>
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        If (ColorDialog1.ShowDialog <> DialogResult.Cancel) Then
            If active_ctrl = True Then
                If active_new_ctrl.GetType.ToString.Contains("Panel") Then
                    Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                    pnl.Controls.Item(0).ForeColor = ColorDialog1.Color
                End If
            End If
        End If
    End Sub

    Private Sub cmb_font_style_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_font_style.SelectedIndexChanged
        If active_ctrl = True Then
            If active_new_ctrl.GetType.ToString.Contains("Panel") Then
                Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                If cmb_font_style.Text = "Regular" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Regular)
                ElseIf cmb_font_style.Text = "Bold" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Bold)
                ElseIf cmb_font_style.Text = "Italic" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Italic)
                ElseIf cmb_font_style.Text = "Underline" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Underline)
                ElseIf cmb_font_style.Text = "Stirkeout" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Strikeout)
                End If
            End If
        End If
    End Sub

    Private Sub NUD_font_size_ValueChanged(sender As Object, e As EventArgs) Handles NUD_font_size.ValueChanged
        If active_ctrl = True Then
            If active_new_ctrl.GetType.ToString.Contains("Panel") Then

                Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                If cmb_font_style.Text = "Regular" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Regular)
                ElseIf cmb_font_style.Text = "Bold" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Bold)
                ElseIf cmb_font_style.Text = "Italic" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Italic)
                ElseIf cmb_font_style.Text = "Underline" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Underline)
                ElseIf cmb_font_style.Text = "Stirkeout" Then
                    pnl.Controls.Item(0).Font = New Font(cmb_font_name.Text, NUD_font_size.Value, FontStyle.Strikeout)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to a clean preview. The selection is cleared, text panel backgrounds on both faces
    ''' become transparent, face borders, header and footer are hidden, and the form loses its
    ''' border. Escape in the focused face restores the editing view.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        worker.deselectAll()
        Me.Invalidate()

        For Each ctl As Control In panel1.Controls
            ' GetType().ToString() gives the full type name, such as System.Windows.Forms.Panel,
            ' so this test matches any control whose type name contains Panel.
            If ctl.GetType().ToString().Contains("Panel") Then
                Dim lab As Label = TryCast(ctl, Label)
                If lab IsNot Nothing Then
                    ctl.BackColor = Color.Transparent
                End If
                Dim pnl As Panel = TryCast(ctl, Panel)
                If pnl IsNot Nothing Then
                    ctl.BackColor = Color.Transparent
                End If
            End If
        Next

        For Each p_ctrl As Control In Panel3.Controls
            If p_ctrl.GetType().ToString().Contains("Panel") Then
                Dim lab3 As Label = TryCast(p_ctrl, Label)
                If lab3 IsNot Nothing Then
                    p_ctrl.BackColor = Color.Transparent
                End If
                Dim pnl3 As Panel = TryCast(p_ctrl, Panel)
                If pnl3 IsNot Nothing Then
                    p_ctrl.BackColor = Color.Transparent
                End If
            End If
        Next


        panel1.BorderStyle = BorderStyle.None
        Panel3.BorderStyle = BorderStyle.None
        Panel_footer.Enabled = False
        Panel_header.Enabled = False
        Panel_footer.Visible = False
        Panel_header.Visible = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' Focus goes to the face that is shown, so its KeyDown handler receives Escape.
        If panel1.Visible = True Then
            panel1.Focus()
        ElseIf Panel3.Visible = True Then
            Panel3.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens the inline text editor. Button4 then builds the element, and Button5 cancels.
    ''' </summary>
    Private Sub StaticTextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StaticTextToolStripMenuItem.Click
        Panel2.Visible = True
        Button4.Visible = True
        txt_static_text.Visible = True
        txt_static_text.Focus()
    End Sub

    ''' <summary>
    ''' Creates a text element with placeholder text and an empty Name; it shows real data only
    ''' after cmb_Fields binds it to a column. The 200 by 50 panel sits at (10, 15) on the visible
    ''' face, and AutoSize lets its Label grow from (5, 5) to fit its text.
    ''' </summary>
    Private Sub DynamicTextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DynamicTextToolStripMenuItem.Click
        Dim boundLabel As New Label()
        Dim pnl As New Panel()
        pnl.Width = 200
        pnl.Height = 50

        boundLabel.Width = 150
        boundLabel.Height = 25
        boundLabel.Text = "Disconnected"
        boundLabel.Location = New Point(5, 5)
        boundLabel.Cursor = Cursors.No
        boundLabel.Font = New Font("Verdana", 12, FontStyle.Bold)
        boundLabel.BorderStyle = BorderStyle.None
        boundLabel.TabStop = False
        ' This later assignment replaces the No cursor, so Hand is the cursor that applies.
        boundLabel.Cursor = Cursors.Hand
        boundLabel.AutoSize = True
        pnl.BackColor = Color.WhiteSmoke
        pnl.Location = New Point(10, 15)

        pnl.Controls.Add(boundLabel)
        If panel1.Visible = True Then
            panel1.Controls.Add(pnl)
        ElseIf Panel3.Visible = True Then
            Panel3.Controls.Add(pnl)
        End If

        ' The element is added to the worker's list, and the bindings are applied again so that it
        ' takes part.
        worker.boundControls.Add(New controlHandler.boundControl(Me, pnl))
        worker.bindControls()
        ' The footer is set to the new Label's Verdana, Bold, 12. Setting these controls may raise
        ' their change handlers, which alter the selected element only while active_ctrl is True.
        cmb_font_name.Text = "Verdana"
        cmb_font_style.Text = "Bold"
        NUD_font_size.Value = 12
        cmb_text_align.Text = "TopLeft"

    End Sub
    ''' <summary>
    ''' Builds a static text element from the editor text. Its Name is empty, so the column lookup
    ''' raises in generation and in the record steps, and On Error Resume Next there skips the
    ''' assignment, leaving the typed text.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim boundLabel As New Label()
        Dim pnl As New Panel()
        pnl.Width = 200
        pnl.Height = 50

        boundLabel.Width = 150
        boundLabel.Height = 25
        boundLabel.Text = txt_static_text.Text
        boundLabel.Location = New Point(5, 5)
        boundLabel.Cursor = Cursors.No
        boundLabel.Font = New Font("Verdana", 12, FontStyle.Bold)
        boundLabel.BorderStyle = BorderStyle.None
        boundLabel.TabStop = False
        boundLabel.Cursor = Cursors.Hand
        boundLabel.AutoSize = True


        pnl.Location = New Point(10, 15)
        pnl.BackColor = Color.WhiteSmoke

        pnl.Controls.Add(boundLabel)
        If panel1.Visible = True Then
            panel1.Controls.Add(pnl)
        ElseIf Panel3.Visible = True Then
            Panel3.Controls.Add(pnl)
        End If
        worker.boundControls.Add(New controlHandler.boundControl(Me, pnl))
        worker.bindControls()
        ' Clears and hides the editor so that the next use starts empty.
        txt_static_text.Text = ""
        Panel2.Visible = False
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        txt_static_text.Text = ""
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Renders every row to a front image under cards/Front and a back image under cards/Back,
    ''' filling both faces from that row before each capture. On Error Resume Next covers the whole
    ''' method, so a failed statement is skipped and the row is still rendered: an unreadable image
    ''' path leaves the previous image, and a panel whose Name is no column keeps its text. The
    ''' fills change the designer's own elements, so after the run the faces show the last row.
    ''' </summary>
    Public Sub Generate_Both_sides()
        On Error Resume Next
        worker.deselectAll()
        Me.Invalidate()

        ' Text panels are made transparent before capturing, so their WhiteSmoke editing
        ' background does not appear on the cards.
        For Each ctl As Control In panel1.Controls
            If ctl.GetType().ToString().Contains("Panel") Then
                Dim lab As Label = TryCast(ctl, Label)
                If lab IsNot Nothing Then
                    ctl.BackColor = Color.Transparent
                End If
                Dim pnl As Panel = TryCast(ctl, Panel)
                If pnl IsNot Nothing Then
                    ctl.BackColor = Color.Transparent
                End If
            End If
        Next

        For Each p_ctrl As Control In Panel3.Controls
            If p_ctrl.GetType().ToString().Contains("Panel") Then
                Dim lab3 As Label = TryCast(p_ctrl, Label)
                If lab3 IsNot Nothing Then
                    p_ctrl.BackColor = Color.Transparent
                End If
                Dim pnl3 As Panel = TryCast(p_ctrl, Panel)
                If pnl3 IsNot Nothing Then
                    p_ctrl.BackColor = Color.Transparent
                End If
            End If
        Next

        panel1.BorderStyle = BorderStyle.None
        Panel3.BorderStyle = BorderStyle.None
        Dim str As String = output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Front"
        If (Not System.IO.Directory.Exists(str)) Then
            System.IO.Directory.CreateDirectory(str)
        End If
        ' The table is loaded once, and the loop then reads rows by index.
        Dim xlConn_F As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
        Dim xlCmd_F As String = "select * from " + table_name
        Dim xlDa_F As New System.Data.OleDb.OleDbDataAdapter(xlCmd_F, xlConn_F)
        Dim xlDs_F As New System.Data.DataSet
        xlDa_F.Fill(xlDs_F)
        Dim idx As Integer
        For idx = 0 To xlDs_F.Tables(0).Rows.Count - 1
            str = output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Front"
            If (Not System.IO.Directory.Exists(str)) Then
                System.IO.Directory.CreateDirectory(str)
            End If
            ' Each front element is filled from the current row by its Name. Text panels get the
            ' cell text, and PictureBoxes load the cell as a file path.
            For Each ctrl As Control In panel1.Controls
                If ctrl.GetType().ToString().Contains("Panel") Then
                    Dim pnl As Panel = TryCast(ctrl, Panel)
                    pnl.Controls.Item(0).Text = xlDs_F.Tables(0).Rows(idx)(ctrl.Name).ToString
                    Dim lab As Label = TryCast(ctrl, Label)
                    If lab IsNot Nothing Then
                        ctrl.BackColor = Color.Transparent
                    End If
                ElseIf ctrl.GetType().ToString().Contains("PictureBox") Then
                    Dim pic As PictureBox = TryCast(ctrl, PictureBox)
                    If pic IsNot Nothing Then
                        pic.Image = Image.FromFile(xlDs_F.Tables(0).Rows(idx)(ctrl.Name).ToString)
                    End If


                    ' In VB, Name = Nothing is also True for an empty string, and new controls
                    ' have an empty Name. Any PictureBox never bound through cmb_Fields and not
                    ' named by its static image file is redrawn as a QR code here, including QR
                    ' and unbound dynamic image elements.
                    If (cmb_CODE_Fields.Text = "Select All") And (pic.Name = Nothing) Then

                        Dim pictureBox_co As PictureBox = TryCast(ctrl, PictureBox)

                        Dim qr As New ObtaNex.Barcode.QRCode
                        Dim complt_code As String = ""
                        ' Item 0 is Select All, so the loop starts at 1 and joins the value of
                        ' every column, each preceded by a line break. With two columns holding A
                        ' and 7, the code is a line break, A, a line break and 7.
                        For i As Integer = 1 To cmb_CODE_Fields.Items.Count - 1

                            complt_code += vbNewLine + xlDs_F.Tables(0).Rows(idx)(cmb_CODE_Fields.Items.Item(i).ToString).ToString

                        Next
                        qr.Code = complt_code
                        ' Every QR path in this form uses the same resolution, 270-degree rotation
                        ' and PNG format, so previews and cards match.
                        qr.Resolution = 104
                        qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                        qr.Format = System.Drawing.Imaging.ImageFormat.Png
                        ' Each QR image is a new file under StartupPath/qrs, named by the current
                        ' tick count. These files are not deleted here.
                        Dim img_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                        qr.drawBarcode2ImageFile(img_nam)
                        If pictureBox_co IsNot Nothing Then
                            ' The old image is kept until the new one is set, then disposed unless
                            ' it is the same object. This frees it and any file it holds open.
                            Dim was As Image = pictureBox_co.Image
                            pictureBox_co.Image = Image.FromFile(img_nam)
                            If pictureBox_co.Image IsNot was Then was.Dispose()
                        End If

                    ElseIf pic.Name = Nothing Then
                        Dim pictureBox_co As PictureBox = TryCast(ctrl, PictureBox)

                        Dim qr As New ObtaNex.Barcode.QRCode
                        ' Any other dropdown text is used as a single column name. An empty or
                        ' unknown name makes the lookup raise, and the statement is skipped.
                        Dim complt_code As String = xlDs_F.Tables(0).Rows(idx)(cmb_CODE_Fields.Text).ToString
                        ' Writes the row index and the encoded text to the console.
                        System.Console.WriteLine(idx & " : " & complt_code)
                        qr.Code = complt_code
                        qr.Resolution = 104
                        qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                        qr.Format = System.Drawing.Imaging.ImageFormat.Png
                        Dim img_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                        qr.drawBarcode2ImageFile(img_nam)
                        If pictureBox_co IsNot Nothing Then
                            Dim was As Image = pictureBox_co.Image
                            pictureBox_co.Image = Image.FromFile(img_nam)
                            If pictureBox_co.Image IsNot was Then was.Dispose()
                        End If

                    End If

                End If

            Next


            Threading.Thread.Sleep(250)

            ' The capture has the face's size. DrawToBitmap paints the face, its background and
            ' its elements, and drawChildren adds the elements where the runtime is Mono.
            Dim bmp = New Bitmap(panel1.Width, panel1.Height)

            panel1.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            drawChildren(panel1, bmp, Point.Empty)
            ' Temporary file ID<n>z.jpg, where n is the row index + 1. Save without a format
            ' writes the bitmap's own format, PNG for a new Bitmap, whatever the extension. The
            ' file is reloaded below so that text can be drawn on it.
            Dim path As String = str + "/ID" + (idx + 1).ToString + "z.jpg"
            bmp.Save(path)
            bmp.Dispose()


            Dim g As Graphics = Nothing

            ' bit holds the temporary file open until it is disposed, so the File.Delete below
            ' must come after bit.Dispose().
            Dim bit As Image = Image.FromFile(path)



            g = Graphics.FromImage(bit)

            ' The overlay is 42-pixel bold Verdana in red at alpha 150 of 255. It is drawn from
            ' (80, 240) in image pixels, so it appears at the same spot on every card.
            Dim wm_font As New Font("Verdana", 42, FontStyle.Bold, GraphicsUnit.Pixel)
            Dim color1 As Color = Color.FromArgb(150, 255, 0, 0)
            Dim ll As New Point(80, 240)
            Dim br2 As New SolidBrush(color1)
            g.DrawString("PLEASE REGISTER SOFTWARE", wm_font, br2, ll)


            g.Dispose()
            wm_font.Dispose()
            br2.Dispose()
            ' The final file, ID<n>.jpg, is written as real JPEG data.
            path = str + "/ID" + (idx + 1).ToString + ".jpg"
            bit.Save(path, Imaging.ImageFormat.Jpeg)
            ' Progress text on the Process form; with 5 rows, the third row shows Processed  3  of
            ' 5.
            Process.lbl_disp_process.Text = "Processed  " & idx + 1 & "  of  " & xlDs_F.Tables(0).Rows.Count
            bit.Dispose()
            System.IO.File.Delete(str + "/ID" + (idx + 1).ToString + "z.jpg")
            ' The back pass reuses str, now set to the Back folder, for the rest of this row.
            str = output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Back"
            If (Not System.IO.Directory.Exists(str)) Then
                System.IO.Directory.CreateDirectory(str)
            End If
            ' Fills the back face the same way as the front, using the same row and the same QR
            ' rules.
            For Each ctrl_back As Control In Panel3.Controls
                If ctrl_back.GetType().ToString().Contains("Panel") Then
                    Dim pnl_back As Panel = TryCast(ctrl_back, Panel)
                    pnl_back.Controls.Item(0).Text = xlDs_F.Tables(0).Rows(idx)(ctrl_back.Name).ToString
                    Dim lab2 As Label = TryCast(ctrl_back, Label)
                    If lab2 IsNot Nothing Then
                        ctrl_back.BackColor = Color.Transparent
                    End If
                ElseIf ctrl_back.GetType().ToString().Contains("PictureBox") Then
                    Dim pictureBox_back As PictureBox = TryCast(ctrl_back, PictureBox)
                    If pictureBox_back IsNot Nothing Then
                        pictureBox_back.Image = Image.FromFile(xlDs_F.Tables(0).Rows(idx)(ctrl_back.Name).ToString)
                    End If


                    If (cmb_CODE_Fields.Text = "Select All") And (pictureBox_back.Name = Nothing) Then

                        Dim pictureBox_co_back As PictureBox = TryCast(ctrl_back, PictureBox)

                        Dim qr_back As New ObtaNex.Barcode.QRCode
                        Dim complt_code_back As String = ""
                        For i As Integer = 1 To cmb_CODE_Fields.Items.Count - 1

                            complt_code_back += vbNewLine + xlDs_F.Tables(0).Rows(idx)(cmb_CODE_Fields.Items.Item(i).ToString).ToString

                        Next
                        qr_back.Code = complt_code_back
                        qr_back.Resolution = 104
                        qr_back.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                        qr_back.Format = System.Drawing.Imaging.ImageFormat.Png
                        Dim img_back_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                        qr_back.drawBarcode2ImageFile(img_back_nam)
                        If pictureBox_co_back IsNot Nothing Then
                            Dim was As Image = pictureBox_co_back.Image
                            pictureBox_co_back.Image = Image.FromFile(img_back_nam)
                            If pictureBox_co_back.Image IsNot was Then was.Dispose()
                        End If

                    ElseIf pictureBox_back.Name = Nothing Then
                        Dim pictureBox_co_back As PictureBox = TryCast(ctrl_back, PictureBox)

                        Dim qr_back As New ObtaNex.Barcode.QRCode
                        Dim complt_code_back As String = xlDs_F.Tables(0).Rows(idx)(cmb_CODE_Fields.Text).ToString
                        System.Console.WriteLine(idx & " : " & complt_code_back)
                        qr_back.Code = complt_code_back
                        qr_back.Resolution = 104
                        qr_back.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                        qr_back.Format = System.Drawing.Imaging.ImageFormat.Png
                        Dim img_nam_back As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                        qr_back.drawBarcode2ImageFile(img_nam_back)
                        If pictureBox_co_back IsNot Nothing Then
                            Dim was As Image = pictureBox_co_back.Image
                            pictureBox_co_back.Image = Image.FromFile(img_nam_back)
                            If pictureBox_co_back.Image IsNot was Then was.Dispose()
                        End If

                    End If

                End If

            Next


            Threading.Thread.Sleep(250)

            Dim bitmap2 = New Bitmap(Panel3.Width, Panel3.Height)

            Panel3.DrawToBitmap(bitmap2, New Rectangle(0, 0, Panel3.Width, Panel3.Height))
            drawChildren(Panel3, bitmap2, Point.Empty)
            ' Back files are numbered row index + row count - 1. With 3 rows the backs are ID2,
            ' ID3 and ID4, while the fronts are ID1, ID2 and ID3.
            Dim path_back As String = str + "/ID" + (idx + xlDs_F.Tables(0).Rows.Count - 1).ToString + "z.jpg"
            bitmap2.Save(path_back)
            bitmap2.Dispose()


            Dim g2 As Graphics = Nothing

            Dim bit2 As Image = Image.FromFile(path_back)



            g2 = Graphics.FromImage(bit2)

            Dim font_back As New Font("Verdana", 42, FontStyle.Bold, GraphicsUnit.Pixel)
            Dim color_back As Color = Color.FromArgb(150, 255, 0, 0)
            Dim ll_back As New Point(80, 240)
            Dim br_back As New SolidBrush(color_back)
            g2.DrawString("PLEASE REGISTER SOFTWARE", font_back, br_back, ll_back)


            g2.Dispose()
            font_back.Dispose()
            br_back.Dispose()
            path_back = str + "/ID" + (idx + xlDs_F.Tables(0).Rows.Count - 1).ToString + ".jpg"
            bit2.Save(path_back, Imaging.ImageFormat.Jpeg)
            Process.lbl_disp_process.Text = "Processed  " & idx + 1 & "  of  " & xlDs_F.Tables(0).Rows.Count
            bit2.Dispose()
            System.IO.File.Delete(str + "/ID" + (idx + xlDs_F.Tables(0).Rows.Count - 1).ToString + "z.jpg")

            ' A further 100 ms pause, after which this row's progress text is set again.
            Threading.Thread.Sleep(100)
            Process.lbl_disp_process.Text = "Processed  " & idx + 1 & "  of  " & xlDs_F.Tables(0).Rows.Count

        Next

        ' Only the borders come back. Text panel backgrounds stay transparent until Escape
        ' restores them.
        panel1.BorderStyle = BorderStyle.FixedSingle
        Panel3.BorderStyle = BorderStyle.FixedSingle
        Process.lbl_disp_process.Text = "Processed  " & xlDs_F.Tables(0).Rows.Count & "  of  " & xlDs_F.Tables(0).Rows.Count
        ' global_path ends as the Back folder when any row was processed, and as the Front folder
        ' for an empty sheet.
        global_path = str
        ' The loop leaves idx equal to the row count, so tot_imgs is rows - 1: 5 rows give 4, and
        ' an empty sheet gives -1.
        tot_imgs = idx - 1
    End Sub

    ''' <summary>
    ''' Follows the same flow as Generate_Both_sides for panel1 only, writing ID&lt;n&gt;.jpg
    ''' straight into the cards folder. Unlike that method, it skips elements whose Visible is
    ''' False, which includes deleted ones. Panel3 is touched only by the background and border
    ''' changes.
    ''' </summary>
    Public Sub Generate_Single_side()
        On Error Resume Next
        worker.deselectAll()
        Me.Invalidate()

        For Each ctl As Control In panel1.Controls
            If ctl.GetType().ToString().Contains("Panel") Then
                Dim lab As Label = TryCast(ctl, Label)
                If lab IsNot Nothing Then
                    ctl.BackColor = Color.Transparent
                End If
                Dim pnl As Panel = TryCast(ctl, Panel)
                If pnl IsNot Nothing Then
                    ctl.BackColor = Color.Transparent
                End If
            End If
        Next

        For Each p_ctrl As Control In Panel3.Controls
            If p_ctrl.GetType().ToString().Contains("Panel") Then
                Dim lab3 As Label = TryCast(p_ctrl, Label)
                If lab3 IsNot Nothing Then
                    p_ctrl.BackColor = Color.Transparent
                End If
                Dim pnl3 As Panel = TryCast(p_ctrl, Panel)
                If pnl3 IsNot Nothing Then
                    p_ctrl.BackColor = Color.Transparent
                End If
            End If
        Next

        panel1.BorderStyle = BorderStyle.None
        Panel3.BorderStyle = BorderStyle.None
        Dim str As String = output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards"
        If (Not System.IO.Directory.Exists(str)) Then
            System.IO.Directory.CreateDirectory(str)
        End If
        Dim xlConn_F As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
        Dim xlCmd_F As String = "select * from " + table_name
        Dim xlDa_F As New System.Data.OleDb.OleDbDataAdapter(xlCmd_F, xlConn_F)
        Dim xlDs_F As New System.Data.DataSet
        xlDa_F.Fill(xlDs_F)
        Dim idx As Integer
        For idx = 0 To xlDs_F.Tables(0).Rows.Count - 1

            For Each ctrl As Control In panel1.Controls
                ' Deleted elements stay in Controls with Visible False; this check keeps them from
                ' being filled.
                If ctrl.Visible = True Then
                    If ctrl.GetType().ToString().Contains("Panel") Then

                        Dim pnl As Panel = TryCast(ctrl, Panel)
                        pnl.Controls.Item(0).Text = xlDs_F.Tables(0).Rows(idx)(ctrl.Name).ToString

                    ElseIf ctrl.GetType().ToString().Contains("PictureBox") Then
                        Dim pic As PictureBox = TryCast(ctrl, PictureBox)
                        If pic IsNot Nothing Then
                            pic.Image = Image.FromFile(xlDs_F.Tables(0).Rows(idx)(ctrl.Name).ToString)
                        End If

                        If (cmb_CODE_Fields.Text = "Select All") And (pic.Name = Nothing) Then

                            Dim pictureBox_co As PictureBox = TryCast(ctrl, PictureBox)

                            Dim qr As New ObtaNex.Barcode.QRCode
                            Dim complt_code As String = ""
                            For i As Integer = 1 To cmb_CODE_Fields.Items.Count - 1

                                complt_code += vbNewLine + xlDs_F.Tables(0).Rows(idx)(cmb_CODE_Fields.Items.Item(i).ToString).ToString

                            Next
                            qr.Code = complt_code
                            qr.Resolution = 104
                            qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                            qr.Format = System.Drawing.Imaging.ImageFormat.Png
                            Dim img_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                            qr.drawBarcode2ImageFile(img_nam)
                            If pictureBox_co IsNot Nothing Then
                                Dim was As Image = pictureBox_co.Image
                                pictureBox_co.Image = Image.FromFile(img_nam)
                                If pictureBox_co.Image IsNot was Then was.Dispose()
                            End If

                        ElseIf pic.Name = Nothing Then
                            Dim pictureBox_co As PictureBox = TryCast(ctrl, PictureBox)

                            Dim qr As New ObtaNex.Barcode.QRCode
                            Dim complt_code As String = xlDs_F.Tables(0).Rows(idx)(cmb_CODE_Fields.Text).ToString
                            System.Console.WriteLine(idx & " : " & complt_code)
                            qr.Code = complt_code
                            qr.Resolution = 104
                            qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                            qr.Format = System.Drawing.Imaging.ImageFormat.Png
                            Dim img_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                            ' Writes the QR file path to the console.
                            System.Console.WriteLine(img_nam)
                            qr.drawBarcode2ImageFile(img_nam)
                            If pictureBox_co IsNot Nothing Then
                                Dim was As Image = pictureBox_co.Image
                                pictureBox_co.Image = Image.FromFile(img_nam)
                                If pictureBox_co.Image IsNot was Then was.Dispose()
                            End If

                        End If

                    End If
                End If
            Next


            Threading.Thread.Sleep(250)

            Dim bmp = New Bitmap(panel1.Width, panel1.Height)

            panel1.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            drawChildren(panel1, bmp, Point.Empty)
            Dim path As String = str + "/ID" + (idx + 1).ToString + "z.jpg"
            bmp.Save(path)
            bmp.Dispose()


            Dim g As Graphics = Nothing

            Dim bit As Image = Image.FromFile(path)



            g = Graphics.FromImage(bit)

            Dim wm_font As New Font("Verdana", 42, FontStyle.Bold, GraphicsUnit.Pixel)
            Dim color1 As Color = Color.FromArgb(150, 255, 0, 0)
            Dim ll As New Point(80, 240)
            Dim br2 As New SolidBrush(color1)
            g.DrawString("PLEASE REGISTER SOFTWARE", wm_font, br2, ll)


            g.Dispose()
            wm_font.Dispose()
            br2.Dispose()
            path = str + "/ID" + (idx + 1).ToString + ".jpg"
            bit.Save(path, Imaging.ImageFormat.Jpeg)
            Process.lbl_disp_process.Text = "Processed  " & idx + 1 & "  of  " & xlDs_F.Tables(0).Rows.Count
            bit.Dispose()
            System.IO.File.Delete(str + "/ID" + (idx + 1).ToString + "z.jpg")

        Next

        ' Final progress text, then the face borders of the editing view are restored.
        Process.lbl_disp_process.Text = "Processed  " & xlDs_F.Tables(0).Rows.Count & "  of  " & xlDs_F.Tables(0).Rows.Count
        panel1.BorderStyle = BorderStyle.FixedSingle
        Panel3.BorderStyle = BorderStyle.FixedSingle

        global_path = str
        ' The same count as in Generate_Both_sides: rows - 1, or -1 for an empty sheet.
        tot_imgs = idx - 1

    End Sub

    ''' <summary>
    ''' Mono's DrawToBitmap paints no child controls, so there each element is painted over the
    ''' capture at its place, bottom of the z-order first. As Windows' DrawToBitmap does, it paints
    ''' the elements of a hidden face too: it asks the element's own visibility (Mono's is_visible),
    ''' for Visible is False for every element of a hidden face.
    ''' </summary>
    Private Sub drawChildren(ByVal parent As Control, ByVal bmp As Bitmap, ByVal at As Point)
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        For i As Integer = parent.Controls.Count - 1 To 0 Step -1
            Dim c As Control = parent.Controls(i)
            ' r places the child in bitmap pixels. A text panel at (10, 15) with its Label at (5,
            ' 5) puts the panel at (10, 15) and the Label at (15, 20), because the recursion
            ' passes r.Location as the new origin.
            Dim r As New Rectangle(at.X + c.Left, at.Y + c.Top, c.Width, c.Height)
            ' GetField looks up a private field that exists in Mono's Control class, and this line
            ' runs only on Mono.
            If GetType(Control).GetField("is_visible", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c) Then c.DrawToBitmap(bmp, r) : drawChildren(c, bmp, r.Location)
        Next
    End Sub

    ''' <summary>
    ''' Disables this form while Print_Options is shown.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Enabled = False
        Print_Options.Show()


    End Sub

    ''' <summary>
    ''' Tiles the card images in path onto 2480 by 3508 pages, saved as img1.jpg, img2.jpg and so on
    ''' in main_img_path. Cards go two per row, each drawn 1000 wide by 775 high, at x 0 or 1100 and
    ''' y 100, 900, 1700 or 2500, so one page holds eight.
    ''' </summary>
    Private Sub combine_imgs(path As String, main_img_path As String, tot_img As Long)
        Dim di As New IO.DirectoryInfo(path)
        Dim im_Info As IO.FileInfo() = InCardOrder(di.GetFiles())
        Dim file As IO.FileInfo
        Dim index As Long = 0
        Dim space_hgt As Long = 100
        Dim space_width As Long = 1100
        Dim this_hgt As Long = 800
        Dim this_width As Long = 775

        Dim img_len As Long = 1000
        Dim marg_gap As Long
        Dim row_count As Double = 0
        ' Files are placed in card-number order (ID1, ID2, ... ID10), as GetFiles keeps no order.
        Dim ml_img As New Bitmap(2480, 3508)
        Dim g As System.Drawing.Graphics = Drawing.Graphics.FromImage(ml_img)
        ' Floor(3508 / 775) = 4, so a page has 4 rows of two cards.
        Dim total_rows As Long = Math.Floor(3508 / this_width)

        Dim ml_img_rows As Long = 1
        For Each file In im_Info
            ' Checked before placing each file. row_count grows by 0.5 for every file, .jpg or
            ' not, so it reaches 4 after eight files, and the ninth starts a new page with the
            ' index, offsets and row_count reset.
            If row_count = total_rows Then
                ml_img.Save(main_img_path + "/img" + CStr(ml_img_rows) + ".jpg")
                ml_img = New Bitmap(2480, 3508)
                g = Drawing.Graphics.FromImage(ml_img)
                marg_gap = 0
                space_hgt = 100
                index = 0
                ml_img_rows += 1
                row_count = 0
            End If
            If file.Name.Contains(".jpg") Then


                ' After the first card, an even index moves down one 800-pixel row and back to x
                ' 0, and an odd index moves right by 1100. Index 0 stays at (0, 100), and index 2
                ' lands at (0, 900).
                If index Mod 2 = 0 And index > 0 Then
                    space_hgt = space_hgt + this_hgt
                    marg_gap = 0
                ElseIf index Mod 2 = 1 And index > 0 Then


                    marg_gap = marg_gap + space_width
                End If

                ' Using disposes the card right after drawing, which releases its file.
                Using card As System.Drawing.Image = Image.FromFile(path + "/" + file.Name)
                    g.DrawImage(card, marg_gap, space_hgt, img_len, this_width)
                End Using

                index = index + 1

            End If
            row_count += 0.5
        Next
        ' The page still in memory is saved only when tot_img mod 4 is not 0. A tot_img of 10
        ' saves it; a tot_img of 12 does not.
        If tot_img Mod total_rows <> 0 Then
            ml_img.Save(main_img_path + "/img" + CStr(ml_img_rows) + ".jpg")
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected text element's Label text into the editor and shows btn_edit_OK in place
    ''' of Button4, so confirming edits this element and adds no new one.
    ''' </summary>
    Private Sub btn_Edit_object_Click(sender As Object, e As EventArgs) Handles btn_Edit_object.Click
        If active_ctrl = True Then
            If active_new_ctrl.GetType.ToString.Contains("Panel") Then
                Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                Panel2.Visible = True
                txt_static_text.Visible = True
                btn_edit_OK.Visible = True
                Button4.Visible = False
                txt_static_text.Text = pnl.Controls.Item(0).Text
            End If
        End If
    End Sub

    Private Sub btn_edit_OK_Click(sender As Object, e As EventArgs) Handles btn_edit_OK.Click
        If active_ctrl = True Then
            If active_new_ctrl.GetType.ToString.Contains("Panel") Then
                Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                ' If the element is bound to a column, the next record step or generation replaces
                ' this text again.
                pnl.Controls.Item(0).Text = txt_static_text.Text
            End If
        End If
        btn_edit_OK.Visible = False
        txt_static_text.Text = ""
        Panel2.Visible = False
    End Sub

    ''' <summary>
    ''' Deletion hides the element and leaves it in its face's Controls, where loops that walk
    ''' Controls still reach it. Generate_Single_side skips it through its Visible check.
    ''' </summary>
    Private Sub btn_del_object_Click(sender As Object, e As EventArgs) Handles btn_del_object.Click
        If active_ctrl = True Then


            Dim pop As String
            pop = MsgBox("Are you sure want to Delete Selected Object?", MsgBoxStyle.YesNo, "Warning")

            If pop = vbYes Then
                active_new_ctrl.Visible = False
                worker.deselectAll()
                Me.Invalidate()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Steps to the previous row and refills every element on both faces from it. Text panels get
    ''' the cell text, and PictureBoxes load the cell as a file path. Elements whose Name is no
    ''' column keep their content, because On Error Resume Next skips the failing lookup.
    ''' </summary>
    Private Sub Label13_Click(sender As Object, e As EventArgs) Handles Label13.Click
        On Error Resume Next
        rec_no -= 1
        ' At row 0, rec_no becomes -1, the message shows, and rec_no returns to 0.
        If rec_no < 0 Then
            MsgBox("First Record")
            rec_no += 1
        Else
            Dim xlConn_R As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
            Dim xlCmd_R As String = "select * from " + table_name
            Dim xlDa_R As New System.Data.OleDb.OleDbDataAdapter(xlCmd_R, xlConn_R)
            Dim xlDs_R As New System.Data.DataSet
            xlDa_R.Fill(xlDs_R)

            For Each ctrl As Control In panel1.Controls
                If ctrl.GetType().ToString().Contains("Panel") Then

                    Dim pnl As Panel = TryCast(ctrl, Panel)
                    pnl.Controls.Item(0).Text = xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString

                ElseIf ctrl.GetType().ToString().Contains("PictureBox") Then

                    Dim pic As PictureBox = TryCast(ctrl, PictureBox)
                    If pic IsNot Nothing Then
                        pic.Image = Image.FromFile(xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString)
                    End If

                End If
            Next

            For Each ctrl As Control In Panel3.Controls
                If ctrl.GetType().ToString().Contains("Panel") Then

                    Dim pnl As Panel = TryCast(ctrl, Panel)
                    pnl.Controls.Item(0).Text = xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString

                ElseIf ctrl.GetType().ToString().Contains("PictureBox") Then

                    Dim pic As PictureBox = TryCast(ctrl, PictureBox)
                    If pic IsNot Nothing Then
                        pic.Image = Image.FromFile(xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString)
                    End If

                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Renders the front face for every row, whatever the card type.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Generate_Single_side()
    End Sub

    ''' <summary>
    ''' Steps to the next row with the same refill. With tot_recs 5, moving on from row 4 reports
    ''' the last record and keeps rec_no at 4.
    ''' </summary>
    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
        On Error Resume Next
        rec_no += 1
        If rec_no > tot_recs - 1 Then
            MsgBox("Last Record")
            rec_no -= 1
        Else
            Dim xlConn_R As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
            Dim xlCmd_R As String = "select * from " + table_name
            Dim xlDa_R As New System.Data.OleDb.OleDbDataAdapter(xlCmd_R, xlConn_R)
            Dim xlDs_R As New System.Data.DataSet
            xlDa_R.Fill(xlDs_R)

            For Each ctrl As Control In panel1.Controls
                If ctrl.GetType().ToString().Contains("Panel") Then

                    Dim pnl As Panel = TryCast(ctrl, Panel)
                    pnl.Controls.Item(0).Text = xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString

                ElseIf ctrl.GetType().ToString().Contains("PictureBox") Then
                    Dim pic As PictureBox = TryCast(ctrl, PictureBox)
                    If pic IsNot Nothing Then
                        pic.Image = Image.FromFile(xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString)
                    End If
                End If
            Next

            For Each ctrl As Control In Panel3.Controls
                If ctrl.GetType().ToString().Contains("Panel") Then

                    Dim pnl As Panel = TryCast(ctrl, Panel)
                    pnl.Controls.Item(0).Text = xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString

                ElseIf ctrl.GetType().ToString().Contains("PictureBox") Then
                    Dim pic As PictureBox = TryCast(ctrl, PictureBox)
                    If pic IsNot Nothing Then
                        pic.Image = Image.FromFile(xlDs_R.Tables(0).Rows(rec_no)(ctrl.Name).ToString)
                    End If
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Creates an image element that shows the img_bk resource at (10, 15) on the visible face.
    ''' cmb_Fields later names it after a column whose cells hold image file paths.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim pic As New PictureBox()

        pic.Width = 145
        pic.Height = 170
        pic.Text = "Disconnected"
        pic.Location = New Point(10, 15)
        pic.Cursor = Cursors.No
        pic.BorderStyle = BorderStyle.None
        pic.TabStop = False
        pic.Image = My.Resources.Resources.img_bk

        pic.SizeMode = PictureBoxSizeMode.StretchImage
        If panel1.Visible = True Then
            panel1.Controls.Add(pic)
        ElseIf Panel3.Visible = True Then
            Panel3.Controls.Add(pic)
        End If

        worker.boundControls.Add(New controlHandler.boundControl(Me, pic))
        worker.bindControls()
    End Sub


    ''' <summary>
    ''' Static image element. A chosen file names it, so no column fills it and the generation
    ''' methods, which take an empty Name for a QR element, leave its image.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim pic As New PictureBox()

        pic.Width = 145
        pic.Height = 170
        pic.Text = "Disconnected"
        pic.Location = New Point(10, 15)
        pic.Cursor = Cursors.No
        pic.BorderStyle = BorderStyle.None
        pic.TabStop = False
        pic.Image = My.Resources.Resources.img_bk

        pic.SizeMode = PictureBoxSizeMode.StretchImage
        If panel1.Visible = True Then
            panel1.Controls.Add(pic)
        ElseIf Panel3.Visible = True Then
            Panel3.Controls.Add(pic)
        End If

        ' If the dialog is cancelled, the placeholder image and an empty Name remain, so
        ' generation draws a QR code into this element.
        Dim OFD As New OpenFileDialog With {.InitialDirectory = "C:/",
                                             .Filter = "Jpg files (*.jpg)|*.jpg|png Files (*.png)|*.png|bmp Files (*.bmp)|*bmp"}
        If OFD.ShowDialog(Me) = DialogResult.OK Then
            pic.Image = Image.FromFile(OFD.FileName)
            pic.Name = OFD.FileName
            pic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        End If

        worker.boundControls.Add(New controlHandler.boundControl(Me, pic))
        worker.bindControls()

    End Sub

    ''' <summary>
    ''' Maps the chosen text to the ContentAlignment of the same name. The element's binding Name
    ''' stays the same.
    ''' </summary>
    Private Sub cmb_text_align_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_text_align.SelectedIndexChanged
        If active_ctrl = True Then
            If active_new_ctrl.GetType.ToString.Contains("Panel") Then
                Dim pnl As Panel = TryCast(active_new_ctrl, Panel)
                ' The implicit conversion depends on Controls(0) being the Label added when the
                ' element was created.
                Dim lbl As Label = pnl.Controls.Item(0)
                If cmb_text_align.Text = "TopLeft" Then
                    lbl.TextAlign = ContentAlignment.TopLeft
                ElseIf cmb_text_align.Text = "TopCenter" Then
                    lbl.TextAlign = ContentAlignment.TopCenter
                ElseIf cmb_text_align.Text = "TopRight" Then
                    lbl.TextAlign = ContentAlignment.TopRight
                ElseIf cmb_text_align.Text = "MiddleLeft" Then
                    lbl.TextAlign = ContentAlignment.MiddleLeft
                ElseIf cmb_text_align.Text = "MiddleCenter" Then
                    lbl.TextAlign = ContentAlignment.MiddleCenter
                ElseIf cmb_text_align.Text = "MiddleRight" Then
                    lbl.TextAlign = ContentAlignment.MiddleRight
                ElseIf cmb_text_align.Text = "BottomLeft" Then
                    lbl.TextAlign = ContentAlignment.BottomLeft
                ElseIf cmb_text_align.Text = "BottomCenter" Then
                    lbl.TextAlign = ContentAlignment.BottomCenter
                ElseIf cmb_text_align.Text = "BottomRight" Then
                    lbl.TextAlign = ContentAlignment.BottomRight
                End If
                ' The label is sized to the panel less 5 pixels so that alignment has room to act.
                ' AutoSize from creation is turned off, or it would size the label to its text.
                lbl.AutoSize = False
                lbl.Height = pnl.Height - 5
                lbl.Width = pnl.Width - 5
            End If
        End If
    End Sub

    Private Sub panel1_Paint(sender As Object, e As PaintEventArgs) Handles panel1.Paint

    End Sub

    ''' <summary>
    ''' Escape ends the preview started by Button2. Text panels on both faces get their WhiteSmoke
    ''' editing background back, borders, header and footer return, and the form becomes a fixed
    ''' tool window.
    ''' </summary>
    Private Sub panel1_KeyDown(sender As Object, e As KeyEventArgs) Handles panel1.KeyDown
        If e.KeyCode = Keys.Escape Then
            For Each ctl As Control In panel1.Controls
                If ctl.GetType().ToString().Contains("Panel") Then
                    Dim lab As Label = TryCast(ctl, Label)
                    If lab IsNot Nothing Then
                        ctl.BackColor = Color.WhiteSmoke
                    End If
                    Dim pnl As Panel = TryCast(ctl, Panel)
                    If pnl IsNot Nothing Then
                        ctl.BackColor = Color.WhiteSmoke
                    End If
                End If
            Next
            For Each p_ctrl As Control In Panel3.Controls
                If p_ctrl.GetType().ToString().Contains("Panel") Then
                    Dim lab3 As Label = TryCast(p_ctrl, Label)
                    If lab3 IsNot Nothing Then
                        p_ctrl.BackColor = Color.WhiteSmoke
                    End If
                    Dim pnl3 As Panel = TryCast(p_ctrl, Panel)
                    If pnl3 IsNot Nothing Then
                        p_ctrl.BackColor = Color.WhiteSmoke
                    End If
                End If
            Next

            panel1.BorderStyle = BorderStyle.FixedSingle
            Panel3.BorderStyle = BorderStyle.FixedSingle
            Panel_footer.Enabled = True
            Panel_header.Enabled = True
            Panel_footer.Visible = True
            Panel_header.Visible = True
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            panel1.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Performs the same restore as panel1_KeyDown when the back face has focus, and the back face
    ''' keeps focus.
    ''' </summary>
    Private Sub panel3_KeyDown(sender As Object, e As KeyEventArgs) Handles Panel3.KeyDown

        If e.KeyCode = Keys.Escape Then
            For Each ctl As Control In panel1.Controls
                If ctl.GetType().ToString().Contains("Panel") Then
                    Dim lab As Label = TryCast(ctl, Label)
                    If lab IsNot Nothing Then
                        ctl.BackColor = Color.WhiteSmoke
                    End If
                    Dim pnl As Panel = TryCast(ctl, Panel)
                    If pnl IsNot Nothing Then
                        ctl.BackColor = Color.WhiteSmoke
                    End If
                End If
            Next
            For Each p_ctrl As Control In Panel3.Controls
                If p_ctrl.GetType().ToString().Contains("Panel") Then
                    Dim lab3 As Label = TryCast(p_ctrl, Label)
                    If lab3 IsNot Nothing Then
                        p_ctrl.BackColor = Color.WhiteSmoke
                    End If
                    Dim pnl3 As Panel = TryCast(p_ctrl, Panel)
                    If pnl3 IsNot Nothing Then
                        p_ctrl.BackColor = Color.WhiteSmoke
                    End If
                End If
            Next

            panel1.BorderStyle = BorderStyle.FixedSingle
            Panel3.BorderStyle = BorderStyle.FixedSingle
            Panel_footer.Enabled = True
            Panel_header.Enabled = True
            Panel_footer.Visible = True
            Panel_header.Visible = True
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            Panel3.Focus()

        End If
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs)
        panel1.Height += 1
    End Sub

    ''' <summary>
    ''' Shows the front face and hides the back. New elements are added to whichever face is
    ''' visible, so this also sets where the next element goes.
    ''' </summary>
    Private Sub btn_front_Click(sender As Object, e As EventArgs) Handles btn_front.Click
        Panel3.Visible = False
        panel1.Visible = True
        btn_front.BackColor = Color.Green
        btn_back.BackColor = Color.DarkSlateBlue
        lbl_front.Visible = True
        lbl_back.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the back face, so elements created next are added to Panel3.
    ''' </summary>
    Private Sub btn_back_Click(sender As Object, e As EventArgs) Handles btn_back.Click
        panel1.Visible = False
        Panel3.Visible = True
        btn_back.BackColor = Color.Green
        btn_front.BackColor = Color.DarkSlateBlue
        lbl_front.Visible = False
        lbl_back.Visible = True
    End Sub

    ''' <summary>
    ''' Clicking the back face background clears the shared selection.
    ''' </summary>
    Private Sub Panel3_Click(sender As Object, e As EventArgs) Handles Panel3.Click
        active_ctrl = False
        active_new_ctrl = Nothing
        Panel3.Focus()
    End Sub

    Private Sub Panel3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        worker.deselectAll()
        Me.Invalidate()
    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub

    ''' <summary>
    ''' Creates a 120 by 100 QR element showing a sample code written to StartupPath/QR.png. Its
    ''' Name stays empty, so generation replaces the sample with a code built from the record and
    ''' the cmb_CODE_Fields choice.
    ''' </summary>
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
        Dim pic As New PictureBox()

        pic.Width = 120
        pic.Height = 100
        pic.Text = "Disconnected"
        pic.Location = New Point(10, 15)
        pic.Cursor = Cursors.No
        pic.BorderStyle = BorderStyle.None
        pic.TabStop = False
        pic.Image = My.Resources.Resources.img_bk

        pic.SizeMode = PictureBoxSizeMode.StretchImage
        If panel1.Visible = True Then
            panel1.Controls.Add(pic)
        ElseIf Panel3.Visible = True Then
            Panel3.Controls.Add(pic)
        End If

        ' On Error Resume Next covers only the QR steps. If any of them fails, the element keeps
        ' the img_bk placeholder and is still registered below.
        On Error Resume Next
        Dim qr As New ObtaNex.Barcode.QRCode
        qr.Code = "TEST CODE"
        qr.Resolution = 104
        qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
        qr.Format = System.Drawing.Imaging.ImageFormat.Png
        qr.drawBarcode2ImageFile(Application.StartupPath + "/QR.png")
        pic.Image = Image.FromFile(Application.StartupPath + "/QR.png")

        worker.boundControls.Add(New controlHandler.boundControl(Me, pic))
        worker.bindControls()
    End Sub

    ''' <summary>
    ''' Previews the QR code for the current record in the selected PictureBox without changing its
    ''' Name. Generation reads this dropdown's text again and applies it to every unnamed PictureBox
    ''' on both faces. Select All joins all the columns, and any other choice encodes that one
    ''' column.
    ''' </summary>
    Private Sub cmb_CODE_Fields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_CODE_Fields.SelectedIndexChanged
        If active_ctrl = True Then
            Dim xlConn As New System.Data.OleDb.OleDbConnection(DataConnection(excel_file_path))
            Dim xlCmd As String = "select * from " + table_name
            If cmb_CODE_Fields.Text = "Select All" Then
                If active_new_ctrl.GetType().ToString.Contains("PictureBox") Then
                    Dim xlDa As New System.Data.OleDb.OleDbDataAdapter(xlCmd, xlConn)
                    Dim xlDs As New System.Data.DataSet
                    xlDa.Fill(xlDs)

                    Dim pic As PictureBox = TryCast(active_new_ctrl, PictureBox)

                    Dim qr As New ObtaNex.Barcode.QRCode
                    ' complt_code starts as Nothing, which string + treats as empty, so the result
                    ' matches the generation loop that starts from an empty string.
                    Dim complt_code As String
                    For i As Integer = 1 To cmb_CODE_Fields.Items.Count - 1

                        complt_code += vbNewLine + xlDs.Tables(0).Rows(rec_no)(cmb_CODE_Fields.Items.Item(i).ToString).ToString

                    Next
                    qr.Code = complt_code
                    qr.Resolution = 104
                    qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                    qr.Format = System.Drawing.Imaging.ImageFormat.Png
                    Dim img_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                    qr.drawBarcode2ImageFile(img_nam)
                    If (Not pic Is Nothing) Then
                        pic.Image = Image.FromFile(img_nam)
                    End If

                End If
            Else
                If active_new_ctrl.GetType().ToString.Contains("PictureBox") Then
                    Dim xlDa As New System.Data.OleDb.OleDbDataAdapter(xlCmd, xlConn)
                    Dim xlDs As New System.Data.DataSet
                    xlDa.Fill(xlDs)

                    Dim pic As PictureBox = TryCast(active_new_ctrl, PictureBox)

                    Dim qr As New ObtaNex.Barcode.QRCode
                    Dim complt_code As String = xlDs.Tables(0).Rows(rec_no)(cmb_CODE_Fields.Text).ToString
                    qr.Code = complt_code
                    qr.Resolution = 104

                    qr.Rotate = ObtaNex.Barcode.Rotate.Rotate270
                    qr.Format = System.Drawing.Imaging.ImageFormat.Png
                    Dim img_nam As String = Application.StartupPath + "/qrs/" + (DateTime.Now.Ticks).ToString + ".png"
                    qr.drawBarcode2ImageFile(img_nam)
                    If (Not pic Is Nothing) Then
                        pic.Image = Image.FromFile(img_nam)
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub Panel_footer_Paint(sender As Object, e As PaintEventArgs) Handles Panel_footer.Paint

    End Sub
End Class
