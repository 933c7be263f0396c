Imports System.Data.OleDb

''' <summary>
''' The material groups of one kind (table SkupinaMaterialov): column 0 idSkupinaMat, 1 Naziv, 2 idVrstaMat.
''' Groups the user makes get ids from 10000 up, like user materials.
''' </summary>
Public Class SkupineMat
    Inherits DataTable

    ''' <summary>
    ''' Kind of material whose groups Pridobi loads; it is set once by the constructor.
    ''' </summary>
    Private pIdVrstaMat As Integer

    Public Sub New(ByVal idVrstaMat As Integer)
        Columns.Add("idSkupinaMat", GetType(Integer))
        Columns.Add("Naziv", GetType(String))
        Columns.Add("idVrstaMat", GetType(Integer))
        PrimaryKey = New DataColumn() {Columns(0)}
        pIdVrstaMat = idVrstaMat
    End Sub

    ''' <summary>The kind's groups by name; with praznaVrstica a row (0, "&lt;Add group&gt;") comes first.</summary>
    Public Sub Pridobi(ByVal praznaVrstica As Boolean)
        Dim cmd As New OleDbCommand("SELECT idSkupinaMat, Naziv, idVrstaMat FROM SkupinaMaterialov WHERE idVrstaMat = ? ORDER BY Naziv", skupni.con)
        cmd.Parameters.Add("idVrstaMat", OleDbType.Integer).Value = pIdVrstaMat
        Rows.Clear()
        ' The placeholder is added before the reader loop, so it stays first whatever ORDER BY
        ' Naziv gives; its id 0 marks the add-a-group choice and it carries the current kind.
        If praznaVrstica Then Rows.Add(0, "<Add group>", pIdVrstaMat)
        Dim dr As OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            While dr.Read()
                ' Values go in by position, so the SELECT must keep the column order of the
                ' constructor.
                Rows.Add(dr.GetValue(0), dr.GetValue(1), dr.GetValue(2))
            End While
        Catch ex As Exception
            Throw New Exception("Get material groups" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    ''' <summary>The group id with keys idSkupinaMat, Naziv and idVrstaMat, or Nothing.</summary>
    Public Shared Function PridobiSkupino(ByVal id As Integer) As Hashtable
        Dim cmd As New OleDbCommand("SELECT idSkupinaMat, Naziv, idVrstaMat FROM SkupinaMaterialov WHERE idSkupinaMat = ?", skupni.con)
        cmd.Parameters.Add("idSkupinaMat", OleDbType.Integer).Value = id
        Dim dr As OleDbDataReader = Nothing
        Try
            dr = cmd.ExecuteReader()
            ' Returning inside Try still runs Finally, so the reader is closed on this path too.
            If Not dr.Read() Then Return Nothing
            Dim h As New Hashtable
            For i As Integer = 0 To dr.FieldCount - 1
                h(dr.GetName(i)) = dr.GetValue(i)
            Next
            Return h
        Catch ex As Exception
            Throw New Exception("Get material group" & ControlChars.Lf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Function

    ''' <summary>Renames group id, or with id -1 inserts a new group of the kind; returns the group's id.</summary>
    Public Shared Function ShraniSkupino(ByVal id As Integer, ByVal idVrstaMat As Integer, ByVal naziv As String) As Integer
        Dim cmd As OleDbCommand
        Try
            If id = -1 Then
                ' MAX over an empty table gives DBNull, which the next line counts as 0.
                Dim max As Object = New OleDbCommand("SELECT max(idSkupinaMat) FROM SkupinaMaterialov", skupni.con).ExecuteScalar()
                ' The new id is one past the largest stored id but never below 10000: a largest id
                ' of 10004 gives 10005, while a largest id of 500 or an empty table gives 10000.
                id = Math.Max(10000, If(IsDBNull(max) OrElse max Is Nothing, 0, CInt(max)) + 1)
                ' idSkupinaMat comes last in the column list so the parameter added after the If
                ' fills the last placeholder in both statements: here the inserted id, in the
                ' UPDATE the WHERE key. OleDb binds each ? by the order the parameters are added.
                cmd = New OleDbCommand("INSERT INTO SkupinaMaterialov (Naziv, idVrstaMat, idSkupinaMat) VALUES (?, ?, ?)", skupni.con)
                cmd.Parameters.Add("Naziv", OleDbType.VarChar, 50).Value = naziv
                cmd.Parameters.Add("idVrstaMat", OleDbType.Integer).Value = idVrstaMat
            Else
                cmd = New OleDbCommand("UPDATE SkupinaMaterialov SET Naziv = ? WHERE idSkupinaMat = ?", skupni.con)
                cmd.Parameters.Add("Naziv", OleDbType.VarChar, 50).Value = naziv
            End If
            cmd.Parameters.Add("idSkupinaMat", OleDbType.Integer).Value = id
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Save material group" & ControlChars.Lf & ex.Message)
        End Try
        ' The caller gets back the id it passed for a rename, or the computed one for a new group.
        Return id
    End Function

End Class
