' Shows a small grid of compass directions and passes the clicked one to the calling control. The
' Smer property picks between eight single directions and a five-row list in which "SE,SW", "E,W"
' and "NE,NW" each share a row, and the form height changes to match. A click sets pPrenos and
' closes the form, while losing focus closes it with no result. On close, the selected text goes
' into txtSmer of a cOkno or cKonstrukcija parent, or else to the RefreshPodatki delegate.
Imports System.Windows.Forms
Public Class pickSmer

    Inherits System.Windows.Forms.Form
    Private pSmerIn As String
    Private pParControl As Control
    Private pPrenos As Boolean = False
    Private pSmer As eSmer = eSmer.VseSmeri
    ''' <summary>
    ''' Called with 0 and the chosen text when parControl is Nothing or is neither cOkno nor
    ''' cKonstrukcija, so it must be assigned in those cases.
    ''' </summary>
    Public RefreshPodatki As RefreshPodatkiDelegate

    Enum eSmer
        VseSmeri = 1
        OmejenoZaOVE = 2
    End Enum

    Private Sub pickSmer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load reads pSmer, so Smer must be set before the form is shown; the default VseSmeri
        ' fills all eight rows.
        Select Case pSmer
            Case eSmer.OmejenoZaOVE
                Me.Height = 97
                Grid.Item(0, 0) = "S"
                Grid.Item(1, 0) = "SE,SW"
                Grid.Item(2, 0) = "E,W"
                Grid.Item(3, 0) = "NE,NW"
                Grid.Item(4, 0) = "N"
            Case Else
                Me.Height = 154
                Grid.Item(0, 0) = "N"
                Grid.Item(1, 0) = "NE"
                Grid.Item(2, 0) = "E"
                Grid.Item(3, 0) = "SE"
                Grid.Item(4, 0) = "S"
                Grid.Item(5, 0) = "SW"
                Grid.Item(6, 0) = "W"
                Grid.Item(7, 0) = "NW"
        End Select
        Me.Width = 82

        ' An empty incoming value skips preselection; otherwise the text is looked up in column 0
        ' and that row is selected.
        If Not pSmerIn = "" Then
            Grid.Select(Grid.FindRow(pSmerIn, 0, 0, False, True, False), 0)
        End If
        Grid.Focus()

    End Sub

    Private Sub Grid_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 Then
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickSmer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos Then
            If Not pParControl Is Nothing Then
                ' The parent is matched by its exact runtime type name, so a class derived from
                ' cOkno or cKonstrukcija has a different name and goes to the delegate branch.
                If pParControl.GetType.Name = "cOkno" Then
                    Dim [cOBJ] As cOkno
                    [cOBJ] = CType(pParControl, cOkno)
                    ' Writes the cell text itself, so in the five-row mode a combined value such
                    ' as "SE,SW" is passed on unchanged.
                    [cOBJ].txtSmer.MyText = Grid.Item(Grid.RowSel, 0)
                ElseIf pParControl.GetType.Name = "cKonstrukcija" Then
                    Dim kOBJ As cKonstrukcija
                    kOBJ = CType(pParControl, cKonstrukcija)
                    kOBJ.txtSmer.MyText = Grid.Item(Grid.RowSel, 0)
                Else
                    RefreshPodatki(0, Grid.Item(Grid.RowSel, 0))
                End If
            Else
                RefreshPodatki(0, Grid.Item(Grid.RowSel, 0))
            End If
        End If
    End Sub

    Public Property IdSmerIn() As String
        Get
            Return pSmerIn
        End Get
        Set(ByVal Value As String)
            pSmerIn = Value
        End Set
    End Property

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Public WriteOnly Property Smer() As eSmer
        Set(ByVal Value As eSmer)
            pSmer = Value
        End Set
    End Property

End Class
