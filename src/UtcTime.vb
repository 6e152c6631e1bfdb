' Reads and sets the machine's UTC clock through kernel32 GetSystemTime and SetSystemTime, and
' converts the SystemTime structure those calls use to and from text. Parse reads a month/day/year
' date and an hour:minute time with optional seconds, fraction and AM/PM. FormatString writes
' two-digit-year text in a 24-hour or 12-hour layout. The Diff overloads parse any string
' arguments first and all end in the SystemTime pair overload, which returns seconds from the
' first value to the second.
Imports System.Runtime.InteropServices
Public Class UtcTime
    ''' <summary>
    ''' Field order and 16-bit widths follow the Win32 SYSTEMTIME layout that the API calls read and
    ''' fill, so they must stay as declared.
    ''' </summary>
    Public Structure SystemTime
        Public wYear As UInt16
        Public wMonth As UInt16
        Public wDayOfWeek As UInt16
        Public wDay As UInt16
        Public wHour As UInt16
        Public wMinute As UInt16
        Public wSecond As UInt16
        Public wMilliseconds As UInt16
    End Structure
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Private Shared Function GetSystemTime( _
        ByRef theDateTime As SystemTime) As Boolean
    End Function
    <DllImport("kernel32.dll", SetLastError:=True)> _
    Private Shared Function SetSystemTime( _
        ByRef theDateTime As SystemTime) As Boolean
    End Function
    ''' <summary>
    ''' Get ignores the Boolean that GetSystemTime returns; Set throws a Win32Exception carrying the
    ''' error code saved through SetLastError when the clock cannot be changed.
    ''' </summary>
    Public Shared Property UtcNow() As UtcTime.SystemTime
        Get
            Dim theDateTime As New SystemTime()
            GetSystemTime(theDateTime)
            Return theDateTime
        End Get
        Set(ByVal Value As SystemTime)
            If Not SetSystemTime(Value) Then Throw New System.ComponentModel.Win32Exception()
        End Set
    End Property
    ''' <summary>
    ''' Fields are taken by position after splitting on whitespace, '/', ':' and '.', so input
    ''' lacking a date or time part throws. For example "3/7/24 1:05:09.5 PM" gives month 3, day 7,
    ''' year 2024, 13:05:09 and 500 ms; wDayOfWeek is never set and stays 0.
    ''' </summary>
    Public Shared Function Parse(ByVal Value As String) As SystemTime
        Dim returnvalue As New SystemTime
        returnvalue.wMonth = Convert.ToUInt16(Value.Split()(0).Split("/")(0))
        returnvalue.wDay = Convert.ToUInt16(Value.Split()(0).Split("/")(1))
        ' String plus number adds numerically here, so a year under 100 gains 2000: "24" becomes
        ' 2024, while "1999" stays 1999.
        returnvalue.wYear = Convert.ToUInt16(Value.Split()(0).Split("/")(2) + IIf(Val(Value.Split()(0).Split("/")(2)) < 100, 2000, 0))
        returnvalue.wHour = Convert.ToUInt16(Value.Split()(1).Split(".")(0).Split(":")(0))
        returnvalue.wMinute = Convert.ToUInt16(Value.Split()(1).Split(".")(0).Split(":")(1))
        If Value.Split()(1).Split(":").Length >= 3 Then returnvalue.wSecond = Convert.ToUInt16(Value.Split()(1).Split(":")(2).Split(".")(0))
        ' The fraction is right-padded or cut to three digits, so ".5" is 500 ms and ".12345" is
        ' 123 ms.
        If Value.Split()(1).IndexOf(".") <> -1 Then returnvalue.wMilliseconds = Convert.ToUInt16(Val(Value.Split()(1).Split(".")(1).PadRight(3, "0").Substring(0, 3)))
        ' The whole lowered string is searched for any 'a' or 'p'; hour 12 with an 'a' becomes 0,
        ' and hours 1 to 11 with a 'p' gain 12, so 7 PM is 19.
        If Value.ToLower.IndexOf("a") <> -1 And Convert.ToInt16(returnvalue.wHour) = 12 Then
            returnvalue.wHour = Convert.ToUInt16(0)
        ElseIf Value.ToLower.IndexOf("p") <> -1 And Convert.ToInt16(returnvalue.wHour) < 12 Then
            returnvalue.wHour = Convert.ToUInt16(Convert.ToInt16(returnvalue.wHour) + 12)
        End If
        Return returnvalue
    End Function
    Public Shared Function Diff(ByVal Value1 As String, ByVal Value2 As String) As Double
        Return Diff(Parse(Value1), Parse(Value2))
    End Function
    Public Shared Function Diff(ByVal Value1 As String, ByVal Value2 As SystemTime) As Double
        Return Diff(Parse(Value1), Value2)
    End Function
    Public Shared Function Diff(ByVal Value1 As SystemTime, ByVal Value2 As String) As Double
        Return Diff(Value1, Parse(Value2))
    End Function
    ''' <summary>
    ''' Counts whole calendar days with DateDiff, then adds the hour, minute, second and millisecond
    ''' differences, which may be negative. Example: 1/1/2024 23:59:30 to 1/2/2024 00:00:10 is 86400
    ''' - 82800 - 3540 - 20 = 40 seconds; swapping the arguments gives -40.
    ''' </summary>
    Public Shared Function Diff(ByVal Value1 As SystemTime, ByVal Value2 As SystemTime) As Double
        Dim returnvalue As Double = DateDiff(DateInterval.Day, CDate(Convert.ToInt16(Value1.wMonth) & "/" & Convert.ToInt16(Value1.wDay) & "/" & Convert.ToInt16(Value1.wYear)), CDate(Convert.ToInt16(Value2.wMonth) & "/" & Convert.ToInt16(Value2.wDay) & "/" & Convert.ToInt16(Value2.wYear))) * 86400
        returnvalue += (Convert.ToInt16(Value2.wHour) - Convert.ToInt16(Value1.wHour)) * 3600
        returnvalue += (Convert.ToInt16(Value2.wMinute) - Convert.ToInt16(Value1.wMinute)) * 60
        returnvalue += (Convert.ToInt16(Value2.wSecond) - Convert.ToInt16(Value1.wSecond))
        returnvalue += (Convert.ToInt16(Value2.wMilliseconds) - Convert.ToInt16(Value1.wMilliseconds)) / 1000
        Return returnvalue
    End Function
    ' formats: 0 = mm/dd/YY hh:mm:ss.uuu, 1 = mm/dd/YY hh:mm:ss.uuu AM
    Public Shared Function FormatString(ByVal value As SystemTime, ByVal format As Integer, Optional ByVal fractsecs As Boolean = False) As String
        Dim returnvalue As String
        Select Case format
            Case 0
                returnvalue = _
                    Convert.ToString(value.wMonth).PadLeft(2, "0") & "/" & _
                    Convert.ToString(value.wDay).PadLeft(2, "0") & "/" & _
                    Convert.ToString(value.wYear).Substring(2) & " " & _
                    Convert.ToString(value.wHour).PadLeft(2, "0") & ":" & _
                    Convert.ToString(value.wMinute).PadLeft(2, "0") & ":" & _
                    Convert.ToString(value.wSecond).PadLeft(2, "0") & _
                    IIf(fractsecs = True, "." & Convert.ToString(value.wMilliseconds).PadLeft(3, "0"), "")
            Case 1
                Dim hoursuperscript As String = ""
                Dim hourvalue As Integer
                ' Maps 24-hour to 12-hour time: 0 is 12 AM, 1 to 11 stay AM, 12 is 12 PM, and 13
                ' to 23 drop 12, so 15 prints 03 PM.
                If Convert.ToInt16(value.wHour) = 0 Then
                    hourvalue = 12
                    hoursuperscript = "AM"
                ElseIf Convert.ToInt16(value.wHour) > 0 And Convert.ToInt16(value.wHour) < 12 Then
                    hourvalue = Convert.ToInt16(value.wHour)
                    hoursuperscript = "AM"
                ElseIf Convert.ToInt16(value.wHour) = 12 Then
                    hourvalue = 12
                    hoursuperscript = "PM"
                ElseIf Convert.ToInt16(value.wHour) > 12 Then
                    hourvalue = Convert.ToInt16(value.wHour) - 12
                    hoursuperscript = "PM"
                End If
                returnvalue = _
                    Convert.ToString(value.wMonth).PadLeft(2, "0") & "/" & _
                    Convert.ToString(value.wDay).PadLeft(2, "0") & "/" & _
                    Convert.ToString(value.wYear).Substring(2) & " " & _
                    Convert.ToString(hourvalue).PadLeft(2, "0") & ":" & _
                    Convert.ToString(value.wMinute).PadLeft(2, "0") & ":" & _
                    Convert.ToString(value.wSecond).PadLeft(2, "0") & _
                    IIf(fractsecs = True, "." & Convert.ToString(value.wMilliseconds).PadLeft(3, "0"), "") & _
                    " " & hoursuperscript
        End Select
        Return returnvalue
    End Function
End Class
