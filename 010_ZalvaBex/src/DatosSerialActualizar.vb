''' <summary>
''' Groups a document type, inventory movement, update date and serial text with a list of
''' SerialesModificados that starts empty, not Nothing.
''' </summary>
Public Class DatosSerialActualizar
    Public Property TipoDocumento As String

    Public Property Movimiento As MovimientoInventario

    Public Property FechaUltActualizacion As Date

    Public Property TextoSerialesMov As String

    Public Property ListaSerialesModificados As New List(Of SerialesModificados)
End Class
