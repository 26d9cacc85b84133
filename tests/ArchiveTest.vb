''' <summary>
''' Each test makes its own archive, points EcArch.ini at it and clicks "Avvia test" on Form1.
''' They share EcArch.ini beside the test assembly, so they stay in this one class.
''' </summary>
Public Class ArchiveTest

    ''' <summary>
    ''' Builds a fresh folder in the temp directory holding US_ARCH with the two SQLite databases,
    ''' and returns the outer folder, not US_ARCH.
    ''' </summary>
    Private Shared Function NewArchive(ByVal sUsLibrary As String, ByVal sEcDitte As String) As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(sFolder, "US_ARCH"))
        MakeDatabase(Path.Combine(sFolder, "US_ARCH", "UsLibrary.data"), sUsLibrary)
        MakeDatabase(Path.Combine(sFolder, "US_ARCH", "EcDitte.dat"), sEcDitte)
        Return sFolder
    End Function

    Private Shared Sub MakeDatabase(ByVal sFile As String, ByVal sSql As String)
        ' Without NoCreat the SQLite ODBC driver creates the file when it is missing.
        Using cn As New OdbcConnection("Driver=SQLite3;Database=" & sFile)
            cn.Open()
            ' Statements are split on every semicolon, so the SQL handed in must not carry one
            ' inside a literal.
            For Each sStatement As String In sSql.Split(";"c)
                Using cmd As New OdbcCommand(sStatement, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Function RunTest(ByVal sFolder As String) As String
        ' Written into the directory that IniGetPath reads, under the key ARCHDITTEUT; each call
        ' overwrites the previous test's setting.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EcArch.ini"), "ARCHDITTEUT=" & sFolder & vbCrLf)
        Using frm As New TestUsArch_Data.Form1
            ' PerformClick raises Click only on a control that can be selected, which needs the
            ' form shown.
            frm.Show()
            CType(frm.Controls("cmdTest"), Button).PerformClick()
            Return frm.Controls("txtLog").Text
        End Using
    End Function

    <Fact>
    Public Sub GoodArchive()
        Dim sFolder As String = NewArchive("CREATE TABLE Versione (Versione TEXT);INSERT INTO Versione VALUES ('3.2.1');CREATE TABLE Clienti (Nome TEXT);CREATE VIEW vClienti AS SELECT Nome FROM Clienti",
                                           "CREATE TABLE _DBInfo (Versione TEXT);INSERT INTO _DBInfo VALUES ('7.4')")
        Dim sLog As String = RunTest(sFolder)
        Dim sArch As String = Path.Combine(sFolder, "US_ARCH") & Path.DirectorySeparatorChar
        ' The view vClienti is left out of the expected table list, so only rows typed TABLE
        ' should be logged.
        Assert.Equal("Percorso archivio utente: " & vbCrLf & sArch & vbCrLf & vbCrLf &
                     "Apertura UsLibrary.data con Microsoft.ACE.OLEDB.12.0" & vbCrLf & "OK" & vbCrLf &
                     vbCrLf & "Estrazione versione:" & vbCrLf & "3.2.1" & vbCrLf &
                     vbCrLf & "Estrazione lista tabelle:" & vbCrLf & "Clienti" & vbCrLf & "Versione" & vbCrLf & vbCrLf &
                     "Apertura EcDitte.dat con Microsoft.Jet.OLEDB.4.0" & vbCrLf & "OK" & vbCrLf &
                     vbCrLf & "Estrazione versione:" & vbCrLf & "7.4" & vbCrLf, sLog)
    End Sub

    <Fact>
    Public Sub NoArchive()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(sFolder, "US_ARCH"))
        Dim sLog As String = RunTest(sFolder)
        ' Splitting on the marker gives one piece more than its occurrences, so five pieces plus
        ' one means five errors.
        Assert.Equal(5, sLog.Split({vbCrLf & "ERRORE: "}, StringSplitOptions.None).Length - 1)
        Assert.DoesNotContain("OK" & vbCrLf, sLog)
        ' The stub's NoCreat=1 makes a missing file fail to open instead of leaving an empty
        ' database behind.
        Assert.Empty(Directory.GetFiles(Path.Combine(sFolder, "US_ARCH")))
    End Sub

    <Fact>
    Public Sub VersionRules()
        ' The empty Versione table is expected to log Empty, and the NULL version in _DBInfo to
        ' log DBNULL.
        Dim sFolder As String = NewArchive("CREATE TABLE Versione (Versione TEXT)",
                                           "CREATE TABLE _DBInfo (Versione TEXT);INSERT INTO _DBInfo VALUES (NULL)")
        Dim sLog As String = RunTest(sFolder)
        Assert.Contains("Estrazione versione:" & vbCrLf & "Empty" & vbCrLf, sLog)
        Assert.Contains("Estrazione versione:" & vbCrLf & "DBNULL" & vbCrLf, sLog)
    End Sub

End Class
