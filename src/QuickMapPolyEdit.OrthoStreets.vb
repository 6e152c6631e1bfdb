' Builds a transparent street overlay for the orthophoto view. It requests road shapes for the
' current state, county and map bounds through a text command and parses each record into a map
' line. Lines that miss the view are dropped, and the rest are drawn onto one bitmap in four
' passes: gray casings, coloured fills, rotated name labels, then route-number icons. Labels and
' icons share one list of collider rectangles, so each placement avoids earlier ones and nearby
' repeats of the same name. The finished bitmap replaces m_OrthoStreets once its magenta
' background is made transparent, and the remaining handlers clear the ortho layers, show trackbar
' values and gate access behind a disclaimer.
Imports System.IO.File
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Public Class QuickMapPolyEdit
    Inherits Form


    ''' <summary>
    ''' Order matters: every casing is drawn before any fill, and every line is drawn before any
    ''' label, so fills cover casings at crossings and labels sit on top of all roads.
    ''' </summary>
    Private Sub GetOrthoStreets()
        ' Rgb has no alpha channel, so the background is filled with magenta here and that
        ' colour is made transparent only after the bitmap is copied to a 32-bit ARGB bitmap at
        ' the end.
        Dim bmStreets As New Bitmap(Map.Width, Map.Height, PixelFormat.Format32bppRgb)
        Dim gStreets As Graphics = Graphics.FromImage(bmStreets)
        Dim rClip As New Rectangle(0, 0, Map.Width, Map.Height)
        gStreets.SetClip(rClip)
        ' Magenta is the background key that the byte loop at the end turns transparent, so road
        ' colours must never be exactly this colour.
        gStreets.FillRectangle(New SolidBrush(Color.Magenta), 0, 0, Map.Width, Map.Height)

        Dim szResponse As String
        ' The requested fields come back colon-joined in each line's Name as fullname:class:isalt,
        ' which the passes below split on ":" by index 0, 1 and 2.
        szResponse = m_Data.m_AppData.m_Newtin.GetCommand("QMBulk;getshapes;" & _
            m_Data.m_szState & ";" & m_Data.m_szCounty & ";roads;fullname:cfcc2:isalt;;" & _
                m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & _
                m_MapCoords.Left & ";" & m_MapCoords.Right & ";False", True)

        ' The loop below starts at index 1, so element 0 of the response is never parsed as a
        ' line.
        Dim aLines As String() = szResponse.Split(";"c)

        Dim oLines As New SortedList
        Dim n As Integer = 1
        ' The polygon of the current map bounds is used only to drop lines that do not cross the
        ' visible area.
        Dim oPoly As New PolyMap.MapPoly(m_MapCoords.ToPolygon)
        For nn As Integer = 1 To aLines.Length - 1
            Dim oLine As New PolyMap.MapLine(aLines(nn))
            ' Turns the alternate-name flag into "1" or "0" so the EndsWith(":1") sort test and
            ' the Integer conversion in the label pass both work.
            oLine.Name = oLine.Name.Replace(":True", ":1").Replace(":False", ":0")

            ' The simplify tolerance grows with altitude; below 1500 lines keep every point. At
            ' altitude 3000, for example, the 2500 To 4999 case applies a tolerance of 0.0001.
            Select Case Val(m_nAltitude)
                Case 1500 To 2499
                    oLine = oLine.Simplify(0.00005)
                Case 2500 To 4999
                    oLine = oLine.Simplify(0.0001)
                Case Is >= 5000
                    oLine = oLine.Simplify(0.0002)

            End Select
            If oLine.Intersects(oPoly) Then
                ' The key sorts lines by length in whole feet, shortest first, and adds 1000000
                ' for alternate names so they come last. The n/100000 fraction keeps keys unique,
                ' because SortedList.Add throws on a duplicate key. A 2640-foot line added third
                ' gets 2640.00003, and the same line as an alternate gets 1002640.00003. Every
                ' pass walks this order, so shorter lines are labelled first and win contested
                ' space.
                oLines.Add(
                    (IIf(oLine.Name.EndsWith(":1"), 1000000, 0) + _
                     Int(oLine.LengthInMiles * FEET_PER_MILE)) + _
                     (n / 100000), oLine)
                n += 1
            End If
        Next


        '---------------
        'Interstates and Divided Highways
        Dim pm_StreetRed As New Pen(Color.Red)
        Dim pStreetRed As New SolidBrush(Color.Red)

        ' One pen is reused for every part, with its colour and width reset per case before each
        ' DrawLines.
        Dim pm_StreetGray As New Pen(Color.Black, 1)
        Dim pStreetGray As New SolidBrush(Color.Black)

        pm_StreetGray.EndCap = LineCap.Round

        ' The altitude is copied once so every width and label test below uses the same Integer
        ' value.
        Dim nAltitude As Integer = m_nAltitude

        ' Casing pass: each width is two pixels wider than the fill drawn later for the same class
        ' and altitude, which leaves a one-pixel gray edge on each side. For example, A1 below
        ' 1000 gets a 9-pixel casing under a 7-pixel fill.
        For Each oLine As PolyMap.MapLine In oLines.Values
            For Each oPart As PolyMap.MapPoints In oLine.Parts.Part
                ' The second Name field is the road class code; any code other than A1, A2 or A3
                ' takes the narrowest widths.
                Select Case oLine.Name.Split(":"c)(1)
                    Case "A1"
                        pm_StreetGray.Color = Color.Gray
                        If nAltitude < 1000 Then
                            pm_StreetGray.Width = 9
                        Else
                            pm_StreetGray.Width = 7
                        End If
                        gStreets.DrawLines(pm_StreetGray, oPart.ToPixPointF(m_MapCoords))

                    Case "A2"
                        pm_StreetGray.Color = Color.Gray
                        If nAltitude < 1000 Then
                            pm_StreetGray.Width = 8
                        Else
                            pm_StreetGray.Width = 6
                        End If
                        gStreets.DrawLines(pm_StreetGray, oPart.ToPixPointF(m_MapCoords))

                    Case "A3"
                        pm_StreetGray.Color = Color.Gray
                        If nAltitude < 1000 Then
                            pm_StreetGray.Width = 6
                        Else
                            pm_StreetGray.Color = Color.Gray
                            pm_StreetGray.Width = 4
                        End If
                        gStreets.DrawLines(pm_StreetGray, oPart.ToPixPointF(m_MapCoords))

                    Case Else
                        pm_StreetGray.Color = Color.Gray
                        If nAltitude < 1000 Then
                            pm_StreetGray.Width = 7
                        Else
                            pm_StreetGray.Width = 3
                        End If
                        gStreets.DrawLines(pm_StreetGray, oPart.ToPixPointF(m_MapCoords))


                End Select
            Next
        Next

        '---------------
        'LocalStreets
        For Each oLine As PolyMap.MapLine In oLines.Values
            ' Fill pass: this runs only after every casing is down, so fills paint over the
            ' casings of crossing roads and junctions appear joined.
            For Each oPart As PolyMap.MapPoints In oLine.Parts.Part
                Select Case oLine.Name.Split(":"c)(1)
                    Case "A1"
                        If nAltitude < 1000 Then
                            pm_StreetRed.Color = Color.FromArgb(255, 247, 150, 90)
                            pm_StreetRed.Width = 7
                        Else
                            pm_StreetRed.Color = Color.FromArgb(255, 247, 150, 90)
                            pm_StreetRed.Width = 5
                        End If
                        gStreets.DrawLines(pm_StreetRed, oPart.ToPixPointF(m_MapCoords))

                    Case "A2"
                        If nAltitude < 1000 Then
                            pm_StreetRed.Color = Color.FromArgb(255, 255, 211, 140)
                            pm_StreetRed.Width = 6
                        Else
                            pm_StreetRed.Color = Color.FromArgb(255, 255, 211, 140)
                            pm_StreetRed.Width = 4
                        End If
                        gStreets.DrawLines(pm_StreetRed, oPart.ToPixPointF(m_MapCoords))

                    Case "A3"
                        If nAltitude < 1000 Then
                            pm_StreetRed.Color = Color.FromArgb(255, 255, 255, 206)
                            pm_StreetRed.Width = 4
                        Else
                            pm_StreetRed.Color = Color.FromArgb(255, 255, 255, 206)
                            pm_StreetRed.Width = 2
                        End If
                        gStreets.DrawLines(pm_StreetRed, oPart.ToPixPointF(m_MapCoords))

                    Case Else
                        If nAltitude < 1000 Then
                            pm_StreetRed.Color = Color.White
                            pm_StreetRed.Width = 5
                        Else
                            pm_StreetRed.Color = Color.White
                            pm_StreetRed.Width = 1
                        End If
                        gStreets.DrawLines(pm_StreetRed, oPart.ToPixPointF(m_MapCoords))

                End Select
            Next
        Next

        '------------
        'Street names
        '------------

        Dim aColliders As New ArrayList
        ' Each label or icon that is drawn is stored as a collider holding its name and bounds;
        ' both later passes test against this list.
        pStreetGray = New SolidBrush(Color.Black)
        For Each oLine As PolyMap.MapLine In oLines.Values
            Dim szStreetName As String = oLine.Name.Split(":"c)(0).Trim
            Dim szStreetType As String = oLine.Name.Split(":"c)(1).Trim
            ' This relies on the flag having been rewritten to 1 or 0 during parsing.
            Dim nIsAlt As Integer = oLine.Name.Split(":"c)(2).Trim
            ' Above altitude 3000, names of class codes ending in 4 are hidden, and above 10000
            ' every name is hidden.
            If nAltitude > 3000 And (szStreetType.EndsWith("4")) Then szStreetName = ""
            If nAltitude > 10000 Then szStreetName = ""
            If szStreetName.Length > 0 Then
                Dim oSegs As PolyMap.MapLineSegment()
                ' At 1500 and above the line was already simplified during parsing. Below that it
                ' is simplified here only for label placement, which yields fewer, longer
                ' segments.
                If nAltitude >= 1500 Then
                    oSegs = oLine.ToMapPoints.ToLineSegments(False)
                Else
                    oSegs = oLine.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
                End If

                Dim oSegSort As New SortedList
                Dim nSeg As Integer = 1
                For Each oSeg As PolyMap.MapLineSegment In oSegs
                    ' Keys put the longest segment first. An 800-foot first segment gets
                    ' 999200.00001 and a 300-foot second one gets 999700.00002, so the 800-foot
                    ' segment is tried first.
                    oSegSort.Add(
                        (1000000 _
                        - Int(oSeg.LengthInMiles * FEET_PER_MILE) _
                        + (nSeg / 100000)
                        ),
                        oSeg)
                    nSeg += 1
                Next

                For Each oSeg As PolyMap.MapLineSegment In oSegSort.Values
                    'create collider that represents marker and text
                    Dim bNoRoom As Boolean = False
                    ' Each pass places the full name; a second pass can try a shortened name on
                    ' the same segment when the retry test below allows it.
                    Do
                        'marker
                        Dim pt1 As PointF = oSeg.Point1.ToPixPointF(m_MapCoords)
                        Dim pt2 As PointF = oSeg.Point2.ToPixPointF(m_MapCoords)
                        ' Ordering the points left to right keeps the angle between -90 and 90
                        ' degrees, so text is never drawn upside down.
                        If pt1.X > pt2.X Then
                            Dim x As PointF = pt1
                            pt1 = pt2
                            pt2 = x
                        End If

                        'street name
                        Dim oMx As New Drawing2D.Matrix
                        Dim nAngle As Single = Math.Atan2(pt2.Y - pt1.Y, pt2.X - pt1.X) * 180 / Math.PI
                        Dim nFontSize As Integer = 0
                        Dim oFontStyle As FontStyle
                        ' The digit after the class letter picks the size: 1 to 3 are bold at 18,
                        ' 16 and 14, and anything else is regular 14.
                        Select Case szStreetType.Substring(1)
                            Case "1"
                                nFontSize = 18
                                oFontStyle = FontStyle.Bold
                            Case "2"
                                nFontSize = 16
                                oFontStyle = FontStyle.Bold
                            Case "3"
                                nFontSize = 14
                                oFontStyle = FontStyle.Bold
                            Case "4"
                                nFontSize = 14
                                oFontStyle = FontStyle.Regular
                            Case Else
                                nFontSize = 14
                                oFontStyle = FontStyle.Regular

                        End Select

                        Dim oFont As New Font("Arial", nFontSize, oFontStyle)
                        Dim sz As New SizeF
                        Dim rctClip As New SizeF(200, 100)
                        Dim oSF As New StringFormat
                        Dim nChrs As Integer
                        Dim nLines As Integer
                        ' Only the returned size is used below; the character and line counts are
                        ' not read.
                        sz = gStreets.MeasureString(
                            szStreetName, oFont, rctClip, oSF, nChrs, nLines)

                        Dim nDist As Single = Math.Sqrt((pt2.X - pt1.X) ^ 2 + (pt2.Y - pt1.Y) ^ 2)

                        ' nMag is how far along the segment the text must start so that it is
                        ' centred on the segment. On a 300-pixel segment with 100-pixel text, nMag
                        ' is 100, so the text starts 100 pixels from pt1.
                        Dim nMag As Single = nDist / 2 - (sz.Width / 2)
                        Dim pt0 = New PointF(pt1.X, pt1.Y)
                        Dim pt As PointF = pt0
                        pt.X += ((pt2.X - pt1.X) / nDist) * nMag
                        pt.Y += ((pt2.Y - pt1.Y) / nDist) * nMag

                        ' The start point is moved off the road before rotation: upward for
                        ' shallow segments and sideways for steep ones, by half the text height
                        ' plus 5 pixels, so the label does not cover the line.
                        If nAngle > -45 And nAngle < 45 Then
                            pt.Y -= sz.Height / 2 + 5
                        ElseIf nAngle >= 45 Then
                            pt.X += sz.Height / 2 + 5
                        ElseIf nAngle <= -45 Then
                            pt.X -= sz.Height / 2 + 5
                        End If
                        ' The rotation is about the shifted start point, so the text runs parallel
                        ' to the segment from there.
                        oMx.RotateAt(nAngle, pt, MatrixOrder.Append)

                        Dim myGraphicsPath As New GraphicsPath(FillMode.Alternate)
                        ' The path is built unrotated at pt, and the transform then rotates it;
                        ' its bounds are used both for the conflict test and as the stored
                        ' collider.
                        myGraphicsPath.AddString(szStreetName, oFont.FontFamily, oFontStyle, nFontSize, pt, StringFormat.GenericTypographic)
                        myGraphicsPath.Transform(oMx)
                        oMx.Dispose() : oFont.Dispose() : oSF.Dispose()

                        Dim bDrawThis As Boolean = True
                        Dim bNameRepeated As Boolean = False
                        Dim bCanShorten As Boolean = True

                        '-----------------------
                        'Check for Conflict
                        Dim rctOrigIntersect As RectangleF = RectangleF.Intersect(New RectangleF(0, 0, Map.Width, Map.Height), myGraphicsPath.GetBounds)
                        ' A label with less than half its width or height on the map is skipped.
                        ' bCanShorten=False also blocks the shortened-name retry.
                        If rctOrigIntersect.Height < myGraphicsPath.GetBounds.Height / 2 Or rctOrigIntersect.Width < myGraphicsPath.GetBounds.Width / 2 Then
                            bDrawThis = False
                            bCanShorten = False
                        Else
                            Dim rctOrig As RectangleF = myGraphicsPath.GetBounds
                            Dim rctOrigBuffer As RectangleF = myGraphicsPath.GetBounds

                            ' Shrinking the tested box by 2 pixels lets labels whose edges just
                            ' touch both be drawn.
                            rctOrig.Inflate(-2, -2)
                            ' The same name within a quarter of the map size counts as a repeat.
                            ' bNameRepeated then stops the retry, since a shorter name would still be
                            ' a repeat.
                            rctOrigBuffer.Inflate(Map.Width / 4, Map.Height / 4)

                            ' The first matching collider decides: an overlap blocks the label,
                            ' and a same-name collider inside the enlarged box marks it as a
                            ' repeat.
                            For Each oColliderX As collider In aColliders
                                If rctOrig.IntersectsWith(oColliderX.rect) Then
                                    bDrawThis = False
                                    Exit For
                                ElseIf szStreetName = oColliderX.name AndAlso _
                                    rctOrigBuffer.IntersectsWith(oColliderX.rect) _
                                 Then
                                    bDrawThis = False
                                    bNameRepeated = True
                                    Exit For
                                End If
                            Next
                        End If

                        ' A 2-pixel white halo is stroked before the black fill so the text stays
                        ' readable over roads and imagery. Exit For leaves the segment loop, so
                        ' each line gets at most one label.
                        If bDrawThis Then
                            Dim penHalo As New Pen(Color.White, 2)
                            gStreets.DrawPath(penHalo, myGraphicsPath)
                            penHalo.Dispose()
                            gStreets.FillPath(pStreetGray, myGraphicsPath)
                            Dim objThis As New collider
                            objThis.name = szStreetName
                            objThis.rect = myGraphicsPath.GetBounds
                            aColliders.Add(objThis)
                            myGraphicsPath.Dispose()
                            Exit For
                        End If
                        myGraphicsPath.Dispose()

                        ' The loop repeats only on the first failure, at altitude 1500 or more,
                        ' for a non-alternate line, with the label mostly on the map and not a
                        ' nearby repeat. For example, at altitude 2000 a blocked non-alternate
                        ' name is retried once in shortened form, and a second failure moves on to
                        ' the next segment.
                        If Not ((Not bNoRoom AndAlso (nAltitude >= 1500 And nIsAlt = 0)) And bCanShorten And Not bNameRepeated) Then
                            Exit Do
                        End If

                        ' The shortened name stays in szStreetName, so later segments of this line
                        ' also try the shortened form.
                        szStreetName = Global_Functions.Proper(Global_Functions.StreetRoot(szStreetName))
                        bNoRoom = True
                    Loop
                Next
            End If
        Next


        '-------------------
        'State County Roads
        For Each oLine As PolyMap.MapLine In oLines.Values
            ' Shield pass: only class codes A1, A2 and A3 can get a route-number icon.
            Select Case oLine.Name.Split(":"c)(1).Trim
                Case "A1", "A2", "A3"
                    Dim szStreetName As String = oLine.Name.Split(":"c)(0).Trim
                    Dim bStop As Boolean = False
                    Dim sArr As String = szStreetName
                    szStreetName = ""
                    ' Keeps the first run that starts with a digit and continues with digits, the
                    ' listed capitals or a hyphen. "State Route 12A" gives "12A" and "I-95" gives
                    ' "95", because the leading letters are skipped until a digit is seen.
                    For Each ch As Char In sArr
                        If IsNumeric(ch) OrElse (bStop And "ABCDEFGHIJKLMNSTVWXY-".IndexOf(ch) <> -1) Then
                            szStreetName += ch
                            bStop = True
                        Else
                            If bStop Then
                                Exit For
                            End If
                        End If
                    Next
                    ' A shield is drawn only when some digit was found and the extracted number is
                    ' at most 4 characters.
                    If bStop = True And szStreetName.Length <= 4 Then
                        Dim oColor As Color
                        Dim nFontSize As Integer
                        Dim oIcon As Icon
                        Select Case oLine.Name.Split(":"c)(1).Trim
                            Case "A1"
                                oColor = Color.White
                                nFontSize = 10
                                ' Each icon is loaded from an embedded resource resolved against
                                ' this form's type.
                                oIcon = New Icon(Me.GetType, "icoMapInterstate.ico")
                            Case "A2"
                                oColor = Color.Black
                                nFontSize = 10
                                oIcon = New Icon(Me.GetType, "icoMapStateHighway.ico")
                            Case Else
                                oColor = Color.Black
                                nFontSize = 10
                                oIcon = New Icon(Me.GetType, "icoMapCountyRoad.ico")

                        End Select

                        Dim oSegs As PolyMap.MapLineSegment()
                        If nAltitude >= 1500 Then
                            oSegs = oLine.ToMapPoints.ToLineSegments(False)
                        Else
                            oSegs = oLine.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
                        End If

                        For Each oSeg As PolyMap.MapLineSegment In oSegs
                            Dim nTries As Integer = 0
                            ' Candidate positions are tried in order: the segment midpoint, then
                            ' Point1, then Point2. Each one is shifted by half the icon size so
                            ' the icon is centred on it.
                            Dim pt As PointF = oSeg.MidPoint.ToPixPointF(m_MapCoords)
                            Do
                                pt.X = pt.X - oIcon.Width / 2
                                pt.Y = pt.Y - oIcon.Height / 2
                                Dim rctOrig As New RectangleF(pt.X, pt.Y, oIcon.Width, oIcon.Height)
                                Dim rctOrigBuffer As New RectangleF(pt.X, pt.Y, oIcon.Width, oIcon.Height)

                                ' The 5-pixel padding is kept in the stored collider, so later
                                ' labels and icons stay clear of the shield.
                                rctOrig.Inflate(5, 5)
                                rctOrigBuffer.Inflate(Map.Width / 4, Map.Height / 4)

                                Dim b As Boolean = True
                                ' An icon only needs to touch the map, unlike labels, which must
                                ' be at least half on it.
                                If Not rctOrig.IntersectsWith(New RectangleF(0, 0, Map.Width, Map.Height)) Then
                                    b = False
                                Else
                                    For Each oColliderX As collider In aColliders
                                        If oColliderX.rect.IntersectsWith(rctOrig) Then
                                            b = False
                                            Exit For
                                        ElseIf szStreetName = oColliderX.name AndAlso _
                                               rctOrigBuffer.IntersectsWith(oColliderX.rect) Then
                                            b = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' The shield's collider is added before drawing, so later labels
                                ' in this pass avoid it. Exit For ends the segment loop, giving at
                                ' most one shield per line.
                                If b Then
                                    'add collider that denotes icon
                                    Dim oColliderIcon As New collider
                                    oColliderIcon.name = szStreetName
                                    oColliderIcon.rect = rctOrig
                                    aColliders.Add(oColliderIcon)
                                    gStreets.DrawIcon(oIcon, CInt(pt.X), CInt(pt.Y))

                                    Dim myGraphicsPath As New GraphicsPath
                                    myGraphicsPath.AddString(szStreetName, New FontFamily("Arial"), FontStyle.Bold, nFontSize - 2, pt, StringFormat.GenericTypographic)
                                    ' The text x is the icon's centre minus the width of a path
                                    ' built two points smaller, and y is a quarter of the icon
                                    ' height down.
                                    gStreets.DrawString(szStreetName, New Font("Arial", nFontSize, FontStyle.Bold), New SolidBrush(oColor), pt.X + oIcon.Width / 2 - myGraphicsPath.GetBounds.Width, pt.Y + oIcon.Height / 4)
                                    myGraphicsPath.Dispose()
                                    Exit For
                                Else
                                    ' After the third blocked position, this segment is abandoned
                                    ' and the next segment is tried.
                                    nTries += 1
                                    Select Case nTries
                                        Case 1
                                            pt = oSeg.Point1.ToPixPointF(m_MapCoords)
                                        Case 2
                                            pt = oSeg.Point2.ToPixPointF(m_MapCoords)
                                        Case Else
                                            Exit Do

                                    End Select
                                End If
                            Loop
                        Next
                    End If
            End Select
        Next

        gStreets.Dispose()
        ' The previous overlay is disposed before it is replaced, so only one street bitmap is
        ' held at a time.
        If m_OrthoStreets IsNot Nothing Then m_OrthoStreets.Dispose()
        m_OrthoStreets = bmStreets

        '-------------------------
        ' Make orthoimage invisible
        ' ... to make it look like the rest of the maps
        Dim imageStreets As New Bitmap(m_OrthoStreets)
        Dim rect As New Rectangle(0, 0, imageStreets.Width, imageStreets.Height)
        Dim bmpData As BitmapData = _
            imageStreets.LockBits(rect, ImageLockMode.ReadWrite, imageStreets.PixelFormat)
        Dim theImagePtr As IntPtr = bmpData.Scan0
        ' At 4 bytes per pixel each row is exactly Width*4 bytes, so the buffer covers the whole
        ' image; an 800x600 map gives 1,920,000 bytes.
        Dim imageBytesInt As Integer = imageStreets.Width * imageStreets.Height * 4
        Dim rgbValues(imageBytesInt - 1) As Byte
        Marshal.Copy(theImagePtr, rgbValues, 0, imageBytesInt)
        For i As Integer = 0 To rgbValues.Length - 1 Step 4
            ' Bytes are in B,G,R,A order, so the magenta background fill matches here.
            If rgbValues(i) = 255 And rgbValues(i + 1) = 0 And _
                rgbValues(i + 2) = 255 Then
                ' Only the alpha byte changes, so the pixel becomes fully transparent and every
                ' non-magenta pixel keeps its original alpha.
                rgbValues(i + 3) = 0
            End If
        Next

        Marshal.Copy(rgbValues, 0, theImagePtr, imageBytesInt)
        imageStreets.UnlockBits(bmpData)
        ' bmStreets is the bitmap just stored in m_OrthoStreets, so it is disposed here and the
        ' ARGB copy takes its place.
        bmStreets.Dispose()
        m_OrthoStreets = imageStreets

    End Sub


#Region " Ortho Controls "


    ''' <summary>
    ''' Disposes both the ortho image and the street overlay, clears m_VginOrtho and repaints, so
    ''' the map is drawn without either layer.
    ''' </summary>
    Private Sub btnImageHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnImageHide.Click

        If m_OrthoImage IsNot Nothing Then
            m_OrthoImage.Dispose()
        End If

        m_OrthoImage = Nothing

        If m_OrthoStreets IsNot Nothing Then
            m_OrthoStreets.Dispose()
        End If

        m_OrthoStreets = Nothing
        m_VginOrtho = False

        Map.Refresh()
    End Sub
    ''' <summary>
    ''' Each trackbar value is shown in tenths, so a value of 5 displays as 0.5. The repaint then
    ''' lets the map pick up the new settings.
    ''' </summary>
    Private Sub tbImage_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles tbImageTransparency.Scroll, tbImageGamma.Scroll, tbImageBlue.Scroll, tbImageGreen.Scroll, tbImageRed.Scroll

        txtImageTransparency.Text = Format((tbImageTransparency.Value / 10), "0.0")
        txtImageRed.Text = Format((tbImageRed.Value / 10), "0.0")
        txtImageGreen.Text = Format((tbImageGreen.Value / 10), "0.0")
        txtImageBlue.Text = Format((tbImageBlue.Value / 10), "0.0")
        txtImageGamma.Text = Format((tbImageGamma.Value / 10), "0.0")

        Map.Refresh()
    End Sub
    ''' <summary>
    ''' After the values are reset, the scroll handler is called directly so the text boxes and the
    ''' map match the new values.
    ''' </summary>
    Private Sub btnImageColorReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnImageColorReset.Click

        tbImageTransparency.Value = 5
        tbImageRed.Value = 10
        tbImageGreen.Value = 10
        tbImageBlue.Value = 10
        tbImageGamma.Value = 10

        tbImage_Scroll(Nothing, Nothing)
    End Sub


#End Region

    ''' <summary>
    ''' Returns False only when the user cancels. After OK the warning text is cleared, so later
    ''' calls return True without asking, and an empty warning never prompts.
    ''' </summary>
    Private Function DisplayOrthoWarning() As Boolean
        If m_Data.m_AppData.m_szOrthoWarning.Length > 0 Then
            If MsgBox(m_Data.m_AppData.m_szOrthoWarning, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Disclaimer") = MsgBoxResult.Cancel Then
                Return False
            End If
            m_Data.m_AppData.m_szOrthoWarning = String.Empty
        End If
        Return True
    End Function

End Class
