' Plain data classes describe a signed-in session, office parameters, transaction authorization
' settings, user-role assignments, invitations and transaction catalog entries, with no behaviour
' beyond property storage. ResponseToken gathers the session context: company, office, role, user,
' working date, permitted transactions and one flag per optional module. Invitacion is the only
' class with logic: its one-letter Estado is read into TipoEstado, and TextoEstado is read from
' TipoEstado, so both stay consistent.
Imports System.Security.Cryptography
Imports BelveRo
Imports CalnoLix
Public Class ResponseToken
    Public Property FechaVence As DateTime
    Public Property Token As String
    Public Property Empresa As Empresa
    Public Property Oficina As Oficina
    Public Property Rol As Rol
    Public Property Usuario As Usuario
    Public Property FechaTrabajo As DateTime
    ''' <summary>
    ''' Both this list and ConfiguracionElectronica start as new instances, so a new ResponseToken
    ''' has an empty list instead of Nothing.
    ''' </summary>
    Public Property Transacciones As New List(Of Transaccion)
    Public Property ConfiguracionElectronica As New ConfiguracionElectronica()
    Public Property CierreDefinitivo As Boolean

    Public Property Servidor As String
    ''' <summary>
    ''' Modulos has no initializer, so it stays Nothing until it is assigned, unlike Transacciones.
    ''' </summary>
    Public Property Modulos As List(Of Modulo)
    Public Property InstanciaGuid As String
    Public Property EmpresaGuid As String
    Public Property EmpresaCod As Int32
    Public Property ManejaInventario As Boolean
    Public Property ManejaVehiculos As Boolean
    Public Property ManejaActivos As Boolean
    Public Property ManejaNomina As Boolean
    Public Property ManejaPedidos As Boolean
    Public Property ManejaPosOffline As Boolean
    Public Property ManejaTesoreria As Boolean
End Class

Public Class ResponseParamOficina
    Public Property Guid As String
    Public Property Codigo As Int32
    Public Property Nombre As String
    ''' <summary>
    ''' Roles also has no initializer, so an office built in code has Nothing here until it is
    ''' assigned.
    ''' </summary>
    Public Property Roles As List(Of ResponseParamRol)
    Public Property FechaVentas As DateTime
End Class
Public Class TransaccionesAutorizacion
    Public Property NumeroTransaccion As Integer
    Public Property Rol As Integer
    Public Property Nombre As String
    Public Property CodigoCliente As Integer
    Public Property ManejaAutorizacion As Boolean
    Public Property UsuariosEspecificos As Boolean
    Public Property UsuariosAutoriza As String

End Class
Public Class UsuarioRol
    Public Property CodRolUsuario As Short
    Public Property NumeroUsuario As Short
    Public Property NumeroRol As Short
    Public Property GuidEmpresa As String
    Public Property Empresa As Integer
    Public Property GuidOficina As String
    Public Property Oficina As Short
    Public Property FechaCreacion As DateTime
    Public Property Estado As String
End Class
Public Class RolTransaccion
    Public Property NumeroRol As Short
    Public Property Numtransaccion As Int32
End Class

Public Class RequestMultiRolTransaccion
    ''' <summary>
    ''' Starts as an empty list, so several role-transaction pairs can be added and carried in one
    ''' object.
    ''' </summary>
    Public Property RolTransaccion As New List(Of RolTransaccion)
End Class
Public Class Invitacion
    Public Property TokenKey As String
    Public Property GuidEmpresa As String
    Public Property NombreEmpresa As String
    Public Property NumeroEmpresa As Int32
    Public Property GuidOficina As String
    Public Property CodigoOficina As Int32
    Public Property NumeroRol As Int32
    Public Property Correo As String
    Public Property UsuarioSolicita As String
    Public Property Terminal As String
    Public Property FechaSolicita As DateTime
    Public Property Estado As String
    ''' <summary>
    ''' Maps the Estado letter through an exact match on "C", "E" or "P". Any other value, including
    ''' Nothing (which Visual Basic compares as an empty string), gives NODEFINIDO.
    ''' </summary>
    Public ReadOnly Property TipoEstado As TipoEstado
        Get
            Select Case Estado
                Case "C"
                    Return TipoEstado.COMPLETADA
                Case "E"
                    Return TipoEstado.EXPIRADA
                Case "P"
                    Return TipoEstado.PENDIENTE
                Case Else
                    Return TipoEstado.NODEFINIDO
            End Select
        End Get
    End Property

    Public ReadOnly Property TextoEstado As String
        Get
            ' Works from TipoEstado rather than the raw letter, so the text always agrees with the
            ' decoded state. For example, Estado "E" gives EXPIRADA and then the text "EXPIRADA",
            ' while an unknown letter gives "N/D".
            Select Case TipoEstado
                Case TipoEstado.COMPLETADA
                    Return "COMPLETADA"
                Case TipoEstado.EXPIRADA
                    Return "EXPIRADA"
                Case TipoEstado.PENDIENTE
                    Return "PENDIENTE"
                Case Else
                    Return "N/D"
            End Select
        End Get
    End Property
End Class

Public Class Transaccion
    Public Property Numero As Int32
    Public Property NumProducto As Int16
    Public Property Nombre As String
    Public Property Comentario As String
    Public Property Referencia As String
    Public Property Menu As String
    Public Property Modulo As String
    Public Property Parametros As String
End Class

Public Class TablaSync

End Class
