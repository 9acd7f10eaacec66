Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports ZXing
Imports velnomex

' The card jobs run from CreateProject on a sheet of three people with generated photos; message boxes
' and file dialogs (Mono shows both as nested Form classes) are answered by Answer.
Public Class CardJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Temp folder that holds people.csv, the three photos and the project folder "p". Designer
    ''' points output_loc here and names the project "p", so every card job writes under Dir/p.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "velnomex-cards")
    ''' <summary>
    ''' One fill colour for each row's photo. The card checks compare only the green and blue
    ''' channels, and Green (0,128,0), Blue (0,0,255) and Teal (0,128,128) differ in those channels.
    ''' </summary>
    Private Shared ReadOnly Tints As Color() = {Color.Green, Color.Blue, Color.Teal}
    ''' <summary>
    ''' Sheet rows in column order Name, Dept, Photo. The third cell is both the CSV value and the
    ''' path the shared constructor paints, so Rows(i)(2) is the photo that row i should show.
    ''' </summary>
    Private Shared ReadOnly Rows As String()() = {({"Alice Smith", "Sales", Dir & "/1.png"}), ({"Bob Jones", "IT", Dir & "/2.png"}), ({"Cara Lee", "HR", Dir & "/3.png"})}
    ' Under the test runner Application.StartupPath is the runner's folder: the qrs folder shipped beside the program is made there while a test runs.
    Private Shared ReadOnly Qrs As String = Path.Combine(Application.StartupPath, "qrs")
    ''' <summary>
    ''' Default form instances of the program. Dispose disposes every open form, so the next access
    ''' here builds a fresh instance for the next test.
    ''' </summary>
    Private ReadOnly Forms As velnomex.My.MyProject.MyForms = velnomex.My.MyProject.Forms
    ''' <summary>
    ''' Message text of each dialog that Answer closed, in order. A dialog without a msgbox_text
    ''' field adds Nothing, because ?. stops before GetValue.
    ''' </summary>
    Private ReadOnly Said As New List(Of String)
    ''' <summary>
    ''' A modal dialog blocks the call that opened it, so only a timer ticking inside that dialog's
    ''' message loop can find and close it; it polls every 100 ms.
    ''' </summary>
    Private ReadOnly Tmr As New Timer With {.Interval = 100}

    ''' <summary>
    ''' Runs once per test run, before the first test, so the sheet and photos are built a single
    ''' time and shared by all tests.
    ''' </summary>
    Shared Sub New()
        ' Mono's file dialog reopens the last folder kept in ~/.mono/mwf_config and hangs when that folder has since been deleted
        ' (an earlier clone's bin); its saved state is dropped here.
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")?.GetMethod("RemoveClass").Invoke(Nothing, {"FileDialog"})
        Directory.CreateDirectory(Dir)
        ' A header line, then each row joined with commas. No value contains a comma, so no
        ' quoting is needed.
        File.WriteAllLines(Path.Combine(Dir, "people.csv"), {"Name,Dept,Photo"}.Concat(Rows.Select(Function(r) String.Join(",", r))))
        For i = 0 To 2
            ' Each photo is a 40 x 50 bitmap flooded with its row's tint. Any pixel sampled inside
            ' a placed photo should therefore carry that colour, whatever the scaling.
            Using b As New Bitmap(40, 50), g = Graphics.FromImage(b)
                g.Clear(Tints(i))
                b.Save(Rows(i)(2))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this runs before every test. Removing the old
    ''' project output keeps stale card files from passing the next test's file checks.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(Path.Combine(Dir, "p")) Then Directory.Delete(Path.Combine(Dir, "p"), True)
        Directory.CreateDirectory(Qrs)
        ' active_ctrl is module state shared with the forms, and an earlier test may have left it
        ' True.
        active_ctrl = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed first, so no tick handler can reach for forms that are being
        ' disposed.
        Tmr.Dispose()
        ' ToArray takes a snapshot, because disposing a form removes it from Application.OpenForms
        ' while the loop runs.
        For Each frm In Application.OpenForms.Cast(Of Form)().ToArray()
            frm.Dispose()
        Next
        ' Module values read by CreateProject and imagelayout are reset so that the next test
        ' starts unset.
        excel_file_path = ""
        active_ctrl = False
        ' Removes qrs with its contents; the constructor makes it again before the next test.
        Directory.Delete(Qrs, True)
        File.Delete(Path.Combine(Application.StartupPath, "QR.png"))
    End Sub

    ' A file dialog takes the file in its name box first.
    Private Sub Answer(button As String, Optional file As String = Nothing)
        ' Handlers pile up on the timer until Dispose, so a second Answer in the same test would
        ' add a second handler that also acts on each dialog. Each test here calls Answer at most
        ' once.
        AddHandler Tmr.Tick, Sub()
                                 ' Nested Form types are taken to be dialogs. ToArray is needed
                                 ' because clicking a button closes the box and changes OpenForms.
                                 For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().IsNested).ToArray()
                                     Said.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(box))
                                     ' Single throws unless exactly one drop-down combo exists,
                                     ' and that combo is taken as the file-name box.
                                     If file IsNot Nothing Then box.Controls.OfType(Of ComboBox)().Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                     ' Clicks the first button whose caption contains the word,
                                     ' for example "Open" or "OK". If no button matches, First
                                     ' throws inside the tick.
                                     box.Controls.OfType(Of Button)().First(Function(b) b.Text.Contains(button)).PerformClick()
                                 Next
                             End Sub
        Tmr.Start()
    End Sub

    Private Shared Sub Run(frm As Form, handler As String)
        ' Calls a private event handler by name with a Nothing sender and empty arguments. A
        ' handler that reads its sender would see Nothing.
        frm.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
    End Sub

    Private Function Designer(type As String) As imagelayout
        ' Show comes first because Load fills cmb_card_type. Setting SelectedItem before Load
        ' would find no matching item.
        Forms.CreateProject.Show()
        ' Module values are set directly. Validation reads excel_file_path rather than the text
        ' box, and the saved row takes output_loc.
        excel_file_path = Path.Combine(Dir, "people.csv")
        output_loc = Dir
        Forms.CreateProject.txt_prj_nm.Text = "p"
        Forms.CreateProject.cmb_card_type.SelectedItem = type
        ' On success CreateProject saves the row, shows imagelayout and hides itself. The returned
        ' designer is therefore already on screen.
        Forms.CreateProject.btn_create_project.PerformClick()
        Return Forms.imagelayout
    End Function

    ' Places an element on the visible face through its menu handler, moves it and binds it to a field.
    Private Shared Function Place(lay As imagelayout, handler As String, field As String, x As Integer, y As Integer) As Control
        ' The menu handler adds the element. The new element is then taken as the last control on
        ' the visible face.
        Run(lay, handler)
        ' panel1 is the front face. Panel3 is used once btn_back_Click has hidden panel1.
        Dim face As Control = If(lay.panel1.Visible, lay.panel1, lay.Panel3)
        Dim el = face.Controls(face.Controls.Count - 1)
        el.Location = New Point(x, y)
        ' Sets the selection globals as a click on the element would, so the field combo below
        ' binds to this element.
        active_ctrl = True
        active_new_ctrl = el
        ' Nothing leaves the element unbound, as for the static image and the QR code.
        If field IsNot Nothing Then lay.cmb_Fields.SelectedItem = field
        Return el
    End Function

    Private Shared Function Decode(img As Image) As String
        Dim rd As New BarcodeReader
        ' TryHarder makes ZXing search more thoroughly, which helps find a small code inside a
        ' whole card or sheet. The method returns Nothing when no code is found.
        rd.Options.TryHarder = True
        Return rd.Decode(New Bitmap(img))?.Text
    End Function

    Private Shared Function Count(b As Bitmap, r As Rectangle, pick As Func(Of Color, Boolean)) As Integer
        ' Counts the pixels in r that pass pick, one column at a time through GetPixel. r must lie
        ' inside b, or GetPixel throws.
        Return Enumerable.Range(r.Left, r.Width).Sum(Function(x) Enumerable.Range(r.Top, r.Height).Count(Function(y) pick(b.GetPixel(x, y))))
    End Function

    ''' <summary>
    ''' Runs once with the QR code bound to Name and once with "Select All".
    ''' </summary>
    <Theory, InlineData("Name"), InlineData("Select All")>
    Public Sub GenerateSingleSideWritesEachRowsCardWithItsTextPhotoQrAndTheMark(code As String)
        Dim lay = Designer("Single Sided")
        Dim txt = Place(lay, "DynamicTextToolStripMenuItem_Click", "Name", 10, 15)
        Dim pic = Place(lay, "ToolStripMenuItem2_Click", "Photo", 600, 20)
        ' A static image chosen from a file; the Name text is realigned while the field combo shows Photo.
        Answer("Open", Rows(2)(2))
        ' ToolStripMenuItem1 opens a file dialog for a static image. Answer types row 2's photo
        ' path into it and presses Open.
        Dim still = Place(lay, "ToolStripMenuItem1_Click", Nothing, 760, 20)
        ' The selection returns to the text while cmb_Fields still shows Photo. The last assert
        ' checks that realigning it leaves the text bound to Name.
        active_new_ctrl = txt
        lay.cmb_text_align.SelectedItem = "MiddleLeft"
        Dim qr = Place(lay, "Label8_Click", Nothing, 300, 300)
        lay.cmb_CODE_Fields.SelectedItem = code
        ' "Name" encodes just the name. "Select All" encodes vbNewLine before every field, so row
        ' 0 gives vbNewLine & "Alice Smith" & vbNewLine & "Sales" & vbNewLine & its photo path.
        Dim want = Function(r As String()) If(code = "Name", r(0), vbNewLine & String.Join(vbNewLine, r))
        ' The designer's preview already encodes the first row before anything is generated.
        Assert.Equal(want(Rows(0)), Decode(CType(qr, PictureBox).Image))
        ' Writes one JPEG per row to Dir/p/cards/ID1.jpg through ID3.jpg.
        lay.Generate_Single_side()
        Dim inks As New List(Of Integer)
        For i = 0 To 2
            Using card As New Bitmap(Path.Combine(Dir, "p/cards/ID" & i + 1 & ".jpg"))
                Assert.Equal(want(Rows(i)), Decode(card))
                For Each t In {(pic, Tints(i)), (still, Tints(2))}
                    ' The point is offset 70, 80 from each picture's corner, so it lands inside
                    ' the image. JPEG shifts colours, hence the summed G and B tolerance of 40.
                    ' For example, Teal against Blue differs by 128 + 127 and fails.
                    Dim c = card.GetPixel(t.Item1.Left + 70, t.Item1.Top + 80)
                    Assert.True(Math.Abs(CInt(c.G) - t.Item2.G) + Math.Abs(CInt(c.B) - t.Item2.B) < 40, c.ToString)
                Next
                ' Dark pixels inside the text's bounds measure the printed name. Three distinct
                ' counts show that each card carries its own row's name.
                inks.Add(Count(card, txt.Bounds, Function(p) p.GetBrightness() < 0.4))
                ' Counts strong red pixels in the band x 80 to 480, y 250 to 275. The mark named
                ' in the test must give between 300 and 10000 of them.
                Assert.InRange(Count(card, New Rectangle(80, 250, 400, 25), Function(p) p.R > 180 AndAlso p.G < 150 AndAlso p.B < 150), 300, 10000)
            End Using
        Next
        Assert.True(inks.Min() > 30 AndAlso inks.Distinct().Count() = 3, String.Join(",", inks))
        ' After generation the designer's text shows the last row it processed.
        Assert.Equal(Rows(2)(0), txt.Controls(0).Text)
    End Sub

    ''' <summary>
    ''' Single sided on paper index 4 (A4) puts three cards on one sheet, F1. Double sided on index
    ''' 7 (custom) needs two front and two back sheets.
    ''' </summary>
    <Theory, InlineData("Single Sided", 4, "F1", "F1"), InlineData("Double Sided", 7, "F2 B2", "F1 F2 B1 B2")>
    Public Sub PrintOptionsTilesTheCardsOntoSheetsAndReportsProgress(type As String, size As Integer, lastSheets As String, sheets As String)
        Dim lay = Designer(type)
        Place(lay, "DynamicTextToolStripMenuItem_Click", "Name", 10, 15)
        If type = "Double Sided" Then Run(lay, "btn_back_Click") : Place(lay, "DynamicTextToolStripMenuItem_Click", "Dept", 10, 15)
        ' Button3 opens Print_Options.
        lay.Button3.PerformClick()
        Dim po = Forms.Print_Options
        po.cmb_papersize.SelectedIndex = size
        If size = 7 Then po.NUD_custom_width.Value = 8 : po.NUD_custom_height.Value = 5 : po.NUD_height_gap.Value = 15
        po.NUD_width_gap.Value = 5
        po.txt_cust_name.Text = "ACME"
        Dim lbl = Forms.Process.lbl_disp_process, seen As New List(Of String)
        ' Records every progress text the Process form shows.
        AddHandler lbl.TextChanged, Sub() seen.Add(lbl.Text)
        Answer("OK")
        po.Button1.PerformClick()
        ' The only message box is the finish notice.
        Assert.Equal({"Process Finished"}, Said)
        ' Distinct removes repeated texts, so the label must step once through each of the three
        ' rows, in order, after starting empty.
        Assert.Equal({"", "Processed  1  of  3", "Processed  2  of  3", "Processed  3  of  3"}, seen.Distinct())
        ' Sorts front sheets before back sheets (False sorts before True), then by name.
        Assert.Equal(sheets, String.Join(" ", Directory.GetFiles(Path.Combine(Dir, "p"), "*.jpg").Select(Function(n) Path.GetFileNameWithoutExtension(n)).OrderBy(Function(n) n(0) = "B"c).ThenBy(Function(n) n)))
        ' A4 at 300 DPI holds 2 x 3 cards of 1016 x 638 px with 30 mm gaps; 8 x 5 inches with 5 and 15 mm gaps holds 2 x 1,
        ' as a second row would start at y 915 and end past 1500.
        For Each s In lastSheets.Split(" "c)
            Using sheet As New Bitmap(Path.Combine(Dir, "p", s & ".jpg"))
                Dim filled = Function(x As Integer, y As Integer) sheet.GetPixel(x, y).A = 255
                ' Sample points near the card slot centres: 86 x 54 mm at 300 DPI gives 1016 x 638
                ' px, so slot one's centre is (508, 419). On A4 three cards leave the fourth slot
                ' empty. On 8 x 5 the last sheet holds only the third card, so its right slot is
                ' empty.
                Assert.Equal(If(size = 4, "2490x3510 True True True False", "2400x1500 True False"),
                             sheet.Width & "x" & sheet.Height & " " & filled(508, 419) & " " & filled(1600, 419) & If(size = 4, " " & filled(508, 1411) & " " & filled(1878, 1411), ""))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub DoubleSidedPrintPaintsTheHiddenBackAndTilesEachBackWhereItsFrontStands()
        Dim lay = Designer("Double Sided")
        Place(lay, "DynamicTextToolStripMenuItem_Click", "Name", 10, 15)
        Place(lay, "ToolStripMenuItem2_Click", "Photo", 600, 20)
        Place(lay, "Label8_Click", Nothing, 300, 300)
        Run(lay, "btn_back_Click")
        Dim txt = Place(lay, "DynamicTextToolStripMenuItem_Click", "Dept", 10, 15)
        Place(lay, "Label8_Click", Nothing, 600, 300)
        lay.cmb_CODE_Fields.SelectedItem = "Name"
        Run(lay, "btn_front_Click")
        lay.Button3.PerformClick()
        Answer("OK")
        Forms.Print_Options.Button1.PerformClick()
        Dim inks As New List(Of Integer)
        For i = 0 To 2
            ' Back card files for rows 0 to 2 are named ID2.jpg to ID4.jpg.
            Using card As New Bitmap(Path.Combine(Dir, "p/cards/Back/ID" & i + 2 & ".jpg"))
                Assert.Equal(Rows(i)(0), Decode(card))
                inks.Add(Count(card, txt.Bounds, Function(p) p.GetBrightness() < 0.4))
                Assert.InRange(Count(card, New Rectangle(80, 250, 400, 25), Function(p) p.R > 180 AndAlso p.G < 150 AndAlso p.B < 150), 300, 10000)
            End Using
        Next
        ' Distinct dark-pixel counts show that the hidden back was painted separately for each
        ' row's Dept.
        Assert.True(inks.Min() > 30 AndAlso inks.Distinct().Count() = 3, String.Join(",", inks))
        ' On A4 at 300 DPI with 30 mm gaps the 1016 x 638 px cards stand at x 0 or 1370 and y 100 or 1092.
        For Each s In {"F1", "B1"}
            Using sheet As New Bitmap(Path.Combine(Dir, "p", s & ".jpg"))
                ' Slot k starts at x 1370 * (k Mod 2), y 100 + 992 * (k \ 2), so k 2 gives (0,
                ' 1092). Decoding the three slots in row order on both F1 and B1 shows each back
                ' standing where its front stands.
                Assert.Equal(Rows.Select(Function(r) r(0)), {0, 1, 2}.Select(Function(k) Decode(sheet.Clone(New Rectangle(1370 * (k Mod 2), 100 + 992 * (k \ 2), 1016, 638), sheet.PixelFormat))))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub GenerateQrCodeShowsTheTickedFieldsNameClearsForAnUntickedOneAndTestsTheCode()
        Forms.Form1.Show()
        Forms.Form1.btn_qr.PerformClick()
        Dim g = Forms.Generate_QR_CODE
        ' What Button3 does once its file dialog gives the sheet.
        excel_file_path = Path.Combine(Dir, "people.csv")
        Dim t = g.GetType(), any = BindingFlags.NonPublic Or BindingFlags.Instance
        ' LOAD_DB_DATA then GET_FIELDS, with the table name the first call stores, fill the field
        ' grid.
        t.GetMethod("LOAD_DB_DATA", any).Invoke(g, Nothing)
        t.GetMethod("GET_FIELDS", any).Invoke(g, {t.GetField("table_name", any).GetValue(g)})
        Dim grid = g.DataGridView2
        ' Grid rows are Select All, Name, Dept and Photo. This ticks Dept and selects its name
        ' cell.
        grid.Rows(2).Cells(0).Value = True
        grid.CurrentCell = grid.Rows(2).Cells(1)
        g.Button2.PerformClick()
        ' A ticked field's code holds the field's name.
        Assert.Equal("Dept", Decode(g.PB_Barcode.Image))
        grid.CurrentCell = grid.Rows(1).Cells(1)
        g.Button2.PerformClick()
        ' Selecting the unticked Name row clears the image.
        Assert.Null(g.PB_Barcode.Image)
        Run(g, "Button1_Click")
        Assert.Equal("TEST CODE", Decode(g.PB_Barcode.Image))
    End Sub

    <Fact>
    Public Sub SearchLoadsTheChosenRowIntoTheFacesAndTheRecordStepsStopAtTheLast()
        Dim lay = Designer("Double Sided")
        Dim txt = Place(lay, "DynamicTextToolStripMenuItem_Click", "Name", 10, 15)
        ' Label12 opens show_data.
        Run(lay, "Label12_Click")
        Forms.show_data.cmb_fields.Text = "Dept"
        Forms.show_data.txt_search.Text = "HR"
        ' Loads the matching row, Cara Lee at index 2, into the faces and sets rec_no.
        Forms.show_data.Button2.PerformClick()
        Assert.Equal("Cara Lee|2", txt.Controls(0).Text & "|" & lay.rec_no)
        Answer("OK")
        ' Label11 steps to the next record. From the last one it shows "Last Record" and leaves
        ' rec_no at 2.
        Run(lay, "Label11_Click")
        Assert.Equal({"Last Record"}, Said)
        Assert.Equal(2, lay.rec_no)
    End Sub
End Class
