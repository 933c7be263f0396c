''' <summary>
''' The main window: the navigation on the left (pnlLeft), the title line, and the view it opens in
''' pnlBody. Views reach it as Me.Parent.Parent.
''' </summary>
Public Class Osnovni

    Private projekti As cProjekt
    Private cone As cCona
    ''' <summary>The constructions view, kept so the analysis view can return to it.</summary>
    Public comKonstrukcije As cKonstrukcija
    Private konstrukcijeTla As cKonstrukcijaTla
    Private okna As cOkno
    Private izkaz As cIzkazStavbe
    Private analiza As cAnalizaStavba

    Private Sub Osnovni_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If skupni.con.State <> ConnectionState.Open Then skupni.con.Open()
        Dim zagon As New ZagonMetod()
        lProjekti_Click(lProjekti, e)
    End Sub

    ''' <summary>Shows a view in pnlBody and marks its navigation item.</summary>
    Private Sub PrikaziPogled(ByVal pogled As Control, ByVal postavka As cLabel)
        pnlBody.Controls.Clear()
        pogled.Dock = DockStyle.Fill
        pnlBody.Controls.Add(pogled)
        For Each c As Control In pnlLeft.Controls
            If TypeOf c Is cLabel Then CType(c, cLabel).Selected = c Is postavka
        Next
    End Sub

    ''' <summary>The views that need a project, or a zone, are reached once one is selected.</summary>
    Public Sub Osvezi()
        For Each c As Control In pnlLeft.Controls
            If c IsNot lProjekti Then c.Enabled = skupni.izbraniProjekt IsNot Nothing AndAlso (c Is lCone OrElse c Is lIzkaz OrElse c Is lAnaliza OrElse skupni.izbranaCona IsNot Nothing)
        Next
    End Sub

    Private Sub lProjekti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lProjekti.Click
        If projekti Is Nothing Then projekti = New cProjekt()
        PrikaziPogled(projekti, lProjekti)
        projekti.PrikaziProjekte()
        Osvezi()
    End Sub

    Private Sub lCone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lCone.Click
        If cone Is Nothing Then cone = New cCona()
        PrikaziPogled(cone, lCone)
        cone.PrikaziCone()
    End Sub

    Private Sub lKonstrukcije_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lOZunanje.Click, lOStrehe.Click, lOTla.Click, lONotranje.Click, lOPredeleni.Click, lOOvoj.Click
        If comKonstrukcije Is Nothing Then comKonstrukcije = New cKonstrukcija()
        comKonstrukcije.VrstaKonstrukcije = CType(sender, cLabel).Tag
        PrikaziPogled(comKonstrukcije, sender)
        comKonstrukcije.LoadIzbranaCona()
    End Sub

    Private Sub lOTlaTla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lOTlaTla.Click
        If konstrukcijeTla Is Nothing Then konstrukcijeTla = New cKonstrukcijaTla()
        konstrukcijeTla.VrstaKonstrukcije = cKonstrukcijaTla.eVrstaKonstrukcije.Tla
        PrikaziPogled(konstrukcijeTla, lOTlaTla)
        konstrukcijeTla.LoadIzbranaCona()
    End Sub

    Public Sub lOOknaVrata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lOOknaVrata.Click
        If okna Is Nothing Then okna = New cOkno()
        PrikaziPogled(okna, lOOknaVrata)
        okna.PrikaziOkna()
    End Sub

    Private Sub lIzkaz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lIzkaz.Click
        ' The view computes the selected project's summary when it is made.
        Try
            izkaz = New cIzkazStavbe()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return
        End Try
        PrikaziPogled(izkaz, lIzkaz)
        izkaz.NapolniIzkaz()
    End Sub

    Private Sub lAnaliza_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lAnaliza.Click
        analiza = New cAnalizaStavba()
        PrikaziPogled(analiza, lAnaliza)
    End Sub

End Class
