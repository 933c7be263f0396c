''' <summary>
''' Three interfaces define the same editing contract for forms that work on a GeneratorToplote, a
''' GeneratorTV or an Ogrevalo. The members cover edit mode, reading values from the form, writing
''' data back to the form, field validation returning a Boolean, an informative calculation, and
''' filling values by project or by allowed limits.
''' </summary>
Public Interface cGTOnly_I

    Property Generator() As GeneratorToplote
    Property cbPrivzete_Checked() As Boolean
    Property EditMode() As Boolean
    Sub setEditMode()
    Sub HideWhenFormulas()
    Sub LoadDataFromForm()
    Sub PodatkiToForm()
    Function PreveriPolja() As Boolean
    Sub InformativniIzracun()
    Sub NapolniPoProjektu()
    Sub NapolniDovoljeno()

End Interface

Public Interface cGTVOnly_I
    Property Generator() As GeneratorTV
    Property cbPrivzete_Checked() As Boolean
    Property EditMode() As Boolean
    Sub setEditMode()
    Sub HideWhenFormulas()
    Sub LoadDataFromForm()
    Sub PodatkiToForm()
    Function PreveriPolja() As Boolean
    Sub InformativniIzracun()
    Sub NapolniPoProjektu()
    Sub NapolniDovoljeno()

End Interface

''' <summary>
''' Unlike the two generator interfaces, this one has no cbPrivzete_Checked property.
''' </summary>
Public Interface cOgrevalaOnly_I
    Property Ogrevalo() As Ogrevalo
    Property EditMode() As Boolean
    Sub setEditMode()
    Sub HideWhenFormulas()
    Sub LoadDataFromForm()
    Sub PodatkiToForm()
    Function PreveriPolja() As Boolean
    Sub InformativniIzracun()
    Sub NapolniPoProjektu()
    Sub NapolniDovoljeno()
End Interface
