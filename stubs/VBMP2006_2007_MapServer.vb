' Stand-in for the ortho map web service (a renderer, not rebuilt). It calls no network: the
' server info is made here and an exported map is a blank JPEG of the asked size.
Namespace gov.prirerel.gismaps

Public Class VBMP2006_2007_MapServer

    Public Property Url As String
    Public Property Credentials As System.Net.ICredentials

    Public Function GetServerInfo(ByVal MapName As String) As MapServerInfo
        Dim info As New MapServerInfo
        Dim extent As New MapExtent
        Dim env As New EnvelopeN

        info.SpatialReference = New SpatialReference
        env.SpatialReference = info.SpatialReference
        extent.Extent = env
        info.DefaultMapDescription = New MapDescription
        info.DefaultMapDescription.SpatialReference = info.SpatialReference
        info.DefaultMapDescription.MapArea = extent
        Return info
    End Function

    Public Function ExportMapImage(ByVal MapDescription As MapDescription, ByVal ImageDescription As ImageDescription) As MapImage
        Dim result As New MapImage
        Using bmp As New Bitmap(ImageDescription.ImageDisplay.ImageWidth, ImageDescription.ImageDisplay.ImageHeight)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
            End Using
            Using ms As New IO.MemoryStream
                bmp.Save(ms, Imaging.ImageFormat.Jpeg)
                result.ImageData = ms.ToArray()
            End Using
        End Using
        Return result
    End Function

End Class

End Namespace
