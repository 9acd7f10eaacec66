''' <summary>
''' Collects print settings and turns the current project's card images into printable sheet images.
''' Choosing a paper size fills the inch fields. Their change handlers write the millimetre text
''' boxes, which the sheet builders later read together with the DPI, the gap fields and
''' CreateProject's card size. Either print button shows Process and has imagelayout generate the
''' cards. It then tiles the cards row by row onto sheet bitmaps saved as F1.jpg, F2.jpg and so on
''' for fronts, and B1.jpg and so on for backs, in the project folder. Leaving by Escape or Label1
''' re-enables imagelayout before the form closes and is disposed.
''' </summary>
Public Class Print_Options
    Private Sub Print_Options_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' A form-level KeyDown sees Escape while a child control has focus only when the form's
    ''' KeyPreview is on.
    ''' </summary>
    Private Sub Print_Options_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' These are the same closing steps as Label1_Click, so a change here belongs there
            ' too.
            imagelayout.Enabled = True
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Private Sub Print_Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button1.FlatAppearance.BorderSize = 0
        Button2.FlatAppearance.BorderSize = 0
        cmb_formats.SelectedIndex = 2
        ' Setting SelectedIndex moves cmb_papersize from -1, which raises SelectedIndexChanged, so
        ' the inch and millimetre fields are filled from the default entry when the form loads.
        cmb_papersize.SelectedIndex = 4
    End Sub

    Private Sub Label1_Click(sender As Object, e As System.EventArgs) Handles Label1.Click
        imagelayout.Enabled = True
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
    ''' <summary>
    ''' The selected text is matched by substring in this order, and the first tag found wins. Sizes
    ''' are width and height in inches. Writing the NumericUpDown values fires their ValueChanged
    ''' handlers, which store millimetres in txt_width_MM and txt_height_MM. Each value must lie
    ''' within its control's Minimum and Maximum or the assignment throws. Text matching no tag
    ''' leaves every field unchanged.
    ''' </summary>
    Private Sub cmb_papersize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_papersize.SelectedIndexChanged
        ' CUSTOME shows the inch fields for typing and resets them to 1 x 1; ValueChanged, and so
        ' the millimetre text, fires only when the previous value was not already 1.
        If Me.cmb_papersize.Text.Contains("CUSTOME") Then
            lbl_custom_width.Visible = True
            lbl_custom_height.Visible = True
            NUD_custom_width.Value = 1
            NUD_custom_height.Value = 1
            NUD_custom_width.Visible = True
            NUD_custom_height.Visible = True
        ElseIf Me.cmb_papersize.Text.Contains("C1") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            NUD_custom_width.Value = 8
            NUD_custom_height.Value = 12
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        ElseIf Me.cmb_papersize.Text.Contains("C2") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            NUD_custom_width.Value = 12
            NUD_custom_height.Value = 18
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        ElseIf Me.cmb_papersize.Text.Contains("C3") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            NUD_custom_width.Value = 4
            NUD_custom_height.Value = 6
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        ElseIf Me.cmb_papersize.Text.Contains("A3") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            ' Example: 11.7 x 16.5 in becomes 297.18 x 419.1 mm through the change handlers.
            NUD_custom_width.Value = 11.7D
            NUD_custom_height.Value = 16.5D
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        ElseIf Me.cmb_papersize.Text.Contains("A4") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            ' Example: 8.3 x 11.7 in becomes 210.82 x 297.18 mm.
            NUD_custom_width.Value = 8.3D
            NUD_custom_height.Value = 11.7D
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        ElseIf Me.cmb_papersize.Text.Contains("A5") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            NUD_custom_width.Value = 5.8D
            NUD_custom_height.Value = 8.3D
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        ElseIf Me.cmb_papersize.Text.Contains("P1") Then
            lbl_custom_width.Visible = False
            lbl_custom_height.Visible = False
            NUD_custom_width.Value = 8.5D
            NUD_custom_height.Value = 14
            NUD_custom_width.Visible = False
            NUD_custom_height.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole print job on the UI thread and returns only after all sheets are written into
    ''' output_loc/&lt;project name&gt;. The exact text "Single Sided" reads only the cards folder
    ''' and writes F sheets. Any other card type reads cards/Front and cards/Back and writes both F
    ''' and B sheets.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Process.Show()
        If CreateProject.cmb_card_type.Text = "Single Sided" Then
            imagelayout.Generate_Single_side()
            NEWcombine_imgs_front(output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards", output_loc + "/" + CreateProject.txt_prj_nm.Text)
        Else
            imagelayout.Generate_Both_sides()
            NEWcombine_imgs_front(output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Front", output_loc + "/" + CreateProject.txt_prj_nm.Text)
            NEWcombine_imgs_Back(output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Back", output_loc + "/" + CreateProject.txt_prj_nm.Text)
        End If
        ' Process is disposed and closed only after the last sheet is saved, and the message box
        ' follows.
        Process.Dispose()
        Process.Close()
        MsgBox("Process Finished")
    End Sub

    Private Sub Panel2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    ''' <summary>
    ''' Fixed layout on a 2480 x 3508 bitmap: two cards per row, each scaled to 1000 x 775 px, with
    ''' columns 1100 px apart and rows 800 px apart starting at top 100. limit = Floor(3508 / 775) =
    ''' 4 rows. Because row grows by 0.5 for every file, .jpg or not, a page is saved as
    ''' F&lt;n&gt;.jpg once 8 files have passed.
    ''' </summary>
    Private Sub combine_imgs_front(ByVal path As String, ByVal main_img_path As String, ByVal tot_img As Long)
        Dim directoryInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(path)
        Dim Fileinfo As System.IO.FileInfo() = InCardOrder(directoryInfo.GetFiles())
        Dim cnt_h As Long
        cnt_h = 0
        Dim row As Double

        Dim w As Long
        Dim h As Long = 100
        Dim x As Long = 1100
        Dim y As Long = 800
        Dim width As Long = 1000
        Dim height As Long = 775
        Dim main_img As New System.Drawing.Bitmap(2480, 3508)
        Dim gg As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(main_img)
        Dim end_img_cnt As Long
        Dim limit As Long

        limit = Math.Floor(3508 / (height))               '//Number of rows that fit on one page.
        end_img_cnt = 1
        For Each f As System.IO.FileInfo In Fileinfo
            If row = limit Then                           '***When the page is full start a new one.
                main_img.Save(main_img_path + "/" + "F" & end_img_cnt & ".jpg")
                main_img = New System.Drawing.Bitmap(2480, 3508)
                gg = System.Drawing.Graphics.FromImage(main_img)
                w = 0
                h = 100
                cnt_h = 0
                end_img_cnt = end_img_cnt + 1
                row = 0
            End If
            If f.Name.Contains(".jpg") Then
                ' Trace: cards 0 to 7 land at (0,100), (1100,100), (0,900), (1100,900) and so on
                ' down to (1100,2500); the last ends at 3275, inside 3508.
                If cnt_h Mod 2 = 0 And cnt_h > 0 Then       '*****gives the vertical height.
                    h = h + y
                    w = 0
                ElseIf cnt_h Mod 2 = 1 And cnt_h > 0 Then   '*****gives the horizantal width(no of image per column).
                    w = w + x
                End If
                Using card As System.Drawing.Image = System.Drawing.Image.FromFile(path + "/" + f.Name)
                    gg.DrawImage(card, w, h, width, height) '****(loading,left,top,width,height)
                End Using
                cnt_h = cnt_h + 1
            End If
            row = row + 0.5                                '***Gives the total number of rows
        Next
        ' tot_img comes from the caller, and the leftover page is saved only when tot_img is not a
        ' multiple of limit.
        If (tot_img Mod limit <> 0) Then
            main_img.Save(main_img_path + "/" + "F" & end_img_cnt & ".jpg")
        End If
    End Sub

    ''' <summary>
    ''' Same fixed layout as combine_imgs_front, applied to back images and saved as B&lt;n&gt;.jpg.
    ''' </summary>
    Private Sub combine_imgs_Back(ByVal path As String, ByVal main_img_path As String, ByVal tot_img As Long)
        Dim directoryInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(path)
        Dim Fileinfo As System.IO.FileInfo() = InCardOrder(directoryInfo.GetFiles())
        Dim cnt_h As Long
        cnt_h = 0
        Dim row As Double

        Dim w As Long
        Dim h As Long = 100
        Dim x As Long = 1100
        Dim y As Long = 800
        Dim width As Long = 1000
        Dim height As Long = 775
        Dim main_img As New System.Drawing.Bitmap(2480, 3508)
        Dim gg As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(main_img)
        Dim end_img_cnt As Long
        Dim limit As Long

        limit = Math.Floor(3508 / (height))               '//Number of rows that fit on one page.
        end_img_cnt = 1
        For Each f As System.IO.FileInfo In Fileinfo
            If row = limit Then                           '***When the page is full start a new one.
                main_img.Save(main_img_path + "/" + "B" & end_img_cnt & ".jpg")
                main_img = New System.Drawing.Bitmap(2480, 3508)
                gg = System.Drawing.Graphics.FromImage(main_img)
                w = 0
                h = 100
                cnt_h = 0
                end_img_cnt = end_img_cnt + 1
                row = 0
            End If
            If f.Name.Contains(".jpg") Then
                If cnt_h Mod 2 = 0 And cnt_h > 0 Then       '*****gives the vertical height.
                    h = h + y
                    w = 0
                ElseIf cnt_h Mod 2 = 1 And cnt_h > 0 Then   '*****gives the horizantal width(no of image per column).
                    w = w + x
                End If
                Using card As System.Drawing.Image = System.Drawing.Image.FromFile(path + "/" + f.Name)
                    gg.DrawImage(card, w, h, width, height) '****(loading,left,top,width,height)
                End Using
                cnt_h = cnt_h + 1
            End If
            row = row + 0.5                                '***Gives the total number of rows
        Next
        If (tot_img Mod limit <> 0) Then
            main_img.Save(main_img_path + "/" + "B" & end_img_cnt & ".jpg")
        End If
    End Sub
    ''' <summary>
    ''' Identical to Button1_Click; both buttons start the same job, so a change to one must be
    ''' copied to the other.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Process.Show()
        If CreateProject.cmb_card_type.Text = "Single Sided" Then
            imagelayout.Generate_Single_side()
            NEWcombine_imgs_front(output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards", output_loc + "/" + CreateProject.txt_prj_nm.Text)
        Else
            imagelayout.Generate_Both_sides()
            NEWcombine_imgs_front(output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Front", output_loc + "/" + CreateProject.txt_prj_nm.Text)
            NEWcombine_imgs_Back(output_loc + "/" + CreateProject.txt_prj_nm.Text + "/cards/Back", output_loc + "/" + CreateProject.txt_prj_nm.Text)
        End If
        Process.Dispose()
        Process.Close()
        MsgBox("Process Finished")
    End Sub
    ''' <summary>
    ''' Builds front sheets sized from the form's fields. Each length in millimetres becomes pixels
    ''' as mm * DPI / 25.4, rounded to a whole pixel by the Long or Integer it is stored in. It
    ''' works out how many columns and rows of cards fit. It then places cards left to right and top
    ''' to bottom, starting 100 px down below a customer name line, and saves each sheet as
    ''' F&lt;n&gt;.jpg in main_img_path.
    ''' </summary>
    Private Sub NEWcombine_imgs_front(ByVal path As String, ByVal main_img_path As String)
        Dim directoryInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(path)
        Dim Fileinfo As System.IO.FileInfo() = InCardOrder(directoryInfo.GetFiles())
        Dim cnt As Long
        cnt = 0
        Dim row As Double
        Dim w As Long
        Dim h As Long = 100
        Dim width As Long
        Dim height As Long
        Dim h_gap, w_gap As Long
        Dim cnt_img As Long
        Dim sheet_ht, sheet_wt As Integer
        Dim img_wt, img_ht As Long
        Dim act_wt, act_ht As Double
        Dim no_of_col, no_of_row As Integer
        Dim main_img As System.Drawing.Bitmap
        Dim gg As System.Drawing.Graphics
        Dim color As Color
        Dim end_img_cnt As Long
        Dim limit As Long
        Dim row_cnt As Double

        '*********************************************
        Dim font As Font
        Dim point As Point
        Dim brush As SolidBrush
        '*********************************************

        height = Val(CreateProject.NUD_height.Value) * Val(txt_DPI.Text) / 25.4
        ' Example at 300 DPI: a 54 mm card side gives 54 * 300 / 25.4 = 637.8, stored as 638 px.
        width = Val(CreateProject.NUD_width.Value) * Val(txt_DPI.Text) / 25.4
        img_wt = width
        img_ht = height
        ' Example: a 2 mm gap at 300 DPI gives 23.6, stored as 24 px.
        h_gap = Val(NUD_height_gap.Value) * Val(txt_DPI.Text) / 25.4               '*****convert gap from mm to pixcel*****
        w_gap = Val(NUD_width_gap.Value) * Val(txt_DPI.Text) / 25.4               '*****convert gap from mm to pixcel*****
        cnt_img = System.IO.Directory.GetFiles(path, "*.jpg").Count               '*****to get number of images in particular folder
        ' txt_width_MM, txt_height_MM and txt_DPI must hold positive numbers: Val returns 0 for
        ' text it cannot read, and a zero sheet size makes the Bitmap constructor below throw.
        sheet_wt = Val(txt_width_MM.Text) * Val(txt_DPI.Text) / 25.4               ' *****converting mm to pixels*****
        sheet_ht = Val(txt_height_MM.Text) * Val(txt_DPI.Text) / 25.4               ' *****converting mm to pixels*****
        no_of_col = 1
        no_of_row = 1
        ' act_wt is the width left after the first column, which is counted even when the card is
        ' wider than the sheet, so no_of_col is at least 1.
        act_wt = sheet_wt - width
        ' The first row starts at h = 100, so those 100 px and the first row's height come off the
        ' budget before further rows are counted.
        act_ht = sheet_ht - 100 - height

        ' Each further column needs one gap plus one card width, strictly less than what is left.
        ' Example: sheet 2480, card 638, gap 24: 1842 is left, then 1180 and 518, giving 3 columns
        ' ending at 1962; a fourth would end at 2624.
        While act_wt > 0
            If width + w_gap < act_wt Then
                act_wt = act_wt - (width + w_gap)
                no_of_col = no_of_col + 1
            Else
                act_wt = 0
            End If
        End While

        ' Rows follow the same rule below the 100 px top where the first row starts. Example:
        ' sheet 3510, card 600, gap 354. The height left is 2810, then 1856 and 902, giving 3
        ' rows, the last ending at 2608; a fourth would end at 3562, past the sheet.
        While act_ht > 0
            If height + h_gap < act_ht Then
                act_ht = act_ht - (height + h_gap)
                no_of_row = no_of_row + 1
            Else
                act_ht = 0
            End If
        End While

        row = no_of_row / Val(no_of_col * no_of_row)
        '*********************************************

        '*****declaring new empty image with custom width and height *****
        main_img = New System.Drawing.Bitmap(sheet_wt, sheet_ht)
        '*****saving its reference in gg variable*****
        gg = System.Drawing.Graphics.FromImage(main_img)
        '*********************************************

        '*****font declaration*****
        font = New Font("Verdana", 40, FontStyle.Regular, GraphicsUnit.Pixel)
        color = Color.Black
        ' The name is drawn at (10, 40) in 40 px Verdana, inside the 100 px band above the first
        ' row. Every new sheet redraws it with the same font and brush, so these two are disposed
        ' only at the end.
        point = New Point(10, 40)
        brush = New SolidBrush(color)
        '*********************************************

        '*****writing customer name on empty image.    *****
        gg.DrawString(txt_cust_name.Text, font, brush, point)
        '*********************************************

        limit = Math.Floor(sheet_ht / (height))
        end_img_cnt = 1
        ' Cards are placed in card-number order (ID1, ID2, ... ID10, by the number after "ID"), as
        ' GetFiles keeps no order, so each back on B1 stands where its front stands on F1.
        For Each f As System.IO.FileInfo In Fileinfo

            ' Only names containing ".jpg", matched case-sensitively anywhere in the name, are
            ' drawn; other files move neither the grid nor the counters.
            If f.Name.Contains(".jpg") Then
                ' cnt counts cards already placed on the current sheet. At each multiple of
                ' no_of_col the next card drops one card height plus gap and returns to x = 0;
                ' otherwise it moves one card width plus gap to the right.
                If cnt Mod no_of_col = 0 And cnt > 0 Then           '***to skip height after putting 1 column row.
                    h = h + img_ht + Val(NUD_height_gap.Value) * Val(txt_DPI.Text) / 25.4
                    w = 0
                    row_cnt = row_cnt + 1
                    ' A sheet is saved only when a card would open row no_of_row + 1, so a full
                    ' sheet waits until a further card exists. Example with 3 columns and 2 rows:
                    ' cards 1 to 6 fill F1, and card 7 causes F1 to be saved and is drawn at (0,
                    ' 100) on a fresh sheet.
                    If row_cnt = no_of_row Then
                        main_img.Save(main_img_path + "/" + "F" & end_img_cnt & ".jpg")
                        ' The old Graphics and Bitmap are disposed before the fresh sheet replaces
                        ' them, and the name is drawn again because the new bitmap starts empty.
                        gg.Dispose()
                        main_img.Dispose()
                        main_img = New System.Drawing.Bitmap(sheet_wt, sheet_ht)
                        gg = System.Drawing.Graphics.FromImage(main_img)
                        gg.DrawString(txt_cust_name.Text, font, brush, point)
                        w = 0
                        h = 100        '***Starting height
                        cnt = 0
                        end_img_cnt = end_img_cnt + 1
                        row_cnt = 0
                    End If
                ElseIf cnt Mod no_of_col <> 0 And cnt > 0 Then
                    w = w + img_wt + Val(NUD_width_gap.Value) * Val(txt_DPI.Text) / 25.4               '**moves right by one image width plus the gap.
                End If
                Using card As System.Drawing.Image = System.Drawing.Image.FromFile(path + "/" + f.Name)
                    ' DrawImage scales each card to width x height whatever its own pixel size,
                    ' and Using releases the card file once it is drawn.
                    gg.DrawImage(card, w, h, width, height) '****(loading,left,top,width,height)
                End Using
                cnt = cnt + 1
            End If
        Next
        ' The last sheet is saved unconditionally. A card count that exactly fills the sheets
        ' therefore adds no blank sheet, while a folder without .jpg files still yields F1.jpg
        ' carrying only the customer name.
        main_img.Save(main_img_path + "/" + "F" & end_img_cnt & ".jpg")
        gg.Dispose()
        main_img.Dispose()
        font.Dispose()
        brush.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout as NEWcombine_imgs_front, applied to the back folder and saved as
    ''' B&lt;n&gt;.jpg. Backs run left to right exactly like the fronts, with no mirroring. Both
    ''' builders read the same size, gap and DPI fields, so their column and row counts agree.
    ''' </summary>
    Private Sub NEWcombine_imgs_Back(ByVal path As String, ByVal main_img_path As String)

        Dim directoryInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(path)
        Dim Fileinfo As System.IO.FileInfo() = InCardOrder(directoryInfo.GetFiles())
        Dim cnt As Long
        cnt = 0
        Dim row As Double
        Dim w As Long
        Dim h As Long = 100
        Dim width As Long
        Dim height As Long
        Dim h_gap, w_gap As Long
        Dim cnt_img As Long
        Dim sheet_ht, sheet_wt As Integer
        Dim img_wt, img_ht As Long
        Dim act_wt, act_ht As Double
        Dim no_of_col, no_of_row As Integer
        Dim main_img As System.Drawing.Bitmap
        Dim gg As System.Drawing.Graphics
        Dim color As Color
        Dim end_img_cnt As Long
        Dim limit As Long
        Dim row_cnt As Double

        '*********************************************
        Dim font As Font
        Dim point As Point
        Dim brush As SolidBrush
        '*********************************************

        height = Val(CreateProject.NUD_height.Value) * Val(txt_DPI.Text) / 25.4
        width = Val(CreateProject.NUD_width.Value) * Val(txt_DPI.Text) / 25.4
        img_wt = width
        img_ht = height
        h_gap = Val(NUD_height_gap.Value) * Val(txt_DPI.Text) / 25.4               '*****convert gap from mm to pixcel*****
        w_gap = Val(NUD_width_gap.Value) * Val(txt_DPI.Text) / 25.4               '*****convert gap from mm to pixcel*****
        cnt_img = System.IO.Directory.GetFiles(path, "*.jpg").Count               '*****to get number of images in particular folder
        sheet_wt = Val(txt_width_MM.Text) * Val(txt_DPI.Text) / 25.4               ' *****converting mm to pixels*****
        sheet_ht = Val(txt_height_MM.Text) * Val(txt_DPI.Text) / 25.4               ' *****converting mm to pixels*****
        no_of_col = 1
        no_of_row = 1
        act_wt = sheet_wt - width
        act_ht = sheet_ht - 100 - height

        While act_wt > 0
            If width + w_gap < act_wt Then
                act_wt = act_wt - (width + w_gap)
                no_of_col = no_of_col + 1
            Else
                act_wt = 0
            End If
        End While

        While act_ht > 0
            If height + h_gap < act_ht Then
                act_ht = act_ht - (height + h_gap)
                no_of_row = no_of_row + 1
            Else
                act_ht = 0
            End If
        End While

        row = no_of_row / Val(no_of_col * no_of_row)
        '*********************************************

        '*****declaring new empty image with custom width and height *****
        main_img = New System.Drawing.Bitmap(sheet_wt, sheet_ht)
        '*****saving its reference in gg variable*****
        gg = System.Drawing.Graphics.FromImage(main_img)
        '*********************************************

        '*****font declaration*****
        font = New Font("Verdana", 40, FontStyle.Regular, GraphicsUnit.Pixel)
        color = Color.Black
        point = New Point(10, 40)
        brush = New SolidBrush(color)
        '*********************************************

        '*****writing customer name on empty image.    *****
        gg.DrawString(txt_cust_name.Text, font, brush, point)
        '*********************************************

        limit = Math.Floor(sheet_ht / (height))
        end_img_cnt = 1
        For Each f As System.IO.FileInfo In Fileinfo

            If f.Name.Contains(".jpg") Then
                If cnt Mod no_of_col = 0 And cnt > 0 Then           '***to skip height after putting 1 column row.
                    h = h + img_ht + Val(NUD_height_gap.Value) * Val(txt_DPI.Text) / 25.4
                    w = 0
                    row_cnt = row_cnt + 1
                    ' When the sheet is full it is saved as B<n>.jpg and a fresh sheet is started
                    ' with the customer name redrawn, as on the front side.
                    If row_cnt = no_of_row Then
                        main_img.Save(main_img_path + "/" + "B" & end_img_cnt & ".jpg")
                        gg.Dispose()
                        main_img.Dispose()
                        main_img = New System.Drawing.Bitmap(sheet_wt, sheet_ht)
                        gg = System.Drawing.Graphics.FromImage(main_img)
                        gg.DrawString(txt_cust_name.Text, font, brush, point)
                        w = 0
                        h = 100        '***Starting height
                        cnt = 0
                        end_img_cnt = end_img_cnt + 1
                        row_cnt = 0
                    End If
                ElseIf cnt Mod no_of_col <> 0 And cnt > 0 Then
                    w = w + img_wt + Val(NUD_width_gap.Value) * Val(txt_DPI.Text) / 25.4
                End If
                Using card As System.Drawing.Image = System.Drawing.Image.FromFile(path + "/" + f.Name)
                    gg.DrawImage(card, w, h, width, height)
                End Using
                cnt = cnt + 1
            End If
        Next
        ' As with the fronts, the final back sheet is saved even if it holds no cards.
        main_img.Save(main_img_path + "/" + "B" & end_img_cnt & ".jpg")
        gg.Dispose()
        main_img.Dispose()
        font.Dispose()
        brush.Dispose()
    End Sub

    ''' <summary>
    ''' Converts inches to the millimetres that the sheet builders read; 8.3 in becomes 210.82 mm,
    ''' which is a 2490 px sheet width at 300 DPI.
    ''' </summary>
    Private Sub NUD_custom_width_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NUD_custom_width.ValueChanged
        txt_width_MM.Text = Val(NUD_custom_width.Value) * 25.4
    End Sub

    ''' <summary>
    ''' Same conversion for the height: 11.7 in becomes 297.18 mm, a 3510 px sheet height at 300
    ''' DPI.
    ''' </summary>
    Private Sub NUD_custom_height_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NUD_custom_height.ValueChanged
        txt_height_MM.Text = Val(NUD_custom_height.Value) * 25.4
    End Sub
End Class
