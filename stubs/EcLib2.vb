' Stand-in for the EcLib2 library, which is not to be had here: only the members that
' Form1 calls, written from their callers.
Imports System.Data.OleDb

Namespace Global.EcLib2.Valvano

    Public Class EcSystem

        ''' <summary>The path ending with the directory separator.</summary>
        Public Shared Function AddSlash(ByVal sPath As String) As String
            If sPath.EndsWith(Path.DirectorySeparatorChar) Then Return sPath
            Return sPath & Path.DirectorySeparatorChar
        End Function

        ''' <summary>
        ''' The value of the line "key=value" of an ini file in the program's folder, as a folder
        ''' path ending with a separator; the default when the file, the key or the value is missing.
        ''' </summary>
        Public Shared Function IniGetPath(ByVal sIniFile As String, ByVal sKey As String, ByVal sDefault As String) As String
            Dim sFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sIniFile)
            If Not File.Exists(sFile) Then Return sDefault
            For Each sLine As String In File.ReadAllLines(sFile)
                Dim i As Integer = sLine.IndexOf("="c)
                If i > 0 AndAlso String.Compare(sLine.Substring(0, i).Trim, sKey, True) = 0 Then
                    Dim sValue As String = sLine.Substring(i + 1).Trim
                    If sValue <> "" Then Return AddSlash(sValue)
                End If
            Next
            Return sDefault
        End Function
    End Class

    Public Class EcDataObj

        ''' <summary>Opens the connection on the file; True when it failed, with the message.</summary>
        Public Shared Function EcDatabase(ByVal cn As OleDbConnection, ByVal sProvider As String, ByVal sFile As String, ByVal sUser As String, ByVal sPassword As String, ByRef sMessage As String) As Boolean
            Try
                cn.ConnectionString = "Provider=" & sProvider & ";Data Source=" & sFile & ";User ID=" & sUser & ";Jet OLEDB:Database Password=" & sPassword
                cn.Open()
                Return False
            Catch ex As Exception
                sMessage = ex.Message
                Return True
            End Try
        End Function

        ''' <summary>Runs the SQL and hands back its reader; True when it failed, with the message.</summary>
        Public Shared Function EcForwardOnly(ByRef dtrReader As OleDbDataReader, ByVal sSql As String, ByVal cn As OleDbConnection, ByRef sMessage As String) As Boolean
            Try
                dtrReader = New OleDbCommand(sSql, cn).ExecuteReader()
                Return False
            Catch ex As Exception
                sMessage = ex.Message
                Return True
            End Try
        End Function

        Public Shared Sub EcObjClose(ByRef dtrReader As OleDbDataReader)
            If dtrReader IsNot Nothing Then
                dtrReader.Close()
                dtrReader = Nothing
            End If
        End Sub
    End Class

    Public Class EcBase

        Public Shared Function NullDef(ByVal oValue As Object, ByVal oDefault As Object) As Object
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return oDefault
            Return oValue
        End Function
    End Class

End Namespace
