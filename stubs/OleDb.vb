' Stand-in for OLE DB and the Access database engine, which Mono lacks: the file named by
' Data Source is a SQLite database, opened through System.Data.Odbc with the SQLite3 ODBC
' driver. SQLite has no password, so the one given is not checked. Compiled off Windows only.
Imports System.Data.Common
Imports System.Data.Odbc

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend cn As New OdbcConnection
        Private sConnectionString As String = String.Empty

        Public Property ConnectionString() As String
            Get
                Return sConnectionString
            End Get
            Set(ByVal value As String)
                Dim csb As New DbConnectionStringBuilder
                csb.ConnectionString = value
                ' NoCreat: a missing file is an error, and no empty database is made.
                cn.ConnectionString = "Driver=SQLite3;NoCreat=1;Database=" & csb("Data Source")
                sConnectionString = value
            End Set
        End Property

        Public Sub Open()
            cn.Open()
        End Sub

        ''' <summary>
        ''' Tables and views laid out as OLE DB's: TABLE_NAME in column 2, TABLE_TYPE in column 3.
        ''' Only the Tables schema is served, and the restrictions are not applied.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim dTable As New DataTable("Tables")
            For Each sColumn As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                dTable.Columns.Add(sColumn, GetType(String))
            Next
            Using cmd As New OdbcCommand("SELECT name, CASE WHEN name LIKE 'sqlite\_%' ESCAPE '\' THEN 'SYSTEM TABLE' ELSE upper(type) END FROM sqlite_master WHERE type IN ('table', 'view') ORDER BY name", cn)
                Using dtr As OdbcDataReader = cmd.ExecuteReader()
                    While dtr.Read
                        dTable.Rows.Add(Nothing, Nothing, dtr.GetString(0), dtr.GetString(1))
                    End While
                End Using
            End Using
            Return dTable
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            cn.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Private cmd As OdbcCommand

        Public Sub New(ByVal sSql As String, ByVal connection As OleDbConnection)
            cmd = New OdbcCommand(sSql, connection.cn)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(cmd.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private dtr As OdbcDataReader

        Friend Sub New(ByVal reader As OdbcDataReader)
            dtr = reader
        End Sub

        Public Function Read() As Boolean
            Return dtr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return dtr(name)
            End Get
        End Property

        Public Sub Close()
            dtr.Close()
        End Sub
    End Class

    Public Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

End Namespace
