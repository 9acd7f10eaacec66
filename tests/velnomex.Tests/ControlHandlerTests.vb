Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports velnomex

' The forms share module values (active_ctrl ...), so no two tests may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Places elements through imagelayout's own menu handlers and drives them with mouse events.
Public Class ControlHandlerTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh designer built for each test instead of the shared default instance; Dispose frees
    ''' it.
    ''' </summary>
    Private ReadOnly lay As New imagelayout

    Public Sub New()
        active_ctrl = False
        lay.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        lay.Dispose()
    End Sub

    Private Sub Run(handler As String)
        lay.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lay, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Sub Mouse(c As Control, ev As String, x As Integer, y As Integer)
        ' Calls Control's protected OnMouseDown, OnMouseMove or OnMouseUp, so the element's own
        ' mouse handlers run without a real pointer. The coordinates are relative to c.
        GetType(Control).GetMethod("OnMouse" & ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Shared Sub Drag(c As Control, x As Integer, y As Integer, dx As Integer, dy As Integer)
        Mouse(c, "Down", x, y)
        Mouse(c, "Move", x + dx, y + dy)
        Mouse(c, "Up", x + dx, y + dy)
    End Sub

    Private Function Grips() As Label()
        ' panel1's Label children are taken as the resize grips around the selected element.
        Return lay.panel1.Controls.OfType(Of Label)().ToArray()
    End Function

    <Fact>
    Public Sub DynamicTextIsSelectedByItsLabelMovedAndTakesTheFooterFont()
        Run("DynamicTextToolStripMenuItem_Click")
        Dim el = lay.panel1.Controls.OfType(Of Panel)().Single()
        ' Dragging the inner label by 300, 150 moves the whole panel from 10, 15 to 310, 165 and
        ' selects it.
        Drag(el.Controls(0), 2, 2, 300, 150)
        Assert.True(active_ctrl)
        Assert.Same(el, active_new_ctrl)
        Assert.Equal(New Point(310, 165), el.Location)
        Assert.Equal(8, Grips().Length)
        lay.NUD_font_size.Value = 20
        Assert.Equal(20.0F, el.Controls(0).Font.Size)
        ' The down arrow stops at the least size a Font takes.
        lay.NUD_font_size.Value = 1
        ' Dropping below 1 would make an invalid Font, so the size stays at 1.
        lay.NUD_font_size.DownButton()
        Assert.Equal(1.0F, el.Controls(0).Font.Size)
        Run("Button2_Click")
        Assert.Empty(Grips())
    End Sub

    <Fact>
    Public Sub ImageResizesByItsGripStaysOnItsFaceAndAPressOnTheFaceSelectsNothing()
        Run("ToolStripMenuItem2_Click")
        Dim pic = lay.panel1.Controls.OfType(Of PictureBox)().Single()
        Drag(pic, 5, 5, 0, 0)
        ' Each grip's Tag holds its direction, and (1, 1) is the bottom-right corner.
        Dim corner = Grips().Single(Function(g) CType(g.Tag, Point) = New Point(1, 1))
        Drag(corner, 3, 3, 40, 20)
        ' The drag grows the picture by 40 x 20, so it started at 145 x 170 at 10, 15.
        Assert.Equal(New Rectangle(10, 15, 185, 190), pic.Bounds)
        Assert.Equal(New Point(pic.Right - 3, pic.Bottom - 3), corner.Location)
        Drag(pic, 5, 5, 5000, 5000)
        ' An oversized drag clamps the picture inside panel1's client area.
        Assert.Equal(New Point(lay.panel1.ClientSize.Width - 185, lay.panel1.ClientSize.Height - 190), pic.Location)
        Mouse(lay.panel1, "Down", 1, 1)
        ' A press and a click on the bare face clear the selection and remove the grips.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lay.panel1, {EventArgs.Empty})
        Assert.False(active_ctrl)
        Assert.Empty(Grips())
    End Sub
End Class
