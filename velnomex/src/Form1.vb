''' <summary>
''' Main window: the saved card settings from master_card_Main, and the buttons that open the other forms.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Runs at start and whenever a closing form enables this one again, so the list stays current.
    ''' </summary>
    Private Sub Form1_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.Load, Me.EnabledChanged
        If Not Me.Enabled Then Return
        Dim ds As New DataSet
        Dim da As New OleDb.OleDbDataAdapter("select * from master_card_Main", con_acc)
        da.Fill(ds)
        DataGridView1.DataSource = ds.Tables(0)
    End Sub

    Private Sub btn_new_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        ICARD_ID = 0
        OPEN_PROJECT()
    End Sub

    Private Sub btn_edit_Click(sender As Object, e As EventArgs) Handles btn_edit.Click
        If DataGridView1.CurrentRow Is Nothing Then Return
        ICARD_ID = DataGridView1.CurrentRow.Cells("id").Value
        OPEN_PROJECT()
    End Sub

    ''' <summary>
    ''' CreateProject and imagelayout enable this form again when they close. A CreateProject left
    ''' hidden by Create is dropped first, so its Load reads ICARD_ID again.
    ''' </summary>
    Private Sub OPEN_PROJECT()
        Me.Enabled = False
        CreateProject = Nothing
        CreateProject.Show()
    End Sub

    Private Sub btn_qr_Click(sender As Object, e As EventArgs) Handles btn_qr.Click
        Generate_QR_CODE.Show()
    End Sub
End Class
