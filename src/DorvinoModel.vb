''' <summary>
''' Models a window (DorvinoOkno) and a layered panel (DorvinoPanel) as records with public fields.
''' For a window, InitExtra fills its display strings from the TipiOkno lookup tables, indexed by
''' the id fields. The id then selects the frame type and the edge coefficients UVert and UHor that
''' ToplotnaPrehodnost uses. A panel keeps its layers in sloji, which Init must create before
''' InitExtra or GetSloj walks the list. letevH and letevV are Shared, so changing them affects
''' every window.
''' </summary>
Public Class DorvinoOkno
    Public idVrstePanela, idDimenzija As Integer, visina, sirina As Double, idPropustnost As Integer
    Public id As Int16 = 0, VrstePanela, Dimenzija, Propustnost As String
    Public Shared letevH As Double = 0.065, letevV As Double = 0.022
    Public Sub Init()
        id = 0
    End Sub
    Public Sub InitExtra(ByVal pId As Integer)
        id = pId
        VrstePanela = TipiOkno.pVrstePanelov(idVrstePanela)
        Dimenzija = TipiOkno.pDimenzije(idDimenzija)
        ' A panel kind other than 0, 1 or 2 leaves Propustnost at its previous value.
        Select Case idVrstePanela
            Case 0 : Propustnost = TipiOkno.pPropustnost3(idPropustnost)
            Case 1 : Propustnost = TipiOkno.pPropustnost5(idPropustnost)
            Case 2 : Propustnost = TipiOkno.pPropustnost6(idPropustnost)
        End Select
    End Sub
    Private ReadOnly Property UVert() As Double
        Get
            ' Ids other than 501 to 504 match no case, so UVert, UHor and tipOkvirja return the
            ' default 0, and such windows count as frame type 0.
            Select Case id
                Case 501, 502
                    If idVrstePanela = 2 Then Return 0.08524 Else Return 0.13089
                Case 503, 504 : Return 0.03152
            End Select
        End Get
    End Property
    Private ReadOnly Property UHor() As Double
        Get
            Select Case id
                Case 501, 502
                    If idVrstePanela = 2 Then Return 0.03323 Else Return 0.0368
                Case 503, 504 : Return 0.02927
            End Select
        End Get
    End Property
    Public ReadOnly Property tipOkvirja() As Integer
        Get
            Select Case id
                Case 501, 502 : Return 0
                Case 503, 504 : Return 1
            End Select
        End Get
    End Property
    Public Function ToplotnaPrehodnost(ByVal ujedra As Double, ByVal uokvirja As Double) As Double
        Dim vUjedru As Double = IIf(tipOkvirja = 0, visina * sirina, (visina - 2 * letevV) * (sirina - 2 * letevH))
        Dim A As Double = (visina + 0.02) * (sirina + 0.02)
        Dim vL As Double = IIf(tipOkvirja = 0, 0, visina * 2 * letevH)
        ' For example, a 1 by 1 window with id 501 and panel kind 0 gives (ujedra + 0.956*0.13089
        ' + 0.87*0.0368) / (1.02*1.02), about 1.112 when ujedra is 1.
        Dim rez As Double = (vUjedru * ujedra + (vL) * uokvirja + (visina - 2 * letevV) * UVert + (sirina - 2 * letevH) * UHor) / A
        Return rez
    End Function
End Class

Public Class DorvinoPanel
    Public sloji As List(Of DorvinoPanelSloj)
    Public tip As Integer
    Public prezracevana As Boolean
    Public debelina As Double
    Public debeline() As String
    Public id As Int16 = 0, ime As String = ""
    Public Sub Init()
        sloji = New List(Of DorvinoPanelSloj)
        prezracevana = False
        id = 0
    End Sub
    Public Sub InitExtra(ByVal pId As Integer, ByVal pIme As String)
        id = pId
        ime = pIme

        For Each s As DorvinoPanelSloj In sloji
            Try
                s.PolniNazive()
            Catch ex As Exception

            End Try
        Next
    End Sub
    Public Function GetSloj(ByVal idSkupinaMat As Integer) As DorvinoPanelSloj
        For Each s As DorvinoPanelSloj In sloji
            If s.idSkupinaMat = idSkupinaMat Then Return s
        Next
        Return Nothing
    End Function
End Class
