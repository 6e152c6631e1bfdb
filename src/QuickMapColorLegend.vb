' Shows a legend window whose swatches are painted from brushes and colours that the calling code
' stores in the public fields. Each swatch is a PictureBox whose Paint handler fills an inset
' rectangle with one hatch brush and outlines it with a 2-pixel pen in a matching colour. The
' fields must therefore be set before the form is shown, and before any later repaint. The plain
' swatches read the polygon brushes and colours, while the ALT swatches read the grid ones.
' Pressing Escape closes the window.
Imports System.Drawing.Drawing2D

Public Class QuickMapColorLegend

    ''' <summary>
    ''' InitializeComponent creates the picture boxes, whose Paint events are bound through the
    ''' Handles clauses below. No brushes or colours are assigned here, so the caller fills the
    ''' public fields after construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' An upper bound of 9 gives each array ten slots, indices 0 to 9. The form only reads these
    ''' brushes and never disposes them, so the code that fills the arrays owns them and must keep
    ''' them alive while the legend can still repaint.
    ''' </summary>
    Public m_Brushes_Grids(9) As HatchBrush
    Public m_Brushes_Poly(9) As HatchBrush

    ''' <summary>
    ''' Grid border colours: swatch index 0 takes the expired colour and indices 1 to 4 take the
    ''' existing colour.
    ''' </summary>
    Public m_Color_New_Grid As Color
    Public m_Color_Existing_Grid As Color
    Public m_Color_Expired_Grid As Color

    ''' <summary>
    ''' Polygon border colours: brush index 0 pairs with the expired colour, indices 1 to 4 with the
    ''' existing colour, and indices 6 to 9 with the new colour.
    ''' </summary>
    Public m_Color_New_Poly As Color
    Public m_Color_Existing_Poly As Color
    Public m_Color_Expired_Poly As Color

    Private Sub QuickMapColorLegend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub


    ''' <summary>
    ''' Chr(27) is the Escape character. Setting Handled stops any further default processing of the
    ''' key before the form closes.
    ''' </summary>
    Private Sub QuickMapColorLegend_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'allow user to escape via keyboard 
        If e.KeyChar = Chr(27) Then
            e.Handled = True
            Me.Close()
        End If
    End Sub

    Private Sub Picture_Existing_Expired_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Expired.Paint
        ' Each handler is wired to one PictureBox, so the cast holds, and its current size sets
        ' the swatch bounds on every paint.
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        ' A new pen is built on each paint so it picks up the current colour field. It is disposed
        ' after drawing to release its GDI+ resource, while the shared brush is left alone.
        Dim Pen_Border As New Pen(m_Color_Expired_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(0)
        ' The 4-pixel inset on every side removes 8 from each dimension. For example, a 40 by 24
        ' box gives a fill at (4,4) sized 32 by 16, ending at x 36 and y 20.
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        ' The outline uses the same rectangle as the fill, so the 2-pixel border straddles the
        ' fill edge and frames it.
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Same drawing as the expired swatch, but with brush 1 and the existing-polygon border colour.
    ''' </summary>
    Private Sub Picture_Existing_Active_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Active.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(1)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Brush 2 with the existing-polygon border.
    ''' </summary>
    Private Sub Picture_Existing_Active_Expires_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Active_Expires.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(2)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Brush 3 with the existing-polygon border.
    ''' </summary>
    Private Sub Picture_Existing_Future_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Future.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(3)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Brush 4, the last of the swatches that share the existing-polygon border.
    ''' </summary>
    Private Sub Picture_Existing_Future_Expires_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Future_Expires.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(4)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' The new-polygon swatches take brushes 6 to 9 and all share the new-polygon border colour,
    ''' starting here with brush 6.
    ''' </summary>
    Private Sub Picture_New_Active_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Active.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_New_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(6)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Brush 7 with the new-polygon border.
    ''' </summary>
    Private Sub Picture_New_Active_Expires_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Active_Expires.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_New_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(7)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Brush 8 with the new-polygon border.
    ''' </summary>
    Private Sub Picture_New_Future_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Future.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_New_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(8)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Brush 9, the top index of the polygon array.
    ''' </summary>
    Private Sub Picture_New_Future_Expires_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Future_Expires.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_New_Poly, 2)
        Dim HBrush As HatchBrush = m_Brushes_Poly(9)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' The ALT swatches mirror the first five polygon swatches index for index, but read the grid
    ''' brushes and grid colours instead. This one pairs grid brush 0 with the expired grid colour.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Expired_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Expired.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Expired_Grid, 2)
        Dim HBrush As HatchBrush = m_Brushes_Grids(0)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Grid brush 1 with the existing-grid border.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Active_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Active.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Grid, 2)
        Dim HBrush As HatchBrush = m_Brushes_Grids(1)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Grid brush 2 with the existing-grid border.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Active_Expires_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Active_Expires.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Grid, 2)
        Dim HBrush As HatchBrush = m_Brushes_Grids(2)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Grid brush 3 with the existing-grid border.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Future_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Future.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Grid, 2)
        Dim HBrush As HatchBrush = m_Brushes_Grids(3)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

    ''' <summary>
    ''' Grid brush 4, the highest grid index any handler here reads.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Future_Expires_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Future_Expires.Paint
        Dim Pictb As PictureBox = CType(sender, PictureBox)
        Dim Pen_Border As New Pen(m_Color_Existing_Grid, 2)
        Dim HBrush As HatchBrush = m_Brushes_Grids(4)
        e.Graphics.FillRectangle(HBrush, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        e.Graphics.DrawRectangle(Pen_Border, 4, 4, Pictb.Width - 8, Pictb.Height - 8)
        Pen_Border.Dispose()

    End Sub

End Class
