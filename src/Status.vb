''' <summary>Layer status under the name cKonstrukcija.Vrste.vb uses; the value is that of Sloj.eStatus.Izbrisan.</summary>
Public Enum Status
    Brisi = 3
End Enum
