''' <summary>A heat emitter of a heating system (radiator, floor heating ...), the object cOgrevalaOnly_I edits.</summary>
Public Class Ogrevalo
End Class
