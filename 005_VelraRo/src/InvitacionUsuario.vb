''' <summary>
''' Crear invitaciones  y consulta de invitaciones aceptadas
''' </summary>
Public Class InvitacionUsuario
    ''' <summary>
    ''' Credenciales de la invitación que se debe enviar al usuario
    ''' </summary>
    Public Property IdToken As String
    ''' <summary>
    ''' Número de la empresa en CACS
    ''' </summary>
    Public Property NumeroEmpresa As Integer
    ''' <summary>
    ''' Nombre de la Empresa
    ''' </summary>
    Public Property NombreEmpresa As String
    ''' <summary>
    ''' Oficina en la empresa que el usuario puede utilizar
    ''' </summary>
    Public Property CodigoOficina As Integer
    ''' <summary>
    ''' Rol del usuario en el sistema
    ''' </summary>
    Public Property NumeroRol As Integer
    ''' <summary>
    ''' Correo electrónico de quién va a aceptar la invitación
    ''' </summary>
    Public Property Correo As String
    ''' <summary>
    ''' Usuario que hace la solicitud de la invitación
    ''' </summary>
    Public Property UsuarioSolicita As String
    ''' <summary>
    ''' Nombre de la terminal desde donde hizo la solicitud de la invitación
    ''' </summary>
    Public Property Terminal As String
    ''' <summary>
    ''' Fecha en que se hizo la solicitud de la invitación
    ''' </summary>
    Public Property FechaSolicita As DateTime
    ''' <summary>
    ''' Código del estado de la invitación
    ''' </summary>
    Public Property Estado As String
    ''' <summary>
    ''' Nombre del estado de la invitación
    ''' </summary>
    Public ReadOnly Property TextoEstado As String
        Get
            ' Computed from Estado on every read. Newtonsoft.Json writes it out but cannot set
            ' it back, so only Estado carries the state.
            Select Case Estado
                Case "C"
                    Return "COMPLETADA"
                Case "E"
                    Return "EXPIRADA"
                Case "P"
                    Return "PENDIENTE"
                ' Any other code, including Nothing, gives an empty name instead of failing.
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    ''' <summary>
    '''  Enumerador del estado de la invitación
    ''' </summary>
    Public ReadOnly Property TipoEstado As TipoEstado
        Get
            ' Keep these codes in step with TextoEstado, since both decode the same Estado
            ' values.
            Select Case Estado
                Case "C"
                    ' The enum is qualified with the namespace because this property's own
                    ' name, TipoEstado, hides the type inside the class.
                    Return VelraRo.TipoEstado.COMPLETADA
                Case "E"
                    Return VelraRo.TipoEstado.EXPIRADA
                Case "P"
                    Return VelraRo.TipoEstado.PENDIENTE
                Case Else
                    ' Unknown or missing codes map to NODEFINIDO rather than throwing.
                    Return VelraRo.TipoEstado.NODEFINIDO
            End Select
        End Get
    End Property
End Class
