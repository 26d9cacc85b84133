' Reports on the user's archive databases when the test button is clicked, writing each result to
' txtLog. It builds the archive folder path from an ini setting, then opens two databases in turn:
' one with the ACE provider and one with the Jet provider. For each database it reads one version
' value through a forward-only reader. For the first database it also lists its tables. Each step
' has its own Try block, so a failure is logged as "ERRORE" and the following steps still run. The
' reader variable is shared by both version reads and is closed after each one.
Imports EcLib2.Valvano
Imports System.Data.OleDb

Public Class Form1

#Region "Test sul DB UsArch"
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        Dim PathArchUtente As String = String.Empty
        Dim dtrMyDataReader As OleDbDataReader = Nothing
        Dim sSql As String = String.Empty
        Dim sErrore As String = String.Empty
        Dim dTable As DataTable
        Dim drRow As DataRow

        txtLog.Text &= "Percorso archivio utente: " & vbCrLf
        ' The folder is the ini value for ARCHDITTEUT with US_ARCH appended, passed through
        ' AddSlash so the database file names below can be concatenated onto it directly.
        PathArchUtente = EcSystem.AddSlash(EcSystem.IniGetPath("EcArch.ini", "ARCHDITTEUT", "") & "US_ARCH")
        txtLog.Text &= PathArchUtente & vbCrLf

        txtLog.Text &= vbCrLf

        ' ******************************************************************************************************
        ' Test apertura database UsLibrary.data con driver "Microsoft.ACE.OLEDB.12.0"
        ' ******************************************************************************************************
        Using cnDB As New OleDbConnection
            ' The Using block disposes the connection at its end, even when the open below failed.
            txtLog.Text &= "Apertura UsLibrary.data con Microsoft.ACE.OLEDB.12.0" & vbCrLf
            Try
                ' A True result means the open failed, and the message is left in sErrore.
                If EcDataObj.EcDatabase(cnDB, "Microsoft.ACE.OLEDB.12.0", PathArchUtente & "UsLibrary.data", "admin", "<DB_PASSWORD>", sErrore) Then
                    Throw New Exception(sErrore)
                End If
                txtLog.Text &= "OK" & vbCrLf

            Catch ex As Exception
                txtLog.Text &= "ERRORE: " & ex.Message & vbCrLf
            End Try

            txtLog.Text &= vbCrLf & "Estrazione versione:" & vbCrLf
            Try
                ' "Empty" is what gets logged when the query returns no rows, while a null
                ' Versione value is logged as "DBNULL".
                Dim sVersione As String = "Empty"
                sSql = "SELECT Versione FROM Versione"
                If EcDataObj.EcForwardOnly(dtrMyDataReader, sSql, cnDB, sErrore) Then
                    Throw New Exception(sErrore)
                End If
                If dtrMyDataReader.Read Then
                    sVersione = EcBase.NullDef(dtrMyDataReader("Versione"), "DBNULL")
                End If
                ' The reader is closed here on success and again in the Catch, because the same
                ' variable is reused for the second database's query.
                EcDataObj.EcObjClose(dtrMyDataReader)
                txtLog.Text &= sVersione & vbCrLf
            Catch ex As Exception
                txtLog.Text &= "ERRORE: " & ex.Message & vbCrLf
                EcDataObj.EcObjClose(dtrMyDataReader)
            End Try

            txtLog.Text &= vbCrLf & "Estrazione lista tabelle:" & vbCrLf
            Try
                ' Four Nothing restrictions request every table regardless of catalog, schema,
                ' name or type. In the returned rows, column 2 is TABLE_NAME and column 3 is
                ' TABLE_TYPE.
                dTable = cnDB.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, Nothing})
                For Each drRow In dTable.Rows
                    ' Only ordinary and linked tables are logged, so rows typed as views or system
                    ' tables are skipped.
                    If drRow(3) = "LINK" OrElse drRow(3) = "TABLE" Then
                        txtLog.Text &= drRow(2) & vbCrLf
                    End If
                Next
            Catch ex As Exception
                txtLog.Text &= "ERRORE: " & ex.Message & vbCrLf
            End Try

        End Using

        txtLog.Text &= vbCrLf

        ' ******************************************************************************************************
        ' Apertura database EcDitte.dat con driver "Microsoft.Jet.OLEDB.4.0"
        ' ******************************************************************************************************
        Using cnDB2 As New OleDbConnection
            txtLog.Text &= "Apertura EcDitte.dat con Microsoft.Jet.OLEDB.4.0" & vbCrLf
            Try
                ' The Jet open passes an empty user name, unlike the ACE open above, which passes
                ' "admin".
                If EcDataObj.EcDatabase(cnDB2, "Microsoft.Jet.OLEDB.4.0", PathArchUtente & "EcDitte.dat", "", "<ARCHIVE_PASSWORD>", sErrore) Then
                    Throw New Exception(sErrore)
                End If
                txtLog.Text &= "OK" & vbCrLf

            Catch ex As Exception
                txtLog.Text &= "ERRORE: " & ex.Message & vbCrLf
            End Try

            txtLog.Text &= vbCrLf & "Estrazione versione:" & vbCrLf
            Try
                Dim sVersione As String = "Empty"
                ' This database keeps its version in _DBInfo rather than in a Versione table.
                sSql = "SELECT Versione FROM _DBInfo"
                ' True again means failure, with the message in sErrore.
                If EcDataObj.EcForwardOnly(dtrMyDataReader, sSql, cnDB2, sErrore) Then
                    Throw New Exception(sErrore)
                End If
                If dtrMyDataReader.Read Then
                    sVersione = EcBase.NullDef(dtrMyDataReader("Versione"), "DBNULL")
                End If
                EcDataObj.EcObjClose(dtrMyDataReader)
                txtLog.Text &= sVersione & vbCrLf
            Catch ex As Exception
                txtLog.Text &= "ERRORE: " & ex.Message & vbCrLf
                EcDataObj.EcObjClose(dtrMyDataReader)
            End Try

        End Using
    End Sub
#End Region

End Class
