''' <summary>
''' Plain data holders made only of auto-implemented properties, with no logic. Servidor is the one
''' Validacion uses: it fills Servidor with machine details, a license code, an instance name and a
''' company number, then serializes it to JSON as the body of the license registration request.
''' </summary>
Public Class SesionxUsuario
    Public Property CodIngreso As Integer
    Public Property Usuario As Short
    Public Property Rol As Short
    Public Property Terminal As String
    Public Property FechaIngreso As DateTime
    Public Property FechaReporte As DateTime
    Public Property FechaSalida As DateTime
    Public Property Modulo As Short
    Public Property UsuarioWindows As String
    Public Property Empresa As Integer
    Public Property Terminada As Boolean
    Public Property IdProCtrl As Integer
    Public Property IdProWk As Integer
End Class

Public Class OficinaPeldenix
    Public Property NumOficina As Integer
    Public Property NomOficina As String
End Class

Public Class RolUsuarioPeldenix
    Public Property NumeroRol As Integer
    Public Property NombreRol As String
End Class

Public Class UsuarioPeldenix
    Public Property NumUsuario As Short
    Public Property Login As String
    Public Property Clave As String
    Public Property Nombre As String
    Public Property Identificación As String
    Public Property FechaHoraIngreso As DateTime
    Public Property FechaCreacion As DateTime
    Public Property FechaVigencia As DateTime
    Public Property Registrado As Boolean
    Public Property Terminal As String
    Public Property Estado As String
    Public Property CausaEstado As String
    Public Property NumIngresos As Integer
    Public Property Identificacion As String
End Class


''' <summary>
''' Json.NET writes every public property by default, so fields that Validacion leaves unset are
''' sent as null, zero or DateTime.MinValue.
''' </summary>
Public Class Servidor
    Public Property DatosServidor As String
    ''' <summary>
    ''' The brackets let the property share its name with the Guid type, and the JSON member is
    ''' still named Guid.
    ''' </summary>
    Public Property [Guid] As String
    Public Property SerialDisco As String
    Public Property SerialBoard As String
    Public Property CantRam As String
    Public Property ModeloProcesador As String
    Public Property ModeloBoard As String
    Public Property NombreInstancia As String
    Public Property CantEmpresas As Int32
    Public Property FechaUltimaCopia As DateTime
    Public Property ErrorUltimaCopia As String
    Public Property Estado As String
    Public Property CodigoLicencia As String
    Public Property SistemaOperativo As String
    Public Property UsuarioWindows As String
    ''' <summary>
    ''' Comes from the optional empresa argument, so it is 0 when the caller leaves that argument
    ''' out.
    ''' </summary>
    Public Property EmpresaRegistrar As Integer

End Class
