Imports System.Data.OleDb

''' <summary>
''' One material layer (table Sloj) of a construction (idMode 0) or of a ground construction (idMode 1).
''' Its columns and the joined material values live in pSloj; Id is negative until the first Shrani.
''' </summary>
Public Class Sloj

    ''' <summary>Status of a pending layer: 1 save as new, 2 save a change, 3 delete (0 unchanged).</summary>
    Public Enum eStatus
        Nov = 1
        Vnesen = 1
        Popravljen = 2
        Izbrisan = 3
    End Enum

    Private pId As Integer = -1
    Private pKonstrukcijaId As Integer
    Private pMode As Integer
    Private pStatus As eStatus
    Private pSloj As New Hashtable

    ''' <summary>An empty layer (input buffer or import); nothing is read from the database.</summary>
    Public Sub New(ByVal idKonstrukcija As Integer, ByVal nov As Boolean, ByVal idMode As Integer)
        pKonstrukcijaId = idKonstrukcija
        pMode = idMode
    End Sub

    ''' <summary>
    ''' Loads the saved layer idSloj. The id is an Object so that a DataRow value picks this overload;
    ''' the third argument is ignored, since the row carries its own idMode.
    ''' </summary>
    Public Sub New(ByVal idKonstrukcija As Integer, ByVal idSloj As Object, Optional ByVal idMode As Integer = 0)
        pKonstrukcijaId = idKonstrukcija
        pMode = idMode
        pId = CInt(idSloj)
        Pridobi()
    End Sub

    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal value As Integer)
            pId = value
        End Set
    End Property

    Public Property KonstrukcijaId() As Integer
        Get
            Return pKonstrukcijaId
        End Get
        Set(ByVal value As Integer)
            pKonstrukcijaId = value
        End Set
    End Property

    Public Property Status() As eStatus
        Get
            Return pStatus
        End Get
        Set(ByVal value As eStatus)
            pStatus = value
        End Set
    End Property

    ''' <summary>A missing key reads as Nothing; setting one adds it.</summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pSloj(ime)
        End Get
        Set(ByVal value As Object)
            pSloj(ime) = value
        End Set
    End Property

    Public Function Clone() As Sloj
        Dim s As New Sloj(pKonstrukcijaId, True, pMode)
        s.pId = pId
        s.pStatus = pStatus
        KopirajPodatke(s)
        Return s
    End Function

    ''' <summary>Copies this layer's values (not Id or Status) into s.</summary>
    Public Sub KopirajPodatke(ByVal s As Sloj)
        s.pSloj = CType(pSloj.Clone(), Hashtable)
    End Sub

    Private Sub Pridobi()
        Dim cmd As New OleDbCommand("SELECT a.idKonstrukcija, a.idMode, a.idMaterial, a.idSkupinaMat, a.Debelina, a.Pozicija, a.AnalT, a.AnalP, a.qb, " &
            "m.ime, m.lamb, m.mi, m.ro, m.cp, m.mvl, m.mmvl, m.dopkon, m.kontrolavl, m.dr, g.Naziv AS SkupinaMat, g.idVrstaMat, v.Naziv AS VrstaMat, mv.DebelinaLock " &
            "FROM (((Sloj a INNER JOIN Materiali m ON a.idMaterial = m.idMaterial) LEFT JOIN SkupinaMaterialov g ON a.idSkupinaMat = g.idSkupinaMat) " &
            "LEFT JOIN VrstaMateriala v ON g.idVrstaMat = v.idVrstaMat) LEFT JOIN MaterialVSkupini mv ON (a.idSkupinaMat = mv.idSkupinaMat AND a.idMaterial = mv.idMaterial) " &
            "WHERE a.idSloj = ?", skupni.con)
        cmd.Parameters.Add("idSloj", OleDbType.Integer).Value = pId
        Dim dr As OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            If dr.Read() Then
                For i As Integer = 0 To dr.FieldCount - 1
                    pSloj(dr.GetName(i)) = dr.GetValue(i)
                Next
                pMode = CInt(pSloj("idMode"))
                If IsDBNull(pSloj("qb")) Then pSloj("qb") = 0
                If IsDBNull(pSloj("DebelinaLock")) Then pSloj("DebelinaLock") = False
                pSloj("r") = pSloj("Debelina") / 100 * pSloj("mi")
            End If
        Catch ex As Exception
            Throw New Exception("Get layer" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    ''' <summary>Inserts a layer that was never saved (Id &lt; 0) and takes its new Id; updates the others.</summary>
    Public Sub Shrani()
        Dim cmd As OleDbCommand
        If pId < 0 Then
            cmd = New OleDbCommand("INSERT INTO Sloj (idMaterial, idSkupinaMat, Debelina, Pozicija, AnalT, AnalP, qb, idKonstrukcija, idMode) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", skupni.con)
        Else
            cmd = New OleDbCommand("UPDATE Sloj SET idMaterial = ?, idSkupinaMat = ?, Debelina = ?, Pozicija = ?, AnalT = ?, AnalP = ?, qb = ? WHERE idSloj = ?", skupni.con)
        End If
        cmd.Parameters.Add("idMaterial", OleDbType.Integer).Value = pSloj("idMaterial")
        cmd.Parameters.Add("idSkupinaMat", OleDbType.Integer).Value = pSloj("idSkupinaMat")
        cmd.Parameters.Add("Debelina", OleDbType.Double).Value = pSloj("Debelina")
        cmd.Parameters.Add("Pozicija", OleDbType.Integer).Value = pSloj("Pozicija")
        cmd.Parameters.Add("AnalT", OleDbType.Boolean).Value = Privzeto(pSloj("AnalT"), True)
        cmd.Parameters.Add("AnalP", OleDbType.Boolean).Value = Privzeto(pSloj("AnalP"), True)
        cmd.Parameters.Add("qb", OleDbType.Integer).Value = Privzeto(pSloj("qb"), 0)
        If pId < 0 Then
            cmd.Parameters.Add("idKonstrukcija", OleDbType.Integer).Value = pKonstrukcijaId
            cmd.Parameters.Add("idMode", OleDbType.Integer).Value = pMode
        Else
            cmd.Parameters.Add("idSloj", OleDbType.Integer).Value = pId
        End If
        Try
            cmd.ExecuteNonQuery()
            If pId < 0 Then pId = skupni.PridobiIdent()
        Catch ex As Exception
            Throw New Exception("Save layer" & ControlChars.Lf & ex.Message)
        End Try
    End Sub

    Public Sub Brisi()
        If pId < 0 Then Return
        Dim cmd As New OleDbCommand("DELETE FROM Sloj WHERE idSloj = ?", skupni.con)
        cmd.Parameters.Add("idSloj", OleDbType.Integer).Value = pId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete layer" & ControlChars.Lf & ex.Message)
        End Try
    End Sub

    Private Shared Function Privzeto(ByVal v As Object, ByVal privzeta As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return privzeta
        Return v
    End Function

#Region "export/import"
    ''' <summary>Adds this layer's row to the table "Sloj" of eds (merged by idSloj).</summary>
    Public Sub NewExport(ByVal eds As DataSet)
        skupni.IzvoziVrstico(eds, "Sloj", "idSloj", pId)
    End Sub

    ''' <summary>Saves the exported row as a new layer of KonstrukcijaId with this object's idMode.</summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal row As DataRow)
        For Each c As String In New String() {"idMaterial", "idSkupinaMat", "Debelina", "Pozicija", "AnalT", "AnalP", "qb"}
            If row.Table.Columns.Contains(c) Then pSloj(c) = row(c)
        Next
        pId = -1
        Shrani()
    End Sub
#End Region

End Class
