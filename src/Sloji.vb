Imports System.Data.OleDb

''' <summary>
''' The layers of one construction (owner Konstrukcija, idMode 0) or ground construction (owner
''' KonstrukcijaTla, idMode 1), inner layer first. The layer grids and the report read the columns by
''' position: 0 idSloj, 1 Pozicija, 2 ime, 3 Debelina (cm), 4 lamb, 5 mi, 6 ro, 7-13 hidden, 14 r (sd, m),
''' 15 qb (panel code). Rows are kept physically in Pozicija order, so Rows and DefaultView agree.
''' </summary>
Public Class Sloji
    Inherits DataTable

    Private pLastnik As Object
    Private pMode As Integer

    Public Sub New(ByVal lastnik As Object, ByVal idMode As Integer)
        pLastnik = lastnik
        pMode = idMode
        Dim imena() As String = {"idSloj", "Pozicija", "ime", "Debelina", "lamb", "mi", "ro", "cp", "idMaterial", "idSkupinaMat", "mvl", "dopkon", "kontrolavl", "dr", "r", "qb"}
        Dim tipi() As Type = {GetType(Integer), GetType(Integer), GetType(String), GetType(Double), GetType(Double), GetType(Double), GetType(Double), GetType(Double),
            GetType(Integer), GetType(Integer), GetType(Double), GetType(Boolean), GetType(Boolean), GetType(Double), GetType(Double), GetType(Integer)}
        For i As Integer = 0 To imena.Length - 1
            Columns.Add(imena(i), tipi(i))
        Next
        Columns("qb").DefaultValue = 0
        PrimaryKey = New DataColumn() {Columns(0)}
        DefaultView.Sort = "Pozicija"
    End Sub

    ''' <summary>Loads the saved layers of the owner's current Id.</summary>
    Public Sub Pridobi()
        Dim cmd As New OleDbCommand("SELECT a.idSloj, a.Pozicija, m.ime, a.Debelina, m.lamb, m.mi, m.ro, m.cp, a.idMaterial, a.idSkupinaMat, m.mvl, m.dopkon, m.kontrolavl, m.dr, a.qb " &
            "FROM Sloj a INNER JOIN Materiali m ON a.idMaterial = m.idMaterial WHERE a.idKonstrukcija = ? AND a.idMode = ? ORDER BY a.Pozicija, a.idSloj", skupni.con)
        cmd.Parameters.Add("idKonstrukcija", OleDbType.Integer).Value = pLastnik.Id
        cmd.Parameters.Add("idMode", OleDbType.Integer).Value = pMode
        Dim dr As OleDbDataReader = Nothing
        Rows.Clear()
        Try
            dr = cmd.ExecuteReader()
            While dr.Read()
                Dim row As DataRow = NewRow()
                For i As Integer = 0 To dr.FieldCount - 1
                    If Not dr.IsDBNull(i) Then row(dr.GetName(i)) = dr.GetValue(i)
                Next
                row("r") = row("Debelina") / 100 * row("mi")
                Rows.Add(row)
            End While
        Catch ex As Exception
            Throw New Exception("Get layers" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    ''' <summary>The next temporary (negative) id for a layer that is not saved yet.</summary>
    Public Function GetNextId() As Integer
        Dim id As Integer = 0
        For Each r As DataRow In Rows
            id = Math.Min(id, CInt(r(0)))
        Next
        Return id - 1
    End Function

    ''' <summary>nacin 0: the position after the last layer; 1: the position of s, before which a layer goes.</summary>
    Public Function Pozicija(ByVal nacin As Integer, ByVal s As Sloj) As Integer
        If nacin = 1 AndAlso s IsNot Nothing AndAlso s("Pozicija") IsNot Nothing AndAlso Not IsDBNull(s("Pozicija")) Then Return CInt(s("Pozicija"))
        Dim max As Integer = 0
        For Each r As DataRow In Rows
            If Not IsDBNull(r("Pozicija")) Then max = Math.Max(max, Poz(r))
        Next
        Return max + 1
    End Function

    Public Sub DodajSloj(ByVal s As Sloj)
        Dim row As DataRow = NewRow()
        Prepisi(s, row)
        Rows.Add(row)
        Razvrsti()
    End Sub

    ''' <summary>
    ''' Inserts s at its Pozicija (that of pred) and moves the layers from there on one place down. Their new
    ''' positions are handed to the owner's pending layers so that its Shrani stores them.
    ''' </summary>
    Public Sub VstaviSloj(ByVal s As Sloj, ByVal pred As Sloj)
        Dim mesto As Integer = CInt(s("Pozicija"))
        For Each r As DataRow In Rows
            If Poz(r) >= mesto Then
                r("Pozicija") = CInt(r("Pozicija")) + 1
                Dim drug As Sloj = pLastnik.PridobiSloj(CInt(r(0)))
                If drug Is Nothing Then drug = New Sloj(CInt(pLastnik.Id), r(0), pMode)
                drug("Pozicija") = r("Pozicija")
                If drug.Status = 0 Then drug.Status = Sloj.eStatus.Popravljen
                pLastnik.DodajSloj(drug)
            End If
        Next
        DodajSloj(s)
    End Sub

    Public Sub AzurirajSloj(ByVal s As Sloj)
        Dim row As DataRow = Rows.Find(s.Id)
        If row Is Nothing Then Return
        Prepisi(s, row)
        Razvrsti()
    End Sub

    Public Sub AzurirajSlojPozicija(ByVal s As Sloj)
        Dim row As DataRow = Rows.Find(s.Id)
        If row Is Nothing Then Return
        row("Pozicija") = s("Pozicija")
        Razvrsti()
    End Sub

    Public Sub BrisiSloj(ByVal s As Sloj)
        Dim row As DataRow = Rows.Find(s.Id)
        If row IsNot Nothing Then Rows.Remove(row)
    End Sub

    ''' <summary>The index of the first panel layer (qb &gt; 0), valid in Rows and DefaultView; -1 if none.</summary>
    Public Function DorvinoPanelSloj() As Integer
        For i As Integer = 0 To Rows.Count - 1
            If CInt(Rows(i)("qb")) > 0 Then Return i
        Next
        Return -1
    End Function

    Private Sub Prepisi(ByVal s As Sloj, ByVal row As DataRow)
        row(0) = s.Id
        For i As Integer = 1 To Columns.Count - 1
            Dim v As Object = s(Columns(i).ColumnName)
            row(i) = If(v Is Nothing, DBNull.Value, v)
        Next
        If IsDBNull(row("qb")) Then row("qb") = 0
        If Not IsDBNull(row("Debelina")) AndAlso Not IsDBNull(row("mi")) Then row("r") = row("Debelina") / 100 * row("mi")
    End Sub

    Private Shared Function Poz(ByVal r As DataRow) As Integer
        Return If(IsDBNull(r("Pozicija")), Integer.MaxValue, CInt(r("Pozicija")))
    End Function

    ''' <summary>Moves rows so that Rows follow Pozicija (stable for equal positions).</summary>
    Private Sub Razvrsti()
        For i As Integer = 0 To Rows.Count - 1
            Dim k As Integer = i
            For j As Integer = i + 1 To Rows.Count - 1
                If Poz(Rows(j)) < Poz(Rows(k)) Then k = j
            Next
            If k <> i Then
                Dim vrednosti() As Object = Rows(k).ItemArray
                Rows.RemoveAt(k)
                Dim row As DataRow = NewRow()
                row.ItemArray = vrednosti
                Rows.InsertAt(row, i)
            End If
        Next
    End Sub

End Class
