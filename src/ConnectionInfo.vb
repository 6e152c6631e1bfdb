''' <summary>
''' Groups a server address, port, username, password and login time text.
''' </summary>
Public Structure ConnectionInfo
    Public m_szServer As String
    Public m_nPort As Integer
    Public m_szUsername As String
    Public m_szPassword As String
    Public m_szLoginTime As String
End Structure
