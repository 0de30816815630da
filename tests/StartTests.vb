''' <summary>Start, Exit and closing the window, each in a program of its own.</summary>
Public Class StartTests

    Private ReadOnly LanguageFile As String = Path.Combine(Folder, "Language.dat")

    ''' <summary>
    ''' Writes a temporary .B26 file: record 1 holds the password, record 2 the master, then one
    ''' record for each key from 11 to 70.
    ''' </summary>
    Public Shared Function B26(ByVal Password As String, ByVal Master As String) As String
        ' The GUID keeps each call's file apart, and the space in the name is why the path is
        ' quoted on the command line.
        Dim file As String = Path.Combine(Path.GetTempPath, "start " & Guid.NewGuid.ToString("N") & ".B26")
        Dim lines As New List(Of String) From {"1;0;" & Password & ";1", "2;0;" & Master & ";1"}
        For key As Integer = 11 To 70
            ' Only keys 11 and 70 are enabled; key 11 becomes "11;1;+3933311;Alarm 11", read back
            ' below as TI1NS11 = "+3933311".
            lines.Add(key & If(key = 11 OrElse key = 70, ";1;+39333" & key & ";Alarm " & key, ";0;;"))
        Next
        IO.File.WriteAllText(file, String.Join(vbCrLf, lines) & vbCrLf)
        Return file
    End Function

    <Fact>
    Public Sub StartsInGermanWithoutLanguageFileAndExitWritesIt()
        ' With no language file, the window should show German, and File > Exit should write the
        ' file.
        File.Delete(LanguageFile)
        Dim shown As Dictionary(Of String, String) = Harness.Run("")
        Assert.Equal("Öffnen", shown("mnuApri"))
        Assert.Equal("Lingua= Deutsch" & vbCrLf, File.ReadAllText(LanguageFile))
    End Sub

    <Fact>
    Public Sub StartsInTheLanguageFileSLanguageAndClosingKeepsIt()
        File.WriteAllText(LanguageFile, "Lingua= Français" & vbCrLf)
        ' "close" makes Harness close the window instead of using File > Exit, and the file should
        ' stay unchanged.
        Dim shown As Dictionary(Of String, String) = Harness.Run("", "close")
        Assert.Equal("Ouvrir", shown("mnuApri"))
        Assert.Equal("Lingua= Français" & vbCrLf, File.ReadAllText(LanguageFile))
    End Sub

    <Fact>
    Public Sub OpensTheB26FileGivenOnTheCommandLine()
        Dim shown As Dictionary(Of String, String) = Harness.Run("""" & B26("4321", "+39347123456") & """")
        Assert.Equal("4321", shown("Txpw"))
        Assert.Equal("+39347123456", shown("TxMaster"))
        Assert.Equal("True", shown("CI11S1"))
        Assert.Equal("+3933311", shown("TI1NS11"))
        Assert.Equal("Alarm 11", shown("TI1TS11"))
        ' Key 70 shows up on the inputs tab as CI60S5 and TI6TS50.
        Assert.Equal("True", shown("CI60S5"))
        Assert.Equal("Alarm 70", shown("TI6TS50"))
    End Sub

End Class
