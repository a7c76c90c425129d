''' <summary>
''' Pairs two document keys, Origem and Destino, each a new empty instance by default.
''' </summary>
Public Class VelvovoDocComKeyPar
    Public Property Origem As New VelvovoDocComKey
    Public Property Destino As New VelvovoDocComKey
End Class
