''' <summary>
''' Plain data holder for a discount record, with no behaviour of its own. Valor is read according
''' to Tipo. A Boolean and a title describe whether a reference is required, and user, date,
''' terminal and active fields record changes and state.
''' </summary>
Public Class Descuentos
    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Tipo As String 'porcentaje, valor.
    Public Property Valor As Decimal  'Porcentaje(%) o valor ($)
    Public Property RequiereReferencia As Boolean
    Public Property TituloReferencia As String
    Public Property UsuarioMod As String
    Public Property FechaMod As Date
    Public Property TerminalMod As String
    Public Property Activo As Boolean
End Class
