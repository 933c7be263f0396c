Imports System.Data.OleDb

''' <summary>
''' The makers' panels of one family (table Paneli): idTP, Vrsta (the family), Naziv, Nastavitve (the XML of a
''' DorvinoPanel, or of a DorvinoOkno for a Qbiss Air window element) and PotSlika (the picture, relative to the
''' program's folder). A construction's panel family is idTP \ 100.
''' </summary>
Public Class DorvinoPaneli
    Inherits DataTable

    Public Enum eVrstaPanelov
        QBISSONE = 4
        QBISSAIR = 5
        TRIMOTERM = 6
        TRIMOTERMSTREHE = 7
        QBISSAIROKNA = 8
        ' The Qbiss Air panels and window elements together (wizTPOkna).
        QBISSAIRSKUPAJ = 9
        ' The families whose make-up wizTPKUpdate changes (cKonstrukcija.PopraviDorvinoElement).
        OknaDorvino = QBISSONE
        VrataDorvino = TRIMOTERM
        PanelDorvino = TRIMOTERMSTREHE
    End Enum

    Public Property Vrsta As eVrstaPanelov

    Public Sub New()
        Columns.Add("idTP", GetType(Integer))
        Columns.Add("Vrsta", GetType(Integer))
        Columns.Add("Naziv", GetType(String))
        Columns.Add("Nastavitve", GetType(String))
        Columns.Add("PotSlika", GetType(String))
        PrimaryKey = New DataColumn() {Columns(0)}
    End Sub

    Public Sub Pridobi()
        Dim cmd As New OleDbCommand("SELECT idTP, Vrsta, Naziv, Nastavitve, PotSlika FROM Paneli WHERE Vrsta = ? OR Vrsta = ? ORDER BY idTP", con)
        Dim skupaj As Boolean = Vrsta = eVrstaPanelov.QBISSAIRSKUPAJ
        cmd.Parameters.Add("Vrsta", OleDbType.Integer).Value = If(skupaj, eVrstaPanelov.QBISSAIR, Vrsta)
        cmd.Parameters.Add("Vrsta2", OleDbType.Integer).Value = If(skupaj, eVrstaPanelov.QBISSAIROKNA, Vrsta)
        Dim rdr As OleDbDataReader = Nothing
        Rows.Clear()
        Try
            rdr = cmd.ExecuteReader()
            While rdr.Read()
                Rows.Add(rdr("idTP"), rdr("Vrsta"), rdr("Naziv"), rdr("Nastavitve"), rdr("PotSlika"))
            End While
        Catch ex As Exception
            Throw New Exception("Get panels" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

    ''' <summary>Naziv and Nastavitve of panel idTP, or Nothing.</summary>
    Public Shared Function NastavitveString(ByVal idTP As Integer) As Hashtable
        Dim cmd As New OleDbCommand("SELECT Naziv, Nastavitve FROM Paneli WHERE idTP = ?", con)
        cmd.Parameters.Add("idTP", OleDbType.Integer).Value = idTP
        Dim rdr As OleDbDataReader = Nothing
        Try
            rdr = cmd.ExecuteReader()
            If Not rdr.Read() Then Return Nothing
            Return New Hashtable From {{"Naziv", rdr("Naziv")}, {"Nastavitve", rdr("Nastavitve")}}
        Catch ex As Exception
            Throw New Exception("Get panel" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Function

End Class
