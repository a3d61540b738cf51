Imports System.Windows.Threading
Imports VelraRo

''' <summary>
''' Keeps process-wide auto-login state in module fields and combines it with the stored
''' RegistroWindows.IngresoAutomatico record. Habilitado is true only when that record is active,
''' Omitido is false (Omitir sets it) and YaIngreso is false. HayCredenciales further requires a
''' non-blank user and password in the record. Persistir copies API server, server, user, company,
''' office and role from RegistroWindows.Inicio plus ClaveSesion into the record and marks it
''' active. It clears the record instead when activo is false, IngresoConHuella is set, or
''' ClaveSesion is null or empty, so callers set both before calling Persistir.
''' </summary>
Public Module AutoIngreso
    ' ---------------------------------------------------------------------------
    ' Detalle : Estado y reglas del ingreso automatico. Mientras no hay sesion
    '           ni omision el estado habilita el arranque silencioso; ClaveSesion
    '           conserva la clave de la sesion para guardarla en el registro de
    '           credenciales. El ingreso con huella no se guarda.
    ' ---------------------------------------------------------------------------
    Public Const SegundosEspera As Integer = 2

    Private _Omitido As Boolean = False
    Private _YaIngreso As Boolean = False
    Private _ClaveSesion As String = ""
    Private _IngresoConHuella As Boolean = False

    Public Property Omitido As Boolean
        Get
            Return _Omitido
        End Get
        Set(value As Boolean)
            _Omitido = value
        End Set
    End Property

    Public Property YaIngreso As Boolean
        Get
            Return _YaIngreso
        End Get
        Set(value As Boolean)
            _YaIngreso = value
        End Set
    End Property

    Public Property ClaveSesion As String
        Get
            Return _ClaveSesion
        End Get
        Set(value As String)
            _ClaveSesion = value
        End Set
    End Property

    Public Property IngresoConHuella As Boolean
        Get
            Return _IngresoConHuella
        End Get
        Set(value As Boolean)
            _IngresoConHuella = value
        End Set
    End Property

    Public Function Habilitado() As Boolean
        Return RegistroWindows.IngresoAutomatico.Activo AndAlso Not Omitido AndAlso Not YaIngreso
    End Function

    Public Function HayCredenciales() As Boolean
        Return Not String.IsNullOrWhiteSpace(RegistroWindows.IngresoAutomatico.Usuario) AndAlso
               Not String.IsNullOrWhiteSpace(RegistroWindows.IngresoAutomatico.Clave)
    End Function

    Public Sub Omitir()
        Omitido = True
    End Sub

    Public Sub Persistir(activo As Boolean)
        If Not activo OrElse (IngresoConHuella OrElse String.IsNullOrEmpty(ClaveSesion)) Then
            RegistroWindows.IngresoAutomatico.Limpiar()
            Return
        End If

        RegistroWindows.IngresoAutomatico.ApiServidor = RegistroWindows.Inicio.ApiServidor
        RegistroWindows.IngresoAutomatico.Servidor = RegistroWindows.Inicio.Servidor
        RegistroWindows.IngresoAutomatico.Usuario = RegistroWindows.Inicio.UsuarioIngresa
        RegistroWindows.IngresoAutomatico.Clave = ClaveSesion
        RegistroWindows.IngresoAutomatico.Empresa = RegistroWindows.Inicio.Empresa_Ingreso
        RegistroWindows.IngresoAutomatico.Oficina = RegistroWindows.Inicio.Oficina_Ingreso
        RegistroWindows.IngresoAutomatico.Rol = RegistroWindows.Inicio.Rol_Ingreso
        RegistroWindows.IngresoAutomatico.Activo = True
    End Sub

End Module
