Imports Microsoft.VisualBasic
Imports System
Public Module Variables
    ''' <summary>
    ''' Server, database and login that the web service joins into its SQL Server connection string.
    ''' </summary>
    Public NombreBD As String = "Garretec"
    Public PassBD As String = "YOUR_DB_PASSWORD"
    Public UserBD As String = "SQLAdmin"
    Public ServidorSQL As String = "127.0.0.1"

    Public TimeOutCommand As Integer = 60

End Module
