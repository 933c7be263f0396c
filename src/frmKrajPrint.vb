''' <summary>Asks for the place and the date that the report prints on its title and signature pages.</summary>
Public Class frmKrajPrint

    Public Property Kraj() As String
        Get
            Return txtKraj.Text
        End Get
        Set(ByVal value As String)
            txtKraj.Text = value
        End Set
    End Property

    Public Property Datum() As String
        Get
            Return txtDatum.Text
        End Get
        Set(ByVal value As String)
            txtDatum.Text = value
        End Set
    End Property

End Class
