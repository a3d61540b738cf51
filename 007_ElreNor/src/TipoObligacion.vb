''' <summary>
''' One extrajudicial obligation type (e.g. "EM"), read by ApiTesoreria.CargarTiposObligacion.
''' </summary>
Public Class TipoObligacion
    Property Codigo As String
    Property Nombre As String
End Class
