' Runs a street lookup on a worker thread. StreetSearchParam carries the inputs, AppData and the
' outputs. Start stores it and launches Run, which calls PerformSearch, records success in the
' same object and raises Stopped. PerformSearch sends text commands through m_Newtin.GetCommand
' and splits the semicolon-separated reply, whose first field is OK on success. It keeps the
' remaining fields as sorted results.
Imports System.Threading
Public Class StreetSearchParam
    Public m_AppData As AppData = Nothing
    Public m_szState As String = ""
    Public m_szCounty As String = ""
    Public m_szPlace As String = ""
    Public m_szAddress As String = ""
    Public m_szStreet As String = ""
    Public m_szCross As String = ""
    Public m_bSuccess As Boolean = False
    Public m_szLastError As String = ""
    ''' <summary>
    ''' PerformSearch sets this to the reply fields after the leading OK, sorted.
    ''' </summary>
    Public m_Results As ArrayList = Nothing
End Class

Public Class QuickMapSearchThread

    Public Event StatusUpdate(ByVal szStatus As String)
    Public Event Started()
    Public Event Stopped(ByVal bSuccess As Boolean)
    Dim m_Thread As Thread
    Public m_Param As StreetSearchParam = Nothing
    Public Sub Start(ByVal theParam As StreetSearchParam)
        m_Param = theParam

        Dim thrstart As New ThreadStart(AddressOf Run)
        m_Thread = New Thread(thrstart)
        m_Thread.Name = "QuickMapSearchThread"
        m_Thread.Start()
    End Sub
    Public Sub Run()
        Dim bSuccess As Boolean = False
        RaiseEvent Started()
        Try
            bSuccess = PerformSearch()
        Catch e As Exception
            ' The exception message is stored in the shared parameters instead of being rethrown,
            ' and the search counts as failed.
            m_Param.m_szLastError = e.Message
            bSuccess = False
        End Try
		m_Param.m_bSuccess = bSuccess
        RaiseEvent Stopped(bSuccess)
    End Sub


	Function PerformSearch() As Boolean
		RaiseEvent StatusUpdate(m_Param.m_szStreet)
		Dim abbr As New Abbr
		Dim szOutput As String = ""
		Dim aryResults() As String
		' Input with no space, or with any of the characters ? * # [ ], takes the attribute-search
		' path. All other input goes to the exact full-name lookup below.
		If m_Param.m_szStreet.IndexOf(" ") < 0 Or m_Param.m_szStreet.IndexOfAny("?*#[]".ToCharArray) >= 0 Then
			aryResults = m_Param.m_szStreet.Split(" ".ToCharArray)
			Dim szNumberOnly As String = ""
			' A single numeric token is searched as a street number. The loop rebuilds the reply
			' as OK; plus each name not already present, so OK;A;A;B becomes OK;A;B;.
			If aryResults.Length = 1 AndAlso IsNumeric(aryResults(0)) Then
				' Only a number search ...
				szOutput = m_Param.m_AppData.m_Newtin.GetCommand("QMBulk;searchattribs;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname;strnum='" & aryResults(0) & "' order by fullname;False", True)
				aryResults = szOutput.Split(";".ToCharArray)
				szOutput = "OK;"
				For n As Integer = 1 To aryResults.Length - 1
					If szOutput.IndexOf(";" & aryResults(n) & ";") = -1 Then
						szOutput &= aryResults(n) & ";"
					End If
				Next
			Else
				Dim szPattern As String = m_Param.m_szStreet
				' Without an explicit asterisk, the trimmed text is wrapped in asterisks, so Main
				' becomes *Main*. Single quotes are doubled for the command.
				If szPattern.IndexOf("*") = -1 Then
					szPattern = "*" & m_Param.m_szStreet.Trim & "*"
				End If
				szOutput = m_Param.m_AppData.m_Newtin.GetCommand("QMBulk;instrattribs;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname;fullname;" & abbr.Proper(szPattern).Replace("'", "''") & ";False;True", True)
			End If

			aryResults = szOutput.Split(";".ToCharArray)
			' A reply that holds only one field, has a status other than OK, or has a blank first
			' name is reported as not found.
			If aryResults.Length <= 1 OrElse aryResults(0) <> "OK" OrElse aryResults(1).Trim.Length <= 0 Then
				MsgBox(m_Param.m_szStreet & " not found!")
				Return False
			End If
			' Blank fields, such as the one after a trailing semicolon, are dropped before
			' sorting.
			m_Param.m_Results = New ArrayList(aryResults.Length)
			For n As Integer = 1 To aryResults.Length - 1
				If aryResults(n).Trim.Length > 0 Then m_Param.m_Results.Add(aryResults(n))
			Next
			m_Param.m_Results.Sort()
			Return True
		End If

		' Exact match on the name as returned by abbr.Proper, asking for the full name and the
		' four from/to address fields of each road shape.
		szOutput = m_Param.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & Replace(CStr(abbr.Proper(m_Param.m_szStreet)), "'", "''") & "';True", True)
		aryResults = szOutput.Split(";".ToCharArray)

		' A reply with no semicolon triggers one retry. The street is replaced by abbr.ful after
		' abbr.abbr processes it, so the caller also sees the changed name.
		If aryResults.Length = 1 Then
			' Try abbreviation for street ...
			abbr.abbr(m_Param.m_szStreet)
			m_Param.m_szStreet = abbr.ful
			RaiseEvent StatusUpdate(m_Param.m_szStreet)
			szOutput = m_Param.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & Replace(CStr(abbr.Proper(m_Param.m_szStreet)), "'", "''") & "';True", True)
			aryResults = szOutput.Split(";".ToCharArray)
		End If
		' When the first field is not OK, it becomes the error text as it stands.
		If aryResults(0) <> "OK" Then
			m_Param.m_szLastError = aryResults(0)
			Return False
		End If
		m_Param.m_Results = New ArrayList(aryResults.Length)
		For n As Integer = 1 To aryResults.Length - 1
			m_Param.m_Results.Add(aryResults(n))
		Next
		m_Param.m_Results.Sort()
		Return True
	End Function

    ''' <summary>
    ''' Same exact-name query and abbreviation retry as the final part of PerformSearch, without the
    ''' wildcard or street-number paths.
    ''' </summary>
    Function PerformSearch_OLD() As Boolean
        RaiseEvent StatusUpdate(m_Param.m_szStreet)
        Dim abbr As New Abbr
        Dim szOutput As String = m_Param.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & Replace(CStr(abbr.Proper(m_Param.m_szStreet)), "'", "''") & "';True", True)
        Dim aryResults() As String = szOutput.Split(";".ToCharArray)
        Dim n As Integer
        If aryResults.Length = 1 Then
            ' Try abbreviation for street ...
            abbr.abbr(m_Param.m_szStreet)
            m_Param.m_szStreet = abbr.ful
            RaiseEvent StatusUpdate(m_Param.m_szStreet)
            szOutput = m_Param.m_AppData.m_Newtin.GetCommand("QMcmd;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & Replace(CStr(abbr.Proper(m_Param.m_szStreet)), "'", "''") & "';True", True)
            aryResults = szOutput.Split(";".ToCharArray)
        End If
        If aryResults(0) <> "OK" Then
            m_Param.m_szLastError = aryResults(0)
            Return False
        End If
        m_Param.m_Results = New ArrayList(aryResults.Length)
        For n = 1 To aryResults.Length - 1
            m_Param.m_Results.Add(aryResults(n))
        Next
        m_Param.m_Results.Sort()
        Return True
    End Function

End Class
