''' <summary>A heat generator of a domestic hot water system: the same balance as GeneratorToplote.</summary>
Public Class GeneratorTV
    Inherits GeneratorToplote

    Public Sub New(ByVal vrsta As String, ByVal sistem As String, ByVal energent As String, ByVal oddaja As Double,
                   ByVal pomozna As Double, ByVal izgube As Double, ByVal vrnjena As Double, ByVal proizvodnja As Double)
        MyBase.New(vrsta, sistem, energent, oddaja, pomozna, izgube, vrnjena, proizvodnja)
    End Sub

End Class
