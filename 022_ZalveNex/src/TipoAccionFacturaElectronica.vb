''' <summary>
''' Three explicitly numbered codes, 0 to 2, for actions on an electronic invoice.
''' </summary>
Public Enum TipoAccionFacturaElectronica
    Reenviar = 0
    Errores = 1
    RecargarDatos = 2
End Enum
