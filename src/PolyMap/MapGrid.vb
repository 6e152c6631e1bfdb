Imports System.Collections.Generic

Namespace PolyMap
''' <summary>
''' Grid cells of 15 seconds: column Floor((lon + 180) * 240), row Floor(lat * 240), cell number
''' row * 86400 + column; a cell is named by its number. A gridlet is one of 5 x 5 pieces of a
''' cell: tens digit the row from the south, units digit the column from the west.
''' </summary>
Public Class MapGrid
    Private Const CELLS_PER_DEGREE As Integer = 240
    Private Const COLUMNS As Integer = 360 * CELLS_PER_DEGREE

    Public Function Get_Grid(ByVal lon As Double, ByVal lat As Double) As Integer
        Return CInt(Math.Floor(lat * CELLS_PER_DEGREE)) * COLUMNS + CInt(Math.Floor((lon + 180) * CELLS_PER_DEGREE))
    End Function

    Public Function Get_Grid_Polygon(ByVal cell As Integer) As MapPoly
        Return CellBox(cell, 0, 0, 1, cell.ToString)
    End Function

    ''' <summary>The cell number in a grid's name (a trailing "+" is ignored).</summary>
    Public Function GridUnformat(ByVal name As String) As Integer
        Return CInt(Val(name))
    End Function

    Public Function Get_Gridlet_Polygon(ByVal cell As Integer, ByVal gridlet As Integer, ByVal nDivisions As Integer) As MapPoly
        Return CellBox(cell, gridlet \ 10, gridlet Mod 10, nDivisions, String.Format("{0}-{1:D2}", cell, gridlet))
    End Function

    ''' <summary>
    ''' The cells that share some area with the polygon (grown by dBufferMiles when above 0), named
    ''' by number; an empty array when none.
    ''' </summary>
    Public Function Get_Grids(ByVal poly As MapPoly, ByVal dBufferMiles As Double) As MapPoly()
        Dim src As MapPoly = If(dBufferMiles > 0, poly.Buffer(dBufferMiles, True), poly)
        Dim r As New List(Of MapPoly)
        If src.ToMapPoints.Count = 0 Then Return r.ToArray
        Dim ext As MapRect = src.Extent()
        Dim first As Integer = Get_Grid(ext.Left, ext.Bottom), last As Integer = Get_Grid(ext.Right, ext.Top)
        Dim row0 As Integer = CInt(Math.Floor(first / COLUMNS)), row1 As Integer = CInt(Math.Floor(last / COLUMNS))
        For row As Integer = row0 To row1
            For col As Integer = first - row0 * COLUMNS To last - row1 * COLUMNS
                Dim cell As MapPoly = Get_Grid_Polygon(row * COLUMNS + col)
                If src.Intersection(cell) IsNot Nothing Then r.Add(cell)
            Next
        Next
        Return r.ToArray
    End Function

    ''' <summary>Piece (row, col) of a cell cut n x n, counted from its south-west corner.</summary>
    Private Function CellBox(ByVal cell As Integer, ByVal row As Integer, ByVal col As Integer, ByVal n As Integer, ByVal szName As String) As MapPoly
        Dim nRow As Integer = CInt(Math.Floor(cell / COLUMNS))
        Dim size As Double = 1.0 / CELLS_PER_DEGREE / n
        Dim west As Double = (cell - nRow * COLUMNS) / CELLS_PER_DEGREE - 180 + col * size
        Dim south As Double = nRow / CELLS_PER_DEGREE + row * size
        Dim pts As New MapPoints
        pts.Add(New MapPoint(west, south, ""))
        pts.Add(New MapPoint(west + size, south, ""))
        pts.Add(New MapPoint(west + size, south + size, ""))
        pts.Add(New MapPoint(west, south + size, ""))
        Return New MapPoly(New MapParts(pts), szName)
    End Function
End Class
End Namespace
