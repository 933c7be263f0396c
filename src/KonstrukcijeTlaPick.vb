' Loads ground constructions from an OleDb database into an in-memory table of project name,
' construction name, id and description, and copies a ground construction. Pridobi lists every
' ground construction across projects, while PridobiTermo lists only those of the project held in
' skupni.idProjektTERMO. KopijaKonstrukcije first inserts a copy of the construction row into the
' currently selected project and zone, then takes the new key from skupni.PridobiIdent and copies
' the source's layers under that key. Every query runs on the shared connection con, and each
' failure is rethrown as a new Exception with a context line before the original message.
Imports System.Data.OleDb

Public Class KonstrukcijeTlaPick

    Inherits DataTable

    ''' <summary>
    ''' The column order must match the SELECT field order, because both loaders copy reader fields
    ''' into row cells by position.
    ''' </summary>
    Public Sub New()
        Dim clmn As DataColumn
        clmn = Columns.Add("Projekt", System.Type.GetType("System.String"))
        clmn = Columns.Add("Naziv", System.Type.GetType("System.String"))
        clmn = Columns.Add("idKonstrukcijaTla", System.Type.GetType("System.Int32"))
        clmn.AllowDBNull = False
        clmn = Columns.Add("Opis", System.Type.GetType("System.String"))

    End Sub
    ''' <summary>
    ''' Replaces the table contents with the ground constructions of every project, sorted by
    ''' project name.
    ''' </summary>
    Public Sub Pridobi()
        Dim sqlCmd As String
        Dim da As OleDbDataReader = Nothing
        Dim cmd As OleDbCommand
        Dim prmVrstaKonstrukcije As OleDbParameter

        sqlCmd = "SELECT b.Stavba as Projekt, a.Naziv, a.idKonstrukcijaTla FROM (KonstrukcijaTla AS a INNER JOIN Projekt AS b ON a.idProjekt = b.idProjekt) INNER JOIN TipKonstrukcije AS c ON a.idTipKonstrukcije = c.idTipKonstrukcije WHERE c.idVrstaKonstrukcije = ? ORDER by b.Stavba"


        cmd = New OleDbCommand(sqlCmd, con)
        ' OleDb binds "?" placeholders by position, not by name, so the parameters must be added
        ' in the order the placeholders appear.
        prmVrstaKonstrukcije = cmd.Parameters.Add("idVrstaKonstrukcije", OleDbType.Integer)
        prmVrstaKonstrukcije.Value = cKonstrukcija.eVrstaKonstrukcije.Tla

        Dim dr As DataRow
        Dim i As Short
        ' Clearing first makes a repeated call replace the rows instead of appending to them.
        Rows.Clear()
        Try
            da = cmd.ExecuteReader()
            If da.HasRows Then
                Do While da.Read()
                    dr = NewRow()
                    ' The query returns three fields, so only indexes 0 to 2 are filled (Count 4
                    ' minus 2), and Opis is left unset in every row.
                    For i = 0 To Columns.Count - 2
                        dr(i) = da.GetValue(i)
                    Next
                    Rows.Add(dr)
                Loop
            End If
        Catch ex As System.Exception
            Throw New Exception("Get construction floor for selection" & vbLf & ex.Message)
        Finally
            If da IsNot Nothing Then da.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Works like Pridobi but keeps only the ground constructions of project skupni.idProjektTERMO,
    ''' also returns the description, and sorts by construction name.
    ''' </summary>
    Public Sub PridobiTermo()
        Dim sqlCmd As String
        Dim da As OleDbDataReader = Nothing
        Dim cmd As OleDbCommand
        Dim prmProjekt As OleDbParameter
        Dim prmVrstaKonstrukcije As OleDbParameter

        sqlCmd = "SELECT b.Stavba as Projekt, a.Naziv, a.idKonstrukcijaTla, a.Opis" & _
                     " FROM (KonstrukcijaTla AS a INNER JOIN Projekt AS b ON a.idProjekt = b.idProjekt) INNER " & _
                     "JOIN TipKonstrukcije AS c ON a.idTipKonstrukcije = c.idTipKonstrukcije " & _
                     "WHERE c.idVrstaKonstrukcije = ? and a.idProjekt = ? ORDER by a.Naziv"

        cmd = New OleDbCommand(sqlCmd, con)
        prmVrstaKonstrukcije = cmd.Parameters.Add("idVrstaKonstrukcije", OleDbType.Integer)
        prmVrstaKonstrukcije.Value = cKonstrukcija.eVrstaKonstrukcije.Tla
        ' This is added second because the project placeholder comes after the construction type
        ' placeholder in the WHERE clause.
        prmProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prmProjekt.Value = skupni.idProjektTERMO

        Dim dr As DataRow
        Dim i As Short
        Rows.Clear()
        Try
            da = cmd.ExecuteReader()
            If da.HasRows Then
                Do While da.Read()
                    dr = NewRow()
                    ' Here the query returns all four fields, so all four columns are filled by
                    ' position.
                    For i = 0 To Columns.Count - 1
                        dr(i) = da.GetValue(i)
                    Next
                    Rows.Add(dr)
                Loop
            End If
        Catch ex As System.Exception
            Throw New Exception("Get construction floor for selection" & vbLf & ex.Message)
        Finally
            If da IsNot Nothing Then da.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Kopiranje konstrukcije za izbrani projekt in cono.
    ''' </summary>
    ''' <returns>ID nove konstrukcije za primer, če bo treba kaj s tem početi.</returns>
    Public Function KopijaKonstrukcije(ByVal idkonstrukcija As Integer, ByVal novNaziv As String) As Integer
        Try
            Call NarediKopijoKonstrukcijeTla(idkonstrukcija, novNaziv)
            ' The new row's key is needed before the layers can be copied, so the row insert must
            ' run first and this value is passed on to the layer copy.
            Dim idNovaKonstrukcijaTla As Integer = skupni.PridobiIdent()
            Call NarediKopijeSlojev(idkonstrukcija, idNovaKonstrukcijaTla)

            Return idNovaKonstrukcijaTla
        Catch ex As Exception
            Throw New Exception("Ground Construction Copy" & vbLf & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Copies every stored field of the source row, including the analysis values, but replaces the
    ''' name, zone and project with novNaziv and the selected zone and project. If no row has the
    ''' given id, nothing is inserted and no error is raised.
    ''' </summary>
    Private Sub NarediKopijoKonstrukcijeTla(ByVal idkonstrukcija As Integer, ByVal novNaziv As String)
        Dim sqlCmd As String
        Dim cmd As OleDbCommand
        Dim prmCona, prmProjekt, prmId, prmNaziv As OleDbParameter
        'Zamenjan klavzularni select v navadnega da se lahko norme analize prekopirajo in ne nastavljajo na neumnih privzetih vrednostih
        sqlCmd = "INSERT INTO KonstrukcijaTla ( Naziv, Povrsina, idTipKonstrukcije, Obseg, DebelinaZidu, " & _
        "PrevodnostTal, GlobinaIzolacije, DebelinaIzolacije, PrevodnostIzolacije, GlobinaKleti, TempMedij, " & _
        "idCona, idProjekt, Status, Ucalc, AnalizaOK, b, VnosU, VnosUSloji ) " & _
        "SELECT ?, a.Povrsina, a.idTipKonstrukcije, a.Obseg, a.DebelinaZidu, " & _
        "a.PrevodnostTal, a.GlobinaIzolacije, a.DebelinaIzolacije, a.PrevodnostIzolacije, a.GlobinaKleti, a.TempMedij, " & _
        "? , ?, a.Status, a.Ucalc, a.AnalizaOK, a.b, a.VnosU, a.VnosUSloji FROM KonstrukcijaTla a Where idKonstrukcijaTla  = ?"

        cmd = New OleDbCommand(sqlCmd, con)
        ' The parameters are added in placeholder order: name, zone, project, then the source id
        ' in the WHERE clause.
        prmNaziv = cmd.Parameters.Add("Naziv", OleDbType.VarChar, 50)
        prmNaziv.Value = novNaziv
        prmCona = cmd.Parameters.Add("idCona", OleDbType.Integer, 4)
        prmCona.Value = izbranaCona.Id
        prmProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer, 4)
        prmProjekt.Value = izbraniProjekt.Id
        prmId = cmd.Parameters.Add("idKonstrukcijaTla", OleDbType.Integer, 4)
        prmId.Value = idkonstrukcija

        Try
            cmd.ExecuteNonQuery()

        Catch ex As System.Exception
            Throw New Exception("Copy construction" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Vrne id zadnje zapisane konstrukcije v bazo.
    ''' </summary>
    ''' <returns>Id zadnje konstrukcije vpisane v bazo</returns>
    Private Function PridobiIdNoveKonstrukcijeTla(ByVal novNaziv As String) As Integer
        ' Looks up a ground construction id by name within the selected zone and project.
        Dim sqlCmd As String
        Dim idKonstrukcija As Integer = 0
        Dim cmd As OleDbCommand
        Dim prmCona As OleDbParameter
        Dim prmProjekt As OleDbParameter
        Dim prmNaziv As OleDbParameter

        sqlCmd = "SELECT idKonstrukcijaTla from KonstrukcijaTla WHERE Naziv =? AND idCona=? AND idProjekt=? "
        cmd = New OleDbCommand(sqlCmd, con)
        prmNaziv = cmd.Parameters.Add("Naziv", OleDbType.VarChar, 50)
        prmNaziv.Value = novNaziv
        prmCona = cmd.Parameters.Add("idCona", OleDbType.Integer)
        prmCona.Value = izbranaCona.Id
        prmProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prmProjekt.Value = izbraniProjekt.Id

        Try
            ' ExecuteScalar returns the first column of the first row, so a missing match gives
            ' Nothing, which CInt turns into 0. With several rows of the same name, which id comes
            ' back is not fixed, because the query has no ORDER BY.
            idKonstrukcija = CInt(cmd.ExecuteScalar())
        Catch ex As System.Exception
            Throw New Exception("Get new ground construction ID" & vbLf & ex.Message)
        End Try
        Return idKonstrukcija
    End Function

    ''' <summary>
    ''' Kopija slojev materialov v prekopirani stavbi. Idji konstrukcij so drugačni, idji materialov ostanejo enaki.
    ''' </summary>
    ''' <param name="oldIdKonstrukcija">Id konstrukcije, ki smo jo prekopirali.</param>
    ''' <param name="novIdKonstrukcijaTla">Id nove konstrukcije tal v bazi.</param>
    Private Sub NarediKopijeSlojev(ByVal oldIdKonstrukcija As Integer, ByVal novIdKonstrukcijaTla As Integer)
        ' Copies only the source layers with idMode 1 and attaches them to the new construction.
        ' Material, group, thickness, position and the analysis flags keep their values.
        Dim sqlCmd As String
        Dim cmd As OleDbCommand
        ' enači se nov id materiala na enako kot je bil prej, torej identične plasti potem če se shrani se prefarba v material.
        sqlCmd = "INSERT INTO Sloj ( idKonstrukcija, idMode, idMaterial, idSkupinaMat, Debelina, Pozicija, AnalT, AnalP ) " & _
        "SELECT ? as NovId, a.idMode, a.idMaterial, a.idSkupinaMat, a.Debelina, a.Pozicija, a.AnalT, a.AnalP FROM Sloj a WHERE a.idMode=1 AND a.idKonstrukcija=?"
        cmd = New OleDbCommand(sqlCmd, con)
        ' NovId fills the first placeholder in the select list, and the old id fills the one in
        ' the WHERE clause, so the parameters are added in that order.
        Dim prmNovIdKonstrukcija As OleDbParameter = cmd.Parameters.Add("NovId", OleDbType.Integer, 4)
        prmNovIdKonstrukcija.Value = novIdKonstrukcijaTla
        Dim prmIdKonstrukcija As OleDbParameter = cmd.Parameters.Add("idKonstrukcijaTla", OleDbType.Integer, 4)
        prmIdKonstrukcija.Value = oldIdKonstrukcija

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Copy ground construction" & vbLf & ex.Message)
        End Try
    End Sub

End Class
