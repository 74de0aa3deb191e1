''' <summary>
''' Process-wide state: the shared connection provider, connection settings, the acting employee's
''' number and paths.
''' </summary>
Module Globals

    Public Spaltendaten As New DataTable
    Public conn As New DB.clsConnectionProvider
    Public ConnectionFileName As String = ""
    Public sConnectionString As String
    Public Mitarbeiternr As Integer
    Public TmpFilepath As String

End Module
