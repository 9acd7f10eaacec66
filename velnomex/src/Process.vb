''' <summary>
''' Clears the process display label's text when this class loads; the Panel2 paint handler draws
''' nothing.
''' </summary>
Public Class Process

    Private Sub Process_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lbl_disp_process.Text = ""
    End Sub

    Private Sub Panel2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub
End Class
