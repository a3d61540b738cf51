Imports DevExpress.Data.Filtering

''' <summary>
''' Classe base para request enviados desde el cliente
''' </summary>
''' 
<CLSCompliant(False)>
Public Class RequestParametros
    Public Property Servidor As String
    Public Property SqlInstancia As String
    Public Property terminal As String
    Public Property sysuser As String
    Public Property UsaFechaVentas As Boolean
    ''' <summary>
    ''' Booleans the client leaves out keep their default value, False.
    ''' </summary>
    Public Property ValidarSesionesActivas As Boolean

End Class

''' <summary>
''' Every value comes from the client request; this class does no checking of its own.
''' </summary>
<CLSCompliant(False)>
Public Class RequestToken

    ''' <summary>
    ''' Servidor
    ''' </summary>
    Public Property Servidor As String

    ''' <summary>
    ''' Instancia de ses a utilizar
    ''' </summary>
    Public Property SqlInstancia As String

    ''' <summary>
    ''' Guid de la Empresa
    ''' </summary>
    Public Property GuidEmpresa As String

    ''' <summary>
    ''' Codigo Empresa
    ''' </summary>
    Public Property Empresa As Integer

    ''' <summary>
    ''' Guid de la Ofcina
    ''' </summary>
    Public Property GuidOficina As String

    ''' <summary>
    ''' Código Oficina
    ''' </summary>
    Public Property Oficina As Integer

    ''' <summary>
    ''' Código de Rol
    ''' </summary>
    Public Property Rol As Integer

    ''' <summary>
    ''' Terminal
    ''' </summary>
    Public Property Terminal As String

    ''' <summary>
    ''' Fecha de trabajo seleccionada por el usuario
    ''' </summary>
    Public Property FechaTrabajo As Date

    ''' <summary>
    ''' Usuario del Sistema
    ''' </summary>
    Public Property UsuarioSys As String

    ''' <summary>
    ''' Like the other flags, this stays False when the request does not send it.
    ''' </summary>
    Public Property ValidarSesionesActivas As Boolean

    Public Property SesionMovilActiva As Boolean

    ''' <summary>
    ''' DeviceId is Nothing when omitted, so readers must allow for that.
    ''' </summary>
    Public Property DeviceId As String

End Class
