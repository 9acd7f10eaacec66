''' <summary>
''' Lets the elements placed on a card face be selected, moved and resized with the mouse.
''' The selected element gets eight grips (Labels on its face, so the face loops that look for
''' Panel and PictureBox skip them); deselectAll removes them before previews and captures.
''' </summary>
Public Class controlHandler
    Public boundControls As New List(Of boundControl)
    Private grips As New List(Of Label)
    Private sel As Control
    Private dragging As Boolean
    Private mode As Point
    Private start As Point
    Private r0 As Rectangle

    Public Class boundControl
        Public form As Form
        Public ctrl As Control
        Public bound As Boolean
        Public Sub New(ByVal f As Form, ByVal c As Control)
            form = f
            ctrl = c
        End Sub
    End Class

    ''' <summary>
    ''' Hooks the mouse on every element not hooked yet, and on its children (the Label of a text
    ''' element), so pressing anywhere on it acts on the element.
    ''' </summary>
    Public Sub bindControls()
        For Each b As boundControl In boundControls
            If Not b.bound Then
                b.bound = True
                hook(b.ctrl, b.ctrl, 0, 0)
                For Each ch As Control In b.ctrl.Controls
                    hook(ch, b.ctrl, 0, 0)
                Next
            End If
        Next
    End Sub

    Public Sub deselectAll()
        For Each g As Label In grips
            If g.Parent IsNot Nothing Then g.Parent.Controls.Remove(g)
            g.Dispose()
        Next
        grips.Clear()
        sel = Nothing
        dragging = False
    End Sub

    ' dx, dy = 0, 0 moves the element; a grip gives the edges it drags (-1 left/top, 1 right/bottom).
    Private Sub hook(ByVal c As Control, ByVal el As Control, ByVal dx As Integer, ByVal dy As Integer)
        AddHandler c.MouseDown, Sub(s, e) press(c, el, e, dx, dy)
        AddHandler c.MouseMove, Sub(s, e) drag(c, e)
        AddHandler c.MouseUp, Sub(s, e) dragging = False
    End Sub

    Private Sub press(ByVal c As Control, ByVal el As Control, ByVal e As MouseEventArgs, ByVal dx As Integer, ByVal dy As Integer)
        If dx = 0 And dy = 0 Then selectCtrl(el)
        start = facePt(c, e.Location)
        r0 = el.Bounds
        mode = New Point(dx, dy)
        dragging = True
    End Sub

    Private Sub selectCtrl(ByVal el As Control)
        deselectAll()
        active_ctrl = True
        active_new_ctrl = el
        sel = el
        For gy As Integer = -1 To 1
            For gx As Integer = -1 To 1
                If gx = 0 And gy = 0 Then Continue For
                Dim g As New Label With {.Size = New Size(7, 7), .BackColor = Color.Black, .Tag = New Point(gx, gy),
                    .Cursor = If(gx = 0, Cursors.SizeNS, If(gy = 0, Cursors.SizeWE, If(gx = gy, Cursors.SizeNWSE, Cursors.SizeNESW)))}
                hook(g, el, gx, gy)
                el.Parent.Controls.Add(g)
                g.BringToFront()
                grips.Add(g)
            Next
        Next
        placeGrips()
    End Sub

    Private Sub placeGrips()
        For Each g As Label In grips
            Dim p As Point = g.Tag
            g.Location = New Point(sel.Left + (p.X + 1) * sel.Width \ 2 - 3, sel.Top + (p.Y + 1) * sel.Height \ 2 - 3)
        Next
    End Sub

    ' A point on c in the coordinates of the face, which stays put while the element moves.
    Private Function facePt(ByVal c As Control, ByVal p As Point) As Point
        Do While c IsNot sel.Parent
            p.Offset(c.Location)
            c = c.Parent
        Loop
        Return p
    End Function

    Private Sub drag(ByVal c As Control, ByVal e As MouseEventArgs)
        If Not dragging Or sel Is Nothing Then Return
        Dim p As Point = facePt(c, e.Location)
        Dim d As New Size(p.X - start.X, p.Y - start.Y)
        Dim w As Integer = sel.Parent.ClientSize.Width, h As Integer = sel.Parent.ClientSize.Height
        If mode.IsEmpty Then
            sel.Location = New Point(Math.Max(0, Math.Min(w - r0.Width, r0.X + d.Width)), Math.Max(0, Math.Min(h - r0.Height, r0.Y + d.Height)))
        Else
            Dim l As Integer = If(mode.X < 0, Math.Max(0, Math.Min(r0.Right - 10, r0.Left + d.Width)), r0.Left)
            Dim r As Integer = If(mode.X > 0, Math.Min(w, Math.Max(r0.Left + 10, r0.Right + d.Width)), r0.Right)
            Dim t As Integer = If(mode.Y < 0, Math.Max(0, Math.Min(r0.Bottom - 10, r0.Top + d.Height)), r0.Top)
            Dim b As Integer = If(mode.Y > 0, Math.Min(h, Math.Max(r0.Top + 10, r0.Bottom + d.Height)), r0.Bottom)
            sel.Bounds = Rectangle.FromLTRB(l, t, r, b)
        End If
        placeGrips()
    End Sub
End Class
