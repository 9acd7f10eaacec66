''' <summary>
''' On load, lets the form accept transparent back colors and keeps it fully opaque.
''' </summary>
Public Class TEST

    Private Sub TEST_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.Opacity = 1
    End Sub

End Class
