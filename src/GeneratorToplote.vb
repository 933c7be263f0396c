''' <summary>
''' The annual balance of one heat generator of a heating system (EN 15316-4): the heat it gives
''' off, its auxiliary electricity, its losses and the part of them recovered, and so the energy
''' put into it from its carrier (Energent).
''' </summary>
Public Class GeneratorToplote
    Private pVrsta, pSistem, pEnergent As String
    Private pOddaja, pPomozna, pIzgube, pVrnjena, pProizvodnja As Double

    Public Sub New(ByVal vrsta As String, ByVal sistem As String, ByVal energent As String, ByVal oddaja As Double,
                   ByVal pomozna As Double, ByVal izgube As Double, ByVal vrnjena As Double, ByVal proizvodnja As Double)
        pVrsta = vrsta
        pSistem = sistem
        pEnergent = energent
        pOddaja = oddaja
        pPomozna = pomozna
        pIzgube = izgube
        pVrnjena = vrnjena
        pProizvodnja = proizvodnja
    End Sub

    Public ReadOnly Property VrstaGeneratorja() As String
        Get
            Return pVrsta
        End Get
    End Property

    ''' <summary>The name of the system the generator supplies.</summary>
    Public ReadOnly Property SistemOskrbe() As String
        Get
            Return pSistem
        End Get
    End Property

    Public ReadOnly Property Energent() As String
        Get
            Return pEnergent
        End Get
    End Property

    ''' <summary>Heat given off (kWh/a).</summary>
    Public ReadOnly Property OddajaToplote() As Double
        Get
            Return pOddaja
        End Get
    End Property

    Public ReadOnly Property PomoznaEnergija() As Double
        Get
            Return pPomozna
        End Get
    End Property

    Public ReadOnly Property ToplotneIzgube() As Double
        Get
            Return pIzgube
        End Get
    End Property

    Public ReadOnly Property VrnjenaToplota() As Double
        Get
            Return pVrnjena
        End Get
    End Property

    ''' <summary>Energy from the carrier: heat given off plus losses, less the losses recovered.</summary>
    Public ReadOnly Property VnesenaEnergija() As Double
        Get
            Return pOddaja + pIzgube - pVrnjena
        End Get
    End Property

    ''' <summary>Electricity produced (a cogeneration unit).</summary>
    Public ReadOnly Property ProizvodnjaElektrike() As Double
        Get
            Return pProizvodnja
        End Get
    End Property

End Class
