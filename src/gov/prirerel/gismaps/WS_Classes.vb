' Defines plain data classes that XmlSerializer maps to and from XML for map symbols, graphic
' elements, frame decoration, query result options and a geographic transformation, all typed into
' one fixed XML namespace. Each public field becomes a child element written without a namespace
' prefix. Abstract bases list their subclasses through XmlInclude, so a field typed as the base
' can hold any listed subclass, which the XML names with xsi:type. Optional value fields are
' paired with an XmlIgnore'd Specified flag: the serializer checks the flag before writing the
' value and sets it when the element is read, so callers must set both together. The classes hold
' no logic; the only defaults come from field initializers in the two result-option classes.
Imports System.Xml.Serialization

Namespace gov.prirerel.gismaps

''' <summary>
''' Extends CartographicMarkerSymbol with font details; XmlSerializer writes the inherited members
''' before the fields declared here.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class CharacterMarkerSymbol
    Inherits CartographicMarkerSymbol

    ''' <summary>
    ''' Has no Specified partner, so it is always written, as 0 when never assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public CharacterIndex As Integer

    ''' <summary>
    ''' A Nothing value leaves out the FontName element entirely rather than writing an empty one.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontName As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontItalic As Boolean

    ''' <summary>
    ''' Example: with FontItalic = True but this flag False, no FontItalic element is written;
    ''' reading &lt;FontItalic&gt;false&lt;/FontItalic&gt; sets FontItalic False and this flag True,
    ''' so "absent" and "false" stay distinguishable.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontItalicSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontUnderline As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontUnderlineSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontStrikethrough As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontStrikethroughSpecified As Boolean

    ''' <summary>
    ''' Without its flag, a weight of 0 could not be told apart from an unset weight; the value goes
    ''' out only when FontWeightSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontWeight As Integer

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontWeightSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontCharset As Integer

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontCharsetSpecified As Boolean

    ''' <summary>
    ''' FontSizeHi and FontSizeLo carry separate flags, so either can be sent alone; code that sets
    ''' both must also set both flags or one value is dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontSizeHi As Integer

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontSizeHiSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FontSizeLo As Integer

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FontSizeLoSpecified As Boolean

End Class

''' <summary>
''' Symbol subclass that adds only Data; when Data is Nothing the element is omitted and the symbol
''' serializes with just its inherited members.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class XMLBinarySymbol
    Inherits Symbol

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Data As XMLPersistedObject

End Class

''' <summary>
''' Field initializers run in the implicit constructor, so both new instances and ones built by the
''' deserializer start with these values; DefaultValue tells the serializer to leave out a boolean
''' element whose value equals it.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class LayerResultOptions

    ''' <summary>
    ''' Example: True matches the default and is not written; False is written as
    ''' &lt;IncludeGeometry&gt;false&lt;/IncludeGeometry&gt;. On reading, an absent element leaves
    ''' the initializer's True, so initializer and DefaultValue must stay equal.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(True)> _
    Public IncludeGeometry As Boolean = True

    ''' <summary>
    ''' No instance is created by default; reading XML without this element leaves it Nothing, so
    ''' callers must check before using its members.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public GeometryResultOptions As GeometryResultOptions

    ''' <summary>
    ''' Written only when set to True, because False matches the default; a missing element reads
    ''' back as False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(False)> _
    Public ReturnFieldNamesInResults As Boolean = False

    ''' <summary>
    ''' Written only when set to False; a missing element reads back as True through the
    ''' initializer.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(True)> _
    Public FormatValuesInResults As Boolean = True

End Class

''' <summary>
''' Holds geometry shaping settings referenced from LayerResultOptions; all fields start from
''' initializers, so an empty element yields these starting values.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class GeometryResultOptions

    ''' <summary>
    ''' Written only when True; absent reads back as False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(False)> _
    Public DensifyGeometries As Boolean = False

    ''' <summary>
    ''' The initializer gives -1.0 whenever the element is absent on reading, so code checking for
    ''' an unset length should test for -1.0, not 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(-1)> _
    Public MaximumSegmentLength As Double = -1.0R

    ''' <summary>
    ''' Starts at 0.0 when the element is missing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(0)> _
    Public MaximumDeviation As Double = 0.0R

    ''' <summary>
    ''' Written only when True; absent reads back as False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(False)> _
    Public GeneralizeGeometries As Boolean = False

    ''' <summary>
    ''' Starts at 0.0 when the element is missing, like MaximumDeviation.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.ComponentModel.DefaultValueAttribute(0)> _
    Public MaximumAllowableOffset As Double = 0.0R

End Class

''' <summary>
''' Abstract, so the XML for any GraphicElement-typed value must carry xsi:type naming one of the
''' eight included subclasses; a new subclass has to be listed here or the serializer rejects it as
''' an unexpected type.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MarkerElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(RectangleElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ParagraphTextElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(TextElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipseElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(LineElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CircleElement))> _
Public MustInherit Class GraphicElement
    Inherits Element


End Class

''' <summary>
''' Lists every GraphicElement subclass again, plus GroupElement and GraphicElement itself, so an
''' Element-typed value can hold any of them; no member is declared at this level.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(LineElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(GraphicElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ParagraphTextElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(TextElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(RectangleElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MarkerElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipseElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CircleElement)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonElement))> _
Public MustInherit Class Element


End Class

''' <summary>
''' Groups graphic elements; because its Elements array is typed GraphicElement and this class
''' derives from Element directly, a GroupElement cannot be placed inside another group's array.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class GroupElement
    Inherits Element

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean

    ''' <summary>
    ''' Items are wrapped in one Elements element, each carrying xsi:type for its concrete class; a
    ''' Nothing array writes no wrapper and reads back as Nothing, while an empty array writes an
    ''' empty wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Elements() As GraphicElement

    ''' <summary>
    ''' Typed as the Geometry base, so the concrete geometry is carried by xsi:type in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Rectangle As Geometry

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FixedAspectRatio As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FixedAspectRatioSpecified As Boolean

    ''' <summary>
    ''' Typed as the abstract Border, so the only value the serializer can write or read here is a
    ''' SymbolBorder.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Border As Border

    ''' <summary>
    ''' Like Border, this accepts only the single included subclass, SymbolBackground.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Background As Background

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public DraftMode As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public DraftModeSpecified As Boolean

    ''' <summary>
    ''' Accepts only SymbolShadow, the one subclass listed on Shadow; Nothing omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Shadow As Shadow

End Class

''' <summary>
''' Abstract with SymbolBorder as its only included subclass, so every Border in the XML names
''' SymbolBorder through xsi:type.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SymbolBorder))> _
Public MustInherit Class Border


End Class

''' <summary>
''' None of these fields has a Specified flag, so gaps and rounding are always written, as zeros
''' when unset.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class SymbolBorder
    Inherits Border

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public HorizontalGap As Double

    ''' <summary>
    ''' Short, so an incoming value outside -32768 to 32767 fails to read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public CornerRounding As Short

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public VerticalGap As Double

    ''' <summary>
    ''' Draws the frame with a LineSymbol, whereas SymbolBackground uses a FillSymbol for its area.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As LineSymbol

End Class

''' <summary>
''' Abstract with SymbolBackground as its only included subclass.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SymbolBackground))> _
Public MustInherit Class Background


End Class

''' <summary>
''' Same gap and rounding fields as SymbolBorder, always written since none has a flag.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class SymbolBackground
    Inherits Background

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public HorizontalGap As Double

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public CornerRounding As Short

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public VerticalGap As Double

    ''' <summary>
    ''' A FillSymbol here, unlike the LineSymbol used by SymbolBorder and SymbolShadow.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As FillSymbol

End Class

''' <summary>
''' Abstract with SymbolShadow as its only included subclass.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(SymbolShadow))> _
Public MustInherit Class Shadow


End Class

''' <summary>
''' Positions the shadow by offsets rather than the gaps used by border and background.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class SymbolShadow
    Inherits Shadow

    ''' <summary>
    ''' Declared first, so it is written before the rounding and offsets, unlike the border classes
    ''' where Symbol comes last.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As LineSymbol

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public CornerRounding As Short

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public HorizontalOffset As Double

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public VerticalOffset As Double

End Class

''' <summary>
''' Its fields match RectangleElement and EllipseElement one for one and in the same order;
''' GraphicElement declares none, so nothing here hides a base member.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class CircleElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Rectangle As Geometry


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean


    ''' <summary>
    ''' Locked is written only when this flag is True; reading a Locked element sets it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FixedAspectRatio As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FixedAspectRatioSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean


    ''' <summary>
    ''' Typed as the Symbol base; the concrete symbol travels with xsi:type, and Nothing omits the
    ''' element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol


End Class


''' <summary>
''' Same layout as CircleElement: a bounding Rectangle geometry first, then lock and aspect flags,
''' naming fields and the symbol.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class RectangleElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Rectangle As Geometry

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FixedAspectRatio As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FixedAspectRatioSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol

End Class

''' <summary>
''' Keeps its shape in Polygon rather than Rectangle and declares the naming fields before the
''' geometry.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class PolygonElement
    Inherits GraphicElement

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol

    ''' <summary>
    ''' Typed as the Geometry base; Nothing omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Polygon As Geometry

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FixedAspectRatio As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FixedAspectRatioSpecified As Boolean

End Class

''' <summary>
''' Same layout as PolygonElement with the shape held in Line.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class LineElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Line As Geometry


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FixedAspectRatio As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FixedAspectRatioSpecified As Boolean


End Class


''' <summary>
''' Has no FixedAspectRatio field, so such an element is never written and, if present in incoming
''' XML, is skipped as unknown.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class MarkerElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol

    ''' <summary>
    ''' Typed as Point rather than the Geometry base used by the other elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Point As Point

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean


End Class


''' <summary>
''' Same fields and order as CircleElement and RectangleElement.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class EllipseElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Rectangle As Geometry


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FixedAspectRatio As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FixedAspectRatioSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol


End Class


''' <summary>
''' Has no FixedAspectRatio field, like MarkerElement.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class TextElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean


    ''' <summary>
    ''' Nothing omits the element rather than writing empty text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Text As String


    ''' <summary>
    ''' Boolean here but Double in ParagraphTextElement, so code moving values between the two
    ''' cannot assign Scale directly.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Scale As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ScaleSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol


    ''' <summary>
    ''' Typed as the Geometry base; the concrete geometry is named by xsi:type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public TextGeometry As Geometry


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean


End Class


''' <summary>
''' Extends the text fields with frame decoration and column layout, each numeric layout value
''' paired with its own Specified flag.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class ParagraphTextElement
    Inherits GraphicElement


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Name As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public [Type] As String


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public AutoTransform As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public AutoTransformSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ReferenceScale As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ReferenceScaleSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Text As String


    ''' <summary>
    ''' Written only when ScaleSpecified is True; 0.0 otherwise carries no meaning on the wire.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Scale As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ScaleSpecified As Boolean


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Symbol As Symbol


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public TextGeometry As Geometry


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Locked As Boolean


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public LockedSpecified As Boolean


    ''' <summary>
    ''' The frame fields reuse the abstract Border, Background and Shadow, so each accepts only its
    ''' single Symbol-prefixed subclass.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FrameBorder As Border


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FrameBackground As Background


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public FrameShadow As Shadow


    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ColumnGap As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ColumnGapSpecified As Boolean


    ''' <summary>
    ''' Example: setting ColumnCount = 2 without ColumnCountSpecified = True sends no column count
    ''' at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public ColumnCount As Integer


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ColumnCountSpecified As Boolean


    ''' <summary>
    ''' Written only with MarginSpecified True; a missing element leaves 0.0 and the flag False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Margin As Double


    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public MarginSpecified As Boolean


End Class

''' <summary>
''' Carries a transformation as WKT text and a WKID number; WKT is omitted when Nothing, WKID is
''' sent only with its flag.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/9.3")> _
Public Class GeoTransformation

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public WKT As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public WKID As Integer

    ''' <summary>
    ''' Needed because WKID is an Integer, where 0 alone could not mark "no WKID"; reading a WKID
    ''' element sets it True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public WKIDSpecified As Boolean

End Class

End Namespace
