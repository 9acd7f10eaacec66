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

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frm In Application.OpenForms.Cast(Of Form)().ToArray()
            frm.Dispose()
        Next
        excel_file_path = ""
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
