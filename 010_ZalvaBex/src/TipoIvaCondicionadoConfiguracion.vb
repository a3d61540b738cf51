''' <summary>
''' Per-product tax setting of a conditional tax rule, as held in
''' TipoIvaCondicionado.ListaConfiguraciones.
''' </summary>
Public Class TipoIvaCondicionadoConfiguracion
    ''' <summary>
    ''' Holds one configuration row as plain auto-implemented properties with no logic, so each
    ''' field keeps its type default (zero, False, Nothing or Date.MinValue) until a caller sets it.
    ''' </summary>
    Public Property TipoIvaCond As Integer
    Public Property TipoProd As String
    Public Property Codigo As String
    Public Property Presenta As Integer
    Public Property CodIva As Integer
    Public Property PorCantidad As Boolean
    ''' <summary>
    ''' Nothing here checks that CantMin stays at or below CantMax, or ValorMinimo at or below
    ''' ValorMaximo.
    ''' </summary>
    Public Property CantMin As Decimal
    Public Property CantMax As Decimal
    Public Property ValorMinimo As Decimal
    Public Property ValorMaximo As Decimal
    Public Property FechaMod As Date
    Public Property UsuarioMod As String
    Public Property TerminalMod As String
    Public Property DescTipo As String
    Public Property Descripcion As String
    Public Property DescTipoIva As String
End Class
