<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Print_Options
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txt_height_MM = New System.Windows.Forms.TextBox()
        Me.txt_width_MM = New System.Windows.Forms.TextBox()
        Me.NUD_custom_height = New System.Windows.Forms.NumericUpDown()
        Me.lbl_custom_height = New System.Windows.Forms.Label()
        Me.NUD_custom_width = New System.Windows.Forms.NumericUpDown()
        Me.lbl_custom_width = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.NUD_height_gap = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NUD_width_gap = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmb_papersize = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmb_formats = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_search = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_DPI = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.NUD_custom_height, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_custom_width, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_height_gap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_width_gap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Image = Global.velnomex.My.Resources.Resources.cancel_icon
        Me.Label1.Location = New System.Drawing.Point(1008, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 31)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "    "
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(0, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1043, 473)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.txt_DPI)
        Me.Panel2.Controls.Add(Me.txt_height_MM)
        Me.Panel2.Controls.Add(Me.txt_width_MM)
        Me.Panel2.Controls.Add(Me.NUD_custom_height)
        Me.Panel2.Controls.Add(Me.lbl_custom_height)
        Me.Panel2.Controls.Add(Me.NUD_custom_width)
        Me.Panel2.Controls.Add(Me.lbl_custom_width)
        Me.Panel2.Controls.Add(Me.txt_cust_name)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.CheckBox5)
        Me.Panel2.Controls.Add(Me.CheckBox4)
        Me.Panel2.Controls.Add(Me.CheckBox3)
        Me.Panel2.Controls.Add(Me.CheckBox2)
        Me.Panel2.Controls.Add(Me.NUD_height_gap)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.NUD_width_gap)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.cmb_papersize)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.cmb_formats)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.txt_search)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Location = New System.Drawing.Point(12, 35)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1020, 405)
        Me.Panel2.TabIndex = 2
        '
        'txt_height_MM
        '
        Me.txt_height_MM.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.txt_height_MM.ForeColor = System.Drawing.Color.DarkGray
        Me.txt_height_MM.Location = New System.Drawing.Point(735, 195)
        Me.txt_height_MM.Name = "txt_height_MM"
        Me.txt_height_MM.Size = New System.Drawing.Size(84, 24)
        Me.txt_height_MM.TabIndex = 50
        Me.txt_height_MM.Visible = False
        '
        'txt_width_MM
        '
        Me.txt_width_MM.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.txt_width_MM.ForeColor = System.Drawing.Color.DarkGray
        Me.txt_width_MM.Location = New System.Drawing.Point(645, 196)
        Me.txt_width_MM.Name = "txt_width_MM"
        Me.txt_width_MM.Size = New System.Drawing.Size(84, 24)
        Me.txt_width_MM.TabIndex = 49
        Me.txt_width_MM.Visible = False
        '
        'NUD_custom_height
        '
        Me.NUD_custom_height.DecimalPlaces = 3
        Me.NUD_custom_height.Font = New System.Drawing.Font("Verdana", 9.5!)
        Me.NUD_custom_height.Location = New System.Drawing.Point(502, 196)
        Me.NUD_custom_height.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUD_custom_height.Name = "NUD_custom_height"
        Me.NUD_custom_height.Size = New System.Drawing.Size(64, 23)
        Me.NUD_custom_height.TabIndex = 48
        Me.NUD_custom_height.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_custom_height.Visible = False
        '
        'lbl_custom_height
        '
        Me.lbl_custom_height.AutoSize = True
        Me.lbl_custom_height.Font = New System.Drawing.Font("Verdana", 9.5!)
        Me.lbl_custom_height.Location = New System.Drawing.Point(482, 176)
        Me.lbl_custom_height.Name = "lbl_custom_height"
        Me.lbl_custom_height.Size = New System.Drawing.Size(130, 16)
        Me.lbl_custom_height.TabIndex = 47
        Me.lbl_custom_height.Text = "Height:(In Inches)"
        Me.lbl_custom_height.Visible = False
        '
        'NUD_custom_width
        '
        Me.NUD_custom_width.DecimalPlaces = 3
        Me.NUD_custom_width.Font = New System.Drawing.Font("Verdana", 9.5!)
        Me.NUD_custom_width.Location = New System.Drawing.Point(369, 194)
        Me.NUD_custom_width.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUD_custom_width.Name = "NUD_custom_width"
        Me.NUD_custom_width.Size = New System.Drawing.Size(69, 23)
        Me.NUD_custom_width.TabIndex = 46
        Me.NUD_custom_width.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_custom_width.Visible = False
        '
        'lbl_custom_width
        '
        Me.lbl_custom_width.AutoSize = True
        Me.lbl_custom_width.Font = New System.Drawing.Font("Verdana", 9.5!)
        Me.lbl_custom_width.Location = New System.Drawing.Point(349, 176)
        Me.lbl_custom_width.Name = "lbl_custom_width"
        Me.lbl_custom_width.Size = New System.Drawing.Size(126, 16)
        Me.lbl_custom_width.TabIndex = 45
        Me.lbl_custom_width.Text = "Width:(In Inches)"
        Me.lbl_custom_width.Visible = False
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.txt_cust_name.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_name.Location = New System.Drawing.Point(551, 79)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.Size = New System.Drawing.Size(430, 24)
        Me.txt_cust_name.TabIndex = 44
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(548, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(175, 17)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "Enter Customer Name :"
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.CheckBox5.Location = New System.Drawing.Point(393, 368)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(127, 21)
        Me.CheckBox5.TabIndex = 42
        Me.CheckBox5.Text = "Mirror images."
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.CheckBox4.Location = New System.Drawing.Point(15, 368)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(259, 21)
        Me.CheckBox4.TabIndex = 41
        Me.CheckBox4.Text = "Rotate cards.[For vertical cards.]"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.CheckBox3.Location = New System.Drawing.Point(393, 312)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(343, 21)
        Me.CheckBox3.TabIndex = 40
        Me.CheckBox3.Text = "Draw only single page.[For testing purpose.]"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.CheckBox2.Location = New System.Drawing.Point(15, 312)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(281, 21)
        Me.CheckBox2.TabIndex = 39
        Me.CheckBox2.Text = "Save card images in separate folder."
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'NUD_height_gap
        '
        Me.NUD_height_gap.DecimalPlaces = 3
        Me.NUD_height_gap.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.NUD_height_gap.Location = New System.Drawing.Point(220, 262)
        Me.NUD_height_gap.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NUD_height_gap.Name = "NUD_height_gap"
        Me.NUD_height_gap.Size = New System.Drawing.Size(151, 24)
        Me.NUD_height_gap.TabIndex = 38
        Me.NUD_height_gap.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label7.Location = New System.Drawing.Point(217, 243)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 17)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Vertical gap : (In mm)"
        '
        'NUD_width_gap
        '
        Me.NUD_width_gap.DecimalPlaces = 3
        Me.NUD_width_gap.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.NUD_width_gap.Location = New System.Drawing.Point(22, 262)
        Me.NUD_width_gap.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NUD_width_gap.Name = "NUD_width_gap"
        Me.NUD_width_gap.Size = New System.Drawing.Size(167, 24)
        Me.NUD_width_gap.TabIndex = 36
        Me.NUD_width_gap.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label8.Location = New System.Drawing.Point(19, 243)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(183, 17)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Horizontal gap : (In mm)"
        '
        'cmb_papersize
        '
        Me.cmb_papersize.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.cmb_papersize.FormattingEnabled = True
        Me.cmb_papersize.Items.AddRange(New Object() {"C1[08.0"" X 12.0""]", "C2[12.0"" X 18.0""]", "C3[04.0"" X 06.0""]", "A3[11.7"" X 16.5""]", "A4[08.3"" X 11.7""]", "A5[05.8"" X 08.3""]", "P1[08.5"" X 14.0""]", "CUSTOME SIZE"})
        Me.cmb_papersize.Location = New System.Drawing.Point(15, 194)
        Me.cmb_papersize.Name = "cmb_papersize"
        Me.cmb_papersize.Size = New System.Drawing.Size(327, 25)
        Me.cmb_papersize.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(12, 173)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 17)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Paper size :"
        '
        'cmb_formats
        '
        Me.cmb_formats.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.cmb_formats.FormattingEnabled = True
        Me.cmb_formats.Items.AddRange(New Object() {"Bmp", "Gif", "Jpeg", "Png", "Tiff"})
        Me.cmb_formats.Location = New System.Drawing.Point(15, 126)
        Me.cmb_formats.Name = "cmb_formats"
        Me.cmb_formats.Size = New System.Drawing.Size(327, 25)
        Me.cmb_formats.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(12, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 17)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Output format :"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 71)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(165, 21)
        Me.CheckBox1.TabIndex = 30
        Me.CheckBox1.Text = "Save below setting."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.TextBox1.ForeColor = System.Drawing.Color.DarkGray
        Me.TextBox1.Location = New System.Drawing.Point(551, 29)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(430, 24)
        Me.TextBox1.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(548, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(271, 17)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Print specific cards : [max-16card(s)]"
        '
        'txt_search
        '
        Me.txt_search.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.txt_search.ForeColor = System.Drawing.Color.DarkGray
        Me.txt_search.Location = New System.Drawing.Point(12, 29)
        Me.txt_search.Name = "txt_search"
        Me.txt_search.Size = New System.Drawing.Size(471, 24)
        Me.txt_search.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(9, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(159, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Select output folder :"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(-4, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Print Options"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.Color.DarkOrange
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(903, 524)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(140, 39)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Print cards"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(754, 524)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(137, 39)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Generate cards"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txt_DPI
        '
        Me.txt_DPI.Font = New System.Drawing.Font("Verdana", 10.25!)
        Me.txt_DPI.ForeColor = System.Drawing.Color.DarkGray
        Me.txt_DPI.Location = New System.Drawing.Point(825, 195)
        Me.txt_DPI.Name = "txt_DPI"
        Me.txt_DPI.Size = New System.Drawing.Size(84, 24)
        Me.txt_DPI.TabIndex = 51
        Me.txt_DPI.Text = "300"
        Me.txt_DPI.Visible = False
        '
        'Print_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1044, 574)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Print_Options"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print_Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.NUD_custom_height, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_custom_width, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_height_gap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_width_gap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_formats As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_papersize As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NUD_height_gap As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NUD_width_gap As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_search As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NUD_custom_height As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_custom_height As System.Windows.Forms.Label
    Friend WithEvents NUD_custom_width As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_custom_width As System.Windows.Forms.Label
    Friend WithEvents txt_height_MM As System.Windows.Forms.TextBox
    Friend WithEvents txt_width_MM As System.Windows.Forms.TextBox
    Friend WithEvents txt_DPI As System.Windows.Forms.TextBox
End Class
