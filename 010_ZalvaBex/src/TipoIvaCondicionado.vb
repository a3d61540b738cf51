''' <summary>
''' Holds a VAT type keyed by Secuencial, with application form, date range, a Tercero id, validity
''' flag and modification audit fields. ListaConfiguraciones has no initializer, so it stays Nothing
''' until assigned.
''' </summary>
Public Class TipoIvaCondicionado
    Public Property Secuencial As Integer
    Public Property Descripcion As String
    Public Property FormaAplica As String
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date
    Public Property Tercero As Long
    Public Property Vigente As Boolean
    Public Property UsuarioMod As String
    Public Property FechaMod As Date
    Public Property TerminalMod As String
    Public Property Oficina As String
    Public Property SoloFactElect As String
    Public Property ListaConfiguraciones As List(Of TipoIvaCondicionadoConfiguracion)
End Class
