''' <summary>The program's start: start screen, update check, version check, main window.</summary>
Public Class ZagonTest

    Private Shared Sub Pocakaj(ByVal pogoj As Func(Of Boolean))
        ' Polls pogoj for up to 20 seconds while pumping messages; on timeout it returns silently
        ' and the assertion that follows reports the failure.
        Dim konec As Date = Now.AddSeconds(20)
        While Not pogoj() AndAlso Now < konec
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub StartOpensTheMainWindowAfterTheUpdateCheckFails()
        Pomoc.ZapriOkna()
        Baza.NovaBaza()
        Dim zacetni As New ZacetniEkran()
        zacetni.Show()
        ' The panel stays disabled until the update check has finished.
        Assert.False(zacetni.Panel1.Enabled)
        Pocakaj(Function() zacetni.Panel1.Enabled)
        Assert.True(zacetni.checkFail)

        ' Clicking the enabled panel closes the start screen and opens the main window, with the
        ' database connection left open.
        Pomoc.Klikni(zacetni, "Panel1_Click")

        Assert.True(zacetni.IsDisposed)
        Dim osnovni As Osnovni = Application.OpenForms.OfType(Of Osnovni)().Single()
        Assert.Equal(ConnectionState.Open, skupni.con.State)
        osnovni.Close()
    End Sub

    <Fact>
    Public Sub StartRunsTheUpdateToolWhenTheDatabaseVersionDiffers()
        Dim mapa As String = AppDomain.CurrentDomain.BaseDirectory
        Pomoc.ZapriOkna()
        ' The database file is created in the application's base directory and marked with an
        ' older version than the one the start expects.
        Baza.NovaBaza(IO.Path.Combine(mapa, "BravoLor.db"))
        Baza.Vrednost("UPDATE Verzija SET DBversion = '0.9.0'")
        ' The current directory is pointed at the same folder, so relative paths used during start
        ' resolve to where the database lies.
        Environment.CurrentDirectory = mapa
        Dim zacetni As New ZacetniEkran()
        zacetni.Show()
        Pocakaj(Function() zacetni.Panel1.Enabled)

        Pomoc.Klikni(zacetni, "Panel1_Click")

        ' The update run during start must have brought the stored version to 1.0.0.
        Assert.Equal("1.0.0", Baza.Vrednost("SELECT DBversion FROM Verzija"))
        Application.OpenForms.OfType(Of Osnovni)().Single().Close()
    End Sub

End Class
