''' <summary>
''' One renewable-energy (OVE) system of a project (a row of SistemOVE), as the project deletes, exports and imports it.
''' </summary>
Public Class SistemOve
    Private Const Tabela As String = "SistemOVE"
    Private pId As Integer = -1
    Private pProjekt As Projekt
    Private pSistem As New Hashtable

    ''' <summary>A new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        pProjekt = projekt
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        pProjekt = projekt
        pId = id
    End Sub

    Public Sub Brisi()
        Dim cmd As New OleDb.OleDbCommand("DELETE FROM " & Tabela & " WHERE idSistem = ?", con)
        cmd.Parameters.Add("idSistem", OleDb.OleDbType.Integer).Value = pId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete OVE system" & vbLf & ex.Message)
        End Try
    End Sub

    Public Sub NewExport(ByVal eds As DataSet)
        skupni.IzvoziVrstico(eds, Tabela, "idSistem", pId)
    End Sub

    ''' <summary>
    ''' Inserts row rowNum of the exported table (all columns but the id) for the current project.
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim dt As DataTable = eds.Tables(Tabela)
        For i As Integer = 1 To dt.Columns.Count - 1
            pSistem(dt.Columns(i).Caption) = dt.Rows(rowNum)(i)
        Next
        pSistem("idProjekt") = pProjekt.Id
        pId = skupni.VstaviVrstico(Tabela, pSistem)
    End Sub

End Class
