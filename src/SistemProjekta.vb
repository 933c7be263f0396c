''' <summary>
''' One system of a project (a row of its kind's table, keyed by idSistem), as the project deletes,
''' exports and imports it. Each kind of system is a class over its own table.
''' </summary>
Public MustInherit Class SistemProjekta
    Private ReadOnly pTabela As String
    Private ReadOnly pOpis As String
    Private pId As Integer
    Private pProjekt As Projekt
    Private pSistem As New Hashtable

    ''' <summary>id -1 is a new system, not stored until NewImport.</summary>
    Protected Sub New(ByVal projekt As Projekt, ByVal tabela As String, ByVal opis As String, ByVal id As Integer)
        pProjekt = projekt
        pTabela = tabela
        pOpis = opis
        pId = id
    End Sub

    Public Sub Brisi()
        Dim cmd As New OleDb.OleDbCommand("DELETE FROM " & pTabela & " WHERE idSistem = ?", con)
        cmd.Parameters.Add("idSistem", OleDb.OleDbType.Integer).Value = pId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete " & pOpis & vbLf & ex.Message)
        End Try
    End Sub

    Public Sub NewExport(ByVal eds As DataSet)
        skupni.IzvoziVrstico(eds, pTabela, "idSistem", pId)
    End Sub

    ''' <summary>
    ''' Inserts row rowNum of the exported table (all columns but the id) for the current project.
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim dt As DataTable = eds.Tables(pTabela)
        For i As Integer = 1 To dt.Columns.Count - 1
            pSistem(dt.Columns(i).Caption) = dt.Rows(rowNum)(i)
        Next
        pSistem("idProjekt") = pProjekt.Id
        PreslikajUvoz(pSistem)
        pId = skupni.VstaviVrstico(pTabela, pSistem)
    End Sub

    ''' <summary>What an imported row of this kind re-points before it is inserted.</summary>
    Protected Overridable Sub PreslikajUvoz(ByVal sistem As Hashtable)
    End Sub

End Class
