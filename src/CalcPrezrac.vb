''' <summary>
''' The ventilation calculator: CalcPomoc with a day and a night air change rate (natural, 1/h) or
''' air flow (mechanical, m³/h); CalculateValue is their daily mean.
''' </summary>
Public Class CalcPrezrac
    Inherits CalcPomoc

    Public Shadows Enum CalcType
        Naravno
        Mehansko
    End Enum

    Private pType As CalcType

    Public Shadows Property Type() As CalcType
        Get
            Return pType
        End Get
        Set(ByVal value As CalcType)
            pType = value
            If value = CalcType.Naravno Then Oznake("Air change rate", "1/h") Else Oznake("Air flow", "m³/h")
        End Set
    End Property

    ''' <summary>The day value.</summary>
    Public ReadOnly Property DanVrednost() As Double
        Get
            Return DanTemp
        End Get
    End Property

    Public Shadows Sub SetZacetneVrednosti(ByVal danUr As Short, ByVal vrednost As Double, ByVal danVrednost As Double)
        MyBase.SetZacetneVrednosti(danUr, danVrednost, vrednost)
    End Sub

End Class
