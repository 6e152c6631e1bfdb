Public Class OrthoTests
    <Fact>
    Public Sub RotateImageDrawsTheOrthoOnATransparentImage()
        Dim adj As MemberPolyMaint.COrthoAdjustmentEntry = New MemberPolyMaint.COrthoAdjustments().GetOrthoAdjustment("39001")
        Using src As New Drawing.Bitmap(10, 10)
            Using g As Drawing.Graphics = Drawing.Graphics.FromImage(src)
                g.Clear(Drawing.Color.Red)
                g.FillRectangle(Drawing.Brushes.Blue, 5, 0, 5, 10)
            End Using
            ' No adjustment for the county: the photo as it is, the rest of the map transparent.
            Using img As Drawing.Bitmap = CType(MemberPolyMaint.QuickMapPolyEdit.RotateImage(src, adj.m_nAngle, adj.m_nXZoom, adj.m_nYZoom, adj.m_nXOffset, adj.m_nYOffset, 16, 12), Drawing.Bitmap)
                Assert.Equal(New Drawing.Size(16, 12), img.Size)
                Assert.Equal(Drawing.Color.Red.ToArgb(), img.GetPixel(2, 5).ToArgb())
                Assert.Equal(0, CInt(img.GetPixel(13, 10).A))
            End Using
            ' Turned half a turn about its centre, the blue half comes to the left.
            Using img As Drawing.Bitmap = CType(MemberPolyMaint.QuickMapPolyEdit.RotateImage(src, 180, 1, 1, 0, 0, 10, 10), Drawing.Bitmap)
                Assert.Equal(Drawing.Color.Blue.ToArgb(), img.GetPixel(2, 5).ToArgb())
            End Using
        End Using
    End Sub
End Class
