' Holds session-wide state in a shared module: the signed-in company, office, role, user, work
' date, API token, connection targets and license data, which any code in the program can read or
' overwrite. ActivarModoCanal points the company-side targets at one of two fixed channels and
' marks company mode active, leaving the cloud targets as they are. GetReportSesion copies the
' current session values into a report object at call time, so any value not yet assigned is
' copied as Nothing or its default. ConfigLicencia turns the module list assigned to it into
' boolean feature flags.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports SolvoTra
Imports BelveRo
Imports MelnoLia

Public Module Parametros
    Public Property TokenApi As String
    Public Property ServidorBaseDatos As String
    Public Property EmpresaIngreso As Empresa
    Public Property OficinaIngreso As Oficina
    Public Property RolIngreso As Rol
    Public Property FechaTrabajo As Date
    Public Property UsuarioIngreso As Usuario
    ''' <summary>
    ''' Starts as True, so the program is in offline mode until some other code sets this to False.
    ''' </summary>
    Public Property ModoOffline As Boolean = True
    Public Property CloudApiUrl As String = ""
    Public Property CloudSqlServer As String = ""

    ' PATRÓN DE INGRESO DUAL
    Public Property ModoEmpresaActivo As Boolean = False
    Public Property ModoEmpresaEditable As Boolean = False
    Public Property EmpresaApiUrl As String = ""
    Public Property EmpresaSqlServer As String = ""

    ''' <summary>
    ''' Toggle de carga: apunta EmpresaApiUrl y EmpresaSqlServer al servidor de empresa del canal
    ''' indicado. El origen cloud (CloudApiUrl/CloudSqlServer) no se toca.
    ''' </summary>
    Public Function ActivarModoCanal(canal As String) As Boolean
        ' Channel names are matched ignoring case, so "Electro" and "ELECTRO" both pick the second
        ' branch.
        If String.Equals(canal, "peldenix", StringComparison.OrdinalIgnoreCase) Then
            EmpresaApiUrl = "empresa.servidor-sql.example"
            EmpresaSqlServer = "empresa.servidor-sql.example\PELDENIX2025"
            ModoEmpresaEditable = False
        ElseIf String.Equals(canal, "electro", StringComparison.OrdinalIgnoreCase) Then
            EmpresaApiUrl = "servidor-canal.example/Samitapi"
            EmpresaSqlServer = "servidor-canal.example\PELDENIX2025"
            ' Only this channel is editable. The other channel clears ModoEmpresaEditable, so
            ' switching channels later resets it.
            ModoEmpresaEditable = True
        Else
            ' An unknown channel returns before any assignment, so ModoEmpresaActivo,
            ' ModoEmpresaEditable, the company targets and the registry value all keep what they
            ' held before the call.
            Return False
        End If
        ' Reached only after a channel matched. The flag is never set back to False here, so it
        ' stays True after the first successful call.
        ModoEmpresaActivo = True
        ' The channel is stored exactly as the caller passed it, with its casing, not in a
        ' normalized form.
        RegistroWindows.CanalAplicacion = canal
        Return True
    End Function
    Public Property DatosSesionToken As RequestToken
    Public Property ParametrosIngreso As ResponseParametros
    Public Property ListaTransacciones As List(Of Transaccion) = New List(Of Transaccion)
    Public Property PantallaPrincipal As Window
    Public Property GlobalScale As Double = 1.0

    ' Colores para resaltar y desenfocar controles con WPF 
    Public Property ColorControlEnfocado As Color = ColorConverter.ConvertFromString("#B9FFF9")
    Public Property ColorControlSoloLectura As Color = ColorConverter.ConvertFromString("#c9dcfc")

    ' Toolbar 
    Public Property BarraEstadoAplicacion As Object

    ''' <summary>
    ''' Does nothing when there is no current main menu, so calls made before that menu exists are
    ''' dropped and not queued.
    ''' </summary>
    Public Sub EstablecerTextoBarraEstado(texto As String)
        If (Not IsNothing(frmPrincipal.MenuPrincipalActual)) Then
            frmPrincipal.MenuPrincipalActual.lbInfo.Text = texto
            ' The label text is set in every case. Only the help panel's visibility depends on the
            ' text, and an empty or whitespace string collapses the panel.
            If (Not String.IsNullOrWhiteSpace(texto)) Then
                frmPrincipal.MenuPrincipalActual.pnlMensajeAyuda.Visibility = Visibility.Visible
            Else
                frmPrincipal.MenuPrincipalActual.pnlMensajeAyuda.Visibility = Visibility.Collapsed
            End If
        End If
    End Sub

    ' Configuración de licencia del sistema
    Public Property ConfiguracionLicencia As New ConfigLicencia
    Public Property ConfiguracionElectronica As New BelveRo.ConfiguracionElectronica
    Public Property LicenciaActual As ConsultaLicencia
    Public Property InstanciaGuid As String
    Public Property EmpresaGuid As String
    Public Property EmpresaCod As Integer

    ''' <summary>
    ''' Fixed value with no setter, so unlike the cloud and company targets it can't be changed at
    ''' runtime.
    ''' </summary>
    Public ReadOnly Property UrlConexionCartera As String
        Get
            Return "https://usuario.nube-cartera.example/"
        End Get
    End Property

    Public Property ParametrosInventario As New ParametrosGeneralesInv

    ''' <summary>
    ''' The result is declared As Object, so callers must cast it to ReportSesionInfo. The API URL
    ''' comes from Api.HttpUrlServidor, not from CloudApiUrl or EmpresaApiUrl.
    ''' </summary>
    Public Function GetReportSesion() As Object
        Return New ReportSesionInfo With {
            .Empresa = EmpresaIngreso,
            .Oficina = OficinaIngreso,
            .Usuario = UsuarioIngreso,
            .FechaTrabajo = FechaTrabajo,
            .token = TokenApi,
            .UrlPeldenixApiHosted = Api.HttpUrlServidor
        }
    End Function

    ' Proyecto de Parametrizacion
    Public ListaMeses As New List(Of CodigoNombreTipo) From {
        New CodigoNombreTipo With {.Codigo = 1, .Nombre = "Enero"},
        New CodigoNombreTipo With {.Codigo = 2, .Nombre = "Febrero"},
        New CodigoNombreTipo With {.Codigo = 3, .Nombre = "Marzo"},
        New CodigoNombreTipo With {.Codigo = 4, .Nombre = "Abril"},
        New CodigoNombreTipo With {.Codigo = 5, .Nombre = "Mayo"},
        New CodigoNombreTipo With {.Codigo = 6, .Nombre = "Junio"},
        New CodigoNombreTipo With {.Codigo = 7, .Nombre = "Julio"},
        New CodigoNombreTipo With {.Codigo = 8, .Nombre = "Agosto"},
        New CodigoNombreTipo With {.Codigo = 9, .Nombre = "Septiembre"},
        New CodigoNombreTipo With {.Codigo = 10, .Nombre = "Octubre"},
        New CodigoNombreTipo With {.Codigo = 11, .Nombre = "Noviembre"},
        New CodigoNombreTipo With {.Codigo = 12, .Nombre = "Diciembre"}
    }
    ''' <summary>
    ''' Same months as ListaMeses, plus code 0 before January and code 13 after December, so this
    ''' list has 14 entries.
    ''' </summary>
    Public ListaMesesContables As New List(Of CodigoNombreTipo) From {
        New CodigoNombreTipo With {.Codigo = 0, .Nombre = "Saldo Inicial"},
        New CodigoNombreTipo With {.Codigo = 1, .Nombre = "Enero"},
        New CodigoNombreTipo With {.Codigo = 2, .Nombre = "Febrero"},
        New CodigoNombreTipo With {.Codigo = 3, .Nombre = "Marzo"},
        New CodigoNombreTipo With {.Codigo = 4, .Nombre = "Abril"},
        New CodigoNombreTipo With {.Codigo = 5, .Nombre = "Mayo"},
        New CodigoNombreTipo With {.Codigo = 6, .Nombre = "Junio"},
        New CodigoNombreTipo With {.Codigo = 7, .Nombre = "Julio"},
        New CodigoNombreTipo With {.Codigo = 8, .Nombre = "Agosto"},
        New CodigoNombreTipo With {.Codigo = 9, .Nombre = "Septiembre"},
        New CodigoNombreTipo With {.Codigo = 10, .Nombre = "Octubre"},
        New CodigoNombreTipo With {.Codigo = 11, .Nombre = "Noviembre"},
        New CodigoNombreTipo With {.Codigo = 12, .Nombre = "Diciembre"},
        New CodigoNombreTipo With {.Codigo = 13, .Nombre = "Mes de Cierre"}
    }
    ''' <summary>
    ''' Has code 0 before January but no code 13, so this list has 13 entries. Like the other month
    ''' lists, it is a public mutable field shared by all callers.
    ''' </summary>
    Public ListaMesesInventario As New List(Of CodigoNombreTipo) From {
        New CodigoNombreTipo With {.Codigo = 0, .Nombre = "Saldo Inicial"},
        New CodigoNombreTipo With {.Codigo = 1, .Nombre = "Enero"},
        New CodigoNombreTipo With {.Codigo = 2, .Nombre = "Febrero"},
        New CodigoNombreTipo With {.Codigo = 3, .Nombre = "Marzo"},
        New CodigoNombreTipo With {.Codigo = 4, .Nombre = "Abril"},
        New CodigoNombreTipo With {.Codigo = 5, .Nombre = "Mayo"},
        New CodigoNombreTipo With {.Codigo = 6, .Nombre = "Junio"},
        New CodigoNombreTipo With {.Codigo = 7, .Nombre = "Julio"},
        New CodigoNombreTipo With {.Codigo = 8, .Nombre = "Agosto"},
        New CodigoNombreTipo With {.Codigo = 9, .Nombre = "Septiembre"},
        New CodigoNombreTipo With {.Codigo = 10, .Nombre = "Octubre"},
        New CodigoNombreTipo With {.Codigo = 11, .Nombre = "Noviembre"},
        New CodigoNombreTipo With {.Codigo = 12, .Nombre = "Diciembre"}
        }
End Module

Public Class ConfigLicencia
    Public Property ManejaInventario As Boolean
    Public Property ManejaVehiculos As Boolean
    Public Property ManejaActivos As Boolean
    Public Property ManejaNomina As Boolean
    Public Property ManejaPedidos As Boolean
    Public Property ManejaPosOffline As Boolean
    Public Property ManejaTesoreria As Boolean
    Public Property ManejaPresupuesto As Boolean
    Public Property ManejaTramites As Boolean
    Public Property ManejaContratacion As Boolean
    Public Property ManejaVigenciaFutura As Boolean
    Public Property ManejaAlmacen As Boolean
    ''' <summary>
    ''' Starts as True, and ActualizarModulos never assigns it, so a new module list does not change
    ''' it.
    ''' </summary>
    Public Property ManejaDivisas As Boolean = True
    Private _modulos As New List(Of Modulo)
    Public Property Modulos() As List(Of Modulo)
        Get
            Return _modulos
        End Get
        Set(ByVal value As List(Of Modulo))
            ' A Nothing value becomes an empty list, so every flag that ActualizarModulos derives
            ' turns False and later lookups don't fail on a null list.
            _modulos = If(value, New List(Of Modulo)())
            ActualizarModulos()
        End Set
    End Property

    ''' <summary>
    ''' Runs only from the Modulos setter. Adding items to the list returned by the getter does not
    ''' refresh these flags. For example, assigning a list whose Modulo values are 4 and 31 leaves
    ''' ManejaInventario and ManejaTesoreria True and every other derived flag False.
    ''' </summary>
    Private Sub ActualizarModulos()
        ManejaInventario = TieneModulo(4)
        ' Assigned False whatever the module list contains.
        ManejaVehiculos = False
        ManejaActivos = TieneModulo(23)
        ManejaNomina = TieneModulo(25)
        ManejaPedidos = TieneModulo(26)
        ManejaPosOffline = TieneModulo(6)
        ManejaTesoreria = TieneModulo(31)
        ManejaPresupuesto = TieneModulo(33)
        ManejaTramites = TieneModulo(34)
        ManejaContratacion = TieneModulo(35)
        ManejaVigenciaFutura = TieneModulo(36)
        ManejaAlmacen = TieneModulo(37)
    End Sub

    ''' <summary>
    ''' Returns True if at least one entry has this id, so duplicate entries give the same result as
    ''' a single one.
    ''' </summary>
    Private Function TieneModulo(ByVal idModulo As Integer) As Boolean
        Return _modulos.Any(Function(m) m.Modulo = idModulo)
    End Function
End Class
