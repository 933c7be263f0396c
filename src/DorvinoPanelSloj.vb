Imports System.Data.OleDb
Imports System.Xml.Serialization

''' <summary>
''' One layer of a maker's panel, as the panel's Nastavitve XML holds it: material group and material, thickness
''' (cm) and tip, the layer's qb code (4 Qbiss One, 5 Qbiss Air, 6 Trimoterm). The names and λ come from the
''' database (PolniNazive).
''' </summary>
Public Class DorvinoPanelSloj
    Public idSkupinaMat As Integer
    Public idMaterial As Integer
    Public debelina As Double
    Public tip As Integer
    <XmlIgnore()> Public idVrstaMat As Integer
    <XmlIgnore()> Public VrstaMat As String = ""
    <XmlIgnore()> Public SkupinaMat As String = ""
    ''' <summary>The material's name (ime) and its short name (ime2, the name insulations are picked by).</summary>
    <XmlIgnore()> Public Material As String = ""
    <XmlIgnore()> Public Material2 As String = ""
    <XmlIgnore()> Public Lambda As Double

    Public Sub PolniNazive()
        Dim cmd As New OleDbCommand("SELECT m.ime, m.ime2, m.lamb, s.idVrstaMat, s.Naziv AS SkupinaMat, v.Naziv AS VrstaMat " &
            "FROM (SkupinaMaterialov s INNER JOIN VrstaMateriala v ON s.idVrstaMat = v.idVrstaMat), Materiali m " &
            "WHERE (s.idSkupinaMat = ?) AND (m.idMaterial = ?)", con)
        cmd.Parameters.Add("idSkupinaMat", OleDbType.Integer).Value = idSkupinaMat
        cmd.Parameters.Add("idMaterial", OleDbType.Integer).Value = idMaterial
        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = cmd.ExecuteReader()
            If rdr.Read() Then
                Material = rdr("ime").ToString()
                Material2 = If(IsDBNull(rdr("ime2")) OrElse rdr("ime2") = "", Material, rdr("ime2"))
                Lambda = rdr("lamb")
                idVrstaMat = rdr("idVrstaMat")
                SkupinaMat = rdr("SkupinaMat").ToString()
                VrstaMat = rdr("VrstaMat").ToString()
            End If
        Catch ex As Exception
            Throw New Exception("Get panel layer" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>The thickness becomes the new material's default thickness in the group (MaterialVSkupini).</summary>
    Public Sub PolniNovoDebelino()
        Dim cmd As New OleDbCommand("SELECT Debelina FROM MaterialVSkupini WHERE (idSkupinaMat = ?) AND (idMaterial = ?)", con)
        cmd.Parameters.Add("idSkupinaMat", OleDbType.Integer).Value = idSkupinaMat
        cmd.Parameters.Add("idMaterial", OleDbType.Integer).Value = idMaterial
        Try
            Dim d As Object = cmd.ExecuteScalar()
            If d IsNot Nothing AndAlso Not IsDBNull(d) Then debelina = d
        Catch ex As Exception
            Throw New Exception("Get panel layer thickness" & vbLf & ex.Message)
        End Try
    End Sub

End Class
