' Holds monthly values for a construction, with one row per label in rowHeaders and one Double
' column per month. The constructor adds the columns, then the labelled rows, whose month cells
' start at zero. ClearData later zeros those cells again and keeps the labels.
Imports System.Data

Public Class KonstrukcijaAnaliza : Inherits DataTable

    Dim pKonstrukcija As Object
    ''' <summary>
    ''' Each entry becomes one row, in this order, labelled in the "Ime" column.
    ''' </summary>
    Private rowHeaders() As String = {"External temperature (°C)", "External relative humidity (%)", "Internal temperature (˚C)", _
    "Internal relative humidity (%)", "Internal surface temperature (˚C)", _
    "Temperature factor at internal surface–condensation fRsi (-)", "Min factor of the surface temperature fRsimin[-]", "Accumulated moisture content Ma [kg/m²]", _
    "Monthly moisture content gc [kg/m²]"}

    Public Property Konstrukcija() As Konstrukcija
        Get
            ' The stored Object is converted to Konstrukcija on each read.
            Dim q As Konstrukcija = pKonstrukcija
            Return q
        End Get
        Set(ByVal value As Konstrukcija)
            pKonstrukcija = value
        End Set
    End Property

    Public Sub New(ByVal Konstrukcija As Object)

        Dim column As Data.DataColumn
        Dim i As Integer
        Dim mesec As String

        column = Me.Columns.Add("Ime", System.Type.GetType("System.String"))

        For i = 1 To 12
            ' This gives a two-digit month, so i = 3 gives column "P03".
            mesec = String.Format("{0:00}", i)

            column = Me.Columns.Add("P" & mesec, System.Type.GetType("System.Double"))
            column.DefaultValue = 0
        Next

        ' This must run after the columns exist, since each new row writes the "Ime" column.
        Me.NapolniInitVrednosti()
        pKonstrukcija = Konstrukcija
    End Sub

    Private Sub NapolniInitVrednosti()
        Dim rowHeadersDefault As Integer = 0
        For i As Int16 = rowHeadersDefault To rowHeaders.Length - 1
            Dim row As Data.DataRow
            row = Me.NewRow
            row("Ime") = rowHeaders(i)
            Me.Rows.Add(row)
        Next
    End Sub


    Public Sub ClearData()
        For r As Integer = 0 To Me.Rows.Count - 1
            ' This starts at column 1 to skip "Ime", so the row labels survive.
            For c As Integer = 1 To Me.Columns.Count - 1
                Me.Rows(r).Item(c) = 0
            Next
        Next
    End Sub
End Class
