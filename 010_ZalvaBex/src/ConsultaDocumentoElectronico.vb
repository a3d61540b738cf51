''' <summary>
''' Row holder for electronic document status lookups, with document identity, void flag, response
''' status and message, and attachment count. Its send and validation dates are nullable so an
''' unsent document can leave them empty.
''' </summary>
Public Class ConsultaDocumentoElectronico
    Property NumDoc As Integer
    Property Oficina As Integer
    Property TipoDoc As String
    Property FechaDoc As Date
    Property Anulado As Boolean
    Property Doc As String
    Property DocDian As String
    Property Clavetecnica As String
    Property FechaEnvia As Nullable(Of Date)
    Property FechaValida As Nullable(Of Date)
    Property EstadoDian As String
    Property MensajeDian As String
    Property CufeCude As String
    Property TufacturaID As String
    Property CantAdjuntos As Integer
    Property FueEnviado As Boolean
End Class
