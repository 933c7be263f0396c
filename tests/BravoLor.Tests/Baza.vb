''' <summary>
''' Gives each test a database of its own, made from the program's schema the way the program
''' makes it on its first start, and opens the shared connection on it. The program's OleDb types
''' shadow the framework's inside it, so the tests reach them through the program's assembly.
''' </summary>
Public Module Baza

    Private ReadOnly program As Reflection.Assembly = GetType(skupni).Assembly

    Public Sub NovaBaza(Optional ByVal pot As String = Nothing)
        skupni.con.Close()
        skupni.sBaza = If(pot, IO.Path.Combine(IO.Path.GetTempPath(), "BravoLor-" & Guid.NewGuid().ToString("N") & ".db"))
        IO.File.Delete(skupni.sBaza)
        skupni.sConStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & skupni.sBaza
        skupni.PripraviBazo()
        skupni.con = Activator.CreateInstance(skupni.con.GetType(), skupni.sConStr)
        skupni.con.Open()
    End Sub

    Public Function Vrednost(ByVal sql As String) As Object
        Dim ukaz As Object = Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbCommand"), sql, skupni.con)
        Return ukaz.ExecuteScalar()
    End Function

End Module
