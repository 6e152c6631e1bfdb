Namespace PolyMap
''' <summary>
''' A box. In degrees Top is the larger latitude; in pixels (an Extent given a view) Top is the
''' smaller y. Width and Height are positive either way.
''' </summary>
Public Class MapRect
    Public Top As Double
    Public Bottom As Double
    Public Left As Double
    Public Right As Double
    Public Name As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal top As Double, ByVal bottom As Double, ByVal left As Double, ByVal right As Double, ByVal name As String)
        Me.Top = top : Me.Bottom = bottom : Me.Left = left : Me.Right = right : Me.Name = name
    End Sub

    Public ReadOnly Property Width() As Double
        Get
            ' Math.Abs keeps the width positive even when Left is greater than Right; for example,
            ' Left 10 and Right 4 give 6.
            Return Math.Abs(Right - Left)
        End Get
    End Property

    Public ReadOnly Property Height() As Double
        Get
            Return Math.Abs(Top - Bottom)
        End Get
    End Property

    Public ReadOnly Property Center() As MapPoint
        Get
            ' The center is the midpoint of each axis and carries the box's Name; for example,
            ' Left -100 and Right -98 give X -99.
            Return New MapPoint((Left + Right) / 2, (Top + Bottom) / 2, Name)
        End Get
    End Property

    Public ReadOnly Property TopLeft() As MapPoint
        Get
            Return New MapPoint(Left, Top, Name)
        End Get
    End Property

    Public ReadOnly Property BottomRight() As MapPoint
        Get
            Return New MapPoint(Right, Bottom, Name)
        End Get
    End Property

    Public ReadOnly Property WidthInMiles() As Double
        Get
            ' Longitude degrees are converted to miles at the box's mid-latitude, (Top + Bottom) /
            ' 2.
            Return Width * Geo.MilesPerLonDegree((Top + Bottom) / 2)
        End Get
    End Property

    Public ReadOnly Property HeightInMiles() As Double
        Get
            ' Latitude degrees are converted with one fixed factor, whatever the latitude.
            Return Height * Geo.MILES_PER_DEGREE
        End Get
    End Property

    ''' <summary>The box round both (degrees).</summary>
    Public Function Add(ByVal other As MapRect) As MapRect
        ' Taking Max for Top and Min for Bottom fits degree boxes only. For example, Tops 41 and
        ' 40 with Bottoms 38 and 39 give Top 41 and Bottom 38. The result keeps this box's Name.
        Return New MapRect(Math.Max(Top, other.Top), Math.Min(Bottom, other.Bottom),
                           Math.Min(Left, other.Left), Math.Max(Right, other.Right), Name)
    End Function
End Class
End Namespace
