''' <summary>
''' Holds a one-column table of Double values, keyed on that column, which Pridobi refills with a
''' fixed series chosen by the kind given to the constructor.
''' </summary>
Public Class Prevodnost
    Inherits DataTable
    Private pVrsta As pickPrevodnost.VrstaPrevodnosti
    Public Sub New(ByVal vrsta As pickPrevodnost.VrstaPrevodnosti)
        Dim col1 As DataColumn
        Dim pk(0) As DataColumn
        col1 = Columns.Add("Prevodnost", Type.GetType("System.Double"))
        col1.AllowDBNull = False
        pk(0) = col1
        PrimaryKey = pk
        pVrsta = vrsta
    End Sub
    Public Sub Pridobi()
        Dim pfVal As Double
        Dim r As DataRow
        Dim i As Int16
        ' Clearing first lets repeated calls refill the table without adding duplicate keys.
        Rows.Clear()
        If pVrsta = pickPrevodnost.VrstaPrevodnosti.Tal Then
            ' Tal yields 1.0, 1.5, 2.0, 2.5 and 3.0.
            pfVal = 1.0
            For i = 1 To 5
                r = NewRow()
                r(0) = pfVal
                pfVal = pfVal + 0.5
                Rows.Add(r)
            Next
        Else
            ' Any other kind yields about 0.03, 0.04 and 0.05.
            pfVal = 0.03
            For i = 1 To 3
                r = NewRow()
                r(0) = pfVal
                pfVal = pfVal + 0.01
                Rows.Add(r)
            Next
        End If
    End Sub
End Class
