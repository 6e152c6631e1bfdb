' Declares the fields of a map-editing form: its designer controls, the imagery layers and zoom
' state behind the map, one cursor per mouse mode, the pens and brush for grids and polygons, the
' state of polygon drawing and vertex editing, and the paging and option state for printed
' reports. Only fields are declared here and no method, so every value persists across event
' handlers. Whichever handler assigns a field changes what the others see on their next call.
Imports System.Drawing.Drawing2D
Imports GlobalSettings.GlobalSettings
Imports System.Threading
Imports System.Drawing.Printing
Imports MemberPolyMaint.PolyMap.ESRI
Imports MemberPolyMaint.Microsoft.MapPoint
Imports PolyMapEngineCOM

Partial Public Class QuickMapPolyEdit
    '-----------------------------------------------------------
#Region "FORM DECLARATIONS"
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Container for non-visual components in the Windows Forms designer pattern, which lets them
    ''' be disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses. Assigning a
    ''' new control to one of these fields detaches those handlers from the old control and attaches
    ''' them to the new one. Friend members are reachable from the whole assembly, while Private
    ''' members are reachable only within this class.
    ''' </summary>
    Friend WithEvents btnIntersectionCopy As System.Windows.Forms.Button
    Friend WithEvents PanelLeft As System.Windows.Forms.Panel
    Friend WithEvents btnFindIntersection As Button
    Friend WithEvents PanelBottom As Panel
    Friend WithEvents btnSearchIntersection As Button
    Friend WithEvents btnModeMeasure As System.Windows.Forms.Button
    Friend WithEvents ListBoxIntersections As ListBox
    Private WithEvents Label32 As Label
    Private WithEvents btnModeBullseye As System.Windows.Forms.Button
    Private WithEvents btnViewTRS As System.Windows.Forms.Button
    Friend WithEvents TabIntersection As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A NumericUpDown value is a Decimal, kept between its Minimum and Maximum, so integer use
    ''' needs a conversion.
    ''' </summary>
    Private WithEvents NumericUpDownBuffer As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnModeIdentifyPlace As Button
    Friend WithEvents btnSearchCross As Button
    Private WithEvents Label33 As Label
    ''' <summary>
    ''' A TrackBar value is an Integer clamped to the control's Minimum and Maximum.
    ''' </summary>
    Private WithEvents tbImageRed As TrackBar
    Private WithEvents Label34 As Label
    Private WithEvents tbImageGreen As TrackBar
    Private WithEvents Label35 As Label
    Friend WithEvents btnSwapStreetAndCross As System.Windows.Forms.Button
    Private WithEvents lblGamma As System.Windows.Forms.Label
    Private WithEvents Label36 As System.Windows.Forms.Label
    Private WithEvents tbImageTransparency As System.Windows.Forms.TrackBar
    Friend WithEvents txtSearch_State As System.Windows.Forms.TextBox
    Private WithEvents btnModeMove As System.Windows.Forms.Button
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label37 As System.Windows.Forms.Label
    Private WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_County As System.Windows.Forms.TextBox
    Private WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnZoom1 As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Address As System.Windows.Forms.TextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnZoom2 As System.Windows.Forms.Button
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Street As System.Windows.Forms.TextBox
    Private WithEvents Label17 As System.Windows.Forms.Label
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnZoom5 As System.Windows.Forms.Button
    ''' <summary>
    ''' A PictureBox belongs to the UI thread, like every control here, so the flasher thread
    ''' described below must marshal any change to it through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents Map As System.Windows.Forms.PictureBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btnSearchPanel As System.Windows.Forms.Button
    Friend WithEvents tabStreet As System.Windows.Forms.TabPage
    Friend WithEvents txtSearch_Cross As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveChanges As System.Windows.Forms.Button
    Friend WithEvents ListBoxStreetSearch As System.Windows.Forms.ListBox
    Friend WithEvents btnZoom4 As System.Windows.Forms.Button
    Friend WithEvents btnZoomCounty As System.Windows.Forms.Button
    Friend WithEvents btnSearchStreet As System.Windows.Forms.Button
    Friend WithEvents btnZoom3 As System.Windows.Forms.Button
    Friend WithEvents ComboSearch_Place As System.Windows.Forms.ComboBox

    Private WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_HideGrids As System.Windows.Forms.CheckBox
    Friend WithEvents btnModeIdentify As Button


#End Region


#Region "DECLARATIONS"


    ''' <summary>
    ''' Public, so code outside the class can read or assign these fields directly on the form
    ''' instance.
    ''' </summary>
    Public m_Data As FormLoadDataParams
    Public m_szLockString As String

    '-------------------------
    '---- MAP VARIABLES ------
    '-------------------------

    '---- ORTHOQUAD / IMAGERY LAYERS -----
    Private m_OrthoStreetsNewStreetsLayer As Drawing.Image
    ''' <summary>
    ''' Image implements IDisposable and holds GDI+ resources, so code that replaces one of these
    ''' layers is responsible for disposing the image it drops.
    ''' </summary>
    Public m_OrthoImage As Drawing.Image
    ''' <summary>
    ''' Public, like the images beside it, so callers can read or set the zoom level without a
    ''' property.
    ''' </summary>
    Public m_OrthoZoom As Integer
    Public m_OrthoStreets As Drawing.Image

    '---------------------------
    '---- CURRENT FORM MODE ----
    '---------------------------

    Private m_MapMouseDownButton As System.Windows.Forms.MouseButtons

    ''' <summary>
    ''' Read together with m_ZoomStartPoint, which is an integer pixel point in client coordinates
    ''' rather than a map coordinate.
    ''' </summary>
    Friend m_bZooming As Boolean
    Private m_ZoomStartPoint As Drawing.Point


    '----- VARIABLES FOR SEARCH OF STREET INTERSECTIONS -----


    '----- JUMP-TO-LOCATION INFORMATION SAVED, FOR RECREATING THE MAP ON  RESIZE / -----
    '----- MINIMIZE / RESTORE OPERATIONS (KEEPS THIS FROM JUMPING TO L-0-N-G LAT)  -----
    Private m_polyJumpToQuad As PolyMap.MapPoly



    '---------------------------
    '---- DECLARATION MAP CURSORS -----
    Private m_Cursor_Move As Cursor
    ''' <summary>
    ''' Cursor is IDisposable, so each cursor stored here keeps its handle until it is disposed or
    ''' the process ends.
    ''' </summary>
    Private m_Cursor_ZoomIn As Cursor
    Private m_Cursor_ZoomOut As Cursor
    Private m_Cursor_Identify As Cursor
    Private m_Cursor_IdentifyPlace As Cursor
    Private m_Cursor_Bullseye As Cursor
    Private m_Cursor_Measure As Cursor

    ''' <summary>
    ''' A separate cursor exists for each grid action (add, delete, remark, copy and undo), so the
    ''' pointer can show which action a click will take.
    ''' </summary>
    Private m_Cursor_GS_Add As Cursor
    Private m_Cursor_GS_Del As Cursor
    Private m_Cursor_GS_ModRemarks As Cursor
    Private m_Cursor_GS_Copy As Cursor
    Private m_Cursor_GS_Undo As Cursor

    ''' <summary>
    ''' Cursors for the polygon drawing shapes (freehand, circle and line) and for selecting and
    ''' editing a polygon.
    ''' </summary>
    Private m_Cursor_PolygonDraw As Cursor
    Private m_Cursor_PolygonDrawCircle As Cursor
    Private m_Cursor_PolygonDrawLine As Cursor
    Private m_Cursor_PolygonSelect As Cursor
    Private m_Cursor_PolygonEdit As Cursor

    ''' <summary>
    ''' Cursors for the per-polygon actions, matching the grid-action set above plus a modify
    ''' action.
    ''' </summary>
    Private m_Cursor_Poly_Del As Cursor
    Private m_Cursor_Poly_ModRemarks As Cursor
    Private m_Cursor_Poly_Undo As Cursor
    Private m_Cursor_Poly_Copy As Cursor
    Private m_Cursor_Poly_Modify As Cursor

    ''' <summary>
    ''' Cursor for adding a flag, listed after two further drawing cursors.
    ''' </summary>
    Private m_Cursor_PDraw As Cursor
    Private m_Cursor_LDraw As Cursor

    Private m_Cursor_FlagAdd As Cursor
    '---------------------------

    '-----------------------------------------------------
    '--- DECLARATION OF PENS AND BRUSHES FOR CONTROLS ----
    '-----------------------------------------------------

    '---- NOT-EDITABLE GRIDS / POLYS -----
    Private m_Pen_CountyGrids As Pen
    ''' <summary>
    ''' Pen is IDisposable, and drawing with one already disposed throws, so each pen must stay
    ''' alive for as long as any paint code can use it.
    ''' </summary>
    Private m_Pen_CountyQuads As Pen

    '---- EDITABLE POLYGONS ----
    Private m_Pen_New_Poly As Pen
    ''' <summary>
    ''' Separate pens for new, existing and expired polygons let one paint pass tell the three
    ''' states apart.
    ''' </summary>
    Private m_Pen_Existing_Poly As Pen
    Private m_Pen_Expired_Poly As Pen
    Private m_Pen_PolygonEdit As Pen
    ''' <summary>
    ''' Pen for marking the vertex chosen for editing, kept apart from m_Pen_PolygonEdit so the
    ''' selected vertex stands out.
    ''' </summary>
    Private m_Pen_SelectedVertex As Pen

    '---- EDITABLE GRIDS ----
    Private m_Pen_New_Grid As Pen
    ''' <summary>
    ''' The grid pens mirror the polygon pens above, with one pen for each of the new, existing and
    ''' expired states.
    ''' </summary>
    Private m_Pen_Existing_Grid As Pen
    Private m_Pen_Expired_Grid As Pen

    ''' <summary>
    ''' HatchBrush comes from System.Drawing.Drawing2D, the import at the top of the file.
    ''' </summary>
    Private m_Brush_CountyGrids As HatchBrush

    '------------------------------------------------------------

    '----- SPECIFIC MODE INFORMATION (VARIABLES FOR MODES) ----
    '-----------------------------------------------------------------
    '---- BULLSEYE (LOCK ON) ----

    '---- DRAWING POLYGONS ----
    Private m_bDrawing As Boolean
    ''' <summary>
    ''' A Drawing.Point holds integer pixel positions, so this stores where the mouse was, not a map
    ''' coordinate.
    ''' </summary>
    Private m_ptDrawLast As Point

    ''' <summary>
    ''' Holds the polygon selection that is currently being edited.
    ''' </summary>
    Private m_PolyEditing As PolygonSelection
    ''' <summary>
    ''' A PolyMap.MapPoint, unlike the pixel points above, so the vertex move position is kept in
    ''' map terms.
    ''' </summary>
    Private m_PolyEditVertexMovePos As PolyMap.MapPoint

    '---- FLASHING ----
    ''' <summary>
    ''' Windows Forms controls, including Map and StatusBar, may only be touched from the thread
    ''' that created them. Anything this thread draws or updates has to go through Invoke or
    ''' BeginInvoke.
    ''' </summary>
    Private m_Flasher As Thread
    '-----------------------------------------------------------------

    '---------------------------------------------------------------
    '--- INFORMATION FOR PRINTING MAP, GRID LISTING & CHANGES ---
    '---------------------------------------------------------------
    Private m_PrintBitmap As Bitmap

    '----- FLAGS ----

    '-----------------------
    '---- TR & TRS VIEW ----

    '---------------------------------------------------------------
    Private m_nReportSortOrder As GridSelection.GridSortOrder
    ''' <summary>
    ''' Kept as fields rather than locals so their values persist from one call to the next. A
    ''' PrintDocument needs this, because it raises PrintPage once per page and reads HasMorePages
    ''' to decide whether to continue. For example, the page number starts at 1, and the index
    ''' carries on from where the previous page stopped.
    ''' </summary>
    Private m_nPrintPageNumber As Integer
    Private m_nGridListReport_IDX As Integer
    ''' <summary>
    ''' An untyped ArrayList, so each item read back must be cast to its type, and a wrong cast
    ''' fails only at run time.
    ''' </summary>
    Private m_PrintData As ArrayList
    ''' <summary>
    ''' Report option flags for including grid dates, grid times, expired grids and grid remarks.
    ''' </summary>
    Private m_bReportGridDates As Boolean
    Private m_bReportGridTimes As Boolean
    Private m_bReportIncludeExpiredGrids As Boolean
    Private m_bReportGridRemarks As Boolean

#End Region

#End Region ' FORM DECLARATIONS'
    '-----------------------------------------------------------
End Class
