''' <summary>
''' Exposes a read-only group name and a descriptive name for implementing types.
''' </summary>
Public Interface IAcessoConfiguravel
    ReadOnly Property Grupo As String
    ReadOnly Property NomeDescritivo As String
End Interface
