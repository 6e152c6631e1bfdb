' Paints the form's map control. When an orthophoto is loaded and still matches the current
' altitude, it is colour-adjusted from the trackbars, rotated and scaled into a new bitmap, and
' drawn at the pixel position of the photo's top-left corner, with an optional street overlay.
' Map_Render then draws on the same Graphics, and an alternate road layer is laid over it with
' magenta keyed out. A click handler outlines the county polygons behind each member grid straight
' onto the control. Helpers compute a polygon's bounding box and classify form modes.
Option Strict Off
Option Explicit On

Imports MemberPolyMaint.PolyMap
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports VB = Microsoft.VisualBasic

Partial Public Class QuickMapPolyEdit
	Inherits System.Windows.Forms.Form
	
	'~~> Form Data at load
	
	'~~> Various Map Data
	
	'~~> County Orthophotography
	
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim gs As Collections.DictionaryEntry
        Dim gsm As GridSelection
        Dim z As PolyMap.MapPoints
        Dim thePoly As PolyMap.MapPoly

        ' Drawing goes straight to a Graphics from CreateGraphics rather than through the Paint
        ' event.
        Dim g As Graphics = Map.CreateGraphics()

        Try
            ' Each member grid is matched to a county polygon by the grid's name, and a Nothing
            ' lookup result is skipped.
            For Each gs In m_Data.m_MemberGrids
                gsm = gs.Value

                thePoly = m_Data.m_CountyGrids(gsm.m_szName)
                If Not IsNothing(thePoly) Then
                    For Each z In thePoly.Parts.Part
                        ' Each part is drawn as its own polygon. The outline comes first, then the
                        ' hatch fill when a hatch brush is set, so the fill paints over the
                        ' outline.
                        g.DrawPolygon(thePoly.Pen, z.ToPixPointF(m_MapCoords))
                        If Not IsNothing(thePoly.HatchBrush) Then
                            g.FillPolygon(thePoly.HatchBrush, z.ToPixPointF(m_MapCoords))
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the whole loop. The Catch does not rethrow, so the Graphics is
            ' still disposed below.
            MsgBox(ex.Message)
        End Try

        g.Dispose()
    End Sub
    Private Sub GetPolyBoundingBox(ByVal thePoly As PolyMap.MapPoly, ByRef BB As PolyMap.MapRect)
        ' The first point seeds all four edges. Top takes the largest Y and Bottom the smallest.
        ' With no points the box stays all zeros. For example, points (2,5), (7,1) and (4,9) give
        ' Left 2, Right 7, Bottom 1 and Top 9.
        Dim First As Boolean = True
        Dim z As PolyMap.MapPoints
        Dim pt As PolyMap.MapPoint
        Dim i As Integer

        BB.Left = 0
        BB.Right = 0
        BB.Top = 0
        BB.Bottom = 0

        For Each z In thePoly.Parts.Part
            For i = 0 To z.Points.Length - 1
                pt = z.Points(i)
                If First Then
                    first = False
                    BB.Left = pt.X
                    BB.Right = pt.X
                    bb.Top = pt.Y
                    bb.Bottom = pt.Y
                Else
                    ' ElseIf is enough: once seeded Left <= Right, so no point can be both below
                    ' Left and above Right.
                    If pt.X < BB.Left Then
                        BB.Left = pt.X
                    ElseIf pt.X > BB.Right Then
                        BB.Right = pt.X
                    End If
                    If pt.Y < BB.Bottom Then
                        BB.Bottom = pt.Y
                    ElseIf pt.Y > BB.Top Then
                        BB.Top = pt.Y
                    End If
                End If
            Next
        Next
    End Sub
    Private Sub Map_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Map.Paint
        Dim ia As ImageAttributes
        Dim orthoAdj As COrthoAdjustmentEntry

        Dim cm As Imaging.ColorMatrix
        If Not m_OrthoImage Is Nothing Then
            '~~> Check the elevation
            If Not (m_nAltitude = m_OrthoZoom) Then
                ' The loaded ortho is only valid for the zoom m_OrthoZoom. After an altitude
                ' change the image, the streets and the flag are dropped, and no photo is drawn on
                ' this pass.
                If Not m_OrthoImage Is Nothing Then m_OrthoImage.Dispose()
                m_OrthoImage = Nothing
                If Not m_OrthoStreets Is Nothing Then m_OrthoStreets.Dispose()
                m_OrthoStreets = Nothing
                m_VginOrtho = False
            Else
                '~~> Initialize the image modifiers
                cm = New Imaging.ColorMatrix
                ' Trackbar values are divided by 10, so 10 leaves a channel unchanged and 5 halves
                ' it. Matrix33 scales alpha, and a gamma value of 10 gives 1.0.
                cm.Matrix00 = tbImageRed.Value / 10
                cm.Matrix11 = tbImageGreen.Value / 10
                cm.Matrix22 = tbImageBlue.Value / 10
                cm.Matrix33 = tbImageTransparency.Value / 10
                cm.Matrix44 = 1

                ia = New ImageAttributes
                ia.SetColorMatrix(cm)
                ia.SetGamma(tbImageGamma.Value / 10)

                Dim ptImage As PolyMap.MapPoint
                ' The ortho's top-left corner in map coordinates becomes the pixel point where the
                ' image is drawn.
                ptImage = New PolyMap.MapPoint(m_OrthoCoords.Left, m_OrthoCoords.Top, "")

                Dim pt As PointF
                pt = ptImage.ToPixPointF(m_MapCoords)

                '~~> Check if there are any ortho adjustments
                Dim szMapID As String
                ' The key joins the two codes, for example "51" & "003" gives "51003", which is
                ' one of the cases handled below.
                szMapID = m_Data.m_szST & m_Data.m_szCO
                orthoAdj = m_Data.m_AppData.m_Ortho_Adjustments.GetOrthoAdjustment(szMapID)

                '~~> Check if we should apply any generic Prirerel Correction
                Dim oimg As Image = Nothing

                ' The generic Prirerel correction applies only when this county's stored
                ' adjustment is the identity: angle 0, zooms 1 and offsets 0. Any stored
                ' correction takes precedence.
                If m_VginOrtho And orthoAdj.m_nAngle = 0 And orthoAdj.m_nXZoom = 1.0# And _
                    orthoAdj.m_nYZoom = 1.0# And orthoAdj.m_nXOffset = 0 And orthoAdj.m_nYOffset = 0 Then
                    '~~> Generic Prirerel Correction

                    '~~> Use the lat-long to determine new vals
                    Dim aSlope As Double
                    Dim xSlope As Double
                    Dim ySlope As Double

                    ' The angle is the longitude distance from -79.5 times the sine of the
                    ' latitude. For example, a centre of (-77.5, 38) gives 2 × sin 38° ≈ 1.23
                    ' degrees. The listed IDs replace all three values.
                    aSlope = (m_OrthoCoords.CenterX - -79.5) * Math.Sin((m_OrthoCoords.CenterY * Math.PI) / 180)
                    xSlope = 1.03
                    ySlope = 1.05

                    Select Case szMapID
                        Case "51003"
                            aSlope = 0.4
                            xSlope = 1.04
                            ySlope = 1.0
                        Case "51530"
                            aSlope = 0.4
                            xSlope = 1.04
                            ySlope = 1.0
                        Case "51111"
                            aSlope = 1.2
                            xSlope = 1.04
                            ySlope = 0.98
                        Case "51147"
                            aSlope = 1.2
                            xSlope = 1.04
                            ySlope = 0.98
                    End Select

                    Console.WriteLine(aSlope & ", " & xSlope & ", " & ySlope)

                    ' The generic path uses a canvas the size of the photo with zero offsets,
                    ' while the stored path below uses the map control's size. Anything turned
                    ' outside the canvas is cut off.
                    oimg = RotateImage(m_OrthoImage, aSlope, xSlope, ySlope, 0, 0, m_OrthoImage.Width, m_OrthoImage.Height)

                Else
                    oimg = RotateImage(m_OrthoImage, orthoAdj.m_nAngle, orthoAdj.m_nXZoom, orthoAdj.m_nYZoom, orthoAdj.m_nXOffset, orthoAdj.m_nYOffset, Me.Map.Width, Me.Map.Height)
                End If

                Dim rect As Rectangle
                ' The destination rectangle has the rotated image's own size, so it is drawn 1:1
                ' without scaling.
                rect = New Rectangle(pt.X, pt.Y, oimg.Width, oimg.Height)
                e.Graphics.DrawImage(oimg, rect, 0, 0, oimg.Width, oimg.Height, GraphicsUnit.Pixel, ia)

                '~~> Overlay the streets if necessary
                If Me.cbOrthoStreets.Checked And Not m_OrthoStreets Is Nothing Then
                    ' Streets are not rotated; they share the photo's position and colour
                    ' attributes.
                    e.Graphics.DrawImage(m_OrthoStreets, New rectangle(pt.X, pt.Y, m_OrthoStreets.Width, m_OrthoStreets.Height), _
                            0, 0, m_OrthoStreets.Width, m_OrthoStreets.Height, GraphicsUnit.Pixel, ia)
                End If

                ' RotateImage makes a new bitmap on every paint, so it is released here.
                oimg.Dispose() : oimg = Nothing
                ia.Dispose()
            End If
        End If

        ' This runs after the photo, so rendered map content lies on top of it.
        Map_Render(e.Graphics)

        If Not m_OrthoStreetsNewStreetsLayer Is Nothing AndAlso Me.CheckBox_AlternateRoadLayer.Checked Then
            '~~> Draw the screen street layer
            Dim pt As Point : pt = New Point(4, 4)

            ia = New ImageAttributes
            ' Magenta pixels become transparent.
            ia.SetColorKey(Color.Magenta, Color.Magenta, ColorAdjustType.Bitmap)
            ' The layer is placed at (4,4). The source region starts 2 px in and is 4 px wider and
            ' taller than the destination, so GDI+ shrinks it to fit.
            e.Graphics.DrawImage(m_OrthoStreetsNewStreetsLayer, New rectangle(pt.X, pt.Y, m_OrthoStreetsNewStreetsLayer.Width, m_OrthoStreetsNewStreetsLayer.Height), _
                    2, 2, m_OrthoStreetsNewStreetsLayer.Width + 4, m_OrthoStreetsNewStreetsLayer.Height + 4, GraphicsUnit.Pixel, ia)
            ia.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' A new width x height image, transparent where img does not fall: img turned clockwise by
    ''' angle degrees and scaled by xZoom/yZoom about its centre, then moved by the pixel offsets.
    ''' </summary>
    Friend Shared Function RotateImage(ByVal img As Image, ByVal angle As Double, ByVal xZoom As Double, ByVal yZoom As Double, _
            ByVal xOffset As Integer, ByVal yOffset As Integer, ByVal width As Integer, ByVal height As Integer) As Image
        ' The caller owns the returned bitmap.
        Dim bmp As New Bitmap(width, height, PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(bmp)

        g.Clear(Color.Transparent)
        ' GDI+ applies these in reverse order: scale, then rotate, then translate. Because the
        ' image is drawn centred on the origin, it turns about its own centre. With angle 0, zoom
        ' 1 and zero offsets, it lands unchanged at (0,0).
        g.TranslateTransform(xOffset + img.Width / 2, yOffset + img.Height / 2)
        g.RotateTransform(angle)
        g.ScaleTransform(xZoom, yZoom)
        g.DrawImage(img, CSng(-img.Width / 2), CSng(-img.Height / 2), img.Width, img.Height)
        ' Only the Graphics is released; the bitmap it drew into is returned.
        g.Dispose()
        Return bmp
    End Function
	
    ' MODES:
    ' =============================================
    ' Poly_Del                  - Delete Grid Poly
    ' Poly_ModRemarks           - Allow remarks mod
    ' Poly_CopySelect           - Select to copy
    ' Poly_CopyMod              - Make it colorful
    ' Poly_Undo                 - Undo changes
    Public Function IsGriddingMode(ByVal nFormMode As QuickMapMode) As Boolean
        ' Eleven listed modes return True. DateView and any mode not listed return False.
        Select Case nFormMode
            Case QuickMapMode.Poly_Del : Return True
            Case QuickMapMode.Poly_ModRemarks : Return True
            Case QuickMapMode.Poly_CopySelect : Return True
            Case QuickMapMode.Poly_CopyMod : Return True
            Case QuickMapMode.Poly_Undo : Return True
            Case QuickMapMode.DateView : Return False

            Case QuickMapMode.PolygonEditSel : Return True
            Case QuickMapMode.PolygonEdit : Return True
            Case QuickMapMode.PolygonDraw : Return True
            Case QuickMapMode.PolygonDrawFreehand : Return True
            Case QuickMapMode.PolygonDrawLinesFreehand : Return True
            Case QuickMapMode.PolygonDrawLines : Return True

            Case Else
                Return False
        End Select
    End Function

    Public Function IsFormInGriddingMode() As Boolean
        ' Evaluates the form's current m_FormMode.
        Return IsGriddingMode(m_FormMode)
    End Function
End Class
