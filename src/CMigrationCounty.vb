' Holds a m_szFIPS string together with a migration date, both set once by the constructor.
Imports System

Public Class CMigrationCounty
    Public m_szFIPS As String
    Public m_dtMigrationDate As DateTime

    Public Sub New(ByVal szFIPS As String, ByVal dtMigrationDate As DateTime)
        m_szFIPS = szFIPS
        m_dtMigrationDate = dtMigrationDate
    End Sub
End Class
