''' <summary>One lighting system of a project (a row of SistemRazsvet), for one zone or all.</summary>
Public Class SistemRazsvet
    Inherits SistemProjekta

    ''' <summary>id -1 is a new system, not stored until NewImport.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal id As Integer)
        MyBase.New(projekt, "SistemRazsvet", "lighting system", id)
    End Sub

    ''' <summary>The zone is re-pointed to the one the import made of it; 0 or empty (all zones) stays.</summary>
    Protected Overrides Sub PreslikajUvoz(ByVal sistem As Hashtable)
        Dim idCona As Integer
        If coneIdMirror.TryGetValue(sistem("idCona").ToString(), idCona) Then sistem("idCona") = idCona
    End Sub

End Class
