Imports System.Xml.Serialization

Namespace gov.prirerel.gismaps

''' <summary>
''' Geometry fields carry an xsi:type, so each geometry subtype must be listed here.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Envelope)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EnvelopeN))> _
Public MustInherit Class Geometry

End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EnvelopeN))> _
Public MustInherit Class Envelope
    Inherits Geometry

End Class

''' <summary>
''' The extent in the map's own coordinates (XMin west, YMax north).
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class EnvelopeN
    Inherits Envelope

    ''' <summary>
    ''' Unqualified form writes XMin without the schema namespace prefix, as with each field below
    ''' marked the same way. The ortho fetch fills XMin and YMax from the projected top-left map
    ''' corner.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public XMin As Double

    ''' <summary>
    ''' YMin and XMax come from the projected bottom-right corner, so YMin is below YMax when north
    ''' grows upward.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public YMin As Double

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public XMax As Double

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public YMax As Double

    ''' <summary>
    ''' The ortho fetch copies the server's own reference into this field so the extent and the
    ''' server share one coordinate system.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public SpatialReference As SpatialReference

End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class SpatialReference

End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class MapLayerInfo

End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class TextSymbol
    Inherits Symbol

End Class

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class CenterAndScale
    Inherits MapArea

End Class

''' <summary>
''' ImageType picks both the encoding and how the bytes come back. The ortho fetch asks for JPG
''' returned as MIME data.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class ImageType

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageFormat As esriImageFormat

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageReturnType As esriImageReturnType

End Class

''' <summary>
''' The size of the image asked for, in pixels.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class ImageDisplay

    ''' <summary>
    ''' The ortho fetch sets height and width from the map control's size. The degrees-per-pixel
    ''' values it stores divide the map span by these two numbers.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageHeight As Integer

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageWidth As Integer

    ''' <summary>
    ''' DPI is a Double; the ortho fetch passes 96.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageDPI As Double

End Class

''' <summary>
''' ImageDescription pairs a format choice with a size, and the ortho fetch sends it with the map
''' description to ExportMapImage.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class ImageDescription

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageType As ImageType

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ImageDisplay As ImageDisplay

End Class

''' <summary>
''' With MIME data asked for, ImageData holds the encoded image file itself.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class MapImage

    ''' <summary>
    ''' The base64Binary data type makes the serializer read and write these bytes as base64 text.
    ''' The ortho fetch wraps them in a MemoryStream for Image.FromStream.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
    Public ImageData() As Byte

End Class

''' <summary>
''' Each enum from here down has one member, which takes the value 0 and so is also the default for
''' a field of that type.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Enum esriUnits
    esriUnknownUnits
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Enum esriImageReturnType
    ''' <summary>
    ''' The member name is the text written to the service, and it is the value the ortho fetch
    ''' sets.
    ''' </summary>
    esriImageReturnMimeData
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Enum esriImageFormat
    ''' <summary>
    ''' JPG is the one format listed, and it is the one the ortho fetch asks for.
    ''' </summary>
    esriImageJPG
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Enum esriSimpleLineStyle
    esriSLSSolid
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Enum esriSimpleFillStyle
    esriSFSSolid
End Enum

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Enum esriSimpleMarkerStyle
    esriSMSCircle
End Enum

End Namespace
