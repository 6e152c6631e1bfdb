' Builds the streets overlay bitmap for the current view and leaves it in
' m_OrthoStreetsNewStreetsLayer. A bulk query fetches the street lines, which are filtered to the
' view, simplified by altitude and sorted. Each line is then drawn twice, a wide casing and a
' narrow fill, and named with one rotated label and, for A1 to A3 classes, one numbered shield.
' Labels and shields share the oColliders list, so every placed item blocks later ones that
' overlap it. The magenta background is then keyed out to transparency. The rest of the file holds
' small form helpers for the grid dates, the altitude readout, reversible lines and county grid
' drawing.
Imports MemberPolyMaint.PolyMap

Partial Public Class QuickMapPolyEdit
  Inherits System.Windows.Forms.Form

  Private Sub GetOrthoStreetsNewStreetsLayer(szState As String, szCounty As String, nAltitude As Integer, szStreetLayer As String)
    ' Format32bppRgb has no alpha channel, which is why transparency is added later on a copy.
    Dim OrthoStreetsNewStreetsLayer As Image = New Bitmap(Map.Width, Map.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
    Dim gOrthoStreetsNewStreetsLayer As Graphics = Graphics.FromImage(OrthoStreetsNewStreetsLayer)

    gOrthoStreetsNewStreetsLayer.SetClip(New Rectangle(0, 0, Map.Width, Map.Height), System.Drawing.Drawing2D.CombineMode.Replace)

    ' Magenta is the background key that is cleared to transparent at the end, so no road or
    ' label color may use it.
    gOrthoStreetsNewStreetsLayer.FillRectangle(New SolidBrush(Color.Magenta), 0, 0, Map.Width, Map.Height)

    ' Asks for fullname, cfcc2 and isalt per shape inside the view's Top, Bottom, Left and Right
    ' bounds, with fields joined by semicolons.
    Dim szCmdResults As String = m_Data.m_AppData.m_Newtin.GetCommand("QMBulk;getshapes;" & szState & ";" & szCounty & ";" & szStreetLayer & ";fullname:cfcc2:isalt;;" & m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & m_MapCoords.Left & ";" & m_MapCoords.Right & ";False", True)
    Dim oSplitResults() As String = szCmdResults.Split(";")
    Dim oMapLines As SortedList
    Dim i As Integer
    Dim nMapLineCount As Integer
    Dim mapCoordsPoly As MapPoly
    oMapLines = New SortedList
    nMapLineCount = 1
    mapCoordsPoly = New PolyMap.MapPoly(m_MapCoords.ToPolygon)
    ' Starts at 1, so element 0 of the split reply is never turned into a line.
    For i = 1 To oSplitResults.Length - 1
      Dim oNewMapLine As MapLine = New MapLine(oSplitResults(i))
      ' Normalizes the isalt field to "1"/"0" so that EndsWith(":1") below and the Integer
      ' conversion of field 2 in the label pass work.
      oNewMapLine.Name = oNewMapLine.Name.Replace(":True", ":1").Replace(":False", ":0")
      ' Below 1500 lines stay unsimplified, and the tolerance doubles at 2500 and again at 5000,
      ' so higher views draw fewer vertices.
      Select Case nAltitude
        Case 1500 To 2499
          oNewMapLine = oNewMapLine.Simplify(0.00005)
        Case 2500 To 4999
          oNewMapLine = oNewMapLine.Simplify(0.0001)
        Case Is >= 5000
          oNewMapLine = oNewMapLine.Simplify(0.0002)
      End Select

      ' Only lines that reach the view polygon are kept.
      If oNewMapLine.Intersects(mapCoordsPoly) Then
        ' The key sorts alt lines after all others, shorter lines first within each group, and the
        ' count fraction keeps keys distinct while fewer than 100000 lines are kept. For example,
        ' a 2640-foot line added third gets 2640.00003, or 1002640.00003 when isalt is 1. Since
        ' later lines paint over earlier ones, alt lines end up on top.
        oMapLines.Add(IIf(oNewMapLine.Name.EndsWith(":1"), 1000000, 0) + Int(oNewMapLine.LengthInMiles() * FEET_PER_MILE) + (nMapLineCount / 100000), oNewMapLine)
        nMapLineCount += 1
      End If
    Next

    Dim p As New Pen(Color.Red)
    Dim br As New SolidBrush(Color.Red)

    ' The casing pen starts red, and the A3 branch below sets it back to red after it uses gray.
    p = New Pen(Color.Red, 1)
    br = New SolidBrush(Color.Black)
    p.EndCap = Drawing2D.LineCap.Round
    Dim nTempAltitude As Integer = nAltitude

    ' First pass: the wide casing strokes. The narrower second pass draws over them, so each road
    ' keeps an edge of the casing color.
    For Each oMapLine As MapLine In oMapLines.Values
      For Each oMapPoints As MapPoints In oMapLine.Parts.Part
        ' Field 1 of the name is the class, and Case Else covers A4 and any other class.
        Select Case oMapLine.Name.Split(":")(1)
          Case "A1"
            ' Below 1000 every class gets a wider stroke.
            If nTempAltitude < 1000 Then
              p.Width = 9
            Else
              p.Width = 7
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
          Case "A2" : If nTempAltitude < 1000 Then
              p.Width = 8
            Else
              p.Width = 6
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
          Case "A3" : If nTempAltitude < 1000 Then
              p.Width = 6
            Else
              p.Color = Color.Gray
              p.Width = 4
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
            p.Color = Color.Red
          Case Else : If nTempAltitude < 1000 Then
              p.Width = 7
            Else
              p.Width = 3
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
        End Select
      Next
    Next

    Dim clrInterstate As Color = Color.Maroon
    Dim clrStateHighway As Color = Color.PaleVioletRed
    Dim clrCountyRoad As Color = Color.Red
    Dim clrLocalStreet As Color = Color.Red

    ' Second pass: for each class the width is 2 less than its casing in the same altitude band,
    ' so a 1-pixel edge shows on each side. The one exception is other classes below 1000, which
    ' get 5 over a 7 casing.
    For Each oMapLine As MapLine In oMapLines.Values
      For Each oMapPoints As MapPoints In oMapLine.Parts.Part
        Select Case oMapLine.Name.Split(":")(1)
          Case "A1"
            If nTempAltitude < 1000 Then
              p.Color = clrInterstate
              p.Width = 7
            Else
              p.Color = clrInterstate
              p.Width = 5
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
          Case "A2" : If nTempAltitude < 1000 Then
              p.Color = clrStateHighway
              p.Width = 6
            Else
              p.Color = clrStateHighway
              p.Width = 4
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
          Case "A3" : If nTempAltitude < 1000 Then
              p.Color = clrCountyRoad
              p.Width = 4
            Else
              p.Color = clrCountyRoad
              p.Width = 2
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
          Case Else : If nTempAltitude < 1000 Then
              p.Color = clrLocalStreet
              p.Width = 5
            Else
              p.Color = clrLocalStreet
              p.Width = 1
            End If
            gOrthoStreetsNewStreetsLayer.DrawLines(p, oMapPoints.ToPixPointF(m_MapCoords))
        End Select
      Next
    Next

    ' Holds the bounds and name of every placed label and shield, and each new item is tested
    ' against it.
    Dim oColliders As New ArrayList
    Dim label_brush As SolidBrush = New SolidBrush(Color.Black)
    For Each oMapLine As MapLine In oMapLines.Values
      Dim estreetfullname As String = oMapLine.Name.Split(":")(0).Trim ' Fullname
      Dim streetClass As String = oMapLine.Name.Split(":")(1).Trim '  A1, A2, A3, A4.
      ' The "1"/"0" text set at load becomes 1 or 0 here, and it decides below whether a shortened
      ' name may be tried.
      Dim iIsAlt As Integer = oMapLine.Name.Split(":")(2).Trim

      ' Above 3000 no class-4 street is labeled, and above 10000 no street is labeled.
      If nTempAltitude > 3000 And streetClass.EndsWith("4") Then
        estreetfullname = "" ' Totally filter them out.
      End If
      If nTempAltitude > 10000 Then
        estreetfullname = "" ' Totally filter them out.
      End If

      If estreetfullname.Length > 0 Then
        Dim pntsoriginal As PolyMap.MapLineSegment()
        ' At 1500 and above the line was already simplified at load, while below 1500 only the
        ' label pass simplifies it, so labels sit on longer, straighter segments.
        If nTempAltitude >= 1500 Then
          pntsoriginal = oMapLine.ToMapPoints.ToLineSegments(False)
        Else
          pntsoriginal = oMapLine.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
        End If

        Dim oMapLineSegments As New SortedList
        Dim nSegmentCount As Integer = 1
        For Each v As PolyMap.MapLineSegment In pntsoriginal
          ' Subtracting the length from 1000000 makes the ascending SortedList yield the longest
          ' segment first. For example, 300-ft and 120-ft segments get 999700.00001 and
          ' 999880.00002, so the 300-ft one is tried first.
          oMapLineSegments.Add(1000000 - Int(v.LengthInMiles() * FEET_PER_MILE) + (nSegmentCount / 100000), v)
          nSegmentCount += 1
        Next
        ' Try the largest segments first to draw the string on.
        For Each v As PolyMap.MapLineSegment In oMapLineSegments.Values
          Dim bDrawDegraded As Boolean = False
          ' Each segment gets at most two passes, one with the full name and one with a shortened
          ' name.
          While True
            Dim segment_pntp1 As PointF = v.Point1.ToPixPointF(m_MapCoords)
            Dim segment_pntp2 As PointF = v.Point2.ToPixPointF(m_MapCoords)

            Dim temp As PointF
            ' Ordering the points by X keeps the heading between -90 and 90 degrees, so text is
            ' never drawn upside down.
            If segment_pntp1.X > segment_pntp2.X Then
              temp = segment_pntp1
              segment_pntp1 = segment_pntp2
              segment_pntp2 = temp
            End If

            Dim g2d_mat As New System.Drawing.Drawing2D.Matrix
            Dim heading As Single = Math.Atan2(segment_pntp2.Y - segment_pntp1.Y, segment_pntp2.X - segment_pntp1.X) * 180.0 / Math.PI

            Dim text_font_name As String = "Arial"
            Dim text_font_size As Integer = 0
            Dim text_font_style As FontStyle
            ' The digit after the class letter sets the size, and only classes 1 to 3 get bold
            ' text.
            Select Case streetClass.Substring(1)
              Case "1"
                text_font_size = 18
                text_font_style = FontStyle.Bold
              Case "2"
                text_font_size = 16
                text_font_style = FontStyle.Bold
              Case "3"
                text_font_size = 14
                text_font_style = FontStyle.Bold
              Case "4"
                text_font_size = 14
                text_font_style = FontStyle.Regular
              Case Else
                text_font_size = 14
                text_font_style = FontStyle.Regular
            End Select
            Dim text_font As Font = New Font(text_font_name, text_font_size, text_font_style)

            Dim istringlines_used As Integer
            Dim isettext_height As Integer
            Dim textsize As New SizeF(0, 0)
            Dim bounding_rect As New SizeF(200, 100)
            Dim oStringFormat As New StringFormat()
            ' Measure the string with bounding rect
            textsize = gOrthoStreetsNewStreetsLayer.MeasureString(estreetfullname, text_font, bounding_rect, oStringFormat, istringlines_used, isettext_height)

            Dim linelength As Single = Math.Sqrt(((segment_pntp2.X - segment_pntp1.X) ^ 2) + ((segment_pntp2.Y - segment_pntp1.Y) ^ 2))
            ' A negative value, when the text is longer than the segment, moves the start back
            ' past Point1 so the text stays centered.
            Dim distance_to_text_start As Single = (linelength / 2) - (textsize.Width / 2)
            Dim text_pos As New PointF(segment_pntp1.X, segment_pntp1.Y)
            Dim text_pos_rot As PointF = text_pos
            text_pos_rot.X += ((segment_pntp2.X - segment_pntp1.X) / linelength) * distance_to_text_start
            text_pos_rot.Y += ((segment_pntp2.Y - segment_pntp1.Y) / linelength) * distance_to_text_start
            ' The text is moved off the road by half its height plus 5 pixels: up for
            ' near-horizontal segments, right for headings of 45 and over, left for -45 and under.
            If (heading > -45 And heading < 45) Then ' Horizontalish
              text_pos_rot.Y -= textsize.Height / 2 + 5
            ElseIf heading >= 45 Then
              text_pos_rot.X += textsize.Height / 2 + 5
            ElseIf heading <= -45 Then
              text_pos_rot.X -= textsize.Height / 2 + 5
            End If

            ' Rotation is about the text's own start point, so the path turns onto the segment's
            ' heading.
            g2d_mat.RotateAt(heading, text_pos_rot, Drawing2D.MatrixOrder.Append)


            Dim draw_path As New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)
            draw_path.AddString(estreetfullname, text_font.FontFamily, text_font_style, text_font_size, text_pos_rot, StringFormat.GenericTypographic)

            draw_path.Transform(g2d_mat)
            g2d_mat.Dispose() : text_font.Dispose() : oStringFormat.Dispose()

            Dim bAbleToDrawStreetName As Boolean = True
            Dim bFoundStreetNameCollision As Boolean = False
            Dim bCanAttemptToDrawDegradedStreetName As Boolean = True

            Dim visible_path_bounds As RectangleF
            Dim pathbounds As RectangleF

            ' This is the part of the rotated text that lies on the map.
            visible_path_bounds = RectangleF.Intersect((New RectangleF(0, 0, Map.Width, Map.Height)), draw_path.GetBounds)
            ' A name that fails this test also may not fall back to the shortened form, since the
            ' shorter text sits at the same place.
            If (visible_path_bounds.Height < draw_path.GetBounds.Height / 2) Or (visible_path_bounds.Width < draw_path.GetBounds.Width / 2) Then ' At least half of street name must be within bounds of the map.
              bAbleToDrawStreetName = False : bCanAttemptToDrawDegradedStreetName = False
            Else
              pathbounds = draw_path.GetBounds
              ' Shrinking by 2 pixels lets labels touch at their edges without counting as a
              ' collision.
              pathbounds.Inflate(-2, -2)
              Dim pathboundsExpanded As RectangleF = draw_path.GetBounds
              ' Same-name items must be at least a quarter of the map size apart on each axis. On
              ' an 800x600 map that grows the box by 200 pixels left and right and 150 up and
              ' down.
              pathboundsExpanded.Inflate(Map.Width / 4, Map.Height / 4) ' Inflate to this amount to check for collisions especially for non-A1 streets.
              For Each oCollider As collider In oColliders
                If pathbounds.IntersectsWith(oCollider.rect) Then ' Collision
                  bAbleToDrawStreetName = False
                  Exit For
                ElseIf estreetfullname = oCollider.name Then ' Check perfect duplicate to make sure not too close.
                  If pathboundsExpanded.IntersectsWith(oCollider.rect) Then
                    bAbleToDrawStreetName = False : bFoundStreetNameCollision = True
                    Exit For
                  End If
                End If
              Next
            End If

            If bAbleToDrawStreetName Then
              ' The white 2-pixel outline goes down before the black fill, so the letters stand
              ' out over the road strokes.
              Dim penHalo As New Pen(Color.White, 2)
              gOrthoStreetsNewStreetsLayer.DrawPath(penHalo, draw_path)
              penHalo.Dispose()
              gOrthoStreetsNewStreetsLayer.FillPath(label_brush, draw_path)
              Dim omapcollider As New collider
              omapcollider.name = estreetfullname
              omapcollider.rect = draw_path.GetBounds
              oColliders.Add(omapcollider)
              draw_path.Dispose()
              ' Leaves the segment loop, so each line gets at most one label.
              Exit For
            ElseIf bCanAttemptToDrawDegradedStreetName And (Not bFoundStreetNameCollision) And (Not bDrawDegraded) And CBool(IIf(nTempAltitude < 1500, 0, IIf(iIsAlt = 0, 1, 0))) Then
              draw_path.Dispose()
              estreetfullname = Proper(StreetRoot(estreetfullname))
              bDrawDegraded = True
            Else
              draw_path.Dispose()
              Exit While
            End If
          End While
        Next
      End If
    Next

    '// Draw the mile markers
    For Each oMapLine As MapLine In oMapLines.Values
      Dim sMapLinePostFix As String = oMapLine.Name.Split(":")(1).Trim
      ' Only classes A1, A2 and A3 can get shields.
      If sMapLinePostFix = "A1" Or sMapLinePostFix = "A2" Or sMapLinePostFix = "A3" Then
        Dim estreetfullname As String = oMapLine.Name.Split(":")(0).Trim 'fullname
        Dim bBuildingValidStreetName As Boolean = False
        Dim estreetfullname_temp As String = estreetfullname
        estreetfullname = ""
        ' Shield text is the first run of digits, optionally followed by the listed letters or
        ' '-'. For example, "I-95" gives "95" and "Route 9 North" gives "9". A shield is drawn
        ' only if that run has at most 4 characters.
        For Each c As Char In estreetfullname_temp
          If IsNumeric(c) OrElse (bBuildingValidStreetName And ("ABCDEFGHIJKLMNSTVWXY-".IndexOf(c) <> -1)) Then
            estreetfullname &= c
            bBuildingValidStreetName = True
          ElseIf bBuildingValidStreetName Then
            Exit For  'Exit out if found end of a valid highway shield name.
          End If
        Next

        ' Names with no digits, or with runs longer than 4 characters, get no shield.
        If (bBuildingValidStreetName) And estreetfullname.Length <= 4 Then
          Dim iconcolor As Color
          Dim iconcptsize As Integer
          Dim iconShield As Icon

          Select Case oMapLine.Name.Split(":")(1).Trim
            Case "A1"
              iconcolor = Color.White
              iconcptsize = 10
              ' Each icon is read as an embedded resource named relative to this form's type, and
              ' it is disposed once the line is done.
              iconShield = New Icon(Me.GetType(), "icoMapInterstate.ico")
            Case "A2"
              iconcolor = Color.Black
              iconcptsize = 10
              iconShield = New Icon(Me.GetType(), "icoMapStateHighway.ico")
            Case Else
              iconcolor = Color.Black
              iconcptsize = 10
              iconShield = New Icon(Me.GetType(), "icoMapCountyRoad.ico")
          End Select

          Dim pntsoriginal As PolyMap.MapLineSegment()
          If nTempAltitude >= 1500 Then
            pntsoriginal = oMapLine.ToMapPoints.ToLineSegments(False)
          Else
            pntsoriginal = oMapLine.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
          End If

          For Each pntoriginal As PolyMap.MapLineSegment In pntsoriginal
            ' Each segment tries three anchor points in turn: its midpoint, then Point1, then
            ' Point2.
            Dim nTries As Integer = 0
            Dim oPtPixF As PointF = pntoriginal.MidPoint.ToPixPointF(m_MapCoords)
            While True

              ' Moves the anchor to the icon's top-left corner so the icon is centered on the
              ' point.
              oPtPixF.X -= iconShield.Width / 2
              oPtPixF.Y -= iconShield.Height / 2

              Dim rect_ As New RectangleF(oPtPixF.X, oPtPixF.Y, iconShield.Width, iconShield.Height)
              Dim rect_expanded As New RectangleF(oPtPixF.X, oPtPixF.Y, iconShield.Width, iconShield.Height)
              ' The 5-pixel margin keeps shields from sitting right against labels or other
              ' shields.
              rect_.Inflate(5, 5)
              rect_expanded.Inflate(Map.Width / 4, Map.Height / 4)

              Dim bAbleToDrawStreetNumber As Boolean = True

              ' Unlike labels, a shield only needs its padded box to touch the map at some point.
              If Not rect_.IntersectsWith(New RectangleF(0, 0, Map.Width, Map.Height)) Then
                bAbleToDrawStreetNumber = False
              Else

                For Each omapcollider As collider In oColliders
                  If omapcollider.rect.IntersectsWith(rect_) Then
                    bAbleToDrawStreetNumber = False
                    Exit For
                  ElseIf estreetfullname = omapcollider.name Then
                    If rect_expanded.IntersectsWith(omapcollider.rect) Then
                      bAbleToDrawStreetNumber = False
                      Exit For
                    End If
                  End If
                Next
              End If

              If bAbleToDrawStreetNumber Then
                Dim oShieldCollider As New collider
                oShieldCollider.name = estreetfullname
                oShieldCollider.rect = rect_
                oColliders.Add(oShieldCollider)
                gOrthoStreetsNewStreetsLayer.DrawIcon(iconShield, CInt(oPtPixF.X), CInt(oPtPixF.Y))

                Dim gp As New Drawing2D.GraphicsPath()
                ' This path is used only to measure the text width for placing the string.
                gp.AddString(estreetfullname, New FontFamily("Arial"), CInt(FontStyle.Bold), CSng(iconcptsize - 2), oPtPixF, StringFormat.GenericTypographic)

                Dim fontShield As New Font("Arial", iconcptsize, FontStyle.Bold)
                Dim brushShield As New SolidBrush(iconcolor)
                ' The text is set a quarter of the icon's height below its top, with X being the
                ' icon's center minus the measured width.
                gOrthoStreetsNewStreetsLayer.DrawString(estreetfullname, fontShield, brushShield, (oPtPixF.X + (iconShield.Width / 2) - gp.GetBounds.Width), oPtPixF.Y + (iconShield.Height / 4))
                fontShield.Dispose() : brushShield.Dispose()
                gp.Dispose()
                ' Leaves the segment loop, so each line gets at most one shield.
                Exit For
              End If

              nTries += 1
              Select Case nTries
                Case 1
                  oPtPixF = pntoriginal.Point1.ToPixPointF(m_MapCoords)
                Case 2
                  oPtPixF = pntoriginal.Point2.ToPixPointF(m_MapCoords)
                Case Else
                  Exit While
              End Select

            End While
          Next
          iconShield.Dispose()
        End If '- if (bBuildingValidStreetName)
      End If 'ENDIF A1 A2 A3
    Next

    gOrthoStreetsNewStreetsLayer.Dispose()
    ' Frees the earlier layer before the field takes the new bitmap.
    If Not (m_OrthoStreetsNewStreetsLayer Is Nothing) Then
      m_OrthoStreetsNewStreetsLayer.Dispose()
      m_OrthoStreetsNewStreetsLayer = Nothing
    End If
    m_OrthoStreetsNewStreetsLayer = OrthoStreetsNewStreetsLayer

    ' The layer has no alpha channel, so it is copied into a new bitmap before alpha is edited.
    Dim oImage As Bitmap = New Bitmap(m_OrthoStreetsNewStreetsLayer)
    Dim oRectangle As Rectangle = New Rectangle(0, 0, oImage.Width, oImage.Height)
    Dim oBitmapData As System.Drawing.Imaging.BitmapData = oImage.LockBits(oRectangle, System.Drawing.Imaging.ImageLockMode.ReadWrite, oImage.PixelFormat)
    Dim pScan0 As IntPtr = oBitmapData.Scan0

    ' Four bytes per pixel, with rows taken as exactly Width*4 bytes long.
    Dim numbytes As Integer = (oImage.Width * oImage.Height) * 4
    Dim rgbvalues() As Byte = New Byte((numbytes - 1)) {}
    System.Runtime.InteropServices.Marshal.Copy(pScan0, rgbvalues, 0, numbytes)

    For nByte As Integer = 0 To rgbvalues.Length - 1 Step 4
      ' Bytes run blue, green, red, alpha, so 255/0/255 is the magenta background, and its alpha
      ' is set to 0.
      If (rgbvalues(nByte) = 255 And rgbvalues(nByte + 1) = 0 And rgbvalues(nByte + 2) = 255) Then
        rgbvalues(nByte + 3) = 0
      End If
    Next

    System.Runtime.InteropServices.Marshal.Copy(rgbvalues, 0, pScan0, numbytes)
    oImage.UnlockBits(oBitmapData)

    ' The unkeyed bitmap is freed and replaced by the keyed copy.
    m_OrthoStreetsNewStreetsLayer.Dispose()
    m_OrthoStreetsNewStreetsLayer = oImage

  End Sub

  ''' <summary>
  ''' Returns True as soon as any member polygon selection is marked modified, and False when none
  ''' are or the collection is empty.
  ''' </summary>
  Private Function PolygonSelectionModified() As Boolean
    For Each de As DictionaryEntry In m_Data.m_MemberPoly
      Dim oPolygonSelection As PolygonSelection = de.Value
      If oPolygonSelection.m_bModified Then
        Return True
      End If
    Next
    Return False
  End Function 'PolygonSelectionModified

  ''' <summary>
  ''' When the "is now" flag is set, m_GS_EffectiveNow is returned and the stored date is ignored.
  ''' </summary>
  Private Function EffectiveDateNewGrid() As Date
    If m_bGS_New_EffectiveDateIsNow Then
      Return m_GS_EffectiveNow
    End If

    Return m_GS_New_EffectiveDate
  End Function

  Private Function ExpireDateNewGrid() As Date
    If m_bGS_New_ExpireDateIsNever Then
      ' The "never" flag maps to this fixed constant instead of the stored expire date.
      Return #1/1/2050 3:00:00 PM#
    End If

    Return m_GS_New_ExpireDate
  End Function

  ''' <summary>
  ''' Same choice as for the new grid, using the current grid's flag and date.
  ''' </summary>
  Private Function EffectiveDateCurrentGrid() As Date
    If m_bGS_Current_EffectiveDateIsNow Then
      Return m_GS_EffectiveNow
    End If

    Return m_GS_Current_EffectiveDate
  End Function

  Private Function ExpireDateCurrentGrid() As Date
    If m_bGS_Current_ExpireDateIsNever Then
      Return #1/1/2050 3:00:00 PM#
    End If

    Return m_GS_Current_ExpireDate
  End Function

  ''' <summary>
  ''' DrawReversibleLine works in screen coordinates, which is why both points are converted through
  ''' obj. Drawing the same line again restores the pixels, and obj must expose PointToScreen at run
  ''' time.
  ''' </summary>
  Private Sub DrawXorLine(ByRef obj As Object, p1 As Point, p2 As Point)
    ' Convert line from client coordinates to screen coordinates.
    p1 = obj.PointToScreen(p1)
    p2 = obj.PointToScreen(p2)
    ' Draw XOR line
    ControlPaint.DrawReversibleLine(p1, p2, Color.Black)
  End Sub 'DrawXorLine

  Private Sub SetCurrentAltitude(ByVal nAlt As Integer)
    m_nAltitude = nAlt

    ' An altitude of -1 shows "County" in place of a number.
    If m_nAltitude = -1 Then
      m_StatusBarPanel_Altitude.Text = "County"
    Else
      m_StatusBarPanel_Altitude.Text = m_nAltitude.ToString
    End If
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs)
    ' This draws straight onto the control's surface, so the next repaint of Map clears it.
    Dim gr As Graphics = Map.CreateGraphics()

    Dim oActualPoints As PolyMap.MapPoints
    For Each de As DictionaryEntry In m_Data.m_CountyGrids
      Dim oCountyPolygon As PolyMap.MapPoly = de.Value

      For Each oActualPoints In oCountyPolygon.Parts.Part
        ' The outline is drawn first, and a hatch fill goes over it only when the polygon has a
        ' HatchBrush.
        gr.DrawPolygon(oCountyPolygon.Pen, oActualPoints.ToPixPointF(m_MapCoords))
        If Not oCountyPolygon.HatchBrush Is Nothing Then
          gr.FillPolygon(oCountyPolygon.HatchBrush, oActualPoints.ToPixPointF(m_MapCoords))
        End If
      Next
    Next

    gr.Dispose()
  End Sub


End Class
