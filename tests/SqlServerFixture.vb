Imports System.IO
''' <summary>
''' Starts the SQL Server stand-in with BEA.sql and sample.sql for the tests of the collection
''' "BEA" and ends it after them. The connection string "BEA" of App.config reaches it through the
''' hosts line for dbserver.example.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    Public Shared ReadOnly Verbindung As String = Configuration.ConfigurationManager.ConnectionStrings("BEA").ConnectionString
    Private ReadOnly m_Server As Process

    Public Sub New()
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(root.FullName, "stubs"))
            root = root.Parent
        End While
        Dim stubs = Path.Combine(root.FullName, "stubs", "SqlServer")
        Dim server = Directory.GetFiles(Path.Combine(stubs, "bin"), "SqlServer.dll", SearchOption.AllDirectories)(0)
        Dim info As New ProcessStartInfo("dotnet", String.Format("""{0}"" ""{1}"" ""{2}""", server,
            Path.Combine(root.FullName, "src", "DB", "BEA.sql"), Path.Combine(stubs, "sample.sql"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        m_Server = Process.Start(info)
        ' The stand-in writes one line once it listens.
        If m_Server.StandardOutput.ReadLine() Is Nothing Then Throw New Exception("The SQL Server stand-in did not start.")
        _FunktionDetail.Globals.conn.sConnectionString = Verbindung
        _FunktionDetail.Globals.sConnectionString = Verbindung
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Server.Kill()
        m_Server.WaitForExit()
    End Sub

End Class

<CollectionDefinition("BEA")>
Public Class BEACollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class
