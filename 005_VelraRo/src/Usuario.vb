''' <summary>
''' Holds one user record as plain auto-properties with no validation or behavior, so any value set
''' is kept as is, including Nothing for the strings and the Foto byte array. It mixes login and
''' identity fields, several dates, state fields, email and token fields, and flags such as
''' EsSupervisor and Seleccionar. Numeric widths differ: NumUsuario is Short, Cliente and
''' CodigoCliente are Integer, and Tercero is Long.
''' </summary>
Public Class Usuario
    Public Property NumUsuario As Short
    Public Property Login As String
    Public Property Clave As String
    Public Property Nombre As String
    Public Property FechaHoraIngreso As Date
    Public Property FechaCreacion As Date
    Public Property FechaVigencia As Date
    Public Property Registrado As Boolean
    Public Property Terminal As String
    Public Property Estado As String
    Public Property CausaEstado As String
    Public Property NumIngresos As Integer
    Public Property Identificacion As String
    Public Property Foto As Byte()
    Public Property EsSupervisor As Boolean
    Public Property CodBarras As String
    Public Property Email As String
    Public Property Cliente As Integer
    Public Property EmailValido As Boolean
    '-- Token de Verificacion de Email
    Public Property EmailToken As String
    Public Property ResetToken As String
    Public Property Tercero As Long
    Public Property CodigoCliente As Integer
    Public Property EsUsuarioCloud As Boolean
    Public Property Seleccionar As Boolean

End Class
