''' <summary>
''' Enums shared by the editors. eUIradnjeStatus holds the same layer statuses as Sloj.eStatus and Status
''' (1 new, 2 changed, 3 deleted).
''' </summary>
Public Module Enumeracije

    ''' <summary>What OK does in the construction editor: Vstavi adds a new construction (0 edits one).</summary>
    Public Enum eUIradnjeNacin
        Vstavi = 1
    End Enum

    Public Enum eUIradnjeStatus
        Popravi = 2
        Izbrisi = 3
    End Enum

    ''' <summary>Whether the project editor adds a new project or changes the selected one.</summary>
    Public Enum eNacinUrejanja
        nov = 1
        popravi = 2
    End Enum

End Module
