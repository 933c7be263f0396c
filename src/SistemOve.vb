''' <summary>One OVE system of a project (a row of SistemOVE).</summary>
Public Class SistemOve
    Inherits SistemProjekta

    ''' <summary>A new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        MyBase.New(projekt, "SistemOVE", "OVE system", -1)
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        MyBase.New(projekt, "SistemOVE", "OVE system", id)
    End Sub

End Class
