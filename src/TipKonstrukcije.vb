Imports System.Data.OleDb

''' <summary>
''' Construction types (table TipKonstrukcije) of each kind (idVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije):
''' surface resistances Rai/Rae, the U limit Udov (Udov1 under Pravilnik2002) and Opcije, a bit set:
''' 1 orientation required, 2 borders another zone, 4 ventilated, 8 vapour diffusion analysis applies.
''' </summary>
Public Class TipKonstrukcije

    Public Const OpcijaSmer As Integer = 1
    Public Const OpcijaMejiNaCono As Integer = 2
    Public Const OpcijaPrezracevana As Integer = 4
    Public Const OpcijaKalkulacija As Integer = 8

    ''' <summary>The first type of a kind (lowest id), or Nothing.</summary>
    Public Shared Function PridobiPrviTipKonstrukcije(ByVal vrsta As Integer) As Hashtable
        Dim dt As DataTable = Seznam("b.idVrstaKonstrukcije = ?", vrsta)
        If dt.Rows.Count = 0 Then Return Nothing
        Return VHash(dt.Rows(0))
    End Function

    Public Shared Function PridobiTipKonstrukcije(ByVal id As Integer) As Hashtable
        Dim dt As DataTable = Seznam("b.idTipKonstrukcije = ?", id)
        If dt.Rows.Count = 0 Then Return Nothing
        Return VHash(dt.Rows(0))
    End Function

    ''' <summary>All types of a kind, ordered by id (the pick list).</summary>
    Public Shared Function PridobiTipe(ByVal vrsta As Integer) As DataTable
        Return Seznam("b.idVrstaKonstrukcije = ?", vrsta)
    End Function

    ''' <summary>The limit column of the selected project's regulation.</summary>
    Public Shared Function StolpecUdov() As String
        If skupni.izbraniProjekt IsNot Nothing AndAlso skupni.izbraniProjekt.Item("Pravilnik") = skupni.PravilnikEnum.Pravilnik2002 Then Return "Udov1"
        Return "Udov"
    End Function

    Private Shared Function Seznam(ByVal pogoj As String, ByVal vrednost As Integer) As DataTable
        Dim cmd As New OleDbCommand("SELECT b.idTipKonstrukcije, b.Naziv, b.idVrstaKonstrukcije, b.Rai, b.Rae, b." & StolpecUdov() & " AS Udov, b.Opcije, b.PotSlika " &
            "FROM TipKonstrukcije b WHERE " & pogoj & " ORDER BY b.idTipKonstrukcije", skupni.con)
        cmd.Parameters.Add("id", OleDbType.Integer).Value = vrednost
        Dim dt As New DataTable("TipKonstrukcije")
        Dim dr As OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            dt.Load(dr)
        Catch ex As Exception
            Throw New Exception("Get construction types" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
        Return dt
    End Function

    Private Shared Function VHash(ByVal row As DataRow) As Hashtable
        Dim h As New Hashtable
        For Each c As DataColumn In row.Table.Columns
            h(c.ColumnName) = row(c)
        Next
        Return h
    End Function

End Class
