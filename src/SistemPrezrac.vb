''' <summary>One ventilation system of a project (a row of SistemPrezrac).</summary>
Public Class SistemPrezrac
    Inherits SistemProjekta

    ''' <summary>A new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        MyBase.New(projekt, "SistemPrezrac", "ventilation system", -1)
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        MyBase.New(projekt, "SistemPrezrac", "ventilation system", id)
    End Sub

End Class
