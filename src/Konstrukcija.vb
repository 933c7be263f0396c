Imports System.Data.OleDb

''' <summary>
''' A construction of a zone (table Konstrukcija), the twin of KonstrukcijaTla: its column values and the
''' joined type values live in pKonstrukcija, its saved layers in pSloji (idMode 0), and layer edits waiting
''' for Shrani in pTempSloji, keyed by layer Id. It also runs the monthly vapour diffusion (Glaser)
''' calculation of EN ISO 13788 and keeps its results.
''' </summary>
Public Class Konstrukcija

#Region "declarations"
    Private pId As Integer = -1
    Private pKonstrukcija As New Hashtable
    Private pValid As Boolean = False
    Private pNov As Boolean = False
    Private pProjekt As Projekt
    Private pCona As Cona
    Private pSloji As New Sloji(Me, 0)
    Private pTempSloji As New Hashtable

    ''' <summary>The columns Shrani writes, each "name:type" (T text, D double, I integer, B byte, L yes/no).</summary>
    Private Shared ReadOnly pStolpci As List(Of String) = Stolpci()
#End Region

#Region "Properties"
    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal value As Integer)
            pId = value
        End Set
    End Property

    Public ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property

    Public ReadOnly Property Nova() As Boolean
        Get
            Return pNov
        End Get
    End Property

    ''' <summary>Column values and the aliases TipKonstrukcije, Rai, Rae, Udov, Opcije and PovezanaCona.</summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pKonstrukcija(ime)
        End Get
        Set(ByVal value As Object)
            pKonstrukcija(ime) = value
        End Set
    End Property

    Public ReadOnly Property Cona() As Cona
        Get
            Return pCona
        End Get
    End Property

    Public ReadOnly Property Sloji() As Sloji
        Get
            Return pSloji
        End Get
    End Property

    ''' <summary>The pending layer with this Id, or Nothing.</summary>
    Public ReadOnly Property PridobiSloj(ByVal key As Integer) As Sloj
        Get
            Return pTempSloji(key)
        End Get
    End Property

    ' The flags follow the current type (k("Opcije")), so they change as soon as the type does.
    Public ReadOnly Property DolocitevSmeri() As Boolean
        Get
            Return Opcija(TipKonstrukcije.OpcijaSmer)
        End Get
    End Property

    Public ReadOnly Property MejiNaCono() As Boolean
        Get
            Return Opcija(TipKonstrukcije.OpcijaMejiNaCono)
        End Get
    End Property

    Public ReadOnly Property DolocitevPrezracevanja() As Boolean
        Get
            Return Opcija(TipKonstrukcije.OpcijaPrezracevana)
        End Get
    End Property

    Public ReadOnly Property Kalkulacija() As Boolean
        Get
            Return Opcija(TipKonstrukcije.OpcijaKalkulacija)
        End Get
    End Property
#End Region

#Region "Konstruktor"
    ''' <summary>A new construction; nothing is read, and Id stays -1 until Shrani.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal nov As Boolean)
        pNov = nov
        pProjekt = projekt
        pCona = cona
        InicializirajVrednosti()
    End Sub

    ''' <summary>Loads the construction and its layers. The id is an Object so that a DataRow value picks this overload.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal id As Object)
        pId = CInt(id)
        pProjekt = projekt
        pCona = cona
        Pridobi()
    End Sub
#End Region

#Region "Javne metode"
    ''' <summary>Reloads the row and the layers and drops the pending layer edits.</summary>
    Public Sub Pridobi()
        Try
            PridobiKonstrukcijo()
            pSloji.Pridobi()
            pTempSloji.Clear()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>Inserts or updates the row (Status against Udov), then saves the pending layers by status.</summary>
    Public Sub Shrani()
        NastaviStatus()
        Dim imena As List(Of String) = pStolpci.Select(Function(s) s.Split(":"c)(0)).ToList()
        Dim sql As String
        If pNov Then
            sql = "INSERT INTO Konstrukcija (" & String.Join(", ", imena) & ", idCona, idProjekt) VALUES (" & String.Join(", ", imena.Select(Function(s) "?")) & ", ?, ?)"
        Else
            sql = "UPDATE Konstrukcija SET " & String.Join(", ", imena.Select(Function(s) s & " = ?")) & " WHERE idKonstrukcija = ?"
        End If
        Dim cmd As New OleDbCommand(sql, skupni.con)
        For Each s As String In pStolpci
            Dim del() As String = s.Split(":"c)
            Dim tip As OleDbType = OleDbType.VarChar
            Select Case del(1)
                Case "D" : tip = OleDbType.Double
                Case "I" : tip = OleDbType.Integer
                Case "B" : tip = OleDbType.UnsignedTinyInt
                Case "L" : tip = OleDbType.Boolean
            End Select
            Dim v As Object = pKonstrukcija(del(0))
            cmd.Parameters.Add(del(0), tip).Value = If(v Is Nothing, DBNull.Value, v)
        Next
        If pNov Then
            cmd.Parameters.Add("idCona", OleDbType.Integer).Value = pCona.Id
            cmd.Parameters.Add("idProjekt", OleDbType.Integer).Value = pProjekt.Id
        Else
            cmd.Parameters.Add("idKonstrukcija", OleDbType.Integer).Value = pId
        End If
        Try
            cmd.ExecuteNonQuery()
            If pNov Then
                pId = skupni.PridobiIdent()
                For Each s As Sloj In pTempSloji.Values
                    s.KonstrukcijaId = pId
                Next
                pNov = False
            End If
        Catch ex As Exception
            Throw New Exception("Save construction" & ControlChars.Lf & ex.Message)
        End Try
        ShraniSloje()
    End Sub

    Public Sub Brisi()
        Izvedi("DELETE FROM Sloj WHERE idKonstrukcija = ? AND idMode = 0", "Delete layers of construction")
        Izvedi("DELETE FROM Konstrukcija WHERE idKonstrukcija = ?", "Delete construction")
    End Sub

    ''' <summary>Keeps a layer edit for Shrani; a layer whose Id is already pending is ignored.</summary>
    Public Sub DodajSloj(ByVal s As Sloj)
        If Not pTempSloji.ContainsKey(s.Id) Then pTempSloji.Add(s.Id, s)
    End Sub

    Public Sub OdstraniSloj(ByVal s As Sloj)
        pTempSloji.Remove(s.Id)
    End Sub

    ''' <summary>
    ''' U = 1/(Rai + Σ d/λ + Rae) over the layers in view order; with VnosU the entered Ucalc stays. Sets
    ''' Ucalc and Status (1 within Udov, 2 above it).
    ''' </summary>
    Public Function IzracunajU() As Double
        If Not CBool(Stevilo(pKonstrukcija("VnosU"))) Then
            Dim r As Double = Stevilo(pKonstrukcija("Rai")) + Stevilo(pKonstrukcija("Rae"))
            For Each v As DataRowView In pSloji.DefaultView
                If Stevilo(v("lamb")) > 0 Then r += Stevilo(v("Debelina")) / 100 / v("lamb")
            Next
            pKonstrukcija("Ucalc") = If(r > 0, 1 / r, 0)
        End If
        NastaviStatus()
        Return Stevilo(pKonstrukcija("Ucalc"))
    End Function

    ''' <summary>Reloads the row and stores a new Status when the current regulation's limit changes it.</summary>
    Public Sub AzurirajPoPravilniku()
        PridobiKonstrukcijo()
        Dim stari As Integer = CInt(Stevilo(pKonstrukcija("Status")))
        NastaviStatus()
        If stari <> CInt(pKonstrukcija("Status")) Then
            Izvedi("UPDATE Konstrukcija SET Status = ? WHERE idKonstrukcija = ?", "Update construction status", pKonstrukcija("Status"))
        End If
    End Sub

    ''' <summary>Status from U against Udov, and AnalizaOK from the surface and the interstitial checks.</summary>
    Public Sub PreveriKonstrukcijo()
        NastaviStatus()
        pKonstrukcija("AnalizaOK") = UstreznostDifuzije() AndAlso (Not Kalkulacija OrElse PovrsinaUstrezna())
    End Sub

    ''' <summary>Indoor temperature of a month: the construction's monthly value, else its own, else the zone's.</summary>
    Public Function NotranjaTemperatura(ByVal mesec As Integer) As Double
        Return Pogoj("Temp", mesec, "NotranjaTemp", 20)
    End Function

    ''' <summary>Indoor relative humidity (%) of a month, found as the temperature is; an unset 0 counts as 65 %.</summary>
    Public Function NotranjaVlaznost(ByVal mesec As Integer) As Double
        Dim f As Double = Pogoj("Vlaznost", mesec, "Vlaznost", 65)
        Return If(f > 0, f, 65)
    End Function

    Public Function ZunanjaTemperatura(ByVal mesec As Integer) As Double
        Try
            Return pProjekt.MesecnaTemperatura(mesec)
        Catch
            Return 0
        End Try
    End Function

    Public Function ZunanjaVlaznost(ByVal mesec As Integer) As Double
        Try
            Return pProjekt.MesecnaVlaznost(mesec)
        Catch
            Return 0
        End Try
    End Function
#End Region

#Region "Privatne metode"
    Private Sub InicializirajVrednosti()
        For Each s As String In "Naziv Opis TipKonstrukcije PovezanaCona".Split(" "c)
            pKonstrukcija(s) = ""
        Next
        For Each s As String In "Povrsina Status Ucalc Udov Rai Rae Opcije idTipKonstrukcije idTP".Split(" "c)
            pKonstrukcija(s) = 0
        Next
        For Each s As String In "Prezracevana AnalizaOK VnosU".Split(" "c)
            pKonstrukcija(s) = False
        Next
        pKonstrukcija("Difuzija") = True
        pKonstrukcija("b") = 1
        For Each s As String In "Smer Temp Vlaznost idNacinGradnje idPovezanaCona".Split(" "c)
            pKonstrukcija(s) = DBNull.Value
        Next
    End Sub

    Private Sub PridobiKonstrukcijo()
        pValid = False
        pKonstrukcija.Clear()
        If pId = -1 Then Exit Sub
        Dim cmd As New OleDbCommand("SELECT a.*, b.Naziv AS TipKonstrukcije, b.Rai, b.Rae, b." & TipKonstrukcije.StolpecUdov() & " AS Udov, b.Opcije, c.Naziv AS PovezanaCona " &
            "FROM (Konstrukcija a INNER JOIN TipKonstrukcije b ON a.idTipKonstrukcije = b.idTipKonstrukcije) LEFT JOIN Cona c ON a.idPovezanaCona = c.idCona " &
            "WHERE a.idKonstrukcija = ?", skupni.con)
        cmd.Parameters.Add("idKonstrukcija", OleDbType.Integer).Value = pId
        Dim dr As OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            If dr.Read() Then
                For i As Integer = 0 To dr.FieldCount - 1
                    pKonstrukcija(dr.GetName(i)) = dr.GetValue(i)
                Next
                pValid = True
            End If
        Catch ex As Exception
            Throw New Exception("Get construction" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
        ' The editor shows these directly, so they must not be DBNull.
        For Each s As String In "Naziv Opis PovezanaCona".Split(" "c)
            If IsDBNull(pKonstrukcija(s)) Then pKonstrukcija(s) = ""
        Next
        For Each s As String In "Povrsina Ucalc Udov Rai Rae Opcije idTP Status".Split(" "c)
            If IsDBNull(pKonstrukcija(s)) Then pKonstrukcija(s) = 0
        Next
        For Each s As String In "VnosU Prezracevana".Split(" "c)
            If IsDBNull(pKonstrukcija(s)) Then pKonstrukcija(s) = False
        Next
    End Sub

    ''' <summary>Saves (status 1, 2) or deletes (3) the pending layers, then reloads the saved ones.</summary>
    Private Sub ShraniSloje()
        For Each s As Sloj In pTempSloji.Values
            Select Case CInt(s.Status)
                Case 1, 2
                    s.Shrani()
                Case 3
                    s.Brisi()
            End Select
        Next
        pTempSloji.Clear()
        pSloji.Pridobi()
    End Sub

    Private Sub NastaviStatus()
        Dim udov As Double = Stevilo(pKonstrukcija("Udov"))
        pKonstrukcija("Status") = If(udov <= 0 OrElse Stevilo(pKonstrukcija("Ucalc")) <= udov, 1, 2)
    End Sub

    Private Function Opcija(ByVal bit As Integer) As Boolean
        Return (CInt(Stevilo(pKonstrukcija("Opcije"))) And bit) <> 0
    End Function

    Private Function Pogoj(ByVal kljuc As String, ByVal mesec As Integer, ByVal conaKljuc As String, ByVal privzeto As Double) As Double
        Dim v As Object = pKonstrukcija(String.Format("{0}{1:00}", kljuc, mesec))
        If Prazno(v) Then v = pKonstrukcija(kljuc)
        If Prazno(v) AndAlso pCona IsNot Nothing Then v = pCona(conaKljuc)
        Return If(Prazno(v), privzeto, CDbl(v))
    End Function

    Private Shared Function Prazno(ByVal v As Object) As Boolean
        Return v Is Nothing OrElse IsDBNull(v)
    End Function

    Private Shared Function Stevilo(ByVal v As Object) As Double
        Return If(Prazno(v), 0, CDbl(v))
    End Function

    ''' <summary>Runs sql with the Integer values, then the construction's id, as its parameters.</summary>
    Private Sub Izvedi(ByVal sql As String, ByVal napaka As String, ByVal ParamArray vrednosti() As Object)
        Dim cmd As New OleDbCommand(sql, skupni.con)
        For Each v As Object In vrednosti
            cmd.Parameters.Add("v", OleDbType.Integer).Value = v
        Next
        cmd.Parameters.Add("idKonstrukcija", OleDbType.Integer).Value = pId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception(napaka & ControlChars.Lf & ex.Message)
        End Try
    End Sub

    Private Shared Function Stolpci() As List(Of String)
        Dim l As New List(Of String)(("Naziv:T Opis:T Smer:T Povrsina:D Temp:D Vlaznost:D Ucalc:D b:D Status:B idTipKonstrukcije:I " &
            "idNacinGradnje:I idPovezanaCona:I idTP:I Prezracevana:L AnalizaOK:L Difuzija:L VnosU:L").Split(" "c))
        For m As Integer = 1 To 12
            l.Add(String.Format("Temp{0:00}:D", m))
            l.Add(String.Format("Vlaznost{0:00}:D", m))
        Next
        Return l
    End Function
#End Region

#Region "export/import"
    ''' <summary>Adds the row to the table "Konstrukcija" of eds (merged by id), and its saved layers to "Sloj".</summary>
    Public Sub NewExport(ByVal eds As DataSet)
        skupni.IzvoziVrstico(eds, "Konstrukcija", "idKonstrukcija", pId)
        For Each r As DataRow In pSloji.Rows
            Dim s As New Sloj(pId, r(0), 0)
            s.NewExport(eds)
        Next
    End Sub

    ''' <summary>
    ''' Saves row rowNum of eds's "Konstrukcija" as a new construction of this object's zone and project,
    ''' with its layers. The linked zone goes through skupni.coneIdMirror (old to new zone id); a zone
    ''' not imported yet leaves it empty.
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim dt As DataTable = eds.Tables("Konstrukcija")
        For Each c As DataColumn In dt.Columns
            pKonstrukcija(c.ColumnName) = dt.Rows(rowNum)(c)
        Next
        Dim staraId As Integer = CInt(dt.Rows(rowNum)("idKonstrukcija"))
        Dim povezana As Object = pKonstrukcija("idPovezanaCona")
        If Not Prazno(povezana) Then
            Dim nova As Integer
            pKonstrukcija("idPovezanaCona") = If(skupni.coneIdMirror.TryGetValue(povezana.ToString(), nova), CObj(nova), DBNull.Value)
        End If
        Dim tip As Hashtable = TipKonstrukcije.PridobiTipKonstrukcije(CInt(Stevilo(pKonstrukcija("idTipKonstrukcije"))))
        If tip IsNot Nothing Then pKonstrukcija("Udov") = tip("Udov")
        pNov = True
        Shrani()
        If eds.Tables.Contains("Sloj") Then
            For Each r As DataRow In eds.Tables("Sloj").Select("idKonstrukcija = " & staraId & " AND idMode = 0")
                Dim s As New Sloj(pId, True, 0)
                s.NewImport(eds, r)
            Next
        End If
        Pridobi()
    End Sub
#End Region

#Region "Analiza difuzije (EN ISO 13788)"
    Private Const Delta0 As Double = 0.0000000002   ' vapour permeability of still air, kg/(m s Pa)
    Private Const RsiPovrsina As Double = 0.25      ' internal surface resistance for the mould check
    Private Const MaDovoljeno As Double = 1.0       ' kg/m², condensate allowed in the construction
    Private Const MaNekapilarno As Double = 0.5     ' kg/m², at an interface without capillary transport
    Private pAnaliza As KonstrukcijaAnaliza
    Private pSlojiAnaliza As DataTable
    Private pMa(12), pTsi(12), pFRsiMin(12) As Double
    Private pFRsi, pMaKonec, pMaxKondenzat, pDebelina, pSdSkupaj As Double
    Private pUstrezno As Boolean = True

    ''' <summary>
    ''' Runs the monthly Glaser calculation over the layers in view order with the project's monthly outdoor
    ''' climate and the indoor conditions. It fills SlojiAnaliza (one row for the room, one for each interface
    ''' from the internal surface out, one for outside; columns id, Ime, Kondenzacija, sd, x, sdx, then per
    ''' month T (°C), p, psat (Pa), Ma (kg/m² at month end), gc (kg/m² in the month, negative when drying),
    ''' Pod (1 where the interface condenses or dries), then mvl) and Analiza (monthly summary). Condensate
    ''' accumulates from the first month with condensation after a dry one; wet interfaces stay at saturation.
    ''' </summary>
    Public Sub AnalizirajKonstrukcije()
        Dim n As Integer = pSloji.DefaultView.Count
        Dim x(n), rx(n), sx(n), sd(n), ro(n), mvl(n), dw(n) As Double
        Dim kapilarno(n) As Boolean, ime(n) As String
        rx(0) = Stevilo(pKonstrukcija("Rai"))
        For j As Integer = 1 To n
            Dim v As DataRowView = pSloji.DefaultView(j - 1)
            Dim d As Double = Stevilo(v("Debelina")) / 100
            x(j) = x(j - 1) + d
            rx(j) = rx(j - 1) + If(Stevilo(v("lamb")) > 0, d / v("lamb"), 0)
            sd(j) = Stevilo(v("mi")) * d
            sx(j) = sx(j - 1) + sd(j)
            ime(j) = v("ime").ToString()
            ro(j) = Stevilo(v("ro"))
            mvl(j) = Stevilo(v("mvl"))
            dw(j) = If(Stevilo(v("dr")) > 0, Stevilo(v("dr")), d)
            kapilarno(j) = CBool(If(Prazno(v("dopkon")), False, v("dopkon")))
        Next
        Dim rt As Double = rx(n) + Stevilo(pKonstrukcija("Rae"))
        Dim u As Double = If(rt > 0, 1 / rt, 0)
        pDebelina = x(n)
        pSdSkupaj = sx(n)
        pFRsi = 1 - RsiPovrsina * u

        ' Climate and the temperature and saturation pressure at each interface, per month.
        Dim te(12), fe(12), ti(12), fi(12), pe(12), pi(12) As Double
        Dim t(12, n), ps(12, n) As Double
        For m As Integer = 1 To 12
            te(m) = ZunanjaTemperatura(m) : fe(m) = ZunanjaVlaznost(m)
            ti(m) = NotranjaTemperatura(m) : fi(m) = NotranjaVlaznost(m)
            pe(m) = fe(m) / 100 * Psat(te(m))
            pi(m) = fi(m) / 100 * Psat(ti(m))
            For j As Integer = 0 To n
                t(m, j) = ti(m) - (ti(m) - te(m)) * If(rt > 0, rx(j) / rt, 0)
                ps(m, j) = Psat(t(m, j))
            Next
        Next

        ' The first month that condenses after one that does not (starting dry) begins the year.
        Dim ma(n), gc(n), p(n), g(n), maMax(n) As Double
        Dim kondenz(12) As Boolean
        For m As Integer = 1 To 12
            Glaser(sx, Vrstica(ps, m), pi(m), pe(m), ma, p, g)
            kondenz(m) = g.Any(Function(v) v > 0)
        Next
        Dim zacetek As Integer = 1
        For m As Integer = 1 To 12
            If kondenz(m) AndAlso Not kondenz(If(m = 1, 12, m - 1)) Then zacetek = m : Exit For
        Next

        pSlojiAnaliza = NovaTabelaAnalize()
        For j As Integer = 0 To n + 2
            Dim r As DataRow = pSlojiAnaliza.NewRow()
            Dim i As Integer = Math.Min(Math.Max(j - 1, 0), n)   ' interface of the row
            r("id") = j
            r("Ime") = If(j = 0, "Interior", If(j = 1, "Internal surface", If(j = n + 2, "Exterior", ime(j - 1))))
            r("x") = x(i) : r("sdx") = sx(i)
            If j >= 2 AndAlso j <= n + 1 Then r("sd") = sd(j - 1) : r("mvl") = mvl(j - 1)
            pSlojiAnaliza.Rows.Add(r)
        Next

        pAnaliza = New KonstrukcijaAnaliza(Me)
        Dim sekund As Double
        For k As Integer = 0 To 11
            Dim m As Integer = (zacetek - 1 + k) Mod 12 + 1
            Glaser(sx, Vrstica(ps, m), pi(m), pe(m), ma, p, g)
            sekund = skupni.stDniMesec(m - 1) * 86400.0
            For j As Integer = 0 To n
                gc(j) = Math.Max(g(j) * sekund, -ma(j))
                ma(j) += gc(j)
                maMax(j) = Math.Max(maMax(j), ma(j))
            Next
            pMa(m) = ma.Sum()
            Dim c As String = String.Format("{0:00}", m)
            For j As Integer = 0 To n + 2
                Dim r As DataRow = pSlojiAnaliza.Rows(j)
                If j = 0 Then
                    r("T" & c) = ti(m) : r("p" & c) = pi(m) : r("psat" & c) = Psat(ti(m))
                ElseIf j = n + 2 Then
                    r("T" & c) = te(m) : r("p" & c) = pe(m) : r("psat" & c) = Psat(te(m))
                Else
                    r("T" & c) = t(m, j - 1) : r("p" & c) = p(j - 1) : r("psat" & c) = ps(m, j - 1)
                    r("Ma" & c) = ma(j - 1) : r("gc" & c) = gc(j - 1)
                    r("Pod" & c) = If(g(j - 1) <> 0 OrElse ma(j - 1) > 0, 1, 0)
                End If
            Next
            ' Surface: θsi with Rsi 0.25, and fRsi,min for 80 % relative humidity at the surface.
            pTsi(m) = ti(m) - RsiPovrsina * u * (ti(m) - te(m))
            pFRsiMin(m) = If(ti(m) - te(m) > 0, (Rosisce(pi(m) / 0.8) - te(m)) / (ti(m) - te(m)), 0)
            Dim stolpec As String = "P" & c
            Dim vrednosti() As Double = {te(m), fe(m), ti(m), fi(m), pTsi(m), pFRsi, pFRsiMin(m), pMa(m), gc.Sum()}
            For i As Integer = 0 To vrednosti.Length - 1
                pAnaliza.Rows(i)(stolpec) = vrednosti(i)
            Next
        Next
        For j As Integer = 0 To n
            pSlojiAnaliza.Rows(j + 1)("Kondenzacija") = maMax(j) > 0
        Next
        pMaKonec = ma.Sum()
        pMaxKondenzat = pMa.Skip(1).Max()
        pMa(0) = pMaxKondenzat
        Dim kriticni As Integer = 1
        For m As Integer = 2 To 12
            If pFRsiMin(m) > pFRsiMin(kriticni) Then kriticni = m
        Next
        pFRsiMin(0) = pFRsiMin(kriticni)
        pTsi(0) = pTsi(kriticni)

        ' Interstitial condensation is acceptable if it dries out within the year, stays within 1 kg/m²
        ' (0.5 kg/m² where neither neighbouring layer takes up water by capillarity) and a wood layer
        ' gains no more moisture than its mvl (%), spread over its thickness dr.
        pUstrezno = pMaKonec <= 0.000001 AndAlso pMaxKondenzat <= MaDovoljeno
        For j As Integer = 1 To n - 1
            If maMax(j) <= 0 Then Continue For
            If Not (kapilarno(j) OrElse kapilarno(j + 1)) AndAlso maMax(j) > MaNekapilarno Then pUstrezno = False
            For Each l As Integer In New Integer() {j, j + 1}
                If mvl(l) > 0 AndAlso ro(l) > 0 AndAlso maMax(j) / (ro(l) * dw(l)) * 100 > mvl(l) Then pUstrezno = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' One month of the Glaser construction. sx: cumulative sd at each interface (0 internal surface ... n
    ''' external surface); ps: saturation pressure there. The vapour pressure line runs from pi to pe (each at
    ''' most saturation) as the lower convex hull of the saturation points, with wet interfaces (ma &gt; 0) held
    ''' at saturation. Returns the pressure p at each interface and the net flux into it g (kg/m²s):
    ''' positive condensation, negative drying.
    ''' </summary>
    Private Shared Sub Glaser(ByVal sx() As Double, ByVal ps() As Double, ByVal pi As Double, ByVal pe As Double, ByVal ma() As Double, ByVal p() As Double, ByVal g() As Double)
        Dim n As Integer = sx.Length - 1
        Dim y() As Double = CType(ps.Clone(), Double())
        y(0) = Math.Min(pi, ps(0))
        y(n) = Math.Min(pe, ps(n))
        Dim oglisca As New List(Of Integer) From {0}
        Dim a As Integer = 0
        For b As Integer = 1 To n
            If b < n AndAlso ma(b) <= 0 Then Continue For
            Dim h As New List(Of Integer) From {a}
            For j As Integer = a + 1 To b
                While h.Count >= 2 AndAlso (sx(h(h.Count - 1)) - sx(h(h.Count - 2))) * (y(j) - y(h(h.Count - 2))) -
                        (y(h(h.Count - 1)) - y(h(h.Count - 2))) * (sx(j) - sx(h(h.Count - 2))) <= 0
                    h.RemoveAt(h.Count - 1)
                End While
                h.Add(j)
            Next
            oglisca.AddRange(h.Skip(1))
            a = b
        Next
        Array.Clear(g, 0, g.Length)
        For k As Integer = 0 To oglisca.Count - 2
            Dim o1 As Integer = oglisca(k), o2 As Integer = oglisca(k + 1)
            Dim ds As Double = sx(o2) - sx(o1)
            For j As Integer = o1 To o2
                p(j) = If(ds > 0, y(o1) + (y(o2) - y(o1)) * (sx(j) - sx(o1)) / ds, y(o1))
            Next
            If k > 0 Then
                Dim o0 As Integer = oglisca(k - 1)
                Dim dsNotri As Double = sx(o1) - sx(o0)
                g(o1) = Delta0 * (If(dsNotri > 0, (y(o0) - y(o1)) / dsNotri, 0) - If(ds > 0, (y(o1) - y(o2)) / ds, 0))
            End If
        Next
    End Sub

    Private Shared Function Vrstica(ByVal a(,) As Double, ByVal m As Integer) As Double()
        Dim r(a.GetUpperBound(1)) As Double
        For j As Integer = 0 To r.Length - 1
            r(j) = a(m, j)
        Next
        Return r
    End Function

    ''' <summary>Saturation vapour pressure (Pa) over water (θ ≥ 0) or ice (θ &lt; 0), EN ISO 13788 Annex E.</summary>
    Public Shared Function Psat(ByVal theta As Double) As Double
        If theta >= 0 Then Return 610.5 * Math.Exp(17.269 * theta / (237.3 + theta))
        Return 610.5 * Math.Exp(21.875 * theta / (265.5 + theta))
    End Function

    ''' <summary>The temperature whose saturation pressure is p (the inverse of Psat).</summary>
    Private Shared Function Rosisce(ByVal p As Double) As Double
        Dim l As Double = Math.Log(p / 610.5)
        If p >= 610.5 Then Return 237.3 * l / (17.269 - l)
        Return 265.5 * l / (21.875 - l)
    End Function

    Private Shared Function NovaTabelaAnalize() As DataTable
        Dim dt As New DataTable("SlojiAnaliza")
        dt.Columns.Add("id", GetType(Integer))
        dt.Columns.Add("Ime", GetType(String))
        dt.Columns.Add("Kondenzacija", GetType(Boolean))
        For Each s As String In "sd x sdx".Split(" "c)
            dt.Columns.Add(s, GetType(Double))
        Next
        For m As Integer = 1 To 12
            For Each s As String In "T p psat Ma gc Pod".Split(" "c)
                dt.Columns.Add(String.Format("{0}{1:00}", s, m), GetType(Double))
            Next
        Next
        dt.Columns.Add("mvl", GetType(Double))
        Return dt
    End Function

    Private Function PovrsinaUstrezna() As Boolean
        Return pFRsi >= pFRsiMin(0)
    End Function

    ''' <summary>The analysis table (runs the analysis on first use).</summary>
    Public ReadOnly Property SlojiAnaliza() As DataTable
        Get
            If pSlojiAnaliza Is Nothing Then AnalizirajKonstrukcije()
            Return pSlojiAnaliza
        End Get
    End Property

    ''' <summary>Monthly summary: θe, φe, θi, φi, θsi, fRsi, fRsi,min, Ma, gc (rows) by month (P01..P12).</summary>
    Public ReadOnly Property Analiza() As KonstrukcijaAnaliza
        Get
            If pAnaliza Is Nothing Then AnalizirajKonstrukcije()
            Return pAnaliza
        End Get
    End Property

    ''' <summary>Total thickness of the layers (m), the extent of the temperature graph.</summary>
    Public ReadOnly Property grafFaktorT() As Double
        Get
            Return pDebelina
        End Get
    End Property

    ''' <summary>Total sd of the layers (m), the extent of the vapour pressure graph.</summary>
    Public ReadOnly Property grafFaktorD() As Double
        Get
            Return pSdSkupaj
        End Get
    End Property

    ''' <summary>Condensate (kg/m²) in the construction at the end of month 1-12; 0 gives the year's maximum.</summary>
    Public ReadOnly Property MaMesec(ByVal mesec As Integer) As Double
        Get
            Return pMa(mesec)
        End Get
    End Property

    Public ReadOnly Property MaxKondenzat() As Double
        Get
            Return pMaxKondenzat
        End Get
    End Property

    ''' <summary>fRsi = 1 - 0.25 U, the same in every month.</summary>
    Public ReadOnly Property PovrsinskiFaktor(ByVal mesec As Integer) As Double
        Get
            Return pFRsi
        End Get
    End Property

    ''' <summary>fRsi,min of month 1-12; 0 gives the critical month's.</summary>
    Public ReadOnly Property MinimalniPovrsinskiFaktor(ByVal mesec As Integer) As Double
        Get
            Return pFRsiMin(mesec)
        End Get
    End Property

    ''' <summary>Internal surface temperature of month 1-12; 0 gives the critical month's.</summary>
    Public ReadOnly Property TempPovrsinaNotri(ByVal mesec As Integer) As Double
        Get
            Return pTsi(mesec)
        End Get
    End Property

    Public Function KondenzacijaNaPovrsisniStr() As String
        If PovrsinaUstrezna() Then Return "No risk of mould growth"
        Return "Risk of mould growth"
    End Function

    Public Function KondenzacijaVKonstrukcijiStr() As String
        If pMaxKondenzat <= 0 Then Return "No condensation"
        If pMaKonec > 0.000001 Then Return String.Format("Condensate accumulates ({0:0.###} kg/m² after a year)", pMaKonec)
        Return String.Format("Condensate {0:0.###} kg/m² dries out{1}", pMaxKondenzat, If(pUstrezno, "", ", above the permitted amount"))
    End Function

    ''' <summary>True when interstitial condensation is acceptable (or the type needs no analysis); stored in Difuzija.</summary>
    Public Function UstreznostDifuzije() As Boolean
        Return Not Kalkulacija OrElse pUstrezno
    End Function
#End Region

End Class
