''' <summary>
''' Groups the third party's tax flags that are passed in as calculation input.
''' </summary>
Public Class DatosCalculoTercero
    Public Property NoFacturarIVA As Boolean
    Public Property ResponsableIVA As Boolean
    Public Property ResponsableNoBaseSaludable As Boolean
    Public Property IncluyeTipoIvaNoBaseSaludable As String
End Class
