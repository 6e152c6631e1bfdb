' Handles two areas of the map form: fetching a georeferenced ortho photo from an ArcGIS map
' service as the map background, and keeping a list of user-placed flags. The ortho handler
' converts the map's corner latitudes and longitudes to state-plane feet with VA_SPC, asks the
' service for a JPEG of that exact extent, and records the extent and degrees-per-pixel scale for
' drawing. Flags are held in m_Flags and mirrored, item for item, in lbFlags, so every add, remove
' or clear must touch both at the same index. Clicking a flag starts a highlight thread, and
' FlashReset stops the previous one.
Imports MemberPolyMaint.gov.prirerel.gismaps
Imports System.Threading

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    ' dropped in from the MapPolyEdit class
    Public Structure BlockLabels
        Dim text As String ' text
        Dim font As Font   ' font
        Dim brush As Brush   ' brush for fill
        Dim point As PolyMap.MapPoint ' in dec deg
        Dim rect As SizeF ' over-all rect covered by the point
        Dim fill As SolidBrush  ' fill color of the rectangle
        Dim line As PolyMap.MapLine ' connected line
    End Structure
    ''' <summary>
    ''' m_FormMode holds one of these values; the flag handlers set PlaceFlag to arm placement and
    ''' reset to Move after clearing all flags.
    ''' </summary>
    Enum QuickMapMode
        Move = 1
        Poly_Del = 3
        Poly_ModRemarks = 4
        Poly_CopySelect = 5
        Poly_CopyMod = 6
        Poly_Undo = 7
        Idenfity = 8
        ID_Place = 9
        Bullseye = 10
        Measure = 11
        DateView = 12
        PolygonDraw = 13
        PolygonDrawFreehand = 14
        PolygonDrawLines = 15
        PolygonDrawLinesFreehand = 16
        PolygonEditSel = 17
        PolygonEdit = 18
        PlaceFlag = 19
    End Enum

    '-=NEW=- map background - new ortho image

    Private Sub btnImageShowVGIN_Click(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles btnImageShowVGIN.Click
        ' go and get the VGIN ortho as background to the map
        ' caller should be in the MapPolyEdit coords
        ' Added the transparency change routine - will work on new image if txtImageTransparency opacity does not exist
        Dim dEast, dNorth As Double
        Dim Mapserv2 As VBMP2006_2007_MapServer
        Dim defMapDescription As MapDescription
        Dim serverInfoN As MapServerInfo
        Dim Myenv As EnvelopeN
        Dim Myextent As MapExtent
        Dim returnMapImage As MapImage
        Dim imageDisplay As ImageDisplay
        Dim imageType As ImageType
        Dim imageDescription As ImageDescription

        Dim srMapImageSr As IO.Stream
        ' Return Image use in the HTML Page or Winform automatically; may not work for LARGE image

        If m_nAltitude > 5000 Or m_nAltitude <= 0 Then
            MsgBox("Must be at map zoom level 5 or lower to display orthos", MsgBoxStyle.Exclamation)
            Return
        End If
        If Not Me.DisplayOrthoWarning Then
            Return
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            Mapserv2 = New VBMP2006_2007_MapServer
            Mapserv2.Url = "https://gismaps.prirerel.gov/arcgis/services/VBMP2006_2007/MapServer"
            Mapserv2.Credentials = New System.Net.NetworkCredential("<domain>\<user>", "<password>")

            ' Create a new instance of a MapDescription object and set properties on this object
            ' Note: since only one layer of the map is being displayed, only one value needs to be set
            ' in the LayerDefinitions array of the MapDescription object. Therefore, all
            ' other values from this array will be set to null.
            serverInfoN = Mapserv2.GetServerInfo("Layers")

            ' The server's default description carries the layer setup; only its MapArea is
            ' replaced below, so all other settings stay as the server defines them.
            defMapDescription = serverInfoN.DefaultMapDescription

            Dim MapRect As New PolyMap.MapRect( _
                   m_MapCoords.Top, m_MapCoords.Bottom, m_MapCoords.Left, m_MapCoords.Right, _
                   "")

            ' The envelope is taken from the default description and edited in place, then wrapped
            ' in a new MapExtent.
            Myenv = defMapDescription.MapArea.Extent

            ' One assignment assures that the coordinate system is SAME
            Myenv.SpatialReference = serverInfoN.SpatialReference

            ' VA_SPC takes latitude first, so Y is passed before X; the top-left corner supplies
            ' XMin and YMax, and bottom-right supplies XMax and YMin, because northing grows
            ' upward.
            VA_SPC(MapRect.TopLeft.Y, MapRect.TopLeft.X, dEast, dNorth)
            Myenv.XMin = dEast
            Myenv.YMax = dNorth
            VA_SPC(MapRect.BottomRight.Y, MapRect.BottomRight.X, dEast, dNorth)
            Myenv.XMax = dEast
            Myenv.YMin = dNorth

            Myextent = New MapExtent()
            Myextent.Extent = Myenv

            ' sets data frame coordinate system
            ' prepare image setting
            defMapDescription.MapArea = Myextent

            imageType = New ImageType()
            ' replace with something that other image viewers can handle - BMP makes Adobe barf on BIG pictures
            imageType.ImageFormat = esriImageFormat.esriImageJPG
            imageType.ImageReturnType = esriImageReturnType.esriImageReturnMimeData

            imageDisplay = New ImageDisplay()
            ' Dummy Value for Destination, no big deal
            imageDisplay.ImageHeight = Map.Height + 0
            imageDisplay.ImageWidth = Map.Width + 0
            imageDisplay.ImageDPI = 96

            imageDescription = New ImageDescription()
            imageDescription.ImageDisplay = imageDisplay
            imageDescription.ImageType = imageType

            ' Get the image back as an array of bytes that is returned
            returnMapImage = Mapserv2.ExportMapImage(defMapDescription, imageDescription)
            ' The MemoryStream is left open because Image.FromStream needs its stream for the
            ' whole life of the image.
            srMapImageSr = New IO.MemoryStream(returnMapImage.ImageData)
            ' The previous ortho is disposed before being replaced, so repeated fetches don't hold
            ' on to old bitmaps.
            If Not m_OrthoImage Is Nothing Then m_OrthoImage.Dispose()
            m_OrthoImage = Image.FromStream(srMapImageSr)

            m_VginOrtho = True
            m_OrthoCoords.Top = MapRect.Top
            m_OrthoCoords.Bottom = MapRect.Bottom
            m_OrthoCoords.Left = MapRect.Left
            m_OrthoCoords.Right = MapRect.Right
            ' Example: a map 0.02 degrees wide shown in an 800-pixel image gives XtoLon = 0.000025
            ' degrees per pixel.
            m_OrthoCoords.XtoLon = MapRect.Width / imageDisplay.ImageWidth
            m_OrthoCoords.YtoLat = MapRect.Height / imageDisplay.ImageHeight
            ' Records the altitude the ortho was fetched at, next to its extent in m_OrthoCoords.
            m_OrthoZoom = m_nAltitude

            ' A zero track-bar value is raised to 5 and shown as "0.5", reading the bar in tenths.
            If Me.tbImageTransparency.Value = 0 Then
                Me.tbImageTransparency.Value = 5
                Me.txtImageTransparency.Text = "0.5"
            End If

            ' The streets overlay is fetched only when the box is checked; otherwise any old
            ' overlay is disposed and cleared so it no longer goes with the new ortho.
            If Me.cbOrthoStreets.Checked Then
                GetOrthoStreets()
            Else
                If Not m_OrthoStreets Is Nothing Then m_OrthoStreets.Dispose() : m_OrthoStreets = Nothing
            End If

            Me.Map.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "An error has occurred while retrieving VGIN ortho")
        End Try
        ' The Catch handles every exception, so this reset runs after both success and failure.
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub VA_SPC(ByVal lat As Double, ByVal lng As Double, _
                        ByRef east As Double, ByRef north As Double)
        ' Prirerel State Plane Coordinates - North central zone
        ' ref:  published papers from the VA GIS UG conference (2004)
        Dim phio As Double
        Dim lambdao As Double
        Dim phi_1 As Double
        Dim phi_2 As Double
        Dim A As Double
        Dim m As Double
        Dim r As Double
        Dim N As Double
        Dim kx As Double
        Dim lambdacm As Double
        Dim Fe As Double
        Dim Fn As Double
        Dim F As Double
        Dim e As Double
        Dim kappa As Double
        Dim rho As Double
        Dim rho_1 As Double
        Dim rho_2 As Double
        Dim rho_3 As Double
        Dim phi As Double
        Dim theta As Double
        Dim K As Double
        Dim y As Double

        ' Fixed projection parameters: two standard parallels, the origin latitude and the central
        ' meridian, all converted to radians; false easting and northing are zero.
        phi_1 = DegreesToRadians(37.0)
        phi_2 = DegreesToRadians(39.5)
        phio = DegreesToRadians(36.0)
        lambdacm = DegreesToRadians(-79.5)
        Fn = 0
        Fe = 0

        A = 6378137
        F = 0.003352810681225
        ' Eccentricity is derived from the flattening as sqrt(2F − F²).
        e = Math.Sqrt(2 * F - F * F)
        phi = (phi_1 + phi_2) / 2

        ' iso-phi1
        rho_1 = 0.5 * (Math.Log((1 + Math.Sin(phi_1)) / (1 - Math.Sin(phi_1))) - _
                       e * Math.Log((1 + e * Math.Sin(phi_1)) / _
                                    (1 - e * Math.Sin(phi_1))))
        ' kappa is reused for each latitude; N and r here are sqrt(1 − e²sin²φ) at the first and
        ' second standard parallels.
        kappa = e * Math.Sin(phi_1)
        ' N @ Phi1
        N = Math.Sqrt(1 - kappa * kappa)

        'iso-phi2
        rho_2 = 0.5 * (Math.Log((1 + Math.Sin(phi_2)) / (1 - Math.Sin(phi_2))) - _
                       e * Math.Log((1 + e * Math.Sin(phi_2)) / _
                                    (1 - e * Math.Sin(phi_2))))
        kappa = e * Math.Sin(phi_2)
        ' r @ Phi2
        r = Math.Sqrt(1 - kappa * kappa)

        'iso-phio
        rho_3 = 0.5 * (Math.Log((1 + Math.Sin(phio)) / (1 - Math.Sin(phio))) - _
                       e * Math.Log((1 + e * Math.Sin(phio)) / _
                                    (1 - e * Math.Sin(phio))))

        ' iso-latitude of the mid latitude, eq A-9
        rho = 0.5 * (Math.Log((1 + Math.Sin(phi)) / (1 - Math.Sin(phi))) - _
                     e * Math.Log((1 + e * Math.Sin(phi)) / _
                                  (1 - e * Math.Sin(phi))))

        ' Kappa - eq A-20
        kappa = e * Math.Sin(phi)
        ' M: equation A - 19
        m = Math.Sqrt(1 - kappa * kappa)

        kx = Math.Sin(phi)
        ' constant: n  eq A-23
        kx = Math.Log(r * Math.Cos(phi_1) / _
                               (N * Math.Cos(phi_2))) / _
                        (rho_2 - rho_1)
        ' K: Lambert grid factor, eq A-27
        K = (A * Math.Cos(phi_1) * Math.Exp((rho_1) * kx)) / _
            (N * kx)
        ' rho_o
        N = K / Math.Exp(rho_3 * kx)
        F = K / Math.Exp(rho * kx)
        theta = m * Math.Tan(phi * F) / A

        y = N + Fn - F
        ' get rho
        phi = DegreesToRadians(lat)
        lambdao = DegreesToRadians(lng)

        ' rho is reset to the isometric latitude of the input point; its radius from the apex is K
        ' / exp(rho·kx).
        rho = 0.5 * (Math.Log((1 + Math.Sin(phi)) / (1 - Math.Sin(phi))) - _
                     e * Math.Log((1 + e * Math.Sin(phi)) / _
                                  (1 - e * Math.Sin(phi))))
        theta = K / Math.Exp(rho * kx)
        ' e is reused as the convergence angle, so the isometric latitude above must be computed
        ' first while e still holds the eccentricity.
        e = (lambdacm - lambdao) * kx
        north = N + Fn - (theta * Math.Cos(e))
        east = Fe + (theta * Math.Sin(e))
        ' Since (lambdacm − lambdao) has the reverse sign, negating makes east positive for points
        ' east of the central meridian; at lng = −79.5 the angle is 0, so east = 0 and north = N −
        ' theta.
        east = -east

    End Sub
    'converts decimal degrees to radians
    Private Function DegreesToRadians(ByVal degrees As Double) As Double
        Return ((degrees * System.Math.PI) / 180)
    End Function

    Private Sub btnFlagsAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlagsAdd.Click
        ' Only arms flag placement by mode; the cursor and UI are refreshed to show the new mode.
        m_FormMode = QuickMapMode.PlaceFlag
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnFlagsShowAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlagsShowAll.Click
        Dim rMbr As PolyMap.MapRect
        ' With no flags, nothing happens and the view stays put.
        If m_Flags.Count > 0 Then
            ' calculate bounds
            Dim itm As PolyMap.MapPoint
            Dim rect As PolyMap.MapRect
            For Each itm In m_Flags
                ' Each flag becomes a rectangle ±0.000001 degree around it, so even a single flag
                ' yields a box with nonzero size to union.
                rect = New PolyMap.MapRect(itm.Y + 0.000001, itm.Y - 0.000001, _
                                                    itm.X - 0.000001, itm.X + 0.000001, "")
                ' rMbr starts as Nothing, so the first rectangle seeds it and later ones are
                ' merged with Add.
                If rMbr Is Nothing Then
                    rMbr = rect
                Else
                    rMbr = rMbr.Add(rect)
                End If
            Next
            ' The larger side in miles is turned into meters (1609.344 per mile) with 30% margin,
            ' floored at 1000; for example, a 2-mile-wide box gives 2 × 1609.344 × 1.3 ≈ 4184.
            SetCurrentAltitude(CInt(Math.Round(Math.Max(Math.Max(rMbr.HeightInMiles, rMbr.WidthInMiles) * 1609.344 * 1.3, 1000), 0)))

            ' Centers on the combined box at the new altitude, which also updates m_MapCoords for
            ' drawing.
            Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, rMbr.Center.Y, rMbr.Center.X, _
                                    m_nAltitude.ToString, Me.Map, m_MapCoords)

            Me.Map.Refresh()
            UpdateUI()
        End If
    End Sub

    Private Sub btnFlagsClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlagsClearAll.Click
        m_Flags.Clear()
        Me.lbFlags.Items.Clear()
        m_FormMode = QuickMapMode.Move
        SetMapCursorForCurrentMode()
        UpdateUI()
        Me.Map.Refresh()
    End Sub

    Private Sub lbFlags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFlags.Click
        ' only highlight the item
        If Me.lbFlags.SelectedIndex = -1 Then Exit Sub
        ' List index equals m_Flags index, which holds because both lists are always changed
        ' together.
        Dim pt As PolyMap.MapPoint = m_Flags.Item(Me.lbFlags.SelectedIndex)
        ' Stops any running highlight before the view moves, so an old flash isn't drawn at stale
        ' pixel positions.
        FlashReset()
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, pt.Y, pt.X, _
                                    m_nAltitude.ToString, Me.Map, m_MapCoords)


        Dim ptF, ptEnd As PointF
        ' Pixel position is computed after Map_Zoom has updated m_MapCoords; the highlight is a
        ' 32-pixel vertical line rising from the flag.
        ptF = pt.ToPixPointF(m_MapCoords)
        ptEnd = ptF
        ptEnd.Y = ptEnd.Y - 32 ' pixels
        m_FlashLn.AddLine(ptF, ptEnd)
        FlasherStart()

    End Sub

    Private Sub lbFlags_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFlags.DoubleClick
        If Me.lbFlags.SelectedIndex = -1 Then Exit Sub
        ' Deletion needs an explicit Yes; removal happens at the same index in m_Flags and in the
        ' list box.
        If MsgBox("Delete this flag?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        m_Flags.RemoveAt(Me.lbFlags.SelectedIndex)
        Me.lbFlags.Items.RemoveAt(Me.lbFlags.SelectedIndex)
        FlashReset()
        Me.Map.Refresh()
    End Sub
    Private Sub FlashReset()
        ' used to reset the selection point flasher
        Try
            ' Each reset is wrapped separately so a failure in one, such as Abort on a thread that
            ' was never started, doesn't skip the rest.
            m_FlashLn.Reset()
        Catch ex As Exception
        End Try
        Try
            m_FlashPt.Reset()
        Catch ex As Exception
        End Try
        Try
            m_Flasher.Abort()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub FlasherStart()
        ' start the flasher thread tasks
        m_Flasher = New System.Threading.Thread(AddressOf HighLight)
        m_Flasher.Start()

    End Sub
    Private Sub btnFlagsAddLatLong_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlagsAddLatLong.Click
        Dim lat, lng As Double
        lat = 0
        lng = 0
        Try
            ' Non-numeric text makes Double.Parse throw, which the Catch reports as a failed
            ' placement.
            lat = Double.Parse(Me.txtFlagLatitude.Text.Trim)
            lng = Double.Parse(Me.txtFlagLongitude.Text.Trim)
            ' Range check: latitude 1 to 50 and longitude −140 to −40; for example, a positive
            ' longitude such as 78.5 is rejected.
            If lat < 1 Or lat > 50 Or lng < -140 Or lng > -40 Then
                MsgBox("Invalid coordinates entered, values out of normal range.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
                Exit Sub
            End If
            ' MapPoint takes longitude as X and latitude as Y; a point outside the county only
            ' asks for confirmation and can still be placed.
            If Not m_Data.m_CountyPolygon.IsPointIn( _
                    New PolyMap.MapPoint(lng, lat, "")) Then
                If MsgBox("Point entered is not inside the county polygon." + vbCrLf + _
                       "Do you want to place the flag?", _
                       MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MsgBox("Failed to place flag:" + vbCrLf + vbCrLf + ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
            Exit Sub

        End Try
        ADD_FLAG(New PolyMap.MapPoint(lng, lat, ""))

        Map.Refresh()
        UpdateUI()
    End Sub
    Private Sub ADD_FLAG(ByVal pt As PolyMap.MapPoint)
        ' given pt
        pt.Name = "Flag " & (m_Flags.Count + 1)
        If Not Me.cbFlagAutoName.Checked Then
            pt.Name = InputBox("Flag name?", "Add a flag", pt.Name)
            ' InputBox returns an empty string on Cancel; that case and all-blank names fall back
            ' to the default name.
            If pt.Name.Trim.Length = 0 Then
                pt.Name = "Flag " & (m_Flags.Count + 1)
            End If
        End If

        ' stuff pt in list
        Me.lbFlags.Items.Add( _
                String.Format("{0}{1}({2}, {3})", _
                        pt.Name, vbTab, Math.Round(pt.Y, 6), Math.Round(pt.X, 6)))
        ' Added after the list-box item so both lists grow together and keep matching indexes.
        m_Flags.Add(pt)
    End Sub
End Class
