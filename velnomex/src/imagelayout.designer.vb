<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class imagelayout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel_header = New System.Windows.Forms.Panel()
        Me.lbl_back = New System.Windows.Forms.Label()
        Me.btn_back = New System.Windows.Forms.Button()
        Me.lbl_front = New System.Windows.Forms.Label()
        Me.btn_front = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbl_image = New System.Windows.Forms.Label()
        Me.lbl_textbox = New System.Windows.Forms.Label()
        Me.Panel_footer = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmb_CODE_Fields = New System.Windows.Forms.ComboBox()
        Me.btn_del_object = New System.Windows.Forms.Button()
        Me.btn_Edit_object = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmb_font_style = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NUD_font_size = New System.Windows.Forms.NumericUpDown()
        Me.cmb_font_name = New System.Windows.Forms.ComboBox()
        Me.cmb_text_align = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmb_Fields = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btn_edit_OK = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txt_static_text = New System.Windows.Forms.TextBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StaticTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DynamicTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel_header.SuspendLayout()
        Me.Panel_footer.SuspendLayout()
        CType(Me.NUD_font_size, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_header
        '
        Me.Panel_header.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_header.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel_header.Controls.Add(Me.lbl_back)
        Me.Panel_header.Controls.Add(Me.btn_back)
        Me.Panel_header.Controls.Add(Me.lbl_front)
        Me.Panel_header.Controls.Add(Me.btn_front)
        Me.Panel_header.Controls.Add(Me.Button3)
        Me.Panel_header.Controls.Add(Me.Button2)
        Me.Panel_header.Controls.Add(Me.Label11)
        Me.Panel_header.Controls.Add(Me.Label12)
        Me.Panel_header.Controls.Add(Me.Label13)
        Me.Panel_header.Controls.Add(Me.Button6)
        Me.Panel_header.Controls.Add(Me.Label9)
        Me.Panel_header.Controls.Add(Me.Label8)
        Me.Panel_header.Controls.Add(Me.lbl_image)
        Me.Panel_header.Controls.Add(Me.lbl_textbox)
        Me.Panel_header.Location = New System.Drawing.Point(-1, 0)
        Me.Panel_header.Name = "Panel_header"
        Me.Panel_header.Size = New System.Drawing.Size(1331, 80)
        Me.Panel_header.TabIndex = 0
        '
        'lbl_back
        '
        Me.lbl_back.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_back.AutoSize = True
        Me.lbl_back.BackColor = System.Drawing.Color.DodgerBlue
        Me.lbl_back.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.lbl_back.ForeColor = System.Drawing.Color.White
        Me.lbl_back.Location = New System.Drawing.Point(621, 59)
        Me.lbl_back.Name = "lbl_back"
        Me.lbl_back.Size = New System.Drawing.Size(80, 18)
        Me.lbl_back.TabIndex = 35
        Me.lbl_back.Text = "Back Side"
        Me.lbl_back.Visible = False
        '
        'btn_back
        '
        Me.btn_back.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_back.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.btn_back.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_back.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_back.ForeColor = System.Drawing.Color.White
        Me.btn_back.Location = New System.Drawing.Point(804, 21)
        Me.btn_back.Name = "btn_back"
        Me.btn_back.Size = New System.Drawing.Size(72, 28)
        Me.btn_back.TabIndex = 25
        Me.btn_back.Text = "Back"
        Me.btn_back.UseVisualStyleBackColor = False
        '
        'lbl_front
        '
        Me.lbl_front.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_front.AutoSize = True
        Me.lbl_front.BackColor = System.Drawing.Color.DodgerBlue
        Me.lbl_front.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.lbl_front.ForeColor = System.Drawing.Color.White
        Me.lbl_front.Location = New System.Drawing.Point(621, 59)
        Me.lbl_front.Name = "lbl_front"
        Me.lbl_front.Size = New System.Drawing.Size(84, 18)
        Me.lbl_front.TabIndex = 34
        Me.lbl_front.Text = "Front Side"
        Me.lbl_front.Visible = False
        '
        'btn_front
        '
        Me.btn_front.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_front.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.btn_front.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_front.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_front.ForeColor = System.Drawing.Color.White
        Me.btn_front.Location = New System.Drawing.Point(726, 21)
        Me.btn_front.Name = "btn_front"
        Me.btn_front.Size = New System.Drawing.Size(72, 28)
        Me.btn_front.TabIndex = 23
        Me.btn_front.Text = "Front"
        Me.btn_front.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Location = New System.Drawing.Point(1204, 19)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(102, 44)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "PRINT"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(1076, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(107, 44)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "PREVIEW"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Image = My.Resources.Resources.icons8_chevron_right_filled_50
        Me.Label11.Location = New System.Drawing.Point(493, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 73)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = " "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Image = My.Resources.Resources.icons8_search_filled_50
        Me.Label12.Location = New System.Drawing.Point(439, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 73)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = " "
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Image = My.Resources.Resources.icons8_chevron_right_filled_50___Copy1
        Me.Label13.Location = New System.Drawing.Point(385, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 73)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = " "
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.Location = New System.Drawing.Point(987, 19)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(88, 44)
        Me.Button6.TabIndex = 17
        Me.Button6.Text = "EDIT"
        Me.Button6.UseVisualStyleBackColor = False
        Me.Button6.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Image = My.Resources.Resources.QR_Code_icon__1_
        Me.Label9.Location = New System.Drawing.Point(295, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(66, 73)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "  "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Image = My.Resources.Resources.icons8_qr_code_48
        Me.Label8.Location = New System.Drawing.Point(236, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 73)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = " "
        '
        'lbl_image
        '
        Me.lbl_image.AutoSize = True
        Me.lbl_image.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_image.Image = My.Resources.Resources.icons8_picture_filled_50
        Me.lbl_image.Location = New System.Drawing.Point(166, 4)
        Me.lbl_image.Name = "lbl_image"
        Me.lbl_image.Size = New System.Drawing.Size(49, 73)
        Me.lbl_image.TabIndex = 14
        Me.lbl_image.Text = " "
        '
        'lbl_textbox
        '
        Me.lbl_textbox.AutoSize = True
        Me.lbl_textbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_textbox.Image = My.Resources.Resources.icons8_font_style_formatting_filled_50
        Me.lbl_textbox.Location = New System.Drawing.Point(101, 4)
        Me.lbl_textbox.Name = "lbl_textbox"
        Me.lbl_textbox.Size = New System.Drawing.Size(49, 73)
        Me.lbl_textbox.TabIndex = 13
        Me.lbl_textbox.Text = " "
        '
        'Panel_footer
        '
        Me.Panel_footer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_footer.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel_footer.Controls.Add(Me.Label15)
        Me.Panel_footer.Controls.Add(Me.cmb_CODE_Fields)
        Me.Panel_footer.Controls.Add(Me.btn_del_object)
        Me.Panel_footer.Controls.Add(Me.btn_Edit_object)
        Me.Panel_footer.Controls.Add(Me.Label14)
        Me.Panel_footer.Controls.Add(Me.cmb_font_style)
        Me.Panel_footer.Controls.Add(Me.Label7)
        Me.Panel_footer.Controls.Add(Me.NUD_font_size)
        Me.Panel_footer.Controls.Add(Me.cmb_font_name)
        Me.Panel_footer.Controls.Add(Me.cmb_text_align)
        Me.Panel_footer.Controls.Add(Me.Label6)
        Me.Panel_footer.Controls.Add(Me.cmb_Fields)
        Me.Panel_footer.Controls.Add(Me.Label10)
        Me.Panel_footer.Controls.Add(Me.Label5)
        Me.Panel_footer.Controls.Add(Me.Label4)
        Me.Panel_footer.Controls.Add(Me.Label3)
        Me.Panel_footer.Controls.Add(Me.Label2)
        Me.Panel_footer.Controls.Add(Me.Button1)
        Me.Panel_footer.Controls.Add(Me.Label1)
        Me.Panel_footer.Location = New System.Drawing.Point(-2, 566)
        Me.Panel_footer.Name = "Panel_footer"
        Me.Panel_footer.Size = New System.Drawing.Size(1331, 80)
        Me.Panel_footer.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label15.Font = New System.Drawing.Font("Verdana", 9.5!)
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(763, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 16)
        Me.Label15.TabIndex = 395
        Me.Label15.Text = "Data"
        '
        'cmb_CODE_Fields
        '
        Me.cmb_CODE_Fields.Font = New System.Drawing.Font("Verdana", 9.5!)
        Me.cmb_CODE_Fields.FormattingEnabled = True
        Me.cmb_CODE_Fields.Location = New System.Drawing.Point(805, 3)
        Me.cmb_CODE_Fields.Name = "cmb_CODE_Fields"
        Me.cmb_CODE_Fields.Size = New System.Drawing.Size(178, 24)
        Me.cmb_CODE_Fields.TabIndex = 394
        '
        'btn_del_object
        '
        Me.btn_del_object.BackColor = System.Drawing.Color.White
        Me.btn_del_object.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_del_object.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_del_object.ForeColor = System.Drawing.Color.Black
        Me.btn_del_object.Location = New System.Drawing.Point(988, 40)
        Me.btn_del_object.Name = "btn_del_object"
        Me.btn_del_object.Size = New System.Drawing.Size(101, 27)
        Me.btn_del_object.TabIndex = 393
        Me.btn_del_object.Text = "Delete Object"
        Me.btn_del_object.UseVisualStyleBackColor = False
        '
        'btn_Edit_object
        '
        Me.btn_Edit_object.BackColor = System.Drawing.Color.White
        Me.btn_Edit_object.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_Edit_object.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Edit_object.ForeColor = System.Drawing.Color.Black
        Me.btn_Edit_object.Location = New System.Drawing.Point(988, 6)
        Me.btn_Edit_object.Name = "btn_Edit_object"
        Me.btn_Edit_object.Size = New System.Drawing.Size(101, 27)
        Me.btn_Edit_object.TabIndex = 392
        Me.btn_Edit_object.Text = "Edit Object"
        Me.btn_Edit_object.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label14.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(760, 34)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 18)
        Me.Label14.TabIndex = 391
        Me.Label14.Text = "Text Align"
        '
        'cmb_font_style
        '
        Me.cmb_font_style.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmb_font_style.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_font_style.FormattingEnabled = True
        Me.cmb_font_style.Location = New System.Drawing.Point(385, 38)
        Me.cmb_font_style.Name = "cmb_font_style"
        Me.cmb_font_style.Size = New System.Drawing.Size(92, 24)
        Me.cmb_font_style.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label7.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(434, -558)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 18)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Font"
        '
        'NUD_font_size
        '
        Me.NUD_font_size.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.NUD_font_size.Location = New System.Drawing.Point(563, 37)
        Me.NUD_font_size.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.NUD_font_size.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_font_size.Name = "NUD_font_size"
        Me.NUD_font_size.Size = New System.Drawing.Size(41, 25)
        Me.NUD_font_size.TabIndex = 390
        Me.NUD_font_size.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'cmb_font_name
        '
        Me.cmb_font_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmb_font_name.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_font_name.FormattingEnabled = True
        Me.cmb_font_name.Location = New System.Drawing.Point(385, 6)
        Me.cmb_font_name.Name = "cmb_font_name"
        Me.cmb_font_name.Size = New System.Drawing.Size(288, 24)
        Me.cmb_font_name.TabIndex = 10
        '
        'cmb_text_align
        '
        Me.cmb_text_align.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmb_text_align.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_text_align.FormattingEnabled = True
        Me.cmb_text_align.Location = New System.Drawing.Point(840, 33)
        Me.cmb_text_align.Name = "cmb_text_align"
        Me.cmb_text_align.Size = New System.Drawing.Size(142, 24)
        Me.cmb_text_align.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label6.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(49, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 18)
        Me.Label6.TabIndex = 389
        Me.Label6.Text = "Data"
        '
        'cmb_Fields
        '
        Me.cmb_Fields.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.cmb_Fields.FormattingEnabled = True
        Me.cmb_Fields.Location = New System.Drawing.Point(98, 36)
        Me.cmb_Fields.Name = "cmb_Fields"
        Me.cmb_Fields.Size = New System.Drawing.Size(231, 26)
        Me.cmb_Fields.TabIndex = 388
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Image = My.Resources.Resources.Apps_Color_icon__1_
        Me.Label10.Location = New System.Drawing.Point(708, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 73)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = " "
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label5.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(610, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 18)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "ColorPicker"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label4.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(484, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 18)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Font Size"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label3.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(338, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Style"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label2.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(341, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Font"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Button1.Location = New System.Drawing.Point(154, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(39, 19)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = ":::"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label1.Font = New System.Drawing.Font("Verdana", 11.0!)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 18)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Background Image"
        '
        'panel1
        '
        Me.panel1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Location = New System.Drawing.Point(302, 82)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(934, 480)
        Me.panel1.TabIndex = 31
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btn_edit_OK)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.txt_static_text)
        Me.Panel2.Location = New System.Drawing.Point(587, 91)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(357, 120)
        Me.Panel2.TabIndex = 1
        Me.Panel2.Visible = False
        '
        'btn_edit_OK
        '
        Me.btn_edit_OK.Location = New System.Drawing.Point(73, 92)
        Me.btn_edit_OK.Name = "btn_edit_OK"
        Me.btn_edit_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_edit_OK.TabIndex = 3
        Me.btn_edit_OK.Text = "OK"
        Me.btn_edit_OK.UseVisualStyleBackColor = True
        Me.btn_edit_OK.Visible = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(177, 94)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 23)
        Me.Button5.TabIndex = 2
        Me.Button5.Text = "Cancel"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(84, 94)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "OK"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'txt_static_text
        '
        Me.txt_static_text.Location = New System.Drawing.Point(3, 3)
        Me.txt_static_text.Multiline = True
        Me.txt_static_text.Name = "txt_static_text"
        Me.txt_static_text.Size = New System.Drawing.Size(351, 85)
        Me.txt_static_text.TabIndex = 0
        Me.txt_static_text.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaticTextToolStripMenuItem, Me.DynamicTextToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(132, 48)
        '
        'StaticTextToolStripMenuItem
        '
        Me.StaticTextToolStripMenuItem.Name = "StaticTextToolStripMenuItem"
        Me.StaticTextToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.StaticTextToolStripMenuItem.Text = "Static"
        '
        'DynamicTextToolStripMenuItem
        '
        Me.DynamicTextToolStripMenuItem.Name = "DynamicTextToolStripMenuItem"
        Me.DynamicTextToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.DynamicTextToolStripMenuItem.Text = "Dynamic"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(132, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripMenuItem1.Text = "Static"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripMenuItem2.Text = "Dynamic"
        '
        'Panel3
        '
        Me.Panel3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Location = New System.Drawing.Point(293, 81)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(934, 480)
        Me.Panel3.TabIndex = 33
        '
        'imagelayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1329, 646)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.Panel_footer)
        Me.Controls.Add(Me.Panel_header)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "imagelayout"
        Me.Text = "imagelayout"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel_header.ResumeLayout(False)
        Me.Panel_header.PerformLayout()
        Me.Panel_footer.ResumeLayout(False)
        Me.Panel_footer.PerformLayout()
        CType(Me.NUD_font_size, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel_header As System.Windows.Forms.Panel
    Friend WithEvents Panel_footer As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_font_name As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_font_style As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_textbox As System.Windows.Forms.Label
    Friend WithEvents lbl_image As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmb_Fields As System.Windows.Forms.ComboBox
    Friend WithEvents NUD_font_size As System.Windows.Forms.NumericUpDown
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents StaticTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DynamicTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txt_static_text As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmb_text_align As System.Windows.Forms.ComboBox
    Private WithEvents btn_Edit_object As System.Windows.Forms.Button
    Private WithEvents btn_del_object As System.Windows.Forms.Button
    Friend WithEvents btn_edit_OK As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_front As System.Windows.Forms.Button
    Friend WithEvents btn_back As System.Windows.Forms.Button
    Public WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lbl_front As System.Windows.Forms.Label
    Friend WithEvents lbl_back As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents cmb_CODE_Fields As System.Windows.Forms.ComboBox
End Class
