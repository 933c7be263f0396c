''' <summary>One cooling system of a project (a row of SistemHlajenja).</summary>
Public Class SistemHlajenja
    Inherits SistemProjekta

    ''' <summary>A new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        MyBase.New(projekt, "SistemHlajenja", "cooling system", -1)
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        MyBase.New(projekt, "SistemHlajenja", "cooling system", id)
    End Sub

End Class
