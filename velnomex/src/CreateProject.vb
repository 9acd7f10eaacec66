' Collects the settings for an ID card project: resolution, width, height, card type, data file,
' project name and output folder. On load it fills in defaults, and when ICARD_ID is positive it
' replaces them with the matching master_card_Main row. Saving validates the inputs and then
' inserts or updates that row through con_acc. It then shows imagelayout and hides this form. The
' chosen paths are also kept in the shared excel_file_path and output_loc variables, which the
' save step reads instead of the text boxes.
Imports System.io
Imports System.Drawing
Imports System.Drawing.Drawing2D
Public Class CreateProject

    ''' <summary>
    ''' Whichever way the form closes, Form1 is enabled again so it can take input.
    ''' </summary>
    Private Sub CreateProject_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Form1.Enabled = True
        Me.Dispose()
        Me.Close()

    End Sub
    Private Sub CreateProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' This fires for keys pressed in any child control because Load sets KeyPreview.
        If e.KeyCode = Keys.Escape Then
            Form1.Enabled = True
            Me.Dispose()
            Me.Close()

        End If
    End Sub
  
    Private Sub CreateProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button5.FlatAppearance.BorderSize = 0
        Me.btn_create_project.FlatAppearance.BorderSize = 0
        Me.KeyPreview = True
        Me.Text = "New ID Card Settings"
        ' These defaults stay when the form is used for a new card, or when no stored row matches
        ' ICARD_ID.
        NUD_resolution.Value = 300
        NUD_width.Value = 86
        NUD_height.Value = 54
        cmb_card_type.Items.Add("Single Sided")
        cmb_card_type.Items.Add("Double Sided")
        txt_datafile_path.Text = ""
        ' Each place that sets the data file or output text box also sets its shared variable,
        ' because the save step reads the variables.
        excel_file_path = txt_datafile_path.Text
        txt_output_path.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        output_loc = txt_output_path.Text
        txt_prj_nm.Text = ""

        If ICARD_ID > 0 Then
            Me.Text = "Edit ID Card Settings"

            ' OleDb binds the ? placeholder by position, so the "@id" name is only a label.
            Dim data As New OleDb.OleDbDataAdapter("select * from master_card_Main WHERE id=?", con_acc)
            data.SelectCommand.Parameters.AddWithValue("@id", ICARD_ID)
            Dim dt As New DataSet
            data.Fill(dt)
            If dt.Tables(0).Rows.Count > 0 Then

                NUD_resolution.Value = dt.Tables(0).Rows(0)("resolution")
                NUD_width.Value = dt.Tables(0).Rows(0)("m_width")
                NUD_height.Value = dt.Tables(0).Rows(0)("m_height")
                ' Setting Text selects the list item whose text matches the stored card type.
                cmb_card_type.Text = dt.Tables(0).Rows(0)("card_type")
                txt_datafile_path.Text = dt.Tables(0).Rows(0)("data_file")
                excel_file_path = txt_datafile_path.Text
                txt_prj_nm.Text = dt.Tables(0).Rows(0)("proj_nm")
                txt_output_path.Text = dt.Tables(0).Rows(0)("output_loc")
                output_loc = txt_output_path.Text
            End If
        End If

    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Button6 hides the settings panel and the create button, and Button5 shows them again.
        Panel1.Visible = False
        Button6.BackColor = Color.DodgerBlue
        btn_create_project.Visible = False
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Button5.BackColor = Color.DarkSlateBlue
        Panel1.Visible = True
        btn_create_project.Visible = True
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim file As New OpenFileDialog
        file.InitialDirectory = "C:/"                  'Set initial directory of dialog box
        file.Filter = "All Files (*.*)|*.*|Excel files (*.xlsx)|*.xlsx|CSV Files (*.csv)|*.csv|XLS Files (*.xls)|*xls"   'Filter only for this kinds of files
        ' A cancelled dialog leaves the previous data file path in place.
        If file.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txt_datafile_path.Text = file.FileName
            excel_file_path = file.FileName
        End If

    End Sub

    Private Sub btn_create_project_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_create_project.Click
        ' The checks run in this order, and only the first empty field is reported. The data file
        ' check tests excel_file_path rather than the text box.
        If txt_prj_nm.Text = "" Then
            MsgBox("Please Enter Project Name", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Warning")
            txt_prj_nm.Focus()
        ElseIf excel_file_path = "" Then
            MsgBox("Please Select Data File", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Warning")
        ElseIf cmb_card_type.Text = "" Then
            MsgBox("Please Select Card Type", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Warning")
            cmb_card_type.Focus()
        ElseIf txt_output_path.Text = "" Then
            MsgBox("Please Select Output Location Path", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Warning")
            txt_output_path.Focus()
        Else

            ' A new card (ICARD_ID 0) takes its id from the store; a positive ICARD_ID rewrites that row.
            Dim cmd As New OleDb.OleDbCommand(If(ICARD_ID = 0, "insert into master_card_Main (resolution, m_width, m_height, card_type, data_file, proj_nm, output_loc) values (?, ?, ?, ?, ?, ?, ?)", "update master_card_Main set resolution=?, m_width=?, m_height=?, card_type=?, data_file=?, proj_nm=?, output_loc=? WHERE id=?"), con_acc)
            ' Parameters must be added in the same order as the ? placeholders. For an update, @id
            ' comes eighth to match WHERE id=?. For example, editing card 5 binds seven values
            ' plus 5, while a new card binds only seven.
            cmd.Parameters.AddWithValue("@resolution", NUD_resolution.Value)
            cmd.Parameters.AddWithValue("@m_width", NUD_width.Value)
            cmd.Parameters.AddWithValue("@m_height", NUD_height.Value)
            cmd.Parameters.AddWithValue("@card_type", cmb_card_type.Text)
            cmd.Parameters.AddWithValue("@data_file", excel_file_path)
            cmd.Parameters.AddWithValue("@proj_nm", txt_prj_nm.Text)
            cmd.Parameters.AddWithValue("@output_loc", output_loc)
            If ICARD_ID > 0 Then cmd.Parameters.AddWithValue("@id", ICARD_ID)
            ' The connection is opened only for this command, so con_acc must already be closed
            ' when the save starts.
            con_acc.Open()
            cmd.ExecuteNonQuery()
            con_acc.Close()

            ' The form is hidden, not closed, so Form1 is not re-enabled at this point.
            imagelayout.Show()
            Me.Hide()
        End If

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' A cancelled folder dialog keeps the previous output folder.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txt_output_path.Text = FolderBrowserDialog1.SelectedPath
            output_loc = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        ' Label9 closes the form in the same way as Escape.
        Form1.Enabled = True
        Me.Dispose()
        Me.Close()
    End Sub
End Class
