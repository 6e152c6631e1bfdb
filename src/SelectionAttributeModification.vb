' Holds a pending change to the effective and expires dates. Each date has three states:
' unchanged, a special value (now or never), or an explicit date. GetAttributes renders this state
' as strings, using the three constants as sentinels, and SetAttributes parses such strings back,
' so the two round-trip. The constructor's now-date stands in whenever the effective date means
' now. The first day of next month fills the expires date whenever it has no explicit value.
Imports System

Public Class SelectionAttributeModification
    Public Const NO_CHANGE As String = "<No Change>"
    Public Const NEVER_EXPIRES As String = "<Never Expires>"
    Public Const EFFECTIVE_NOW As String = "<Effective Now>"

    ''' <summary>
    ''' CopyFrom leaves this alone, so a copy keeps its own now-date.
    ''' </summary>
    Private m_dtEffectiveNowDate As DateTime

    'Public Fields
    Public m_bSetNewEffectiveDate As Boolean
    Public m_bNewEffectiveDateIsNow As Boolean
    Public m_dtNewEffectiveDate As DateTime
    Public m_bSetNewExpiresDate As Boolean
    Public m_bNewExpiresDateIsNever As Boolean
    Public m_dtNewExpiresDate As DateTime

    ''' <summary>
    ''' Starts with neither date changed.
    ''' </summary>
    Public Sub New(ByVal dtEffectiveNowDate As DateTime)
        m_dtEffectiveNowDate = dtEffectiveNowDate

        m_bSetNewEffectiveDate = False
        m_bNewEffectiveDateIsNow = True
        m_dtNewEffectiveDate = m_dtEffectiveNowDate

        m_bSetNewExpiresDate = False
        m_bNewExpiresDateIsNever = True
        m_dtNewExpiresDate = FirstDayNextMonth()
    End Sub

    Public Sub GetAttributes(ByRef szNewEffectiveDate As String, ByRef szNewExpiresDate As String)
        If m_bSetNewEffectiveDate = True Then
            If m_bNewEffectiveDateIsNow = True Then
                szNewEffectiveDate = EFFECTIVE_NOW
            Else
                ' 24-hour time, read back by Date.Parse under any culture.
                szNewEffectiveDate = m_dtNewEffectiveDate.ToString("yyyy-MM-dd HH:mm")
            End If
        Else
            szNewEffectiveDate = NO_CHANGE
        End If

        If m_bSetNewExpiresDate = True Then
            If m_bNewExpiresDateIsNever = True Then
                szNewExpiresDate = NEVER_EXPIRES
            Else
                szNewExpiresDate = m_dtNewExpiresDate.ToString("yyyy-MM-dd HH:mm")
            End If
        Else
            szNewExpiresDate = NO_CHANGE
        End If
    End Sub

    Public Sub SetAttributes(ByVal szEffectiveDate As String, ByVal szExpiresDate As String, ByVal szNewEffectiveDate As String, ByVal szNewExpiresDate As String)
        ' With no change requested, m_bNewEffectiveDateIsNow keeps its value and the date comes
        ' from the current effective string, either EFFECTIVE_NOW or a parsable date. Date.Parse
        ' throws on text it cannot read.
        If szNewEffectiveDate = NO_CHANGE Then
            m_bSetNewEffectiveDate = False
            If szEffectiveDate = EFFECTIVE_NOW Then
                m_dtNewEffectiveDate = m_dtEffectiveNowDate
            Else
                m_dtNewEffectiveDate = Date.Parse(szEffectiveDate)
            End If
        Else
            m_bSetNewEffectiveDate = True
            If szNewEffectiveDate = EFFECTIVE_NOW Then
                m_bNewEffectiveDateIsNow = True
                m_dtNewEffectiveDate = m_dtEffectiveNowDate
            Else
                m_bNewEffectiveDateIsNow = False
                m_dtNewEffectiveDate = Date.Parse(szNewEffectiveDate)
            End If
        End If

        ' No change and never both reset the expires date to the next-month placeholder.
        If szNewExpiresDate = NO_CHANGE Then
            m_bSetNewExpiresDate = False
            m_bNewExpiresDateIsNever = True
            m_dtNewExpiresDate = FirstDayNextMonth()
        Else
            m_bSetNewExpiresDate = True
            If szNewExpiresDate = NEVER_EXPIRES Then
                m_bNewExpiresDateIsNever = True
                m_dtNewExpiresDate = FirstDayNextMonth()
            Else
                m_bNewExpiresDateIsNever = False
                m_dtNewExpiresDate = Date.Parse(szNewExpiresDate)
            End If
        End If
    End Sub

    Public Sub CopyFrom(ByRef obj As SelectionAttributeModification)
        m_bSetNewEffectiveDate = obj.m_bSetNewEffectiveDate
        m_bNewEffectiveDateIsNow = obj.m_bNewEffectiveDateIsNow
        m_dtNewEffectiveDate = obj.m_dtNewEffectiveDate
        m_bSetNewExpiresDate = obj.m_bSetNewExpiresDate
        m_bNewExpiresDateIsNever = obj.m_bNewExpiresDateIsNever
        m_dtNewExpiresDate = obj.m_dtNewExpiresDate
    End Sub

    ''' <summary>
    ''' Gives midnight on the first day of the month after today. In December, month 13 rolls over
    ''' to January of the next year.
    ''' </summary>
    Public Shared Function FirstDayNextMonth() As DateTime
        Dim dt As DateTime = DateTime.Now
        Dim iMonth As Integer = dt.Month + 1
        Dim iYear As Integer = dt.Year

        If iMonth > 12 Then
            iMonth = 1
            iYear = iYear + 1
        End If

        Return New DateTime(iYear, iMonth, 1, 0, 0, 0)
    End Function
End Class
