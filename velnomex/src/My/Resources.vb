Namespace My.Resources
    ' The images the designers name, each a blank grey placeholder.
    Friend Module Resources
        ''' <summary>
        ''' Makes a new 32 by 32 bitmap and fills it with Gainsboro; assigning to the function name
        ''' sets the return value, so the object drawn on is the one returned.
        ''' </summary>
        Private Function Blank() As System.Drawing.Bitmap
            Blank = New System.Drawing.Bitmap(32, 32)
            ' Clear paints every pixel; a freshly made Bitmap starts fully transparent, so without
            ' this the placeholder would not show.
            System.Drawing.Graphics.FromImage(Blank).Clear(System.Drawing.Color.Gainsboro)
        End Function
        ''' <summary>
        ''' Each initializer runs once, so each property keeps its own bitmap, and every reader of
        ''' that property gets the same instance.
        ''' </summary>
        Friend ReadOnly Property cancel_icon As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property process1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property img_bk As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property icons8_chevron_right_filled_50 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property icons8_chevron_right_filled_50___Copy1 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property icons8_search_filled_50 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property icons8_qr_code_48 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property icons8_picture_filled_50 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property icons8_font_style_formatting_filled_50 As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property QR_Code_icon__1_ As System.Drawing.Bitmap = Blank()
        Friend ReadOnly Property Apps_Color_icon__1_ As System.Drawing.Bitmap = Blank()
    End Module
End Namespace
