Imports System.Data.OleDb

''' <summary>
''' One window or door of a zone (a row of Okno), its values in a Hashtable keyed by column name;
''' the twin of KonstrukcijaTla for what the project and its zones do with it.
''' </summary>
Public Class Okno
    Private pId As Integer = -1
    Private pOkno As New Hashtable
    Private pProjekt As Projekt
    Private pCona As Cona

    ''' <summary>A new window, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal nov As Boolean)
        pProjekt = projekt
        pCona = cona
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal id As Integer)
        pProjekt = projekt
        pCona = cona
        pId = id
        Pridobi()
    End Sub

    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pOkno(ime)
        End Get
        Set(ByVal value As Object)
            pOkno(ime) = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the row and, as Udov, the limit U of its type under the project's regulation.
    ''' </summary>
    Public Sub Pridobi()
        Dim udov As String = If(pProjekt("Pravilnik") = skupni.PravilnikEnum.Pravilnik2002, "Udov1", "Udov")
        Dim cmd As New OleDbCommand("SELECT a.*, b." & udov & " AS Udov FROM (Okno a INNER JOIN TipKonstrukcije b ON a.idTipKonstrukcije = b.idTipKonstrukcije) WHERE (a.idOkno = ?)", con)
        Dim rdr As OleDbDataReader = Nothing

        cmd.Parameters.Add("idOkno", OleDbType.Integer).Value = pId
        pOkno.Clear()
        Try
            rdr = cmd.ExecuteReader()
            If rdr.Read() Then
                For i As Integer = 0 To rdr.FieldCount - 1
                    pOkno(rdr.GetName(i)) = rdr.GetValue(i)
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Get window" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Status 1 when Ucalc is within the limit of the current regulation, else 2; written only
    ''' when it changes.
    ''' </summary>
    Public Sub AzurirajPoPravilniku()
        Pridobi()
        Dim stariStatus = pOkno("Status")
        pOkno("Status") = If(pOkno("Ucalc") <= pOkno("Udov"), 1, 2)
        If pOkno("Status") = stariStatus Then Exit Sub

        Dim cmd As New OleDbCommand("UPDATE Okno SET Status = ? WHERE (idOkno = ?)", con)
        cmd.Parameters.Add("Status", OleDbType.UnsignedTinyInt).Value = pOkno("Status")
        cmd.Parameters.Add("idOkno", OleDbType.Integer).Value = pId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Update window status" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>Stores a new window of the project and zone, with the values set through Item.</summary>
    Public Sub Shrani()
        pOkno("idProjekt") = pProjekt.Id
        pOkno("idCona") = pCona.Id
        pId = skupni.VstaviVrstico("Okno", pOkno)
    End Sub

    Public Sub NewExport(ByVal eds As DataSet)
        skupni.IzvoziVrstico(eds, "Okno", "idOkno", pId)
    End Sub

    ''' <summary>
    ''' Inserts row rowNum of the exported Okno table (all columns but the id) into this object's
    ''' project and zone.
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim dt As DataTable = eds.Tables("Okno")
        pOkno.Clear()
        For i As Integer = 1 To dt.Columns.Count - 1
            pOkno(dt.Columns(i).Caption) = dt.Rows(rowNum)(i)
        Next
        pOkno("idProjekt") = pProjekt.Id
        pOkno("idCona") = pCona.Id
        pId = skupni.VstaviVrstico("Okno", pOkno)
    End Sub

End Class
