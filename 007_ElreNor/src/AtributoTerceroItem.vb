''' <summary>
''' Code and label pair for one AtributoTercero, as ListaAtributos builds it.
''' </summary>
Public Class AtributoTerceroItem

    Property Codigo As Integer
    Property Nombre As String

End Class
