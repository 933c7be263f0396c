' Lists the lighting systems of a project with the name and net area of each system's zone.
' Pridobi first calls pridobiPovrsinoVseh to sum the project's zone areas into pNetoPovrsinaVseh,
' then runs a LEFT JOIN of SistemRazsvet with Cona. A system whose zone area comes back NULL or 0
' is shown as "Vse cone" with the summed area instead. The sum must be taken before the loop,
' because the loop only reads the field.
Imports System.Linq
Imports System.Data.OleDb
Public Class SistemiRazsvet
    Inherits DataTable
    Private pProjekt As Projekt
    ''' <summary>
    ''' Total net area of the counted zones of the project. Each pridobiPovrsinoVseh call resets it
    ''' to 0 and then refreshes it.
    ''' </summary>
    Private pNetoPovrsinaVseh As Double = 0.0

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
        col = Me.Columns.Add("Cona", System.Type.GetType("System.String"))
        col = Me.Columns.Add("Povrsina", System.Type.GetType("System.String"))
        col = Me.Columns.Add("Status", System.Type.GetType("System.String"))

        Me.PrimaryKey = pk
        pProjekt = projekt
    End Sub

    ''' <summary>
    ''' Pridobi Index Sistemov razsvetljave vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        ' The LEFT JOIN keeps systems whose idCona has no matching zone, and for those rows
        ' c.Naziv and c.NetoPovrsina arrive as NULL.
        Dim sql As String = "SELECT s.idSistem, c.Naziv, c.NetoPovrsina, s.Status FROM SistemRazsvet  s LEFT JOIN Cona c ON s.idCona = c.idCona WHERE s.idProjekt=? order by idSistem asc"
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        Dim rows As DataRow
        pridobiPovrsinoVseh()
        cmd = New OleDbCommand(sql, con)
        prm = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prm.Value = pProjekt.Id
        Me.Rows.Clear()
        Try
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then

                While rdr.Read
                    rows = Me.NewRow
                    For i As Int16 = 0 To Me.Columns.Count - 1
                        rows(i) = rdr.GetValue(i)
                        If i = 2 Then
                            ' Example: two counted zones of 120.5 and 80 give a sum of 200.5. A
                            ' system without a matched zone then gets Cona "Vse cone" and Povrsina
                            ' 200.5, overwriting the column 1 value copied on the previous pass of
                            ' the loop.
                            If rows(i) Is Nothing OrElse rows(i) Is DBNull.Value OrElse rows(i) = 0 Then
                                rows(1) = "Vse cone"
                                rows(2) = pNetoPovrsinaVseh
                            End If
                        End If
                    Next
                    Me.Rows.Add(rows)
                End While

            End If
        Catch ex As Exception
            Throw New Exception("Get lighting system" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    Private Sub pridobiPovrsinoVseh()
        Dim sql As String = "SELECT SUM(c.NetoPovrsina) FROM  " & _
                "(Cona c INNER JOIN Namembnost b ON c.idNamembnost = b.idNamembnost)  " & _
                "WHERE b.sifra <> '000' " & _
                "AND c.idProjekt = ?"
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        cmd = New OleDbCommand(sql, con)
        prm = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prm.Value = pProjekt.Id
        Me.Rows.Clear()
        pNetoPovrsinaVseh = 0.0
        Try
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                rdr.Read()
                ' SUM gives NULL when no zone matches. The field then stays at 0.
                If Not rdr.GetValue(0) Is Nothing AndAlso rdr.GetValue(0) IsNot DBNull.Value Then
                    pNetoPovrsinaVseh = rdr.GetValue(0)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Get all surface" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

End Class
