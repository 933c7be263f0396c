Imports System.Data.OleDb

''' <summary>
''' The kinds of material (table VrstaMateriala): the first step of choosing a layer's material, before its
''' group (SkupinaMaterialov) and the material itself. Kind skupni.idVrstaMatMoji holds the user's own groups.
''' </summary>
Public Class VrsteMat
    Inherits DataTable

    Public Sub New()
        Columns.Add("idVrstaMat", GetType(Integer))
        Columns.Add("Naziv", GetType(String))
        PrimaryKey = New DataColumn() {Columns(0)}
    End Sub

    ''' <summary>All kinds, ordered by id.</summary>
    Public Sub Pridobi()
        Rows.Clear()
        For Each r As DataRow In Beri("SELECT idVrstaMat, Naziv FROM VrstaMateriala ORDER BY idVrstaMat", Nothing).Rows
            Rows.Add(r.ItemArray)
        Next
    End Sub

    ''' <summary>The kind id with keys idVrstaMat and Naziv, or Nothing.</summary>
    Public Shared Function PridobiVrstoMateriala(ByVal id As Integer) As Hashtable
        Dim dt As DataTable = Beri("SELECT idVrstaMat, Naziv FROM VrstaMateriala WHERE idVrstaMat = ?", id)
        If dt.Rows.Count = 0 Then Return Nothing
        Dim h As New Hashtable
        For Each c As DataColumn In dt.Columns
            h(c.ColumnName) = dt.Rows(0)(c)
        Next
        Return h
    End Function

    Private Shared Function Beri(ByVal sql As String, ByVal id As Object) As DataTable
        Dim cmd As New OleDbCommand(sql, skupni.con)
        If id IsNot Nothing Then cmd.Parameters.Add("idVrstaMat", OleDbType.Integer).Value = id
        Dim dt As New DataTable
        Dim dr As OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            dt.Load(dr)
        Catch ex As Exception
            Throw New Exception("Get kinds of material" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
        Return dt
    End Function

End Class
