''' <summary>One hot water system of a project (a row of SistemTV).</summary>
Public Class SistemTV
    Inherits SistemProjekta

    ''' <summary>A new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        MyBase.New(projekt, "SistemTV", "hot water system", -1)
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        MyBase.New(projekt, "SistemTV", "hot water system", id)
    End Sub

End Class
