''' <summary>
''' The choices a Qbiss Air window element (DorvinoOkno) is made of, by index: the translucent panel (3, 5 or 6
''' walls), the element size and the panel's light transmission; and the U values of its core (by panel) and frame.
''' </summary>
Public Class TipiOkno
    Public Shared pVrstePanelov() As String = {"Translucent panel, 3 walls", "Translucent panel, 5 walls", "Translucent panel, 6 walls"}
    Public Shared pDimenzije() As String = {"1.00 × 1.00 m", "1.00 × 2.00 m", "1.20 × 2.40 m"}
    Public Shared pPropustnost3() As String = {"Clear, light transmission 70 %", "Opal, light transmission 50 %"}
    Public Shared pPropustnost5() As String = {"Clear, light transmission 60 %", "Opal, light transmission 40 %"}
    Public Shared pPropustnost6() As String = {"Clear, light transmission 55 %", "Opal, light transmission 35 %"}
    ''' <summary>U (W/m²K) of the panel core by idVrstePanela, and of the frame.</summary>
    Public Shared pUjedra() As Double = {2.0, 1.4, 1.1}
    Public Shared Uokvirja As Double = 2.2

    ''' <summary>The element's U (W/m²K), from its core and frame.</summary>
    Public Shared Function U(ByVal okno As DorvinoOkno) As Double
        Return okno.ToplotnaPrehodnost(pUjedra(okno.idVrstePanela), Uokvirja)
    End Function
End Class
