''' <summary>
''' What one energy carrier (or the electricity, or the total) brings into the building's balance:
''' delivered energy, its primary energy and CO2 emissions through the carrier's conversion factors.
''' </summary>
Public Class KazalnikiSistema
    Private pVir As String
    Private pDovedena, pFaktorEnergija, pFaktorCo2 As Double

    ''' <summary>A carrier: delivered energy (kWh/a) with its primary-energy factor (-) and CO2 factor (kg/kWh).</summary>
    Public Sub New(ByVal vir As String, ByVal dovedena As Double, ByVal faktorEnergija As Double, ByVal faktorCo2 As Double)
        pVir = vir
        pDovedena = dovedena
        pFaktorEnergija = faktorEnergija
        pFaktorCo2 = faktorCo2
    End Sub

    ''' <summary>The sum of several carriers; its factors are the weighted means (0 with nothing delivered).</summary>
    Public Shared Function Skupaj(ByVal vir As String, ByVal kazalniki As IEnumerable(Of KazalnikiSistema)) As KazalnikiSistema
        Dim d As Double = kazalniki.Sum(Function(k) k.DovedenaEnergija)
        Dim p As Double = kazalniki.Sum(Function(k) k.PrimarnaEnergija)
        Dim e As Double = kazalniki.Sum(Function(k) k.Emisije)
        Return New KazalnikiSistema(vir, d, If(d > 0, p / d, 0), If(d > 0, e / d, 0))
    End Function

    Public ReadOnly Property VirEnergije() As String
        Get
            Return pVir
        End Get
    End Property

    Public ReadOnly Property DovedenaEnergija() As Double
        Get
            Return pDovedena
        End Get
    End Property

    Public ReadOnly Property FaktorPretvorbeEnergija() As Double
        Get
            Return pFaktorEnergija
        End Get
    End Property

    Public ReadOnly Property PrimarnaEnergija() As Double
        Get
            Return pDovedena * pFaktorEnergija
        End Get
    End Property

    Public ReadOnly Property FaktorPretvorbeCo2() As Double
        Get
            Return pFaktorCo2
        End Get
    End Property

    Public ReadOnly Property Emisije() As Double
        Get
            Return pDovedena * pFaktorCo2
        End Get
    End Property

End Class
