' Shows a status form while a FormLoadDataThread fills a FormLoadDataParams object, and defines
' PolygonSelection and GridSelection, the editable polygon and grid records. The form starts the
' thread from a one-shot timer tick after Load, passes it m_Data, shows each StatusUpdate text in
' labelStatus and closes itself when Stopped fires. The caller fills the input fields of m_Data
' before showing the form and reads the results from the same object afterwards. Both selection
' classes keep birth and death dates, classify themselves against a reference date with GetStatus,
' and record edits through Update overloads that set m_bModified.
Imports MemberPolyMaint.PolyMap
Imports System.Drawing
Imports System.Drawing.Drawing2D


Public Class FormLoadData

    ''' <summary>
    ''' Shared by the caller and the loading thread: the caller sets the inputs before the form
    ''' loads, and the thread's results are read from it after the form closes.
    ''' </summary>
    Public m_Data As New FormLoadDataParams

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Member Thread Data "
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive Started, Stopped and StatusUpdate from
    ''' whichever thread object is assigned here.
    ''' </summary>
    Public WithEvents m_FormLoadDataThread As FormLoadDataThread = Nothing
#End Region

#Region " Form Events "
    Private Sub FormLoadData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The thread is not started here but on the first timer tick, so Load finishes before any
        ' loading begins.
        Me.Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is disabled first so the tick runs only once and only one loading thread is
        ' created.
        Me.Timer1.Enabled = False

        ' start the loading thread
        m_FormLoadDataThread = New FormLoadDataThread
        m_FormLoadDataThread.Start(Me.m_Data)
    End Sub
#End Region

#Region " Load Data Thread Events "
    Private Sub FormLoadDataThread_OnStarted() Handles m_FormLoadDataThread.Started
        ' callback indicating the thread has started
    End Sub

    ''' <summary>
    ''' The form closes whatever bSuccess says; the caller learns the outcome from m_Data.m_bSuccess
    ''' and m_szError.
    ''' </summary>
    Private Sub FormLoadDataThread_OnStopped(ByVal bSuccess As Boolean) Handles m_FormLoadDataThread.Stopped
        ' callback indicating the thread has stopped

        ' close this form
        Me.Close()
    End Sub

    Private Sub FormLoadDataThread_OnStatusUpdate(ByVal szStatus As String) Handles m_FormLoadDataThread.StatusUpdate
        ' callback indicating the text status
        Me.labelStatus.Text = szStatus
    End Sub
#End Region

End Class

''' <summary>
''' The fields above the data comment are inputs that the caller sets, and the fields below it start
''' empty or False and hold the loader's results.
''' </summary>
Public Class FormLoadDataParams

    Public m_AppData As AppData = Nothing
    Public m_MapCoords As New MapCoordinates
    Public m_szMemberCode As String
    Public m_nMemberID As Integer
    Public m_szState As String
    Public m_szCounty As String
    Public m_szST As String
    Public m_szCO As String
    Public m_bPolygonRemarks As Boolean = False

    ' data
    Public m_bSuccess As Boolean = False
    Public m_szError As String
    Public m_CountyPolygon As PolyMap.MapPoly = Nothing
    Public m_CountyGrids As Hashtable = Nothing
    Public m_CountyGridsDuplicates As Hashtable = Nothing
    Public m_Places As Hashtable = Nothing
    Public m_MemberGrids As Hashtable = Nothing
    Public m_MemberPoly As Hashtable = Nothing
    Public m_MemberPolyUnmodified As Hashtable = Nothing
    Public m_LORVEMEX_Quads As ArrayList = Nothing
End Class

''' <summary>
''' Holds one polygon with its bounding box, remark and birth/death dates, plus flags that tell a
''' newly drawn selection apart from one that has been edited.
''' </summary>
Public Class PolygonSelection

    Public m_nPolygonID As Long

    Public m_nLatMin As Double
    Public m_nLongMin As Double
    Public m_nLatMax As Double
    Public m_nLongMax As Double
    Public m_szRemark As String

    Public m_dtBirth As Date
    Public m_dtDeath As Date

    Public m_Polygon As PolyMap.MapPoly = Nothing
    Public m_bNewSelection As Boolean
    Public m_bModified As Boolean
    ''' <summary>
    ''' Starts at 0 and is copied by the copy constructor; no code here changes it.
    ''' </summary>
    Public m_nPolygonID_BeforePost As Long = 0

    Public Sub New()
        m_bNewSelection = False
        m_bModified = False
        m_szRemark = ""
    End Sub

    ''' <summary>
    ''' Copies every value field, but rebuilds the polygon with a single part that holds all the
    ''' source points, in order, from every source part. FromPoly.m_Polygon must be set, because its
    ''' Name, Pen and Parts are read without a check.
    ''' </summary>
    Public Sub New(ByRef FromPoly As PolygonSelection)

        m_nPolygonID = FromPoly.m_nPolygonID

        m_nLatMin = FromPoly.m_nLatMin
        m_nLongMin = FromPoly.m_nLongMin
        m_nLatMax = FromPoly.m_nLatMax
        m_nLongMax = FromPoly.m_nLongMax
        m_szRemark = FromPoly.m_szRemark

        m_dtBirth = FromPoly.m_dtBirth
        m_dtDeath = FromPoly.m_dtDeath

        m_Polygon = New MapPoly
        m_Polygon.Name = FromPoly.m_Polygon.Name
        m_Polygon.Pen = FromPoly.m_Polygon.Pen
        m_Polygon.Parts = New MapParts
        ' Part 0 must exist before the loop, because every copied point is added to it.
        m_Polygon.Parts.Add(New MapPoints)

        Dim Part As MapPoints
        Dim Point As MapPoint
        For Each Part In FromPoly.m_Polygon.Parts.Part
            For Each Point In Part.Points
                m_Polygon.Parts.Part(0).Add(New MapPoint(Point, ""))
            Next Point
        Next Part

        m_bNewSelection = FromPoly.m_bNewSelection
        m_bModified = FromPoly.m_bModified

        m_nPolygonID_BeforePost = FromPoly.m_nPolygonID_BeforePost
    End Sub

    ''' <summary>
    ''' Appends the vertices as a flat y,x list. For example, points (x=1,y=2) and (x=3,y=4) give
    ''' "2,1,4,3". Nothing is appended when there is no polygon or it has no points.
    ''' </summary>
    Public Sub GetVertexData(ByRef SB As System.Text.StringBuilder)
        Dim bGotData As Boolean = False

        If Not IsNothing(m_Polygon) Then

            ' y,x data
            Dim Part As MapPoints
            Dim Point As MapPoint
            For Each Part In m_Polygon.Parts.Part
                For Each Point In Part.Points
                    SB.Append(String.Format("{0},{1},", Point.Y, Point.X))
                    bGotData = True
                Next Point
            Next Part
        End If

        ' remove last comma
        If bGotData Then
            ' Trims only the final comma, and only when at least one point was written, so text
            ' already in SB is never cut.
            SB.Length = SB.Length - 1
        End If

    End Sub

    ''' <summary>
    ''' Appends the Name of each grid that Get_Grids returns for the polygon, comma-separated and in
    ''' the order returned. Nothing is appended when m_Polygon is Nothing.
    ''' </summary>
    Public Sub GetGridData(ByRef SB As System.Text.StringBuilder)
        Dim GetGrid As New PolyMap.MapGrid
        Dim Grids() As PolyMap.MapPoly
        Dim bFirst As Boolean = True
        Dim nGrid As Integer

        '' write the name of the grids
        If Not IsNothing(m_Polygon) Then
            Grids = GetGrid.Get_Grids(Me.m_Polygon, 0)
            For nGrid = 0 To UBound(Grids)
                ' The separator goes before every name except the first, so no trailing comma is
                ' left.
                If nGrid > 0 Then
                    SB.Append(",")
                End If
                SB.Append(Grids(nGrid).Name)
            Next nGrid
        End If

    End Sub

    ''' <summary>
    ''' Finds the min/max of X (longitude) and Y (latitude) over all points in all parts. If there
    ''' is no polygon or no points, all four bounds are set to 0.
    ''' </summary>
    Public Sub ComputeBoundingBox()
        Dim bFirst As Boolean = True
        Dim dLonMin As Double = 0
        Dim dLonMax As Double = 0
        Dim dLatMax As Double = 0
        Dim dLatMin As Double = 0

        ' loop thru grids
        If Not IsNothing(m_Polygon) Then

            Dim Part As MapPoints
            Dim Point As MapPoint
            For Each Part In Me.m_Polygon.Parts.Part
                For Each Point In Part.Points
                    ' The first point seeds all four bounds, so the result never depends on the 0
                    ' starting values once a point exists.
                    If bFirst Then
                        bFirst = False
                        dLonMin = Point.X
                        dLonMax = Point.X
                        dLatMax = Point.Y
                        dLatMin = Point.Y

                    Else
                        'Update bounding box
                        If Point.X < dLonMin Then
                            dLonMin = Point.X
                        ElseIf Point.X > dLonMax Then
                            dLonMax = Point.X
                        End If

                        If Point.Y < dLatMin Then
                            dLatMin = Point.Y
                        ElseIf Point.Y > dLatMax Then
                            dLatMax = Point.Y
                        End If
                    End If
                Next Point
            Next Part
        End If

        m_nLatMax = dLatMax
        m_nLatMin = dLatMin
        m_nLongMin = dLonMin
        m_nLongMax = dLonMax
    End Sub

    ''' <summary>
    ''' Both ends are inclusive here: a reference date equal to m_dtDeath still counts as alive.
    ''' GetStatus counts that same date as expired.
    ''' </summary>
    Public Function IsAlive(ByVal dtReferenceDate As Date) As Boolean

        If dtReferenceDate < m_dtBirth Then
            Return False
        End If

        If dtReferenceDate > m_dtDeath Then
            Return False
        End If

        Return True
    End Function

    Public Enum PolygonStatus
        Existing_Expired
        Existing_Alive
        Existing_Alive_Will_Expire
        Existing_BeforeBirth
        Existing_BeforeBirth_Will_Expire

        New_Expired
        New_Alive
        New_Alive_Will_Expire
        New_BeforeBirth
        New_BeforeBirth_Will_Expire
    End Enum

    ''' <summary>
    ''' The checks run in a fixed order: expired (reference at or after death), then before birth
    ''' (reference earlier than birth), then alive. The death year (2050 or later, or earlier) picks
    ''' the plain or the Will_Expire variant, and m_bNewSelection picks the Existing_ or New_ group.
    ''' </summary>
    Public Function GetStatus(ByVal dtReferenceDate As Date) As PolygonStatus

        If Not m_bNewSelection Then
            If dtReferenceDate.CompareTo(m_dtDeath) >= 0 Then
                Return PolygonStatus.Existing_Expired
            End If

            If dtReferenceDate.CompareTo(m_dtBirth) < 0 Then
                If m_dtDeath.Year >= 2050 Then
                    Return PolygonStatus.Existing_BeforeBirth
                Else
                    Return PolygonStatus.Existing_BeforeBirth_Will_Expire
                End If
            End If

            If m_dtDeath.Year >= 2050 Then
                Return PolygonStatus.Existing_Alive
            Else
                Return PolygonStatus.Existing_Alive_Will_Expire
            End If

        Else
            If dtReferenceDate.CompareTo(m_dtDeath) >= 0 Then
                Return PolygonStatus.New_Expired
            End If

            If dtReferenceDate.CompareTo(m_dtBirth) < 0 Then
                If m_dtDeath.Year >= 2050 Then
                    Return PolygonStatus.New_BeforeBirth
                Else
                    Return PolygonStatus.New_BeforeBirth_Will_Expire
                End If
            End If

            If m_dtDeath.Year >= 2050 Then
                Return PolygonStatus.New_Alive
            Else
                Return PolygonStatus.New_Alive_Will_Expire
            End If

        End If

    End Function

    ''' <summary>
    ''' A remark-only edit always marks the polygon modified, even if the text is unchanged.
    ''' </summary>
    Public Sub Update(ByVal szRemarks As String)
        m_bModified = True
        m_szRemark = szRemarks
    End Sub

    ''' <summary>
    ''' Remarks are replaced whenever szRemarks is not Nothing, even when the date rules below leave
    ''' the dates and m_bModified untouched.
    ''' </summary>
    Public Sub Update(ByVal dtBirth As Date, ByVal dtDeath As DateTime, ByVal dtNow As Date, ByVal szRemarks As String)
        Update(dtBirth, dtDeath, dtNow)

        If Not IsNothing(szRemarks) Then
            m_szRemark = szRemarks
        End If
    End Sub

    ''' <summary>
    ''' New selections always take the dates. Existing ones skip the change in two cases: the new
    ''' death equals dtNow while the stored death is already before dtNow; or the death is unchanged
    ''' and both the new and the stored birth are at or before dtNow.
    ''' </summary>
    Public Sub Update(ByVal dtBirth As Date, ByVal dtDeath As DateTime, ByVal dtNow As Date)
        Dim bMod As Boolean = True

        '' if has not been modified yet ...
        If Not m_bNewSelection Then
            '' if 'now' was hit, they can only change the death date "down"
            '' and if today is < the death date, then we are just canceling the
            '' death date (making it forever).
            ''
            '' if we were 'now' and they hit now again we don't modify
            '' if we are not now and they hit now previously we modify a second
            '' time.
            ''
            If (dtNow.CompareTo(dtDeath) = 0) And (m_dtDeath.CompareTo(dtNow) < 0) Then
                '' here if the 'now' button was pressed in this thread, last time
                '' Do not modify.
                bMod = False
            ElseIf ((dtDeath.CompareTo(m_dtDeath) = 0) And (dtBirth.CompareTo(dtNow) <= 0) And (m_dtBirth.CompareTo(dtNow) <= 0)) Then
                '' if same, don't update the poly
                '' if this is a change and one of the date is in the future, don't
                '' set for update. ie go ahead and change the expire date to 2050
                '' and don't bother calling the server. Just setting it NOW.
                bMod = False
            End If

        End If

        If bMod Then
            m_bModified = True
            m_dtBirth = dtBirth
            m_dtDeath = dtDeath

            ' birth cannot be after death
            If (m_dtBirth.CompareTo(m_dtDeath) > 0) Then
                m_dtBirth = m_dtDeath
            End If
        End If
    End Sub
End Class

''' <summary>
''' Like PolygonSelection, but for one named grid or gridlet. Sorting is done through IComparable,
''' using a sort order that each instance carries.
''' </summary>
Public Class GridSelection
    Implements IComparable

    Public m_szName As String = ""
    ''' <summary>
    ''' 255 is the value IsGridlet and HashKey treat as "no gridlet".
    ''' </summary>
    Public m_nGridlet As Integer = 255

    Public m_szRemarks As String = ""
    Public m_dtBirth As Date
    Public m_dtDeath As Date
    Public m_bModified As Boolean
    Public m_bNewSelection As Boolean
    Public m_nSortOrder As GridSortOrder = GridSortOrder.ByName

    ''' <summary>
    ''' bNew sets both m_bNewSelection and m_bModified, so a new grid counts as modified from the
    ''' start. A Nothing szRemarks keeps the default empty string, so the remark comparison in
    ''' CompareTo does not get Nothing here.
    ''' </summary>
    Public Sub New(ByVal szName As String, ByVal nGridlet As Integer, ByVal bNew As Boolean, ByVal dtBirth As Date, ByVal dtDeath As Date, ByVal szRemarks As String)
        m_szName = szName
        m_nGridlet = nGridlet

        If Not IsNothing(szRemarks) Then
            m_szRemarks = szRemarks
        End If
        m_dtBirth = dtBirth
        m_dtDeath = dtDeath
        m_bModified = bNew
        m_bNewSelection = bNew
    End Sub

    Public ReadOnly Property IsGridlet() As Boolean
        Get
            Return (m_nGridlet <> 255)
        End Get
    End Property

    ''' <summary>
    ''' Builds the key from the name, plus the gridlet number padded to two digits. For example,
    ''' name "A12" with gridlet 3 gives "A12-03", and with gridlet 255 gives just "A12".
    ''' </summary>
    Public Function HashKey() As String
        If m_nGridlet = 255 Then
            Return m_szName
        Else
            Return String.Format("{0}-{1:D2}", m_szName, m_nGridlet)
        End If
    End Function

    ''' <summary>
    ''' Restores everything except m_szName and m_nGridlet, so the key and identity of this grid
    ''' stay the same.
    ''' </summary>
    Public Sub RevertFrom(ByVal objGS As GridSelection)
        m_szRemarks = objGS.m_szRemarks
        m_dtBirth = objGS.m_dtBirth
        m_dtDeath = objGS.m_dtDeath
        m_bModified = objGS.m_bModified
        m_bNewSelection = objGS.m_bNewSelection
        m_nSortOrder = objGS.m_nSortOrder
    End Sub

    Public Enum GridStatus
        Existing_Expired
        Existing_Alive
        Existing_Alive_Will_Expire
        Existing_BeforeBirth
        Existing_BeforeBirth_Will_Expire

        New_Expired
        New_Alive
        New_Alive_Will_Expire
        New_BeforeBirth
        New_BeforeBirth_Will_Expire
    End Enum

    ''' <summary>
    ''' Same classification order as PolygonSelection.GetStatus: expired at or after death, then
    ''' before birth, then alive, with the death year 2050 choosing the Will_Expire variant.
    ''' </summary>
    Public Function GetStatus(ByVal dtReferenceDate As Date) As GridStatus

        If Not m_bNewSelection Then
            If dtReferenceDate.CompareTo(m_dtDeath) >= 0 Then
                Return GridStatus.Existing_Expired
            End If

            If dtReferenceDate.CompareTo(m_dtBirth) < 0 Then
                If m_dtDeath.Year >= 2050 Then
                    Return GridStatus.Existing_BeforeBirth
                Else
                    Return GridStatus.Existing_BeforeBirth_Will_Expire
                End If
            End If

            If m_dtDeath.Year >= 2050 Then
                Return GridStatus.Existing_Alive
            Else
                Return GridStatus.Existing_Alive_Will_Expire
            End If

        Else
            If dtReferenceDate.CompareTo(m_dtDeath) >= 0 Then
                Return GridStatus.New_Expired
            End If

            If dtReferenceDate.CompareTo(m_dtBirth) < 0 Then
                If m_dtDeath.Year >= 2050 Then
                    Return GridStatus.New_BeforeBirth
                Else
                    Return GridStatus.New_BeforeBirth_Will_Expire
                End If
            End If

            If m_dtDeath.Year >= 2050 Then
                Return GridStatus.New_Alive
            Else
                Return GridStatus.New_Alive_Will_Expire
            End If

        End If

    End Function

    Public Sub Update(ByVal szRemarks As String)
        m_bModified = True
        m_szRemarks = szRemarks
    End Sub

    ''' <summary>
    ''' Remarks are replaced whenever they are not Nothing, even when the date rules leave the dates
    ''' unchanged.
    ''' </summary>
    Public Sub Update(ByVal dtBirth As Date, ByVal dtDeath As DateTime, ByVal dtNow As Date, ByVal szRemarks As String)
        Update(dtBirth, dtDeath, dtNow)

        If Not IsNothing(szRemarks) Then
            m_szRemarks = szRemarks
        End If
    End Sub

    ''' <summary>
    ''' Applies the same skip rules as PolygonSelection.Update. For example, an existing grid whose
    ''' death is earlier than dtNow, updated with dtDeath equal to dtNow, is left unchanged and not
    ''' marked modified.
    ''' </summary>
    Public Sub Update(ByVal dtBirth As Date, ByVal dtDeath As DateTime, ByVal dtNow As Date)
        Dim bMod As Boolean = True

        '' if has not been modified yet ...
        If Not m_bNewSelection Then
            '' if 'now' was hit, they can only change the death date "down"
            '' and if today is < the death date, then we are just canceling the
            '' death date (making it forever).
            ''
            '' if we were 'now' and they hit now again we don't modify
            '' if we are not now and they hit now previously we modify a second
            '' time.
            ''
            If (dtNow.CompareTo(dtDeath) = 0) And (m_dtDeath.CompareTo(dtNow) < 0) Then
                '' here if the 'now' button was pressed in this thread, last time
                '' Do not modify.
                bMod = False
            ElseIf ((dtDeath.CompareTo(m_dtDeath) = 0) And (dtBirth.CompareTo(dtNow) <= 0) And (m_dtBirth.CompareTo(dtNow) <= 0)) Then
                '' if same, don't update the member grid
                '' if this is a change and one of the date is in the future, don't
                '' set for update. ie go ahead and change the expire date to 2050
                '' and don't bother calling the server. Just setting it NOW.
                bMod = False
            End If

        End If

        If bMod Then
            m_bModified = True
            m_dtBirth = dtBirth
            m_dtDeath = dtDeath

            ' birth cannot be after death
            If m_dtBirth.CompareTo(m_dtDeath) > 0 Then
                m_dtBirth = m_dtDeath
            End If
        End If

    End Sub

    Public Enum GridSortOrder
        ByName = 1
        ByEffectiveDate = 2
        ByExpiresDate = 3
        ByRemarks = 4
    End Enum

    ''' <summary>
    ''' Only this instance's m_nSortOrder is used, so every element in a list should carry the same
    ''' order for a consistent sort. obj must be a GridSelection, or CType throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim nComp As Integer
        Dim gs As GridSelection = CType(obj, GridSelection)

        Select Case m_nSortOrder
            Case GridSelection.GridSortOrder.ByName
                ' Ties on name fall back to the gridlet number, so a plain grid (255) sorts after
                ' its numbered gridlets.
                nComp = m_szName.CompareTo(gs.m_szName)
                If nComp = 0 Then
                    nComp = m_nGridlet.CompareTo(gs.m_nGridlet)
                End If
            Case GridSelection.GridSortOrder.ByEffectiveDate
                ' Ties on a date or remark are broken by name and then gridlet, so two distinct
                ' grids compare as 0 only if they share both name and gridlet.
                nComp = m_dtBirth.CompareTo(gs.m_dtBirth)
                If nComp = 0 Then
                    nComp = m_szName.CompareTo(gs.m_szName)
                    If nComp = 0 Then
                        nComp = m_nGridlet.CompareTo(gs.m_nGridlet)
                    End If
                End If
            Case GridSelection.GridSortOrder.ByExpiresDate
                nComp = m_dtDeath.CompareTo(gs.m_dtDeath)
                If nComp = 0 Then
                    nComp = m_szName.CompareTo(gs.m_szName)
                    If nComp = 0 Then
                        nComp = m_nGridlet.CompareTo(gs.m_nGridlet)
                    End If
                End If
            Case GridSelection.GridSortOrder.ByRemarks
                nComp = m_szRemarks.CompareTo(gs.m_szRemarks)
                If nComp = 0 Then
                    nComp = m_szName.CompareTo(gs.m_szName)
                    If nComp = 0 Then
                        nComp = m_nGridlet.CompareTo(gs.m_nGridlet)
                    End If
                End If
            Case Else
                ' An unknown sort order makes all items compare equal.
                nComp = 0
        End Select

        Return nComp
    End Function

End Class
