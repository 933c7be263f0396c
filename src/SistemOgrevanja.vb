''' <summary>One heating system of a project (a row of SistemOgrevanje).</summary>
Public Class SistemOgrevanja
    Inherits SistemProjekta

    ''' <summary>A new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal nov As Boolean)
        MyBase.New(projekt, "SistemOgrevanje", "heating system", -1)
    End Sub

    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        MyBase.New(projekt, "SistemOgrevanje", "heating system", id)
    End Sub

End Class
