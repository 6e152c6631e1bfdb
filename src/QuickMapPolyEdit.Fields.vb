' Holds the state of a Windows Forms map editor: coordinates, the current and previous interaction
' mode, pairs of dates with flags, search and highlight collections, polygon and vertex work
' lists, and drawing brushes and fonts. Most fields are created with their initial values when the
' form is built, and other parts of the partial class read and change them. The constructor sets
' up the designer controls, and Dispose releases the designer's component container.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math
Imports System.Drawing.Text
Imports System.Threading


Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 5280 is the number of feet in a statute mile. It is an ordinary field rather than a Const,
    ''' so it could be reassigned.
    ''' </summary>
    Private FEET_PER_MILE As Double = 5280.0

    Friend m_bReadOnly As Boolean = False

    Private m_bPosting As Boolean = False
    Friend m_MapCoords As PolyMap.MapCoordinates = New PolyMap.MapCoordinates
    ''' <summary>
    ''' Starts at -1 rather than zero, so a zero altitude stays distinct from the starting value.
    ''' </summary>
    Private m_nAltitude As Integer = -1

    Private m_OrthoCoords As PolyMap.MapCoordinates = New PolyMap.MapCoordinates
    Private m_VginOrtho As Boolean = False

    ''' <summary>
    ''' The current and previous modes both start as Move, so they agree until the first mode
    ''' change.
    ''' </summary>
    Friend m_FormMode As QuickMapMode = QuickMapMode.Move
    Private m_FormModeLast As QuickMapMode = QuickMapMode.Move

    Private m_bShiftMode As Boolean = False
    Private m_bCtrlMode As Boolean = False

    ''' <summary>
    ''' Each initializer calls Now() on its own as construction runs, so these dates may differ by a
    ''' few ticks. The paired flags all start True.
    ''' </summary>
    Private m_GS_EffectiveNow As DateTime = Now()
    Private m_GS_New_EffectiveDate As DateTime = Now()
    Private m_bGS_New_EffectiveDateIsNow As Boolean = True
    Private m_GS_New_ExpireDate As DateTime = Now()
    Private m_bGS_New_ExpireDateIsNever As Boolean = True

    Private m_GS_Current_EffectiveDate As DateTime = Now()
    Private m_bGS_Current_EffectiveDateIsNow As Boolean = True
    Private m_GS_Current_ExpireDate As DateTime = Now()
    Private m_bGS_Current_ExpireDateIsNever As Boolean = True

    Private m_szDefaultRemarks As String = ""
    ''' <summary>
    ''' Reads the buffer control's Decimal Value on every access and converts it with CDbl, so it
    ''' always reflects the control's current setting.
    ''' </summary>
    Private ReadOnly Property BufferDistance() As Double
        Get
            Return CDbl(NumericUpDownBuffer.Value)
        End Get
    End Property
    Private m_dtReferenceDate As DateTime = Now()
    Private m_bUseNowForReferenceDate As Boolean = True
    Private m_dtDateView As DateTime = Now()

    Private m_bFormLoadFinished As Boolean = False
    Private m_bMinimized As Boolean = False
    Private m_LastWindowState As FormWindowState = FormWindowState.Maximized

    ''' <summary>
    ''' A non-generic Stack holds Object entries and returns the most recently pushed one first.
    ''' </summary>
    Friend m_ZoomLast As Stack = New Stack()
    Private m_bSearchTabOpen As Boolean = False

    Private m_Abbr As Abbr = New Abbr()
    Private m_StreetSearchParam As StreetSearchParam = New StreetSearchParam()

    Private m_Highlighted As Collection = New Collection()
    Private m_StreetsList As Collection = New Collection()
    Friend m_Blocks As Collection = New Collection()
    Private m_Intersection_Points As Collection = New Collection()
    Private m_AllOfStreet As Collection = New Collection()
    Private m_AllOfCross As Collection = New Collection()

    Private m_ptJumpToLatLong As PolyMap.MapPoint = New PolyMap.MapPoint()
    Private m_ptJumpToGrid As PolyMap.MapPoint = New PolyMap.MapPoint()
    Private m_ptJumpToPoly As PolyMap.MapPoint = New PolyMap.MapPoint()

    Private m_StatusBarPanel_Info As StatusBarPanel = New StatusBarPanel()
    Private m_StatusBarPanel_Lat As StatusBarPanel = New StatusBarPanel()
    Private m_StatusBarPanel_Long As StatusBarPanel = New StatusBarPanel()
    Private m_StatusBarPanel_Altitude As StatusBarPanel = New StatusBarPanel()
    Private m_StatusBarPanel_PS As StatusBarPanel = New StatusBarPanel()

    ''' <summary>
    ''' In VB, a bound of 9 declares ten elements, indexed 0 to 9. Each element is Nothing until a
    ''' brush is assigned.
    ''' </summary>
    Private m_Brushes_Poly(9) As HatchBrush
    Private m_Brushes_Grids(9) As HatchBrush

    Private m_Bullseye As Hashtable = New Hashtable()
    Private m_Measures As Collection = New Collection()
    Private m_Measure_LastLine As Stack = New Stack()
    Private DistanceDraw As PolyMap.MapLine = New PolyMap.MapLine()


    Private m_PolyWorkArea As Collection = New Collection()
    Private m_PolyLastLine As Stack = New Stack()

    Private m_PolyGridsSelected As Collection = New Collection()
    Private m_bPolyEditVertexMove As Boolean = False
    Private m_bPolyEditVertexMoved As Boolean = False
    Private m_nPolyEditVertexMoveIDX As Integer = 0

    ''' <summary>
    ''' 64 is only the initial capacity. The list grows past it as items are added.
    ''' </summary>
    Private m_PolygonEditVertexList As ArrayList = New ArrayList(64)
    Private m_PolygonSelectedVertexList As ArrayList = New ArrayList(64)

    Private m_FlashLn As GraphicsPath = New GraphicsPath()
    Private m_FlashPt As GraphicsPath = New GraphicsPath()

    Private m_FontGrids As Font = New Font("Arial", 8, FontStyle.Bold)
    Private m_Flags As ArrayList = New ArrayList()
    Private m_FontFlags As Font = New Font("Arial", 10, FontStyle.Bold)
    Private m_TR As ArrayList = New ArrayList()
    Private m_TRS As ArrayList = New ArrayList()
    Private m_Font_CourierBold As Font = New Font("Courier New", 10, FontStyle.Bold)
    Private m_Font_Courier8 As Font = New Font("Courier New", 8, FontStyle.Bold)
    Private m_Font_Courier8_Strikeout As Font = New Font("Courier New", 8, FontStyle.Bold Or FontStyle.Strikeout)


    ''' <summary>
    ''' VB runs the field initializers after MyBase.New() returns. The fields above are therefore
    ''' set before InitializeComponent creates the designer controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The components container is released only when disposing is True and the container exists.
    ''' The base Dispose runs in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
