Imports System.IO
Imports System.IO.Compression
Imports System.Windows.Forms
Imports Xunit
Imports velnomex

' Drives the forms under Xvfb through their own handlers, on people.csv and people.xlsx (sheet "Staff").
Public Class VelnomexTests
    Implements IDisposable

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "velnomex-tests")
    Private Shared ReadOnly Store As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "store", "master_card_Main.csv")
    Private Shared ReadOnly Lines As String() = {"Name,Dept,Photo", "Alice Smith,Sales,a.png", "Bob Jones,IT,b.png", "Cara Lee,HR,c.png"}
    Private ReadOnly Forms As velnomex.My.MyProject.MyForms = velnomex.My.MyProject.Forms

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        File.WriteAllLines(Path.Combine(Dir, "people.csv"), Lines)
        Dim cells = String.Concat(Lines.Select(Function(l) "<row>" & String.Concat(l.Split(","c).Select(Function(v) "<c t=""inlineStr""><is><t>" & v & "</t></is></c>")) & "</row>"))
        Const ns = " xmlns=""http://schemas.openxmlformats.org/"
        Using z As New ZipArchive(File.Create(Path.Combine(Dir, "people.xlsx")), ZipArchiveMode.Create)
            For Each part In {({"xl/workbook.xml", "<workbook" & ns & "spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets><sheet name=""Staff"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"}),
                               ({"xl/_rels/workbook.xml.rels", "<Relationships" & ns & "package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"}),
                               ({"xl/worksheets/sheet1.xml", "<worksheet" & ns & "spreadsheetml/2006/main""><sheetData>" & cells & "</sheetData></worksheet>"})}
                Using w As New StreamWriter(z.CreateEntry(part(0)).Open())
                    w.Write(part(1))
                End Using
            Next
        End Using
    End Sub

    ' Create saves every card, here and in CardJobsTests: each test starts from the store's header alone.
    Public Sub New()
        File.WriteAllText(Store, File.ReadLines(Store).First() & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frm In Application.OpenForms.Cast(Of Form)().ToArray()
            frm.Dispose()
        Next
        excel_file_path = ""
        ICARD_ID = 0
    End Sub

    <Theory>
    <InlineData("people.csv")>
    <InlineData("people.xlsx")>
    Public Sub NewIdCardThenCreateOpensDesignerWithSheetColumns(file As String)
        Forms.Form1.Show()
        Forms.Form1.btn_new.PerformClick()
        Dim cp = Forms.CreateProject
        Assert.False(Forms.Form1.Enabled)
        Assert.Equal("New ID Card Settings|300|86|54", cp.Text & "|" & cp.NUD_resolution.Value & "|" & cp.NUD_width.Value & "|" & cp.NUD_height.Value)
        cp.txt_datafile_path.Text = Path.Combine(Dir, file)
        excel_file_path = cp.txt_datafile_path.Text
        cp.txt_output_path.Text = Dir
        cp.cmb_card_type.SelectedIndex = 0
        cp.btn_create_project.PerformClick()
        Assert.True(Forms.imagelayout.Visible)
        Assert.Equal({"Name", "Dept", "Photo"}, Forms.imagelayout.cmb_Fields.Items.Cast(Of String)())
        Assert.Equal({"Select All", "Name", "Dept", "Photo"}, Forms.imagelayout.cmb_CODE_Fields.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub Form1ListsAStoredCardAndEditOpensItsSettings()
        Dim header = IO.File.ReadAllText(Store)
        IO.File.AppendAllText(Store, "7,250,90,60,Double Sided," & Path.Combine(Dir, "people.csv") & ",proj7," & Dir & vbCrLf)
        Try
            Forms.Form1.Show()
            Assert.Equal("proj7", Forms.Form1.DataGridView1.Rows(0).Cells("proj_nm").Value)
            Forms.Form1.btn_edit.PerformClick()
            Dim cp = Forms.CreateProject
            Assert.Equal("Edit ID Card Settings|250|90|60|Double Sided|proj7", cp.Text & "|" & cp.NUD_resolution.Value & "|" & cp.NUD_width.Value & "|" & cp.NUD_height.Value & "|" & cp.cmb_card_type.Text & "|" & cp.txt_prj_nm.Text)
            Assert.Equal(Dir, output_loc)
        Finally
            IO.File.WriteAllText(Store, header)
        End Try
    End Sub

    <Fact>
    Public Sub CreateSavesTheCardSoForm1ListsItAndEditBringsItBack()
        Dim f1 = Forms.Form1, out = Path.Combine(Dir, "out, ""q""")
        Dim listed = Function() String.Join("|", CType(f1.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("id") & ":" & r("proj_nm")))
        Dim create = Sub(nm As String)
                         Forms.CreateProject.txt_prj_nm.Text = nm
                         Forms.CreateProject.btn_create_project.PerformClick()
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
        f1.btn_edit.PerformClick()
        cp = Forms.CreateProject
        Assert.Equal("Edit ID Card Settings|250|90|60|Double Sided|" & excel_file_path & "|Card, ""one""|" & out, String.Join("|", cp.Text, cp.NUD_resolution.Value, cp.NUD_width.Value, cp.NUD_height.Value, cp.cmb_card_type.Text, cp.txt_datafile_path.Text, cp.txt_prj_nm.Text, cp.txt_output_path.Text))
        create("Card, ""two""")
        Assert.Equal("1:Card, ""two""|2:tst1", listed())
    End Sub

    <Fact>
    Public Sub GenerateQrCodeShowsTheSheetAndItsFieldsWithTickBoxes()
        excel_file_path = Path.Combine(Dir, "people.xlsx")
        Forms.Form1.Show()
        Forms.Form1.btn_qr.PerformClick()
        Dim g = Forms.Generate_QR_CODE
        Assert.Equal(3, CType(g.DataGridView1.DataSource, DataTable).Rows.Count)
        Assert.IsType(Of DataGridViewCheckBoxColumn)(g.DataGridView2.Columns(0))
        Assert.Equal({"Select All", "Name", "Dept", "Photo"}, Enumerable.Range(0, 4).Select(Function(i) g.DataGridView2.Rows(i).Cells(1).Value))
    End Sub

    <Fact>
    Public Sub SearchFindsRowsWhoseFieldContainsTheText()
        excel_file_path = Path.Combine(Dir, "people.xlsx")
        Forms.show_data.Show()
        Forms.show_data.cmb_fields.Text = "Dept"
        Forms.show_data.txt_search.Text = "AL"
        Assert.Equal("1 Record(s) Found.", Forms.show_data.lbl_tot_records.Text)
        Assert.Equal("Alice Smith", CType(Forms.show_data.DataGridView1.DataSource, DataTable).Rows(0)("Name"))
    End Sub
End Class
