' Stand-in for EnergijaDBUpdate.exe, the database update tool that ZacetniEkran runs with
' DBupdate.xml when the database's version differs from the program's. It brings the database
' beside it to the version the file names: it runs the file's statements in order, then writes
' that version into Verzija. Exit code 0 when done, 1 when a statement failed (version unchanged).
'   <DBupdate Verzija="x.y.z"><Ukaz>SQL statement</Ukaz>...</DBupdate>
Imports System.Data.OleDb

Module EnergijaDBUpdate

    Function Main(ByVal args() As String) As Integer
        Dim baza As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BravoLor.db")
        Dim navodila As XElement = XElement.Load(If(args.Length > 0, args(0), "DBupdate.xml"))
        Dim con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & baza)
        con.Open()
        Try
            For Each ukaz As XElement In navodila.Elements("Ukaz")
                Call New OleDbCommand(ukaz.Value, con).ExecuteNonQuery()
            Next
            Dim cmd As New OleDbCommand("UPDATE Verzija SET DBversion = ?", con)
            cmd.Parameters.Add("DBversion", OleDbType.VarChar, 50).Value = navodila.@Verzija
            cmd.ExecuteNonQuery()
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        Finally
            con.Close()
        End Try
    End Function

End Module
