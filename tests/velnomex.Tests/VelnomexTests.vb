Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports Xunit
Imports velnomex

' Drives the forms under Xvfb through their own handlers, on people.csv and people.xlsx (sheet "Staff").
Public Class VelnomexTests
    Implements IDisposable

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "velnomex-tests")
    ''' <summary>
    ''' Store file this class empties and seeds. Form1 lists the rows appended to it.
    ''' </summary>
    Private Shared ReadOnly Store As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "store", "master_card_Main.csv")
    Private Shared ReadOnly Lines As String() = {"Name,Dept,Photo", "Alice Smith,Sales,a.png", "Bob Jones,IT,b.png", "Cara Lee,HR,c.png"}
    Private ReadOnly Forms As velnomex.My.MyProject.MyForms = velnomex.My.MyProject.Forms
    Private ReadOnly Said As New List(Of String)
    Private ReadOnly Tmr As New Timer With {.Interval = 100}

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        File.WriteAllLines(Path.Combine(Dir, "people.csv"), Lines)
        ' Turns each CSV line into a row of inline-string cells, such as <row><c
        ' t="inlineStr"><is><t>Name</t></is></c>…</row>. No value needs XML escaping.
        Dim cells = String.Concat(Lines.Select(Function(l) "<row>" & String.Concat(l.Split(","c).Select(Function(v) "<c t=""inlineStr""><is><t>" & v & "</t></is></c>")) & "</row>"))
        ' Shared namespace prefix that each part below completes with its own schema path.
        Const ns = " xmlns=""http://schemas.openxmlformats.org/"
        ' A minimal workbook in three parts: the workbook naming sheet Staff, its relationship to
        ' sheet1.xml, and the sheet data.
        Using z As New ZipArchive(File.Create(Path.Combine(Dir, "people.xlsx")), ZipArchiveMode.Create)
            For Each part In {({"xl/workbook.xml", "<workbook" & ns & "spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets><sheet name=""Staff"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"}),
                               ({"xl/_rels/workbook.xml.rels", "<Relationships" & ns & "package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"}),
                               ({"xl/worksheets/sheet1.xml", "<worksheet" & ns & "spreadsheetml/2006/main""><sheetData>" & cells & "</sheetData></worksheet>"})}
                ' A ZipArchive in Create mode allows only one open entry at a time, so each writer
                ' is closed before the next entry is made.
                Using w As New StreamWriter(z.CreateEntry(part(0)).Open())
                    w.Write(part(1))
                End Using
            Next
        End Using
    End Sub

    ' Create saves every card, here and in CardJobsTests: each test starts from the store's header alone.
    Public Sub New()
        ' Keeps only the header line, so ids given by Create start again at 1 in each test.
        File.WriteAllText(Store, File.ReadLines(Store).First() & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Dispose()
        For Each frm In Application.OpenForms.Cast(Of Form)().ToArray()
            frm.Dispose()
        Next
        excel_file_path = ""
        ' Resets ICARD_ID to 0, so CreateProject opens in new-card mode.
        ICARD_ID = 0
        File.Delete(Path.Combine(Application.StartupPath, "QR.png"))
    End Sub

    ' Closes each message box (OK) or file dialog (Cancel) that opens, keeping the message; Mono shows both as nested Form classes.
    Private Sub Dismiss()
        AddHandler Tmr.Tick, Sub()
                                 For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().IsNested).ToArray()
                                     Said.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box))
                                     ' Message boxes are closed with OK and file dialogs with
                                     ' Cancel.
                                     box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK" OrElse b.Text = "Cancel").PerformClick()
                                 Next
                             End Sub
        Tmr.Start()
    End Sub

    <Theory>
    <InlineData("people.csv")>
    <InlineData("people.xlsx")>
    Public Sub NewIdCardThenCreateOpensDesignerWithSheetColumns(file As String)
        Forms.Form1.Show()
        Forms.Form1.btn_new.PerformClick()
        Dim cp = Forms.CreateProject
        ' Form1 stays disabled while the settings form is open.
        Assert.False(Forms.Form1.Enabled)
        Assert.Equal("New ID Card Settings|300|86|54", cp.Text & "|" & cp.NUD_resolution.Value & "|" & cp.NUD_width.Value & "|" & cp.NUD_height.Value)
        ' No name or data file is filled in for the user, and the output folder is the user's own desktop.
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), cp.txt_output_path.Text)
        Dismiss()
        ' The first click finds no project name. The second has a name but an empty data path.
        ' Each reports only the first missing field.
        cp.btn_create_project.PerformClick()
        cp.txt_prj_nm.Text = "p1"
        cp.btn_create_project.PerformClick()
        Assert.Equal({"Please Enter Project Name", "Please Select Data File"}, Said)
        Assert.False(Forms.imagelayout.Visible)
        cp.txt_datafile_path.Text = Path.Combine(Dir, file)
        ' excel_file_path is set along with the text box, because validation reads it.
        excel_file_path = cp.txt_datafile_path.Text
        cp.txt_output_path.Text = Dir
        cp.cmb_card_type.SelectedIndex = 0
        cp.btn_create_project.PerformClick()
        Assert.True(Forms.imagelayout.Visible)
        ' The designer's field list holds the sheet's columns, and the code field list puts
        ' "Select All" first.
        Assert.Equal({"Name", "Dept", "Photo"}, Forms.imagelayout.cmb_Fields.Items.Cast(Of String)())
        Assert.Equal({"Select All", "Name", "Dept", "Photo"}, Forms.imagelayout.cmb_CODE_Fields.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub Form1ListsAStoredCardAndEditOpensItsSettings()
        Dim header = IO.File.ReadAllText(Store)
        ' Appends a card with id 7. Finally restores the header so later tests don't see it.
        IO.File.AppendAllText(Store, "7,250,90,60,Double Sided," & Path.Combine(Dir, "people.csv") & ",proj7," & Dir & vbCrLf)
        Try
            Forms.Form1.Show()
            Assert.Equal("proj7", Forms.Form1.DataGridView1.Rows(0).Cells("proj_nm").Value)
            Forms.Form1.btn_edit.PerformClick()
            Dim cp = Forms.CreateProject
            Assert.Equal("Edit ID Card Settings|250|90|60|Double Sided|proj7", cp.Text & "|" & cp.NUD_resolution.Value & "|" & cp.NUD_width.Value & "|" & cp.NUD_height.Value & "|" & cp.cmb_card_type.Text & "|" & cp.txt_prj_nm.Text)
            Assert.Equal(Dir, output_loc)
            ' Escape closes the settings and gives Form1 back.
            cp.GetType().GetMethod("CreateProject_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cp, {cp, New KeyEventArgs(Keys.Escape)})
            Assert.True(Forms.Form1.Enabled)
        Finally
            IO.File.WriteAllText(Store, header)
        End Try
    End Sub

    <Fact>
    Public Sub CreateSavesTheCardSoForm1ListsItAndEditBringsItBack()
        ' The output path and project names contain commas and quotes, so the saved row must keep
        ' them whole when read back.
        Dim f1 = Forms.Form1, out = Path.Combine(Dir, "out, ""q""")
        ' Lists Form1's grid as "id:name" pairs joined by "|".
        Dim listed = Function() String.Join("|", CType(f1.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("id") & ":" & r("proj_nm")))
        Dim create = Sub(nm As String)
                         Forms.CreateProject.txt_prj_nm.Text = nm
                         Forms.CreateProject.btn_create_project.PerformClick()
                         ' The designer is closed after each save, before the next card.
                         Forms.imagelayout.Close()
                     End Sub
        f1.Show()
        f1.btn_new.PerformClick()
        Dim cp = Forms.CreateProject
        cp.NUD_resolution.Value = 250
        cp.NUD_width.Value = 90
        cp.NUD_height.Value = 60
        cp.cmb_card_type.SelectedIndex = 1
        cp.txt_datafile_path.Text = Path.Combine(Dir, "people.csv")
        excel_file_path = cp.txt_datafile_path.Text
        cp.txt_output_path.Text = out
        output_loc = out
        create("Card, ""one""")
        Assert.Equal("1:Card, ""one""", listed())
        f1.btn_new.PerformClick()
        Forms.CreateProject.cmb_card_type.SelectedIndex = 0
        excel_file_path = Path.Combine(Dir, "people.csv")
        create("tst1")
        Assert.Equal("1:Card, ""one""|2:tst1", listed())
        f1.DataGridView1.CurrentCell = f1.DataGridView1.Rows(0).Cells(0)
        ' Edit on the first grid row brings back every setting saved for that card.
        f1.btn_edit.PerformClick()
        cp = Forms.CreateProject
        Assert.Equal("Edit ID Card Settings|250|90|60|Double Sided|" & excel_file_path & "|Card, ""one""|" & out, String.Join("|", cp.Text, cp.NUD_resolution.Value, cp.NUD_width.Value, cp.NUD_height.Value, cp.cmb_card_type.Text, cp.txt_datafile_path.Text, cp.txt_prj_nm.Text, cp.txt_output_path.Text))
        ' Saving in edit mode rewrites row 1 instead of adding a third row.
        create("Card, ""two""")
        Assert.Equal("1:Card, ""two""|2:tst1", listed())
    End Sub

    <Fact>
    Public Sub GenerateQrCodeShowsTheSheetAndItsFieldsWithTickBoxes()
        excel_file_path = Path.Combine(Dir, "people.xlsx")
        Forms.Form1.Show()
        Forms.Form1.btn_qr.PerformClick()
        Dim g = Forms.Generate_QR_CODE
        ' The sheet has three data rows below its header.
        Assert.Equal(3, CType(g.DataGridView1.DataSource, DataTable).Rows.Count)
        Assert.IsType(Of DataGridViewCheckBoxColumn)(g.DataGridView2.Columns(0))
        Assert.Equal({"Select All", "Name", "Dept", "Photo"}, Enumerable.Range(0, 4).Select(Function(i) g.DataGridView2.Rows(i).Cells(1).Value))
        ' Upload, then Cancel, reads the same file again: the fields are listed once.
        Dismiss()
        ' Upload opens a file dialog and then reads the same file again. After Cancel the grid
        ' still has 2 columns and 4 rows.
        g.Button3.PerformClick()
        Assert.Equal("2 4", g.DataGridView2.ColumnCount & " " & g.DataGridView2.RowCount)
        Assert.Equal({"Name", "Dept", "Photo"}, g.cmb_fields.Items.Cast(Of String)())
        ' While another program holds QR.png, the code of the next field can't be written: no code is shown, and the user is told.
        Dim grid = g.DataGridView2
        grid.Rows(1).Cells(0).Value = True
        grid.Rows(2).Cells(0).Value = True
        grid.CurrentCell = grid.Rows(1).Cells(1)
        g.Button2.PerformClick()
        Assert.NotNull(g.PB_Barcode.Image)
        ' Holding QR.png open read-only, with only reading shared, stops the next code from being
        ' written.
        Using File.Open(Path.Combine(Application.StartupPath, "QR.png"), FileMode.Open, FileAccess.Read, FileShare.Read)
            grid.CurrentCell = grid.Rows(2).Cells(1)
            g.Button2.PerformClick()
        End Using
        Assert.Null(g.PB_Barcode.Image)
        ' Two entries: the cancelled file dialog and the message that tells the user.
        Assert.Equal(2, Said.Count)
    End Sub

    <Fact>
    Public Sub SearchFindsRowsWhoseFieldContainsTheText()
        excel_file_path = Path.Combine(Dir, "people.xlsx")
        ' show_data reads the sheet named by excel_file_path.
        Forms.show_data.Show()
        ' Text typed before a field is chosen filters nothing.
        Forms.show_data.txt_search.Text = "A"
        Assert.Equal("3 Record(s) Found.", Forms.show_data.lbl_tot_records.Text)
        Forms.show_data.cmb_fields.Text = "Dept"
        ' The match ignores case: "AL" finds Sales in Dept.
        Forms.show_data.txt_search.Text = "AL"
        Assert.Equal("1 Record(s) Found.", Forms.show_data.lbl_tot_records.Text)
        Assert.Equal("Alice Smith", CType(Forms.show_data.DataGridView1.DataSource, DataTable).Rows(0)("Name"))
    End Sub
End Class
