' Stand-in for java.sql (DriverManager, Connection, Driver) and the JDBC driver classes the add-in registers (jTDS, Oracle, SQLite JDBC): DriverManager hands a URL to the registered driver whose acceptsURL takes it, else refuses it ("No suitable driver"); the SQLite driver opens a jdbc:sqlite:<file> URL's file through Microsoft.Data.Sqlite (SQLitePCLRaw's e_sqlite3, which loads under Mono); the jTDS and Oracle drivers' servers are not here, so they refuse with an SQLException.

Namespace java.sql

    Public Class SQLException
        Inherits System.Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Interface Driver
        Function acceptsURL(url As String) As Boolean
        Function connect(url As String, info As java.util.Properties) As Connection
    End Interface

    ''' <summary>An open database connection. Only the SQLite kind can be had here.</summary>
    Public Class Connection
        Friend ReadOnly Db As System.Data.Common.DbConnection
        Friend Sub New(db As System.Data.Common.DbConnection)
            Me.Db = db
        End Sub
        Public Sub close()
            Db.Dispose()
        End Sub
    End Class

    Public NotInheritable Class DriverManager
        Private Shared ReadOnly _drivers As New System.Collections.Generic.List(Of Driver)
        Private Sub New()
        End Sub
        Public Shared Sub registerDriver(driver As Driver)
            SyncLock _drivers
                If Not _drivers.Contains(driver) Then _drivers.Add(driver)
            End SyncLock
        End Sub
        Public Shared Function getConnection(url As String, user As String, password As String) As Connection
            Dim p As New java.util.Properties()
            If user IsNot Nothing Then p.setProperty("user", user)
            If password IsNot Nothing Then p.setProperty("password", password)
            Return Open(url, p)
        End Function
        Public Shared Function getConnection(url As String, info As java.util.Properties) As Connection
            Return Open(url, If(info, New java.util.Properties()))
        End Function

        ''' <summary>Asks the registered drivers in turn, as Java does; the first whose acceptsURL takes the URL connects.</summary>
        Private Shared Function Open(url As String, info As java.util.Properties) As Connection
            If url Is Nothing Then Throw New SQLException("The url cannot be null")
            Dim driver As Driver
            SyncLock _drivers
                driver = _drivers.FirstOrDefault(Function(d) d.acceptsURL(url))
            End SyncLock
            If driver Is Nothing Then Throw New SQLException("No suitable driver found for " & url)
            Return driver.connect(url, info)
        End Function
    End Class

End Namespace

Namespace net.sourceforge.jtds.jdbc
    ''' <summary>jTDS (SQL Server) driver: its servers are not here, so it refuses to connect.</summary>
    Public Class Driver
        Implements java.sql.Driver
        Public Function acceptsURL(url As String) As Boolean Implements java.sql.Driver.acceptsURL
            Return url IsNot Nothing AndAlso url.StartsWith("jdbc:jtds:", StringComparison.OrdinalIgnoreCase)
        End Function
        Public Function connect(url As String, info As java.util.Properties) As java.sql.Connection Implements java.sql.Driver.connect
            Throw New java.sql.SQLException("SQL Server is not reachable from this machine: no connection can be made to " & url)
        End Function
    End Class
End Namespace

Namespace oracle.jdbc.driver
    ''' <summary>Oracle thin driver: its servers are not here, so it refuses to connect.</summary>
    Public Class OracleDriver
        Implements java.sql.Driver
        Public Function acceptsURL(url As String) As Boolean Implements java.sql.Driver.acceptsURL
            Return url IsNot Nothing AndAlso url.StartsWith("jdbc:oracle:", StringComparison.OrdinalIgnoreCase)
        End Function
        Public Function connect(url As String, info As java.util.Properties) As java.sql.Connection Implements java.sql.Driver.connect
            Throw New java.sql.SQLException("Oracle is not reachable from this machine: no connection can be made to " & url)
        End Function
    End Class
End Namespace

Namespace org.sqlite
    ''' <summary>SQLite JDBC driver, backed by Microsoft.Data.Sqlite.</summary>
    Public Class JDBC
        Implements java.sql.Driver
        Private Shared _providerSet As Boolean
        Public Function acceptsURL(url As String) As Boolean Implements java.sql.Driver.acceptsURL
            Return url IsNot Nothing AndAlso url.StartsWith("jdbc:sqlite:", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Opens the file of a jdbc:sqlite:file URL; the property readOnly=true opens it read-only. A missing file is refused rather than created when read-only.</summary>
        Public Function connect(url As String, info As java.util.Properties) As java.sql.Connection Implements java.sql.Driver.connect
            Dim file As String = url.Substring("jdbc:sqlite:".Length)
            SyncLock GetType(JDBC)
                If Not _providerSet Then
                    ' The e_sqlite3 provider binds libe_sqlite3.so beside this assembly (Mono finds it there).
                    SQLitePCL.raw.SetProvider(New SQLitePCL.SQLite3Provider_e_sqlite3())
                    _providerSet = True
                End If
            End SyncLock
            Dim b As New Microsoft.Data.Sqlite.SqliteConnectionStringBuilder()
            b.DataSource = file
            Dim ro As Boolean = String.Equals(info.getProperty("readOnly"), "true", StringComparison.OrdinalIgnoreCase)
            b.Mode = If(ro, Microsoft.Data.Sqlite.SqliteOpenMode.ReadOnly, Microsoft.Data.Sqlite.SqliteOpenMode.ReadWriteCreate)
            Dim c As New Microsoft.Data.Sqlite.SqliteConnection(b.ToString())
            Try
                c.Open()
            Catch ex As Exception
                c.Dispose()
                Throw New java.sql.SQLException("Cannot open SQLite database " & file & ": " & ex.Message, ex)
            End Try
            Return New java.sql.Connection(c)
        End Function
    End Class
End Namespace
