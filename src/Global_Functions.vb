''' <summary>
''' Small shared helpers called unqualified across the program.
''' </summary>
Public Module Global_Functions
    ''' <summary>
    ''' True when the server answered with at least one table; a table with no rows is valid.
    ''' </summary>
    Public Function ValidateDataSet(ByVal ds As DataSet) As Boolean
        Return ds IsNot Nothing AndAlso ds.Tables.Count > 0
    End Function

    Public Function StringIsTrue(ByVal s As String) As Boolean
        Return s.ToLower() = "true"
    End Function

    Public Function Proper(ByVal s As String) As String
        Return New Abbr().Proper(s)
    End Function

    ''' <summary>
    ''' The street's name without its direction and type, used when the full name does not fit.
    ''' </summary>
    Public Function StreetRoot(ByVal s As String) As String
        Return New Abbr(s).nme
    End Function

    ''' <summary>
    ''' Altitude in meters that shows the whole polygon: its larger side with a 30% margin, at least
    ''' 1000.
    ''' </summary>
    Public Function AltitudeForPolygonExtent(ByVal poly As PolyMap.MapPoly) As Double
        Dim rc As PolyMap.MapRect = poly.Extent(Nothing)
        Return Math.Round(Math.Max(Math.Max(rc.HeightInMiles, rc.WidthInMiles) * 1609.344 * 1.3, 1000), 0)
    End Function
End Module
