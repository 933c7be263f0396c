Imports System.Data.OleDb

''' <summary>
''' One thermal zone (table Cona). Its values live in pCona keyed by column name; the key "Cona" is
''' the zone's name (column Naziv). Loading adds the names of its use (NazivN, NazivNC, SifraN,
''' RefNaziv), construction class (NazivG, SifraG, KapacitetaG) and linked zone (PovezanaCona).
''' </summary>
Public Class Cona

    Private pId As Integer = -1
    Private pCona As New Hashtable
    Private pValid As Boolean = False
    Private pNov As Boolean = False
    Private pProjekt As Projekt

    ''' <summary>The stored columns in the order of the INSERT and UPDATE (idCona and idProjekt aside).</summary>
    Private Shared ReadOnly pStolpci() As String = Split("Naziv idNamembnost NetoVolumen BrutoVolumen NetoPovrsina " &
        "RefPovrsina Visina Sirina Dolzina stStanovanj stEtaz NotranjaTemp NotranjaTempP Prekinitve DanTemp DanTempP " &
        "UrDanTemp UrDanTempP NotranjiViri NotranjiViriP DanViri UrDanViri UrDanViriP MocRazsvetljava MocNaprave " &
        "MocStLjudi idNacinGradnje Vlaznost idPrezracevanje IzmZraka IzmZrakaP KolZraka KolZrakaP DanKolZraka " &
        "DanKolZrakaP UrDanPrezrac UrDanPrezracP IzmZraka50 LegaStavbe Zavetrovanost PredOgrevanje PredIzkoristek " &
        "IzkVracTop Vc VcP Tesnost idPovezanaCona Stanje")

    Public ReadOnly Property Id() As Integer
        Get
            Return pId
        End Get
    End Property

    Public ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property

    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pCona.Item(ime)
        End Get
        Set(ByVal value As Object)
            pCona.Item(ime) = value
        End Set
    End Property

    Public ReadOnly Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
    End Property

    ''' <summary>Use code and name, e.g. "111 Single-dwelling building".</summary>
    Public ReadOnly Property SifraNaziv() As String
        Get
            Return Trim(pCona("SifraN") & " " & pCona("NazivN"))
        End Get
    End Property

    ''' <summary>Internal heat capacity Cm (J/K): the construction class's value per m² times the net floor area.</summary>
    Public ReadOnly Property Kapaciteta() As Double
        Get
            Return CDbl(pCona("KapacitetaG")) * CDbl(pCona("NetoPovrsina"))
        End Get
    End Property

    ''' <summary>A new zone with default values; nothing is read or written until Shrani.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        pProjekt = projekt
        pNov = nov
        InitVrednosti()
    End Sub

    ''' <summary>Loads zone id. The id is taken as Object so that a DataRow value needs no CInt.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal id As Object)
        pProjekt = projekt
        pId = CInt(id)
        Pridobi()
    End Sub

    Public Sub Pridobi()
        Dim sql As String = "SELECT a.Naziv AS Cona, a." & String.Join(", a.", pStolpci.Skip(1)) &
            ", b.Naziv AS NazivN, b.NazivCona AS NazivNC, b.Sifra AS SifraN, b.RefNaziv, g.Naziv AS NazivG, " &
            "g.Sifra AS SifraG, g.Kapaciteta AS KapacitetaG, p.Naziv AS PovezanaCona " &
            "FROM ((Cona a LEFT JOIN Namembnost b ON a.idNamembnost = b.idNamembnost) " &
            "LEFT JOIN NacinGradnje g ON a.idNacinGradnje = g.idNacinGradnje) " &
            "LEFT JOIN Cona p ON a.idPovezanaCona = p.idCona WHERE a.idCona = ?"
        Dim cmd As New OleDbCommand(sql, con)
        cmd.Parameters.Add("idCona", OleDbType.Integer).Value = pId
        pValid = False
        Try
            Dim dr As OleDbDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                pCona.Clear()
                For i As Integer = 0 To dr.FieldCount - 1
                    pCona(dr.GetName(i)) = dr.GetValue(i)
                Next
                ' The joined names are empty, not NULL, when the zone has no use, class or link yet.
                For Each k As String In {"NazivN", "NazivNC", "SifraN", "RefNaziv", "NazivG", "SifraG", "PovezanaCona", "KapacitetaG"}
                    If IsDBNull(pCona(k)) Then pCona(k) = If(k = "KapacitetaG", CObj(0), "")
                Next
                pValid = True
            End If
            dr.Close()
        Catch ex As Exception
            Throw New Exception("Get zone" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>Inserts a new zone (and takes its id) or updates this one.</summary>
    Public Sub Shrani()
        Dim sql As String
        If pNov Then
            sql = "INSERT INTO Cona (" & String.Join(", ", pStolpci) & ", idProjekt) VALUES (" &
                String.Join(", ", Enumerable.Repeat("?", pStolpci.Length + 1)) & ")"
        Else
            sql = "UPDATE Cona SET " & String.Join(" = ?, ", pStolpci) & " = ? WHERE idCona = ?"
        End If
        Dim cmd As New OleDbCommand(sql, con)
        For Each s As String In pStolpci
            cmd.Parameters.Add(s, Tip(s)).Value = pCona(If(s = "Naziv", "Cona", s))
        Next
        cmd.Parameters.Add("id", OleDbType.Integer).Value = If(pNov, pProjekt.Id, pId)
        Try
            cmd.ExecuteNonQuery()
            If pNov Then
                pId = PridobiIdent()
                pNov = False
                pValid = True
            End If
        Catch ex As Exception
            Throw New Exception(If(pNov, "Insert zone", "Update zone") & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>Deletes the zone with what belongs to it: ground and other constructions with their
    ''' layers, windows, the outer shell and the thermal bridges.</summary>
    Public Sub Brisi()
        For Each sql As String In {"DELETE FROM Sloj WHERE idMode = 1 AND idKonstrukcija IN (SELECT idKonstrukcijaTla FROM KonstrukcijaTla WHERE idCona = ?)",
                "DELETE FROM KonstrukcijaTla WHERE idCona = ?",
                "DELETE FROM Sloj WHERE idMode = 0 AND idKonstrukcija IN (SELECT idKonstrukcija FROM Konstrukcija WHERE idCona = ?)",
                "DELETE FROM Konstrukcija WHERE idCona = ?", "DELETE FROM Okno WHERE idCona = ?", "DELETE FROM ZunanjiOvoj WHERE idCona = ?",
                "DELETE FROM ToplotniMost WHERE idCona = ?", "DELETE FROM Cona WHERE idCona = ?"}
            Dim cmd As New OleDbCommand(sql, con)
            cmd.Parameters.Add("idCona", OleDbType.Integer).Value = pId
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Throw New Exception("Delete zone" & vbLf & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>Flag i (construction kind − 1) of the zone's state: whether it has constructions of that kind.</summary>
    Public Sub setStanje(ByVal vrsta As Integer, ByVal stanje As Boolean)
        Dim s() As Char = CStr(pCona("Stanje")).PadRight(10, "0"c).ToCharArray()
        s(vrsta) = If(stanje, "1"c, "0"c)
        pCona("Stanje") = New String(s)
        If pNov Then Exit Sub
        Dim cmd As New OleDbCommand("UPDATE Cona SET Stanje = ? WHERE idCona = ?", con)
        cmd.Parameters.Add("Stanje", OleDbType.VarChar).Value = pCona("Stanje")
        cmd.Parameters.Add("idCona", OleDbType.Integer).Value = pId
        cmd.ExecuteNonQuery()
    End Sub

#Region "Default values"
    Private Sub InitVrednosti()
        For Each k As String In {"Cona", "NazivN", "NazivNC", "SifraN", "RefNaziv", "PovezanaCona"}
            pCona(k) = ""
        Next
        pCona("idNamembnost") = 0
        pCona("NetoVolumen") = 0
        pCona("Stanje") = "0000000000"
        InitOgrevane()
        InitNeogrevane()
    End Sub

    ''' <summary>Resets what only a heated zone has, ventilation included.</summary>
    Public Sub InitOgrevane()
        For Each k As String In {"BrutoVolumen", "NetoPovrsina", "RefPovrsina", "Visina", "Sirina", "Dolzina", "NotranjiViri",
                "NotranjiViriP", "DanViri", "MocRazsvetljava", "MocNaprave", "MocStLjudi", "idNacinGradnje", "KapacitetaG",
                "idPrezracevanje", "KolZraka", "KolZrakaP", "Vc", "VcP", "PredIzkoristek"}
            pCona(k) = 0
        Next
        pCona("stStanovanj") = 1
        pCona("stEtaz") = 1
        pCona("NotranjaTemp") = 20
        pCona("NotranjaTempP") = 26
        pCona("DanTemp") = 20
        pCona("DanTempP") = 26
        For Each k As String In {"UrDanTemp", "UrDanTempP", "UrDanViri"}
            pCona(k) = 24
        Next
        pCona("UrDanViriP") = 12
        pCona("Prekinitve") = False
        pCona("Vlaznost") = 65
        pCona("NazivG") = ""
        pCona("SifraG") = ""
        InitMehanskoPrezracevanje()
        InitMehanskoPrezracevanjeToplota()
        InitNaravnoPrezracevanje()
    End Sub

    ''' <summary>Resets what only an unheated zone has: its air tightness and the heated zone it is linked to.</summary>
    Public Sub InitNeogrevane()
        pCona("Tesnost") = 0
        pCona("idPovezanaCona") = 0
        pCona("PovezanaCona") = ""
    End Sub

    ''' <summary>Natural ventilation: 0.5 air changes an hour all day, winter and summer.</summary>
    Public Sub InitNaravnoPrezracevanje()
        For Each k As String In {"IzmZraka", "IzmZrakaP", "DanKolZraka", "DanKolZrakaP"}
            pCona(k) = 0.5
        Next
        pCona("UrDanPrezrac") = 24
        pCona("UrDanPrezracP") = 24
    End Sub

    ''' <summary>Mechanical ventilation: n50 = 3 /h, moderate shielding, more than one exposed facade, no pre-heating.</summary>
    Public Sub InitMehanskoPrezracevanje()
        pCona("IzmZraka") = 0.5
        pCona("IzmZrakaP") = 0.5
        pCona("UrDanPrezrac") = 24
        pCona("UrDanPrezracP") = 24
        pCona("IzmZraka50") = 3
        pCona("LegaStavbe") = "2"
        pCona("Zavetrovanost") = "1"
        pCona("PredOgrevanje") = False
    End Sub

    ''' <summary>Heat recovery: 80 % efficiency.</summary>
    Public Sub InitMehanskoPrezracevanjeToplota()
        pCona("IzkVracTop") = 80
    End Sub
#End Region

#Region "Export and import"
    ''' <summary>Adds the zone's row and what belongs to it to the data set (tables by name, rows merged by id).</summary>
    Public Sub NewExport(ByVal eds As DataSet)
        skupni.IzvoziVrstico(eds, "Cona", "idCona", pId)

        Dim kt As New KonstrukcijeTla(pProjekt, Me)
        kt.PridobiZaCono()
        For Each r As DataRow In kt.Rows
            Call New KonstrukcijaTla(pProjekt, Me, CInt(r(0))).NewExport(eds)
        Next
        Dim ks As New Konstrukcije(pProjekt, Me)
        ks.PridobiZaCono()
        For Each r As DataRow In ks.Rows
            Call New Konstrukcija(pProjekt, Me, CInt(r(0))).NewExport(eds)
        Next
        Dim ok As New Okna(pProjekt, Me)
        ok.Pridobi()
        For Each r As DataRow In ok.Rows
            Call New Okno(pProjekt, Me, CInt(r(0))).NewExport(eds)
        Next
        Dim zo As New ZunanjiOvoj(pProjekt, Me)
        If zo.Valid Then zo.NewExport(eds)
        Dim tm As New ToplotniMostovi(pProjekt, Me)
        tm.Pridobi()
        For Each r As DataRow In tm.Rows
            Call New ToplotniMost(pProjekt, Me, CInt(r(0))).NewExport(eds)
        Next
    End Sub

    ''' <summary>Inserts row rowNum of the data set's Cona table into this (new) zone's project, then
    ''' the rows of the other tables that belonged to that zone. idPovezanaCona keeps the old id:
    ''' Projekt.NewImport re-points it once every zone is in.</summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim r As DataRow = eds.Tables("Cona").Rows(rowNum)
        For Each c As DataColumn In r.Table.Columns
            If c.ColumnName <> "idCona" AndAlso c.ColumnName <> "idProjekt" Then pCona(c.ColumnName) = r(c)
        Next
        pCona("Cona") = pCona("Naziv")
        Shrani()

        Dim star As String = r("idCona").ToString()
        For Each i As Integer In VrsticeCone(eds, "KonstrukcijaTla", star)
            Call New KonstrukcijaTla(pProjekt, Me, True).NewImport(eds, i)
        Next
        For Each i As Integer In VrsticeCone(eds, "Konstrukcija", star)
            Call New Konstrukcija(pProjekt, Me, True).NewImport(eds, i)
        Next
        For Each i As Integer In VrsticeCone(eds, "Okno", star)
            Call New Okno(pProjekt, Me, True).NewImport(eds, i)
        Next
        For Each i As Integer In VrsticeCone(eds, "ZunanjiOvoj", star)
            Call New ZunanjiOvoj(pProjekt, Me).NewImport(eds, i)
        Next
        For Each i As Integer In VrsticeCone(eds, "ToplotniMost", star)
            Call New ToplotniMost(pProjekt, Me, True).NewImport(eds, i)
        Next
    End Sub

    Private Shared Function VrsticeCone(ByVal eds As DataSet, ByVal tabela As String, ByVal idCona As String) As List(Of Integer)
        Dim l As New List(Of Integer)
        If eds.Tables.Contains(tabela) Then
            For i As Integer = 0 To eds.Tables(tabela).Rows.Count - 1
                If eds.Tables(tabela).Rows(i)("idCona").ToString() = idCona Then l.Add(i)
            Next
        End If
        Return l
    End Function
#End Region

    Private Shared Function Tip(ByVal stolpec As String) As OleDbType
        Select Case stolpec
            Case "Naziv", "LegaStavbe", "Zavetrovanost", "Stanje" : Return OleDbType.VarChar
            Case "Prekinitve", "PredOgrevanje" : Return OleDbType.Boolean
            Case "Vlaznost" : Return OleDbType.UnsignedTinyInt
            Case "UrDanTemp", "UrDanTempP", "UrDanViri", "UrDanViriP", "UrDanPrezrac", "UrDanPrezracP" : Return OleDbType.SmallInt
            Case "idNamembnost", "idNacinGradnje", "idPrezracevanje", "idPovezanaCona", "stStanovanj", "stEtaz", "MocStLjudi", "Tesnost"
                Return OleDbType.Integer
            Case Else : Return OleDbType.Double
        End Select
    End Function

End Class
