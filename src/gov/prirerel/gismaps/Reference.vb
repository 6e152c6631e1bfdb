' Declares plain data classes that XmlSerializer maps to and from the map service's XML messages.
' MapServerInfo describes a whole service. MapDescription and LayerDescription say how a map is
' drawn, the MapArea family picks the area shown, and the Symbol family covers fills, lines and
' markers. No class has behaviour: every member is a public field, and its attributes fix the
' element name, its namespace form and how arrays, defaults and optional values are written.
' Abstract bases name their subclasses through XmlInclude, so a field typed as the base can hold
' any listed subclass, which is written with xsi:type and read back as that subclass.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace gov.prirerel.gismaps
    
    ''' <summary>
    ''' Describes one map service as a whole. The type sits in the namespace given by XmlType, while
    ''' each child element is Unqualified and so is written without a namespace. Changing Form on
    ''' any field would change how that element is qualified in the XML. The serializer writes the
    ''' fields in declared order.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class MapServerInfo
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Name As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Description As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public FullExtent As Envelope
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Extent As Envelope
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SpatialReference As SpatialReference
        
        ''' <summary>
        ''' Written as a MapLayerInfos wrapper holding one MapLayerInfo element per entry. A Nothing
        ''' array leaves the wrapper out. Items are not nillable, so a Nothing entry cannot be sent
        ''' as an xsi:nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public MapLayerInfos() As MapLayerInfo
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BackgroundColor As Color
        
        ''' <summary>
        ''' Each item is a MapServerBookmark, so it carries the Extent inherited from MapArea as
        ''' well as its Name, in the same wrapper-and-item layout as MapLayerInfos.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Bookmarks() As MapServerBookmark
        
        ''' <summary>
        ''' The nested MapDescription keeps its own shape, so its MapArea element again carries an
        ''' xsi:type naming the concrete area class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public DefaultMapDescription As MapDescription
        
        ''' <summary>
        ''' Enum fields are written as the member name rather than its number, so renaming an enum
        ''' member changes the XML. As a value type this field is always written, even when left at
        ''' its default.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Units As esriUnits
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SupportedImageReturnTypes As esriImageReturnType
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BackgroundSymbol As FillSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public CopyrightText As String
    End Class
    
    ''' <summary>
    ''' A named map area that adds only Name to the inherited Extent. Because MapArea lists it in
    ''' XmlInclude, a bookmark can also stand wherever a MapArea is expected, such as
    ''' MapDescription.MapArea. Extent is written before Name, since the serializer emits base
    ''' members first.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class MapServerBookmark
        Inherits MapArea
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Name As String
    End Class
    
    ''' <summary>
    ''' Abstract root of the ways an area is specified. A subclass missing from these XmlInclude
    ''' lines would make the serializer throw when it meets that type in a MapArea-typed field,
    ''' because the type is not expected. Extent, declared here, is shared by every subclass.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(CenterAndSize)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MapServerBookmark)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FeatureExtent)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CenterAndScale)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MapExtent))>  _
    Public MustInherit Class MapArea
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Extent As Envelope
    End Class
    
    ''' <summary>
    ''' Area given by a center point plus height and width. The inherited Extent is still a field,
    ''' so both may be set at once and each is written when present. Units is free text here rather
    ''' than the esriUnits enum used by MapServerInfo, so any string is accepted on read.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class CenterAndSize
        Inherits MapArea
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Center As Point
        
        ''' <summary>
        ''' Height and Width are plain Doubles with no Specified partner, so a value left at 0 is
        ''' still written as 0 rather than omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Height As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Width As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Units As String
    End Class
    
    ''' <summary>
    ''' Adds nothing to MapArea. Its role is to give the inherited Extent a concrete type name,
    ''' since the abstract MapArea can be neither instantiated nor written on its own.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class MapExtent
        Inherits MapArea
    End Class
    
    ''' <summary>
    ''' Carries integer feature IDs with a LayerID and MapName alongside DefaultScale and
    ''' ExpandRatio. Nothing in the class combines these into an area.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class FeatureExtent
        Inherits MapArea
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public DefaultScale As Double
        
        ''' <summary>
        ''' DefaultValue(1) and the initializer must agree. The serializer leaves the element out
        ''' when the field equals 1, and on reading a message without it the field keeps the
        ''' initializer's 1. For example, a ratio of 1.5 is written and a ratio of 1 is not.
        ''' Dropping the initializer would turn an omitted ratio into 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ComponentModel.DefaultValueAttribute(1)>  _
        Public ExpandRatio As Double = 1
        
        ''' <summary>
        ''' Each ID becomes an Int element inside a FeatureIDs wrapper; for example, {3, 7} gives
        ''' two Int children holding 3 and 7. A Nothing array omits the wrapper, while an empty
        ''' array writes an empty wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public FeatureIDs() As Integer
        
        ''' <summary>
        ''' Always written, so an unset field goes out as 0 and cannot be told apart from a real
        ''' layer 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public LayerID As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public MapName As String
    End Class
    
    ''' <summary>
    ''' Bundles the drawing settings for one map request. The element order in the XML follows the
    ''' field order here, so reordering fields changes the output.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class MapDescription
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Name As String
        
        ''' <summary>
        ''' Typed as the abstract MapArea, so it must hold a subclass listed on MapArea. The element
        ''' then carries xsi:type naming, for instance, MapExtent, and reading restores that
        ''' subclass.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public MapArea As MapArea
        
        ''' <summary>
        ''' One LayerDescription per entry, in the same wrapper-and-item layout as the other arrays.
        ''' Nothing here checks that LayerID values are unique.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public LayerDescriptions() As LayerDescription
        
        ''' <summary>
        ''' Always written, so an untouched description sends a rotation of 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Rotation As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SpatialReference As SpatialReference
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public TransparentColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SelectionColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BackgroundSymbol As FillSymbol
        
        ''' <summary>
        ''' Wrapped array of GraphicElement items. The attribute order on this field differs from
        ''' the others but has no effect on the output.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public CustomGraphics() As GraphicElement
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public GeoTransformation As GeoTransformation
    End Class
    
    ''' <summary>
    ''' Per-layer drawing settings keyed by LayerID. No Boolean here has a Specified partner, so
    ''' each is always written and an unset one goes out as False. For example, a new
    ''' LayerDescription with only LayerID set sends Visible as False.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class LayerDescription
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public LayerID As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Visible As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public ShowLabels As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public ScaleSymbols As Boolean
        
        ''' <summary>
        ''' Selected feature IDs, written as Int items in the same layout as
        ''' FeatureExtent.FeatureIDs.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Int", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public SelectionFeatures() As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SelectionColor As Color
        
        ''' <summary>
        ''' Typed as the abstract Symbol, so it can hold any fill, line or marker subclass listed on
        ''' Symbol and is written with xsi:type. SetSelectionSymbol is a separate Boolean, and
        ''' nothing in this class ties the two together.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SelectionSymbol As Symbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SetSelectionSymbol As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SelectionBufferDistance As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public ShowSelectionBuffer As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public DefinitionExpression As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SourceID As String
        
        ''' <summary>
        ''' Typed as FillSymbol, so only the fill subclasses listed on FillSymbol fit here, unlike
        ''' the wider SelectionSymbol.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public SelectionBufferSymbol As FillSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public LayerResultOptions As LayerResultOptions
    End Class
    
    ''' <summary>
    ''' Empty abstract root of every symbol kind. Its XmlInclude list names abstract intermediates
    ''' and concrete leaves alike, so each kind is known to the serializer when a field is declared
    ''' as Symbol.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(CartographicMarkerSymbol)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleLineSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TextSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CharacterMarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureMarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleMarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XMLBinarySymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LineSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XMLBinaryFillSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureFillSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleFillSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FillSymbol))>  _
    Public MustInherit Class Symbol
    End Class
    
    ''' <summary>
    ''' Abstract base of fill symbols. Every fill carries a Color and an Outline, and the Outline is
    ''' any LineSymbol subclass written with xsi:type. Color and Outline are written before any
    ''' subclass field.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureFillSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleFillSymbol)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(XMLBinaryFillSymbol))>  _
    Public MustInherit Class FillSymbol
        Inherits Symbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Color As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Outline As LineSymbol
    End Class
    
    ''' <summary>
    ''' SimpleLineSymbol is the one subclass listed here, so a LineSymbol-typed field such as
    ''' FillSymbol.Outline can be serialized only with that kind.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleLineSymbol)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public MustInherit Class LineSymbol
        Inherits Symbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Color As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Width As Double
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class SimpleLineSymbol
        Inherits LineSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Style As esriSimpleLineStyle
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class SimpleFillSymbol
        Inherits FillSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Style As esriSimpleFillStyle
    End Class
    
    ''' <summary>
    ''' A fill built from a picture. Unlike the other symbols, most of its numeric settings are
    ''' optional: each has an XmlIgnore flag named after it plus Specified.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class PictureFillSymbol
        Inherits FillSymbol
        
        ''' <summary>
        ''' The bytes are written as base64 text in the element and decoded back to bytes on read. A
        ''' Nothing array leaves the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Picture() As Byte
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BgColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public FgColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BitmapTransColor As Color
        
        ''' <summary>
        ''' XSeparation is written only when XSeparationSpecified is True, and reading sets that
        ''' flag when the element is present. Setting XSeparation to 4 without also setting
        ''' XSeparationSpecified to True sends nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public XSeparation As Double
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The flag's name must stay the field name
        ''' plus Specified for the serializer to pair them.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public XSeparationSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public YSeparation As Double
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public YSeparationSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Swap1BitColor As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Swap1BitColorSpecified As Boolean
        
        ''' <summary>
        ''' Angle, XOffset and YOffset follow the same pairing. A message without Angle leaves Angle
        ''' at 0 and AngleSpecified False, which lets a caller tell an absent angle from a zero one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Angle As Double
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public AngleSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public XOffset As Double
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public XOffsetSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public YOffset As Double
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public YOffsetSpecified As Boolean
        
        ''' <summary>
        ''' XScale and YScale use the default-1 rule of FeatureExtent.ExpandRatio rather than a
        ''' Specified flag. XScale 2 is sent, XScale 1 is not, and an absent scale reads back as 1.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ComponentModel.DefaultValueAttribute(1)>  _
        Public XScale As Double = 1
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ComponentModel.DefaultValueAttribute(1)>  _
        Public YScale As Double = 1
    End Class
    
    ''' <summary>
    ''' A fill whose definition travels as opaque bytes in an XMLPersistedObject; nothing here
    ''' interprets them. The inherited Color and Outline are written before Data.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class XMLBinaryFillSymbol
        Inherits FillSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Data As XMLPersistedObject
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class XMLPersistedObject
        
        ''' <summary>
        ''' Written as base64 text, and a Nothing array omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Bytes() As Byte
    End Class
    
    ''' <summary>
    ''' Abstract base of point markers. Its Angle, Color, Size and offsets have no Specified
    ''' partners, so the value-typed ones are always written, unlike the optional settings of
    ''' PictureFillSymbol.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(CharacterMarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureMarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CartographicMarkerSymbol)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleMarkerSymbol))>  _
    Public MustInherit Class MarkerSymbol
        Inherits Symbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Angle As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Color As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Size As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public XOffset As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public YOffset As Double
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class SimpleMarkerSymbol
        Inherits MarkerSymbol
        
        ''' <summary>
        ''' Here Outline is a Boolean switch with its size and color beside it, not a LineSymbol as
        ''' in FillSymbol. Code that handles both kinds must not assume a shared Outline type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Outline As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public OutlineSize As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public OutlineColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Style As esriSimpleMarkerStyle
    End Class
    
    ''' <summary>
    ''' Abstract level between MarkerSymbol and the picture and character markers. It adds XScale
    ''' and YScale with the default-1 rule, and both subclasses inherit that rule.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(CharacterMarkerSymbol)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PictureMarkerSymbol)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public MustInherit Class CartographicMarkerSymbol
        Inherits MarkerSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ComponentModel.DefaultValueAttribute(1)>  _
        Public XScale As Double = 1
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.ComponentModel.DefaultValueAttribute(1)>  _
        Public YScale As Double = 1
    End Class
    
    ''' <summary>
    ''' On output, the MarkerSymbol fields come first, then XScale and YScale, then these fields in
    ''' declared order. Picture follows the same base64 rule as PictureFillSymbol.Picture.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/9.3")>  _
    Public Class PictureMarkerSymbol
        Inherits CartographicMarkerSymbol
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BgColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public BitmapTransColor As Color
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Picture() As Byte
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public FgColor As Color
        
        ''' <summary>
        ''' The only optional field in this class: it is written only when Swap1BitColorSpecified is
        ''' True, which reading sets when the element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Swap1BitColor As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Swap1BitColorSpecified As Boolean
    End Class
    
End Namespace
