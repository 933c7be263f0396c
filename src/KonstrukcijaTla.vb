' Keeps one ground construction as a Hashtable of column values, loads and saves it in the
' KonstrukcijaTla table through the shared OleDb connection skupni.con, and computes its U value
' and Status. A load fills the Hashtable from a join with TipKonstrukcije, then reloads the
' committed layers in pSloji. Layer edits wait in pTempSloji until Shrani, which writes the
' construction row first and the pending layers after it. IzracunajU reads the Hashtable and the
' rows of pSloji and writes Ucalc, b and Status back into the Hashtable; Shrani must follow for
' those values to reach the database. NewExport and NewImport copy the row and its layers to and
' from a DataSet.
Imports System.Data.OleDb

Public Class KonstrukcijaTla

#Region "declarations"
    ''' <summary>
    ''' -1 marks a construction with no database row yet; PridobiKonstrukcijo leaves the Hashtable
    ''' empty and stops when it sees this value.
    ''' </summary>
    Private pId As Integer = -1
    ''' <summary>
    ''' Column name to value map. After a load its keys are the SELECT's column names and aliases,
    ''' such as Udov, TipKonstrukcije, Rai and Rae. IzracunajU writes Ucalc, b and Status into it.
    ''' </summary>
    Private pKonstrukcija As New Hashtable
    ''' <summary>
    ''' True only after PridobiKonstrukcijo finds a row for pId; every load resets it to False
    ''' first.
    ''' </summary>
    Private pValid As Boolean = False
    ''' <summary>
    ''' Makes Shrani choose INSERT over UPDATE; cleared after the first successful insert, so later
    ''' saves update the row.
    ''' </summary>
    Private pNov As Boolean = False
    Private pProjekt As Projekt
    Private pCona As Cona
    ''' <summary>
    ''' Committed layers read back from the database. IzracunajU sums over its DefaultView rows, so
    ''' it only sees layers that have been loaded by Pridobi or reloaded by ShraniSloje.
    ''' </summary>
    Private pSloji As New Sloji(Me, 1)
    ''' <summary>
    ''' Pending layer edits keyed by Sloj.Id. ShraniSloje writes and then clears them; they reach
    ''' pSloji only after being saved and reloaded.
    ''' </summary>
    Private pTempSloji As New Hashtable
    Private pPovecanje As Boolean = False
#End Region

#Region "Properties"
    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal Value As Integer)
            pId = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only by PridobiKonstrukcijo, so an object built with the defaulting constructor reports
    ''' False until it is loaded.
    ''' </summary>
    Public ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property

    ''' <summary>
    ''' Reading a key that was never set returns Nothing from the Hashtable rather than failing;
    ''' setting adds the key or replaces its value.
    ''' </summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pKonstrukcija.Item(ime)
        End Get
        Set(ByVal value As Object)
            pKonstrukcija.Item(ime) = value
        End Set
    End Property

    Public Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
        Set(ByVal value As Projekt)
            pProjekt = value
        End Set
    End Property

    Public Property Cona() As Cona
        Get
            Return pCona
        End Get
        Set(ByVal value As Cona)
            pCona = value
        End Set
    End Property


    Public ReadOnly Property Sloji() As Sloji
        Get
            Return pSloji
        End Get
    End Property

    ''' <summary>
    ''' Looks only among pending layers in pTempSloji, not in pSloji; an unknown key yields Nothing.
    ''' </summary>
    Public ReadOnly Property PridobiSloj(ByVal key As Integer) As Sloj
        Get
            Return pTempSloji.Item(key)
        End Get
    End Property

    ''' <summary>
    ''' True for objects built with nov = True until their first successful Shrani.
    ''' </summary>
    Public ReadOnly Property Nova() As Boolean
        Get
            Return pNov
        End Get

    End Property
#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Builds an unsaved construction from default values with no database access.
    ''' idTipKonstrukcije gets no default, so until it is set through Item, IzracunajU matches no
    ''' type case and yields 0.
    ''' </summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal nov As Boolean)

        pNov = nov
        pProjekt = projekt
        pCona = cona
        InicializirajVrednosti()
    End Sub

    ''' <summary>
    ''' Loads an existing construction and its committed layers at once; pNov stays False, so Shrani
    ''' updates this row.
    ''' </summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal id As Integer)
        'Da napolni svoje atribute iz baze
        pId = id
        pProjekt = projekt
        pCona = cona

        Pridobi()

    End Sub

#End Region

#Region "Javne metode"
    ''' <summary>
    ''' Reloads the construction row and its layers, discarding unsaved Hashtable values and any
    ''' pending layers. Any failure reaches the caller as a plain Exception that carries only the
    ''' original message.
    ''' </summary>
    Public Sub Pridobi()
        Try
            PridobiKonstrukcijo()
            PridobiSlojeKonstrukcije()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' For a new construction the order matters. The row is inserted, its id is looked up, and that
    ''' id is pushed into every pending layer before ShraniSloje writes them, so the layers refer to
    ''' the new row.
    ''' </summary>
    Public Sub Shrani()
        If pNov Then
            If VstaviKonstrukcijo() Then
                PridobiIdKonstrukcije()
                NastaviIdKonstrukcijaSlojem()
                pNov = False
            End If
        Else
            'konstrukcija ze obstaja zato jo azuriramo
            AzurirajKonstrukcijo()
        End If

        ' Runs for both new and existing constructions, so pending layer edits are saved even when
        ' only the construction row was updated.
        ShraniSloje()

    End Sub

    ''' <summary>
    ''' Layers go first, then the construction row, so no Sloj row with idMode 1 is left referring
    ''' to the removed id. The object keeps its pId and Hashtable values afterwards.
    ''' </summary>
    Public Sub Brisi()
        BrisiSloje()

        Dim sqlins As String = "Delete FROM KonstrukcijaTla Where idKonstrukcijaTla = ?"
        Dim cmdins As New OleDbCommand(sqlins, skupni.con)
        Dim param As OleDbParameter

        param = cmdins.Parameters.Add("idKonstrukcijaTla", System.Data.OleDb.OleDbType.Integer)
        param.Value = pId
        Try
            cmdins.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete ground construction" & ControlChars.Lf & ex.Message)
        End Try

    End Sub

    Private Sub BrisiSloje()
        ' Removes only layers whose idMode is 1, the mode this class passes to Sloji and to
        ' imported Sloj objects; rows with other modes under the same id stay.
        Dim sqlins As String = "Delete FROM Sloj Where idKonstrukcija = ? and idMode = 1"
        Dim cmdins As New OleDbCommand(sqlins, skupni.con)
        Dim param As OleDbParameter

        param = cmdins.Parameters.Add("idKonstrukcija", System.Data.OleDb.OleDbType.Integer)
        param.Value = pId
        Try
            cmdins.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete layers structure" & ControlChars.Lf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Keyed by Sloj.Id: a second layer whose Id is already present is ignored, and the first one
    ''' stays pending.
    ''' </summary>
    Public Sub DodajSloj(ByVal inSloj As Sloj)
        If Not pTempSloji.ContainsKey(inSloj.Id) Then
            pTempSloji.Add(inSloj.Id, inSloj)
        End If
    End Sub

    ''' <summary>
    ''' Drops a pending layer by Id from pTempSloji only. A layer that is not pending is ignored,
    ''' and nothing is deleted from the database here.
    ''' </summary>
    Public Sub OdstraniSloj(ByVal insloj As Sloj)
        If pTempSloji.ContainsKey(insloj.Id) Then
            pTempSloji.Remove(insloj.Id)
        End If
    End Sub
#End Region

#Region "Ostali"
    ''' <summary>
    ''' Sets b to 1 for every type. For type codes 21 and 22 only, it sets b to (TempMedij -
    ''' TProjektna) / (NotranjaTemp - TProjektna), with TProjektna read from the project and
    ''' NotranjaTemp from the zone. Example: TempMedij 5, TProjektna -13 and NotranjaTemp 20 give 18
    ''' / 33 ≈ 0.545. The value is stored in the Hashtable and returned.
    ''' </summary>
    Public Function IzracunajB() As Double
        pKonstrukcija.Item("b") = 1
        Dim t_sr_prostora As Double

        ' A missing idTipKonstrukcije reads as Nothing, which CInt turns into 0, so no case
        ' matches.
        Select Case CInt(pKonstrukcija.Item("idTipKonstrukcije"))
            Case 21, 22
                ' TempMedij comes from the Hashtable, so b follows the current unsaved value.
                t_sr_prostora = pKonstrukcija.Item("TempMedij")
                pKonstrukcija.Item("b") = (t_sr_prostora - pProjekt.Item("TProjektna")) / (pCona.Item("NotranjaTemp") - pProjekt.Item("TProjektna"))
        End Select


        Return pKonstrukcija.Item("b")
    End Function

    ''' <summary>
    ''' Computes U from the Hashtable and the committed layers in pSloji, with the branch chosen by
    ''' idTipKonstrukcije; a code outside the listed cases leaves U at 0. The result goes to Ucalc
    ''' and is compared with Udov to set Status, but nothing is saved until Shrani. DebelinaZidu,
    ''' DebelinaIzolacije, GlobinaIzolacije, GlobinaKleti and layer Debelina are divided by 100
    ''' before use.
    ''' </summary>
    Public Function IzracunajU() As Double
        ' b is reset for every type; only the 21/22 branch sets another value below.
        pKonstrukcija.Item("b") = 1

        Dim Povrsina As Double
        Dim globina As Double
        Dim lamb As Double
        Dim B As Double
        Dim R_t As Double
        Dim Dt_z As Double
        Dim Dt_k As Double
        Dim w As Double
        Dim deb_izol As Double
        Dim lamb_izol As Double
        Dim deb_zidu As Double
        Dim R_beton As Double
        Dim rai As Double
        Dim rae As Double
        Dim U As Double
        Dim t_sr_prostora As Double
        Dim Rs_R0 As Boolean
        Dim psi As Double
        Dim Dt_beton As Double
        Dim debelina_vseh_slojev As Double
        Dim R_tr_zemlja As Double
        Dim Dt_kleti As Double

        Select Case CInt(pKonstrukcija.Item("idTipKonstrukcije"))
            Case 8, 9
                Povrsina = pKonstrukcija.Item("Povrsina")
                psi = pKonstrukcija.Item("Obseg")
                lamb = pKonstrukcija.Item("PrevodnostTal")
                deb_zidu = pKonstrukcija.Item("DebelinaZidu") / 100
                'resitev za prehodno obdobje: ko se samo naredi kopija v konstruktorju
                'vse prevodnosti so 0
                If psi = 0 Then
                    B = 0
                Else
                    B = Povrsina / (0.5 * psi)
                End If

                ' With VnosU set, VnosUSloji is a given value that is inverted into R_t, and 0
                ' stays 0. Otherwise R_t is Rai, plus Debelina / 100 / lamb for each layer row,
                ' plus Rae.
                If pKonstrukcija.Item("VnosU") Then
                    If pKonstrukcija.Item("VnosUSloji") = 0 Then
                        R_t = 0
                    Else
                        R_t = 1 / pKonstrukcija.Item("VnosUSloji")
                    End If

                Else
                    rai = pKonstrukcija.Item("Rai")
                    rae = pKonstrukcija.Item("Rae")

                    R_t = R_t + rai

                    ' Example: Rai 0.17, Rae 0.04 and one row with Debelina 20 and lamb 2 give R_t
                    ' = 0.17 + 0.2 / 2 + 0.04 = 0.31.
                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                        R_t = R_t + debelina_vseh_slojev
                    Next
                    R_t = R_t + rae
                End If

                ' Continuing the example with DebelinaZidu 30 and PrevodnostTal 2: Dt_z = 0.3 + 2
                ' × 0.31 = 0.92.
                Dt_z = deb_zidu + lamb * R_t

                ' The formula is chosen by comparing Dt_z with B. Example: Povrsina 100 and Obseg
                ' 40 give B = 100 / 20 = 5. Dt_z 0.92 is below 5, so U = 4 / (15.708 + 0.92) ×
                ' ln(15.708 / 0.92 + 1) ≈ 0.2406 × 2.894 ≈ 0.70.
                If Dt_z < B Then
                    U = (2 * lamb / ((Math.PI * B + Dt_z))) * Math.Log(Math.PI * B / Dt_z + 1)
                Else
                    U = lamb / (0.457 * B + Dt_z)
                End If


                ' Handles the all-zero case. With psi 0, B is 0, so the second formula runs; when
                ' Dt_z is also 0 it computes 0 / 0 = NaN, and U becomes 0. Only codes 8 and 9 have
                ' this guard.
                If Double.IsNaN(U) OrElse Double.IsInfinity(U) Then
                    U = 0
                End If

            ' Obseg, PrevodnostIzolacije, PrevodnostTal and B act as divisors in this branch with
            ' no zero check before them.
            Case 10
                Povrsina = pKonstrukcija.Item("Povrsina")
                psi = pKonstrukcija.Item("Obseg")
                lamb = pKonstrukcija.Item("PrevodnostTal")
                deb_zidu = pKonstrukcija.Item("DebelinaZidu") / 100
                deb_izol = pKonstrukcija.Item("DebelinaIzolacije") / 100
                lamb_izol = pKonstrukcija.Item("PrevodnostIzolacije")
                globina = pKonstrukcija.Item("GlobinaIzolacije") / 100
                B = Povrsina / (0.5 * psi)
                R_beton = deb_izol / lamb_izol
                ' Dt_beton is DebelinaIzolacije / 100 divided by PrevodnostIzolacije, minus the
                ' same length divided by PrevodnostTal. Multiplied by lamb it becomes Dt_k, used
                ' in w.
                Dt_beton = R_beton - deb_izol / lamb

                If pKonstrukcija.Item("VnosU") Then
                    If pKonstrukcija.Item("VnosUSloji") = 0 Then
                        R_t = 0
                    Else
                        R_t = 1 / pKonstrukcija.Item("VnosUSloji")
                    End If

                Else
                    rai = pKonstrukcija.Item("Rai")
                    rae = pKonstrukcija.Item("Rae")

                    R_t = R_t + rai

                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                        R_t = R_t + debelina_vseh_slojev
                    Next

                    R_t = R_t + rae
                End If


                Dt_z = deb_zidu + lamb * R_t
                Dt_k = Dt_beton * lamb
                ' w is minus lamb / π times the difference of two logarithms at depth globina, one
                ' with Dt_z and one with Dt_z + Dt_k. It enters U as 2 × w / B.
                w = -1 * (lamb / Math.PI) * (Math.Log(globina / Dt_z + 1) - Math.Log(globina / (Dt_z + Dt_k) + 1))

                If Dt_z < B Then
                    R_tr_zemlja = (2 * lamb / ((Math.PI * B + Dt_z))) * Math.Log(Math.PI * B / Dt_z + 1)
                Else
                    R_tr_zemlja = lamb / (0.457 * B + Dt_z)

                End If

                ' The final U is the base value R_tr_zemlja, chosen by the same two-formula test
                ' as codes 8 and 9, plus the correction 2 × w / B.
                U = R_tr_zemlja + 2 * w / B

            Case 17
                Povrsina = pKonstrukcija.Item("Povrsina")
                psi = pKonstrukcija.Item("Obseg")
                lamb = pKonstrukcija.Item("PrevodnostTal")
                deb_zidu = pKonstrukcija.Item("DebelinaZidu") / 100
                deb_izol = pKonstrukcija.Item("DebelinaIzolacije") / 100
                lamb_izol = pKonstrukcija.Item("PrevodnostIzolacije")
                globina = pKonstrukcija.Item("GlobinaIzolacije") / 100
                B = Povrsina / (0.5 * psi)
                R_beton = deb_izol / lamb_izol
                Dt_beton = R_beton - deb_izol / lamb

                If pKonstrukcija.Item("VnosU") Then
                    If pKonstrukcija.Item("VnosUSloji") = 0 Then
                        R_t = 0
                    Else
                        R_t = 1 / pKonstrukcija.Item("VnosUSloji")
                    End If

                Else
                    rai = pKonstrukcija.Item("Rai")
                    rae = pKonstrukcija.Item("Rae")

                    R_t = R_t + rai

                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                        R_t = R_t + debelina_vseh_slojev
                    Next

                    R_t = R_t + rae
                End If


                Dt_z = deb_zidu + lamb * R_t
                Dt_k = Dt_beton * lamb
                ' Same as code 10, except that globina is doubled inside both logarithms.
                w = -1 * (lamb / Math.PI) * (Math.Log(2 * globina / Dt_z + 1) - Math.Log(2 * globina / (Dt_z + Dt_k) + 1))

                If Dt_z < B Then
                    R_tr_zemlja = (2 * lamb / ((Math.PI * B + Dt_z))) * Math.Log(Math.PI * B / Dt_z + 1)
                Else
                    R_tr_zemlja = lamb / (0.457 * B + Dt_z)

                End If

                U = R_tr_zemlja + 2 * w / B

            Case 18
                Povrsina = pKonstrukcija.Item("Povrsina")
                psi = pKonstrukcija.Item("Obseg")
                lamb = pKonstrukcija.Item("PrevodnostTal")
                deb_zidu = pKonstrukcija.Item("DebelinaZidu") / 100
                Dt_kleti = pKonstrukcija.Item("GlobinaKleti") / 100
                B = Povrsina / (0.5 * psi)

                If pKonstrukcija.Item("VnosU") Then
                    If pKonstrukcija.Item("VnosUSloji") = 0 Then
                        R_t = 0
                    Else
                        R_t = 1 / pKonstrukcija.Item("VnosUSloji")
                    End If

                Else
                    rai = pKonstrukcija.Item("Rai")
                    rae = pKonstrukcija.Item("Rae")

                    R_t = R_t + rai

                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                        R_t = R_t + debelina_vseh_slojev
                    Next

                    R_t = R_t + rae
                End If

                Dt_z = deb_zidu + lamb * R_t

                ' Half of GlobinaKleti / 100 is added to Dt_z in the test and in both formulas.
                ' For example, Dt_z 0.92 and GlobinaKleti 120 give 0.92 + 0.6 = 1.52, which is
                ' compared with B.
                If Dt_z + 0.5 * Dt_kleti < B Then
                    R_tr_zemlja = (2 * lamb / ((Math.PI * B + Dt_z + 0.5 * Dt_kleti))) * Math.Log(Math.PI * B / (Dt_z + 0.5 * Dt_kleti) + 1)
                Else
                    R_tr_zemlja = lamb / (0.457 * B + Dt_z + 0.5 * Dt_kleti)
                End If

                U = R_tr_zemlja

            ' These codes read no geometry. With VnosU, VnosUSloji itself becomes U rather than
            ' its inverse as in the other branches; otherwise U is 1 over the Rai + layers + Rae
            ' sum.
            Case 19, 23, 27, 30

                If pKonstrukcija.Item("VnosU") Then
                    U = pKonstrukcija.Item("VnosUSloji")
                Else
                    rai = pKonstrukcija.Item("Rai")
                    rae = pKonstrukcija.Item("Rae")

                    R_t = R_t + rai

                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                        R_t = R_t + debelina_vseh_slojev
                    Next

                    R_t = R_t + rae
                    U = 1 / R_t
                End If

            ' Uses only PrevodnostTal, GlobinaKleti and the R_t sum. No area, perimeter or
            ' DebelinaZidu enter, and Dt_z is lamb × R_t alone.
            Case 20
                lamb = pKonstrukcija.Item("PrevodnostTal")
                Dt_kleti = pKonstrukcija.Item("GlobinaKleti") / 100

                If pKonstrukcija.Item("VnosU") Then
                    If pKonstrukcija.Item("VnosUSloji") = 0 Then
                        R_t = 0
                    Else
                        R_t = 1 / pKonstrukcija.Item("VnosUSloji")
                    End If

                Else
                    rai = pKonstrukcija.Item("Rai")
                    rae = pKonstrukcija.Item("Rae")

                    R_t = R_t + rai

                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                        R_t = R_t + debelina_vseh_slojev
                    Next

                    R_t = R_t + rae
                End If

                Dt_z = lamb * R_t
                ' Example: lamb 2, R_t 0.31 and GlobinaKleti 120 give Dt_z 0.62, and U = (4 / (π ×
                ' 1.2)) × (1 + 0.31 / 1.82) × ln(1.2 / 0.62 + 1) ≈ 1.061 × 1.170 × 1.077 ≈ 1.34.
                U = (2 * lamb / (Math.PI * Dt_kleti)) * (1 + 0.5 * Dt_z / (Dt_z + Dt_kleti)) * Math.Log(Dt_kleti / Dt_z + 1)

            Case 21, 22
                Povrsina = pKonstrukcija.Item("Povrsina")
                psi = pKonstrukcija.Item("Obseg")
                lamb = pKonstrukcija.Item("PrevodnostTal")
                deb_zidu = pKonstrukcija.Item("DebelinaZidu") / 100
                ' Only a key absent from the Hashtable reads as Nothing here; such a missing
                ' GlobinaKleti is treated as 0.
                If pKonstrukcija.Item("GlobinaKleti") Is Nothing Then
                    Dt_kleti = 0
                Else
                    Dt_kleti = pKonstrukcija.Item("GlobinaKleti") / 100
                End If
                B = Povrsina / (0.5 * psi)
                t_sr_prostora = pKonstrukcija.Item("TempMedij")
                Rs_R0 = False

                ' With VnosU the given value is inverted into R_t as in the other branches, and
                ' Rai and Rae are not used.
                If pKonstrukcija.Item("VnosU") Then
                    If pKonstrukcija.Item("VnosUSloji") = 0 Then
                        R_t = 0
                    Else
                        R_t = 1 / pKonstrukcija.Item("VnosUSloji")
                    End If

                    Dt_z = deb_zidu + lamb * R_t
                    If Dt_z + 0.5 * Dt_kleti < B Then
                        U = (2 * lamb / ((Math.PI * B + Dt_z + 0.5 * Dt_kleti))) * Math.Log(Math.PI * B / (Dt_z + 0.5 * Dt_kleti) + 1)
                    Else
                        U = lamb / (0.457 * B + Dt_z + 0.5 * Dt_kleti)
                    End If
                Else
                    rae = pKonstrukcija.Item("Rae")

                    ' Unlike the other layer sums, Rai is not added here: R_t starts from Rae
                    ' alone.
                    R_t = R_t + rae

                    ' Rows are scanned in DefaultView order. Layers before the first row whose
                    ' idSkupinaMat equals skupni.idSkupinaMatEstrih are skipped, and that row and
                    ' every later row are summed. For rows A, B and C where only B matches, B and
                    ' C are added.
                    For row As Integer = 0 To pSloji.DefaultView.Count - 1
                        If Not Rs_R0 AndAlso pSloji.DefaultView.Item(row).Item("idSkupinaMat") = skupni.idSkupinaMatEstrih Then
                            Rs_R0 = True
                        End If
                        If Rs_R0 Then
                            debelina_vseh_slojev = pSloji.DefaultView.Item(row).Item("Debelina") / 100 / pSloji.DefaultView.Item(row).Item("lamb")
                            R_t = R_t + debelina_vseh_slojev
                        End If
                    Next

                    ' Without any matching row U is 0, which counts as Status 1 whenever Udov is 0
                    ' or more.
                    If Not Rs_R0 Then
                        U = 0
                    Else
                        Dt_z = deb_zidu + lamb * R_t
                        If Dt_z + 0.5 * Dt_kleti < B Then
                            U = (2 * lamb / ((Math.PI * B + Dt_z + 0.5 * Dt_kleti))) * Math.Log(Math.PI * B / (Dt_z + 0.5 * Dt_kleti) + 1)
                        Else
                            U = lamb / (0.457 * B + Dt_z + 0.5 * Dt_kleti)
                        End If
                    End If
                End If

                ' Same b formula as IzracunajB, applied after both the VnosU path and the layer
                ' path.
                pKonstrukcija.Item("b") = (t_sr_prostora - pProjekt.Item("TProjektna")) / (pCona.Item("NotranjaTemp") - pProjekt.Item("TProjektna"))

        End Select

        'izracun U koncan
        pKonstrukcija.Item("Ucalc") = U

        'naredimo status
        If U <= pKonstrukcija.Item("Udov") Then
            pKonstrukcija.Item("Status") = 1
        Else
            pKonstrukcija.Item("Status") = 2
        End If

        ' Status 1 means U did not exceed Udov and 2 means it did; with the default Udov of 0,
        ' only U of 0 or below gives Status 1.
        Return U


    End Function

    ''' <summary>
    ''' Rechecks the stored Ucalc against the Udov column of the current rule set without
    ''' recomputing U. The row is reloaded, which drops unsaved Hashtable edits; Status is reset to
    ''' 1 or 2, and only Status is written back, and only when it differs from the loaded value.
    ''' </summary>
    Public Sub AzurirajPoPravilniku()
        Dim stariStatus As String
        PridobiKonstrukcijo()
        ' Status as stored before the recheck, used to skip the write when nothing changed.
        stariStatus = pKonstrukcija.Item("Status")

        'naredimo status
        If pKonstrukcija.Item("Ucalc") <= pKonstrukcija.Item("Udov") Then
            pKonstrukcija.Item("Status") = 1
        Else
            pKonstrukcija.Item("Status") = 2
        End If

        'ce se je spremenil se azurirajmo ...
        If pKonstrukcija.Item("Status") <> stariStatus Then
            AzurirajStatusKonstrukcije()
        End If

    End Sub
#End Region

#Region "export/import"

    ''' <summary>
    ''' Returns the full KonstrukcijaTla row for pId as a one-table result; when no row matches, the
    ''' table comes back empty.
    ''' </summary>
    Private Function PridobiKonstrukcijaTlaZaExport() As DataTable

        Dim sqlSel As String = "SELECT * from KonstrukcijaTla where idKonstrukcijaTla = ?"
        Dim cmdSel As New OleDbCommand(sqlSel, skupni.con)
        Dim param As OleDbParameter
        Dim dr As OleDbDataReader = Nothing
        Dim dt As DataTable
        param = cmdSel.Parameters.Add("idKonstrukcijaTla", OleDb.OleDbType.Integer)
        param.Value = pId
        dt = New DataTable("KonstrukcijaTla")
        Try
            dr = cmdSel.ExecuteReader()
            dt.Load(dr, LoadOption.OverwriteChanges)
            ' The primary key lets Merge in NewExport match rows by id, so exporting the same
            ' construction twice replaces its row instead of adding a second copy.
            dt.PrimaryKey = New DataColumn() {dt.Columns("idKonstrukcijaTla")}
            Return dt
        Catch ex As Exception
            Throw New Exception("Get ground construction for export" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Adds this construction's row to the KonstrukcijaTla table of eds, creating that table on
    ''' first use. It then exports each layer read fresh from the database through a separate Sloji,
    ''' so pending layers in pTempSloji are not exported.
    ''' </summary>
    Public Sub NewExport(ByVal eds As DataSet)

        Dim dt As DataTable

        dt = PridobiKonstrukcijaTlaZaExport()

        If Not dt Is Nothing Then
            If eds.Tables.Contains("KonstrukcijaTla") Then
                eds.Tables("KonstrukcijaTla").Merge(dt)
            Else
                eds.Tables.Add(dt)
            End If
        End If


        'export slojev konstrukcije
        Dim slojTip As New Sloji(Me, 1)
        slojTip.Pridobi()

        For row As Integer = 0 To slojTip.Rows.Count - 1
            ' The first column of each layer row is passed, together with pId and 0, to build the
            ' Sloj that writes itself into eds.
            Dim slojTla As New Sloj(pId, slojTip.Rows(row).Item(0), 0)
            slojTla.NewExport(eds)
        Next
    End Sub

    ''' <summary>
    ''' Creates a new construction from row rowNum of the KonstrukcijaTla table in eds, under this
    ''' object's zone and project. It then imports the Sloj rows of eds that belong to the old id
    ''' with idMode 1. pId is replaced by skupni.PridobiIdent after the insert.
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)

        Dim dt As DataTable
        dt = eds.Tables("KonstrukcijaTla")

        'preberemo vse podatke v Hash
        For i As Int16 = 1 To dt.Columns.Count - 1
            ' Column 0 is skipped, and every other column is copied under its Caption, which
            ' equals the column name unless set otherwise. idCona and idProjekt land in the
            ' Hashtable, but VstaviKonstrukcijo uses pCona.Id and pProjekt.Id instead.
            pKonstrukcija.Item(dt.Columns(i).Caption) = dt.Rows(rowNum).Item(i)
        Next
        ' The exported id is kept because the layer rows in eds still point to it, while the
        ' inserted row gets a new id.
        Dim id As Integer = dt.Rows(rowNum).Item("idKonstrukcijaTla")

        ' Marks the rows of the source table in eds as unchanged.
        dt.AcceptChanges()
        dt = Nothing
        'shranimo dobljene podatke
        VstaviKonstrukcijo()

        'preberemo rezervirani id, ki smo ga dali sloju
        pId = skupni.PridobiIdent()
        ' PridobiKonstrukcijo then replaces the Hashtable with the row as stored, including the
        ' joined Rai, Rae, Udov and TipKonstrukcije columns.
        pNov = False
        PridobiKonstrukcijo()
        ' Selects layer rows by the old exported id; each one is handed to a new Sloj built with
        ' the new pId.
        Dim filter As String = "idKonstrukcija =" + CStr(id) + "and idMode = " + CStr(1)
        ' A DataSet without a Sloj table imports the construction alone.
        If Not eds.Tables("Sloj") Is Nothing Then
            For Each sloj As DataRow In eds.Tables("Sloj").Select(filter)
                Dim slojTla As New Sloj(pId, True, 1)
                slojTla.NewImport(eds, sloj)
            Next
        End If


    End Sub

#End Region

#Region "Privatne metode"
    ''' <summary>
    ''' Sets the keys that VstaviKonstrukcijo and IzracunajU read, with b starting at 1, AnalizaOK
    ''' at False and every number at 0.
    ''' </summary>
    Private Sub InicializirajVrednosti()

        pKonstrukcija.Item("Naziv") = ""
        pKonstrukcija.Item("Opis") = ""
        pKonstrukcija.Item("Povrsina") = 0
        pKonstrukcija.Item("Obseg") = 0
        pKonstrukcija.Item("DebelinaZidu") = 0
        pKonstrukcija.Item("PrevodnostTal") = 0
        pKonstrukcija.Item("GlobinaIzolacije") = 0
        pKonstrukcija.Item("DebelinaIzolacije") = 0
        pKonstrukcija.Item("PrevodnostIzolacije") = 0
        pKonstrukcija.Item("GlobinaKleti") = 0
        pKonstrukcija.Item("TempMedij") = 0
        pKonstrukcija.Item("Status") = 0
        pKonstrukcija.Item("Ucalc") = 0
        pKonstrukcija.Item("AnalizaOK") = False
        pKonstrukcija.Item("b") = 1
        pKonstrukcija.Item("VnosU") = False
        pKonstrukcija.Item("VnosUSloji") = 0
        pKonstrukcija.Item("Udov") = 0


    End Sub
    ''' <summary>
    ''' Reloads the Hashtable from one KonstrukcijaTla row joined with its TipKonstrukcije row,
    ''' which supplies Rai, Rae, the type name, PotSlika and the limit exposed as Udov. The
    ''' Hashtable is cleared first, so with pId -1 or no matching row it ends empty and pValid stays
    ''' False.
    ''' </summary>
    Private Sub PridobiKonstrukcijo()
        Dim udov As String = ""

        ' The rule set is read from skupni.izbraniProjekt, not from pProjekt. Pravilnik2002
        ' selects column Udov1 and any other value selects column Udov; both are aliased to Udov,
        ' so the rest of the class reads one key.
        If skupni.izbraniProjekt.Item("Pravilnik") = skupni.PravilnikEnum.Pravilnik2002 Then
            udov = "Udov1"
        Else
            udov = "Udov"
        End If

        Dim sqlSel As String = "SELECT a.Naziv, a.Povrsina, a.Status, a.idTipKonstrukcije, a.Ucalc, a.b, a.AnalizaOK, a.Obseg, a.DebelinaZidu, a.PrevodnostTal, a.GlobinaIzolacije, a.DebelinaIzolacije, a.PrevodnostIzolacije, a.GlobinaKleti, a.TempMedij, a.VnosU, a.VnosUSloji, b.Naziv AS TipKonstrukcije, b.Rai, b.Rae,b." & udov & " AS Udov, b.PotSlika FROM (KonstrukcijaTla a INNER JOIN TipKonstrukcije b ON a.idTipKonstrukcije = b.idTipKonstrukcije) WHERE (a.idKonstrukcijaTla = ?)"

        Dim cmdSel As OleDbCommand 'pridobitev samo
        Dim dr As OleDbDataReader = Nothing
        Dim prm As OleDbParameter
        Dim j As Int16 'Specially for loop counter. Named j to avoid chaos 

        pValid = False
        pKonstrukcija.Clear()
        If pId = -1 Then
            Exit Sub
        End If

        cmdSel = New OleDbCommand(sqlSel, skupni.con)
        prm = cmdSel.Parameters.Add("idKonstrukcijaTla", OleDb.OleDbType.Integer)
        prm.Value = pId

        Try
            dr = cmdSel.ExecuteReader
            ' Only the first returned row is read. Keys are the names GetName reports, so aliases
            ' such as TipKonstrukcije and Udov become keys.
            If dr.HasRows Then
                dr.Read()
                For j = 0 To dr.FieldCount - 1
                    pKonstrukcija.Item(dr.GetName(j)) = dr.GetValue(j)
                Next
                pValid = True
            End If
        Catch ex As Exception
            Throw New Exception("Get ground construction" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reloads committed layers and throws away pending ones, so layers added with DodajSloj and
    ''' not yet saved are lost.
    ''' </summary>
    Private Sub PridobiSlojeKonstrukcije()
        'tu bomo dobili vse sloje konstrukcije in sicer ves skelet
        pSloji.Pridobi()
        'Moramo pobrisati vse notranje temp slojeve z metodo Clear ce se jih ni se zgodi nic
        pTempSloji.Clear()

    End Sub

    ''' <summary>
    ''' Status 1 and 2 save the layer and 3 deletes it; any other value is skipped. Only a status 1
    ''' save reloads pSloji, so after status 2 or 3 changes pSloji keeps its earlier rows.
    ''' pTempSloji is cleared, so a later Shrani does not save these layers again over newer edits.
    ''' </summary>
    Private Sub ShraniSloje()
        Dim refresh As Boolean = False
        Dim myEntry As DictionaryEntry
        Dim drSloj As Sloj
        ' Hashtable order is not the order of DodajSloj calls, so pending layers are saved or
        ' deleted in no fixed order.
        Dim myEnumerator As IDictionaryEnumerator = pTempSloji.GetEnumerator()
        While myEnumerator.MoveNext()
            myEntry = CType(myEnumerator.Current, DictionaryEntry)
            drSloj = CType(myEntry.Value, Sloj)
            Select Case drSloj.Status
                Case 1
                    drSloj.Shrani()
                    refresh = True
                Case 2
                    drSloj.Shrani()
                Case 3
                    drSloj.Brisi()
            End Select
        End While

        pTempSloji.Clear()
        If refresh Then
            pSloji.Pridobi()
        End If
    End Sub


    ''' <summary>
    ''' Gives every pending layer the id just looked up; it must run after PridobiIdKonstrukcije and
    ''' before ShraniSloje.
    ''' </summary>
    Private Sub NastaviIdKonstrukcijaSlojem()
        Dim myEntry As DictionaryEntry
        Dim drSloj As Sloj
        Dim myEnumerator As IDictionaryEnumerator = pTempSloji.GetEnumerator()
        While myEnumerator.MoveNext()
            myEntry = CType(myEnumerator.Current, DictionaryEntry)
            drSloj = CType(myEntry.Value, Sloj)
            drSloj.KonstrukcijaId = pId

        End While

    End Sub

    ''' <summary>
    ''' Inserts the Hashtable values together with this object's zone and project ids, with
    ''' AnalizaOK fixed at 1. Parameters are positional, so their Add order must match the column
    ''' list. Returns True on success and throws otherwise.
    ''' </summary>
    Private Function VstaviKonstrukcijo() As Boolean
        Dim sqlIns As String

        sqlIns = "INSERT INTO KonstrukcijaTla (Naziv, Povrsina, Status, idTipKonstrukcije, Obseg, DebelinaZidu, PrevodnostTal, GlobinaIzolacije, DebelinaIzolacije, PrevodnostIzolacije, GlobinaKleti, TempMedij ,Ucalc, b, idCona, idProjekt, VnosU, VnosUSloji, AnalizaOK) " & _
            "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 1)"

        Dim cmdIns As New OleDbCommand(sqlIns, skupni.con)
        Dim prmIdentity As OleDbParameter
        Dim prmNaziv As OleDbParameter
        Dim prmPovrsina As OleDbParameter
        Dim prmStatus As OleDbParameter
        Dim prmidTipKonstrukcije As OleDbParameter
        Dim prmObseg As OleDbParameter
        Dim prmDebelinaZidu As OleDbParameter
        Dim prmPrevodnostTal As OleDbParameter
        Dim prmGlobinaIzolacije As OleDbParameter
        Dim prmDebelinaIzolacije As OleDbParameter
        Dim prmPrevodnostIzolacije As OleDbParameter
        Dim prmGlobinaKleti As OleDbParameter
        Dim prmTempMedij As OleDbParameter
        Dim prmUcalc As OleDbParameter
        Dim prmIdCona As OleDbParameter
        Dim prmIdProjekt As OleDbParameter
        Dim prmVnosU As OleDbParameter
        Dim prmVnosUSloji As OleDbParameter

        prmNaziv = cmdIns.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 50)
        prmNaziv.Value = pKonstrukcija.Item("Naziv")
        prmPovrsina = cmdIns.Parameters.Add("Povrsina", OleDb.OleDbType.Double)
        prmPovrsina.Value = pKonstrukcija.Item("Povrsina")
        prmStatus = cmdIns.Parameters.Add("Status", OleDb.OleDbType.UnsignedTinyInt)
        prmStatus.Value = pKonstrukcija.Item("Status")
        prmidTipKonstrukcije = cmdIns.Parameters.Add("idTipKonstrukcije", OleDb.OleDbType.Integer)
        prmidTipKonstrukcije.Value = pKonstrukcija.Item("idTipKonstrukcije")
        prmObseg = cmdIns.Parameters.Add("Obseg", OleDb.OleDbType.Double)
        prmObseg.Value = pKonstrukcija.Item("Obseg")
        prmDebelinaZidu = cmdIns.Parameters.Add("DebelinaZidu", OleDb.OleDbType.Double)
        prmDebelinaZidu.Value = pKonstrukcija.Item("DebelinaZidu")
        prmPrevodnostTal = cmdIns.Parameters.Add("PrevodnostTal", OleDb.OleDbType.Double)
        prmPrevodnostTal.Value = pKonstrukcija.Item("PrevodnostTal")
        prmGlobinaIzolacije = cmdIns.Parameters.Add("GlobinaIzolacije", OleDb.OleDbType.Double)
        prmGlobinaIzolacije.Value = pKonstrukcija.Item("GlobinaIzolacije")
        prmDebelinaIzolacije = cmdIns.Parameters.Add("DebelinaIzolacije", OleDb.OleDbType.Double)
        prmDebelinaIzolacije.Value = pKonstrukcija.Item("DebelinaIzolacije")
        prmPrevodnostIzolacije = cmdIns.Parameters.Add("PrevodnostIzolacije", OleDb.OleDbType.Double)
        prmPrevodnostIzolacije.Value = pKonstrukcija.Item("PrevodnostIzolacije")
        prmGlobinaKleti = cmdIns.Parameters.Add("GlobinaKleti", OleDb.OleDbType.Double)
        prmGlobinaKleti.Value = pKonstrukcija.Item("GlobinaKleti")
        prmTempMedij = cmdIns.Parameters.Add("TempMedij", OleDb.OleDbType.Double)
        prmTempMedij.Value = pKonstrukcija.Item("TempMedij")
        prmUcalc = cmdIns.Parameters.Add("Ucalc", OleDb.OleDbType.Double)
        prmUcalc.Value = pKonstrukcija.Item("Ucalc")
        ' Named prmIdentity, but it carries b, the fourteenth value in the column list.
        prmIdentity = cmdIns.Parameters.Add("b", OleDb.OleDbType.Double)
        prmIdentity.Value = pKonstrukcija.Item("b")
        prmIdCona = cmdIns.Parameters.Add("idCona", OleDbType.Integer)
        prmIdCona.Value = pCona.Id
        prmIdProjekt = cmdIns.Parameters.Add("idProjekt", OleDbType.Integer)
        prmIdProjekt.Value = pProjekt.Id
        prmVnosU = cmdIns.Parameters.Add("VnosU", OleDbType.Boolean)
        prmVnosU.Value = pKonstrukcija.Item("VnosU")
        prmVnosUSloji = cmdIns.Parameters.Add("VnosUSloji", OleDbType.Double)
        prmVnosUSloji.Value = pKonstrukcija.Item("VnosUSloji")

        Try
            cmdIns.ExecuteNonQuery()


        Catch ex As Exception
            Throw New Exception("Insert ground construction" & ControlChars.Lf & ex.Message)

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Finds the new row's id by Naziv, idTipKonstrukcije, zone and project. When several rows
    ''' share these four values, ExecuteScalar returns the first one the query yields; with none it
    ''' returns Nothing, which becomes 0 in pId.
    ''' </summary>
    Private Function PridobiIdKonstrukcije() As Boolean
        'ta metoda je potrebna da dobimo id vnesenega vzorca
        Dim sqlsel As String = "SELECT idKonstrukcijaTla from KonstrukcijaTla WHERE Naziv =? AND idTipKonstrukcije=? AND idCona=? AND idProjekt=? "

        Dim cmdSel As OleDbCommand
        Dim prmIdent As OleDbParameter
        Dim prmTypeKonstr As OleDbParameter
        Dim prmIdCona As OleDbParameter
        Dim prmIdProjekt As OleDbParameter
        cmdSel = New OleDbCommand(sqlsel, skupni.con)
        prmTypeKonstr = cmdSel.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 50)
        prmTypeKonstr.Value = pKonstrukcija.Item("Naziv")
        prmIdent = cmdSel.Parameters.Add("idTipKonstrukcije", OleDb.OleDbType.Integer)
        prmIdent.Value = pKonstrukcija.Item("idTipKonstrukcije")
        prmIdCona = cmdSel.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        prmIdCona.Value = pCona.Id
        prmIdProjekt = cmdSel.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        prmIdProjekt.Value = pProjekt.Id

        Try
            pId = cmdSel.ExecuteScalar
        Catch ex As Exception
            Throw New Exception("Get ground construction ID" & ControlChars.Lf & ex.Message)

        End Try


        Return True
    End Function

    ''' <summary>
    ''' Writes every editable column and sets AnalizaOK to 1. As with the insert, parameters are
    ''' positional, and the id comes last to match the WHERE clause.
    ''' </summary>
    Private Sub AzurirajKonstrukcijo()
        Dim sqlUp As String
        Dim cmdUp As OleDbCommand
        Dim prmIdentity As OleDbParameter
        Dim prmNaziv As OleDbParameter
        Dim prmB As OleDbParameter
        Dim prmPovrsina As OleDbParameter
        Dim prmStatus As OleDbParameter
        Dim prmidTipKonstrukcije As OleDbParameter
        Dim prmObseg As OleDbParameter
        Dim prmDebelinaZidu As OleDbParameter
        Dim prmPrevodnostTal As OleDbParameter
        Dim prmGlobinaIzolacije As OleDbParameter
        Dim prmDebelinaIzolacije As OleDbParameter
        Dim prmPrevodnostIzolacije As OleDbParameter
        Dim prmGlobinaKleti As OleDbParameter
        Dim prmTempMedij As OleDbParameter
        Dim prmUcalc As OleDbParameter
        Dim prmVnosU As OleDbParameter
        Dim prmVnosUSloji As OleDbParameter

        sqlUp = "UPDATE KonstrukcijaTla SET Naziv = ?, Povrsina = ?, Status = ?, idTipKonstrukcije = ?, Obseg=?, DebelinaZidu=?, PrevodnostTal=?, GlobinaIzolacije=?, DebelinaIzolacije=?, PrevodnostIzolacije=?, GlobinaKleti=?, TempMedij=?, Ucalc = ?, b = ?, VnosU = ?, VnosUSloji = ?, AnalizaOK = 1 WHERE (idKonstrukcijaTla = ?)"
        cmdUp = New OleDbCommand(sqlUp, skupni.con)
        prmNaziv = cmdUp.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 50)
        prmNaziv.Value = pKonstrukcija.Item("Naziv")
        prmPovrsina = cmdUp.Parameters.Add("Povrsina", OleDb.OleDbType.Double)
        prmPovrsina.Value = pKonstrukcija.Item("Povrsina")
        prmStatus = cmdUp.Parameters.Add("Status", OleDb.OleDbType.UnsignedTinyInt)
        prmStatus.Value = pKonstrukcija.Item("Status")
        prmidTipKonstrukcije = cmdUp.Parameters.Add("idTipKonstrukcije", OleDb.OleDbType.Integer)
        prmidTipKonstrukcije.Value = pKonstrukcija.Item("idTipKonstrukcije")
        prmObseg = cmdUp.Parameters.Add("Obseg", OleDb.OleDbType.Double)
        prmObseg.Value = pKonstrukcija.Item("Obseg")
        prmDebelinaZidu = cmdUp.Parameters.Add("DebelinaZidu", OleDb.OleDbType.Double)
        prmDebelinaZidu.Value = pKonstrukcija.Item("DebelinaZidu")
        prmPrevodnostTal = cmdUp.Parameters.Add("PrevodnostTal", OleDb.OleDbType.Double)
        prmPrevodnostTal.Value = pKonstrukcija.Item("PrevodnostTal")
        prmGlobinaIzolacije = cmdUp.Parameters.Add("GlobinaIzolacije", OleDb.OleDbType.Double)
        prmGlobinaIzolacije.Value = pKonstrukcija.Item("GlobinaIzolacije")
        prmDebelinaIzolacije = cmdUp.Parameters.Add("DebelinaIzolacije", OleDb.OleDbType.Double)
        prmDebelinaIzolacije.Value = pKonstrukcija.Item("DebelinaIzolacije")
        prmPrevodnostIzolacije = cmdUp.Parameters.Add("PrevodnostIzolacije", OleDb.OleDbType.Double)
        prmPrevodnostIzolacije.Value = pKonstrukcija.Item("PrevodnostIzolacije")
        prmGlobinaKleti = cmdUp.Parameters.Add("GlobinaKleti", OleDb.OleDbType.Double)
        prmGlobinaKleti.Value = pKonstrukcija.Item("GlobinaKleti")
        prmTempMedij = cmdUp.Parameters.Add("TempMedij", OleDb.OleDbType.Double)
        prmTempMedij.Value = pKonstrukcija.Item("TempMedij")
        prmUcalc = cmdUp.Parameters.Add("Ucalc", OleDb.OleDbType.Double)
        prmUcalc.Value = pKonstrukcija.Item("Ucalc")
        prmB = cmdUp.Parameters.Add("b", OleDb.OleDbType.Double)
        prmB.Value = pKonstrukcija.Item("b")
        prmVnosU = cmdUp.Parameters.Add("VnosU", OleDb.OleDbType.Boolean)
        prmVnosU.Value = pKonstrukcija.Item("VnosU")
        prmVnosUSloji = cmdUp.Parameters.Add("VnosUSloji", OleDb.OleDbType.Double)
        prmVnosUSloji.Value = pKonstrukcija.Item("VnosUSloji")
        prmIdentity = cmdUp.Parameters.Add("idKonstrukcijaTla", OleDb.OleDbType.Integer)
        prmIdentity.Value = pId


        Try
            cmdUp.ExecuteNonQuery()

        Catch ex As Exception
            Throw New Exception("Update ground construction" & ControlChars.Lf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes only Status for pId and leaves every other column as stored; AzurirajPoPravilniku
    ''' relies on this to avoid saving other Hashtable values.
    ''' </summary>
    Private Sub AzurirajStatusKonstrukcije()
        Dim sqlUp As String
        Dim cmdUp As OleDbCommand
        Dim prmIdentity As OleDbParameter
        Dim prmStatus As OleDbParameter

        sqlUp = "UPDATE KonstrukcijaTla SET Status = ? WHERE (idKonstrukcijaTla = ?)"
        cmdUp = New OleDbCommand(sqlUp, skupni.con)
        prmStatus = cmdUp.Parameters.Add("Status", OleDb.OleDbType.UnsignedTinyInt)
        prmStatus.Value = pKonstrukcija.Item("Status")
        prmIdentity = cmdUp.Parameters.Add("idKonstrukcijaTla", OleDb.OleDbType.Integer)
        prmIdentity.Value = pId


        Try
            cmdUp.ExecuteNonQuery()

        Catch ex As Exception
            Throw New Exception("Update  construction status - flor" & ControlChars.Lf & ex.Message)
        End Try

    End Sub

#End Region

End Class
