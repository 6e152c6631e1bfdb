' Declares a field description record and the numeric codes for shape kinds.
Namespace PolyMap
Public Structure dbrechdr
    Dim fldname As String
    Dim fieldtyp As Char
    Dim fieldlength As Integer
    Dim fielddecimalcount As Integer
End Structure
Public Enum shapetypes
    [null] = 0
    point = 1
    polyline = 3
    polygon = 5
    multipoint = 8
End Enum
End Namespace
