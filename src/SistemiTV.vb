Imports System.Data.OleDb
''' <summary>
''' Fills a two-column table with the hot water systems of one project from SistemTV and can turn
''' the loaded rows into a list of SistemTV objects. ToObjectCollection works only on what Pridobi
''' last loaded, so Pridobi must run first, and on a freshly built table it returns an empty list.
''' </summary>
Public Class SistemiTV
    Inherits DataTable
    Private pProjekt As Projekt

    Public Property Projekt As Projekt
        Get
            Return pProjekt
        End Get
        Set(value As Projekt)
            pProjekt = value
        End Set
    End Property

    ''' <summary>
    ''' Konsturktor tabele, definira imena stolpcev in primarni kljuc
    ''' </summary>
    ''' <param name="projekt">objekt razreda projekt vnesemo naš projekt</param>
    Public Sub New(projekt As Projekt)
        Dim col As DataColumn
        Dim pk(0) As DataColumn
        col = Me.Columns.Add("idSistem", System.Type.GetType("System.Int32"))
        col.AllowDBNull = False
        pk(0) = col
        col = Me.Columns.Add("Naziv", System.Type.GetType("System.String"))

        Me.PrimaryKey = pk
        pProjekt = projekt
    End Sub
    ''' <summary>
    ''' Pridobi Index Sistemov Tople vode vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        Dim sql As String = "SELECT idSistem, Naziv FROM SistemTV WHERE idProjekt=? order by idSistem asc "
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        Dim rows As DataRow
        cmd = New OleDbCommand(sql, con)
        prm = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prm.Value = pProjekt.Id
        Me.Rows.Clear()
        Try
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                While rdr.Read
                    rows = Me.NewRow
                    ' Fields are copied by position, so idSistem and Naziv must stay first and
                    ' second in both the SELECT and the column list.
                    For i As Int16 = 0 To Me.Columns.Count - 1
                        rows(i) = rdr.GetValue(i)
                    Next
                    Me.Rows.Add(rows)
                End While

            End If
        Catch ex As Exception
            Throw New Exception("Get hot water system" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Pretvori podatke iz DataTabele v Arrylist objektov SistemTV
    ''' </summary>
    ''' <returns>ArrayList objektov SistemTV</returns>
    Public Function ToObjectCollection() As ArrayList
        Dim objects As ArrayList = New ArrayList
        For i As Int16 = 0 To Me.Rows.Count - 1
            ' One SistemTV is built for each row, in the table's current row order, from this
            ' table's Projekt and the row's idSistem. Naziv is not passed on.
            objects.Add(New SistemTV(Me.Projekt, CInt(Me.Rows(i)("idSistem"))))
        Next
        Return objects
    End Function
End Class
