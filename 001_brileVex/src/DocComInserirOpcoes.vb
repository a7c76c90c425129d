''' <summary>
''' Carries a single option for callers, a Reload flag that starts false.
''' </summary>
Public Class DocComInserirOpcoes
    Public Property Reload As Boolean = False
End Class
