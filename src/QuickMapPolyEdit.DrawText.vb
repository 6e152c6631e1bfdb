' Draws text labels for map polygons onto a Graphics surface: a name box and, when dates are
' requested, "Eff:", "Exp:", optional ID and remark lines stacked below it. Each line is measured
' with MeasureString, a background rectangle of that size is filled, and the text is drawn at the
' same point. The top edge then moves down before the next line. The methods differ in where they
' anchor the label and what they draw. All of them share the form's m_MapCoords for map-to-pixel
' conversion and the m_Data.m_bPolygonRemarks switch that gates remarks.
Option Strict On
Imports VB = Microsoft.VisualBasic
Imports System.Security.Permissions
Imports System.Data.OleDb

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

#Region "Screen Drawing"
    ''' <summary>
    ''' Centres the name on the visible part of gd and skips the label when the name is wider than
    ''' that part. The date and remark lines are left-aligned under the name box, using the shared
    ''' m_FontGrids font.
    ''' </summary>
    Private Sub Map_DrawTextGD(ByRef polyMapView As PolyMap.MapPoly, _
                                    ByRef gd As PolyMap.MapPoly, _
                                    ByVal G As System.Drawing.Graphics, _
                                    ByVal bDisplayDates As Boolean, _
                                    ByRef objGS As GridSelection)
        Dim szText As String
        Dim rectExtent As PolyMap.MapRect
        Dim sizeBorder As SizeF
        Dim nChars As Integer
        Dim nLines As Integer
        Dim strfrmt As StringFormat

        ' The label is placed on the part of gd inside the view polygon, so a partly scrolled-off
        ' polygon keeps its label on screen. When the intersection is Nothing, the method returns
        ' before measuring or drawing anything.
        Dim gdView As PolyMap.MapPoly = polyMapView.Intersection(gd)
        If gdView Is Nothing Then Return

        Dim ptInMid As PolyMap.MapPoint
        Dim ptsInMid As PointF
        Dim sizeFilled As New SizeF(0, 0)
        sizeBorder = New SizeF(100, 200)
        strfrmt = New StringFormat()

        rectExtent = gd.Extent(m_MapCoords)

        ' Measured without a layout box, so the name stays on one unwrapped line. Its width drives
        ' both the centring below and the too-small test.
        sizeFilled = G.MeasureString(gd.Name, m_FontGrids)

        ptInMid = gdView.Centroid()
        ptsInMid = ptInMid.ToPixPointF(m_MapCoords)

        ' Centres the box on the centroid pixel: a centroid at (150, 80) with a 60x14 name gives
        ' left 120 and top 73.
        Dim dLeft As Double = ptsInMid.X - (sizeFilled.Width / 2)
        Dim dTop As Double = ptsInMid.Y - (sizeFilled.Height / 2)
        ' Clamping keeps labels near the top or left edge inside the surface, at the cost of
        ' centring. A centroid x of 20 with a 60-wide name gives -10, which becomes 0.
        If dLeft < 0 Then dLeft = 0
        If dTop < 0 Then dTop = 0

        ' Hide the names for polygons that are too small
        If sizeFilled.Width > gdView.Extent(m_MapCoords).Width() Then Return

        ' The name gets a yellow background; every later line in this method uses white.
        G.FillRectangle(Brushes.Yellow, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
        G.DrawString(gd.Name, _
                            m_FontGrids, _
                            Brushes.Black, _
                            CSng(dLeft), _
                            CSng(dTop))
        ' Each extra line is measured inside a layout box (200x200 for dates, 320x200 for
        ' remarks), so long text wraps to that width. The top edge moves down by the measured
        ' height of the line about to be drawn.
        If bDisplayDates Then
            szText = String.Format("Eff: {0}", objGS.m_dtBirth.ToString("g"))
            sizeBorder.Width = 200 : sizeBorder.Height = 200
            sizeFilled = G.MeasureString(szText, m_FontGrids, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                m_FontGrids, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))

            ' Any expiry in year 2050 or later prints "NEVER" instead of a date. For example, 2049
            ' shows the date while 2050 or 2099 show NEVER.
            If objGS.m_dtDeath.Year < 2050 Then
                szText = String.Format("Exp: {0}", objGS.m_dtDeath.ToString("g"))
            Else
                szText = "Exp: NEVER"
            End If
            sizeBorder.Width = 200 : sizeBorder.Height = 200
            sizeFilled = G.MeasureString(szText, m_FontGrids, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                m_FontGrids, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))
            ' Remarks are drawn only when the form-wide switch is on and the text is non-empty.
            ' Length is read directly, so m_szRemarks must not be Nothing here.
            If m_Data.m_bPolygonRemarks AndAlso objGS.m_szRemarks.Length > 0 Then
                ' Remarks get a wider 320-pixel wrap width than the 200 used for the date lines.
                sizeBorder.Width = 320 : sizeBorder.Height = 200
                sizeFilled = G.MeasureString(objGS.m_szRemarks, m_FontGrids, sizeBorder, strfrmt, nChars, nLines)
                dTop += sizeFilled.Height
                G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
                G.DrawString(objGS.m_szRemarks, _
                                    m_FontGrids, _
                                    Brushes.Black, _
                                    CSng(dLeft), _
                                    CSng(dTop))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Anchors the label at the top-left of gd's extent and draws it in a bold Arial 8 font created
    ''' for this call. No clipping to the view and no too-small test are applied, and every
    ''' background, including the name's, is white.
    ''' </summary>
    Private Sub Map_DrawTextGD_OLD(ByRef gd As PolyMap.MapPoly, _
                                    ByVal G As System.Drawing.Graphics, _
                                    ByVal bDisplayDates As Boolean, _
                                    ByRef objGS As GridSelection)
        Dim szText As String
        Dim rectExtent As PolyMap.MapRect
        Dim fontBold As New Font("Arial", 8, FontStyle.Bold)
        Dim sizeBorder As SizeF
        Dim nChars As Integer
        Dim nLines As Integer
        Dim strfrmt As StringFormat
        Dim sizeFilled As New SizeF(0, 0)
        Dim dLeft As Double
        Dim dTop As Double

        sizeBorder = New SizeF(100, 200)
        strfrmt = New StringFormat()

        rectExtent = gd.Extent(m_MapCoords)

        ' The extent computed with m_MapCoords is used directly as the pixel position of the
        ' label's top-left corner.
        dLeft = rectExtent.Left
        dTop = rectExtent.Top
        ' The name is measured inside the 100x200 box set above, so names wider than 100 pixels
        ' wrap onto further lines.
        sizeFilled = G.MeasureString(gd.Name, fontBold, sizeBorder, strfrmt, nChars, nLines)
        G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
        G.DrawString(gd.Name, _
                            fontBold, _
                            Brushes.Black, _
                            CSng(dLeft), _
                            CSng(dTop))
        If bDisplayDates Then
            szText = String.Format("Eff: {0}", objGS.m_dtBirth.ToString("g"))
            sizeBorder.Width = 200 : sizeBorder.Height = 200
            sizeFilled = G.MeasureString(szText, fontBold, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                fontBold, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))

            If objGS.m_dtDeath.Year < 2050 Then
                szText = String.Format("Exp: {0}", objGS.m_dtDeath.ToString("g"))
            Else
                szText = "Exp: NEVER"
            End If
            sizeBorder.Width = 200 : sizeBorder.Height = 200
            sizeFilled = G.MeasureString(szText, fontBold, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                fontBold, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))
            ' Same gating as the current method: the switch must be on and the remarks non-empty.
            If m_Data.m_bPolygonRemarks AndAlso objGS.m_szRemarks.Length > 0 Then
                sizeBorder.Width = 320 : sizeBorder.Height = 200
                sizeFilled = G.MeasureString(objGS.m_szRemarks, fontBold, sizeBorder, strfrmt, nChars, nLines)
                dTop += sizeFilled.Height
                G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
                G.DrawString(objGS.m_szRemarks, _
                                    fontBold, _
                                    Brushes.Black, _
                                    CSng(dLeft), _
                                    CSng(dTop))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Labels a PolygonSelection rather than a GridSelection and adds a "PID:" line after the
    ''' dates. Its top-left corner sits on an anchor point instead of being centred. The font and
    ''' StringFormat created here are disposed on both the early-return path and the normal path.
    ''' </summary>
    Private Sub Map_DrawTextGD2(ByRef gd As PolyMap.MapPoly, _
                                        ByVal G As System.Drawing.Graphics, _
                                        ByVal bDisplayDates As Boolean, _
                                        ByRef objPS As PolygonSelection)
        Dim szText As String
        Dim ptInLL As PolyMap.MapPoint
        Dim fontBold As New Font("Arial", 8, FontStyle.Bold)
        Dim sizeBorder As SizeF
        Dim nChars As Integer
        Dim nLines As Integer
        Dim strfrmt As StringFormat
        Dim sizeFilled As New SizeF(0, 0)
        Dim ptsTopLeft As PointF
        Dim dLeft As Double
        Dim dTop As Double

        sizeBorder = New SizeF(100, 200)
        strfrmt = New StringFormat()

        ptInLL = Nothing
        ' Only a positive area uses the centroid. A zero or negative area falls back to the first
        ' vertex of the first part.
        If gd.Area() > 0 Then
            ptInLL = gd.Centroid()
        Else
            ' Any exception reading that vertex, such as from an empty part list, ends the call
            ' with nothing drawn. The locally created font and format are released first.
            Try
                ptInLL = gd.Parts.Part(0).Points(0)
            Catch ex As Exception
                ' Do not draw
                fontBold.Dispose() : strfrmt.Dispose()
                Return
            End Try
        End If
        ' The anchor pixel becomes the label's top-left corner, so the text extends right and down
        ' from the centroid or vertex.
        ptsTopLeft = ptInLL.ToPixPointF(m_MapCoords)
        dLeft = ptsTopLeft.X
        dTop = ptsTopLeft.Y
        ' Wraps the name at 100 pixels, using the initial layout box.
        sizeFilled = G.MeasureString(gd.Name, fontBold, sizeBorder, strfrmt, nChars, nLines)
        G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
        G.DrawString(gd.Name, _
                            fontBold, _
                            Brushes.Black, _
                            CSng(dLeft), _
                            CSng(dTop))
        If bDisplayDates Then
            szText = String.Format("Eff: {0}", objPS.m_dtBirth.ToString("g"))
            sizeBorder.Width = 200 : sizeBorder.Height = 200
            sizeFilled = G.MeasureString(szText, fontBold, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                fontBold, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))

            If objPS.m_dtDeath.Year < 2050 Then
                szText = String.Format("Exp: {0}", objPS.m_dtDeath.ToString("g"))
            Else
                szText = "Exp: NEVER"
            End If
            sizeBorder.Width = 200 : sizeBorder.Height = 200
            sizeFilled = G.MeasureString(szText, fontBold, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                fontBold, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))

            ' The PID line is drawn whenever dates are shown, regardless of the remarks switch. It
            ' shares the 320-pixel wrap width with the remarks.
            sizeBorder.Width = 320 : sizeBorder.Height = 200
            szText = String.Format("PID: {0}", objPS.m_nPolygonID)
            sizeFilled = G.MeasureString(szText, fontBold, sizeBorder, strfrmt, nChars, nLines)
            dTop += sizeFilled.Height
            G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
            G.DrawString(szText, _
                                fontBold, _
                                Brushes.Black, _
                                CSng(dLeft), _
                                CSng(dTop))

            ' Reads m_szRemark on PolygonSelection, which must not be Nothing when the switch is
            ' on.
            If m_Data.m_bPolygonRemarks AndAlso objPS.m_szRemark.Length > 0 Then
                sizeBorder.Width = 320 : sizeBorder.Height = 200
                sizeFilled = G.MeasureString(objPS.m_szRemark, fontBold, sizeBorder, strfrmt, nChars, nLines)
                dTop += sizeFilled.Height
                G.FillRectangle(Brushes.White, CSng(dLeft), CSng(dTop), sizeFilled.Width, sizeFilled.Height)
                G.DrawString(objPS.m_szRemark, _
                                    fontBold, _
                                    Brushes.Black, _
                                    CSng(dLeft), _
                                    CSng(dTop))
            End If
        End If
        ' Releases the font and format made in this call. The Brushes used are shared system
        ' brushes and are not disposed.
        fontBold.Dispose() : strfrmt.Dispose()
    End Sub
#End Region
End Class
