' Builds and drives the main screen's top menu bar, and handles a few of its buttons. When the top
' bar is loaded, the licensed modules are filtered down to the menus the user may see, and the
' result goes to the menu manager that raises menu-click events. The audit button reuses an
' already docked audit document or creates a new one in the document container. The other buttons
' track open forms by an identity key, open a table-version popup, or hand the portfolio address
' to the operating system.
Imports ZentaVo
Imports DevExpress.Xpf.Bars
Imports DevExpress.Charts.Native
Imports DocumentFormat.OpenXml.Spreadsheet
Imports MelnoLia
Imports DevExpress.Mvvm.Native
Imports DevExpress.Spreadsheet
Imports DevExpress.Xpf.Dialogs
Imports System.Windows.Documents
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Printing
Imports System.Drawing
Imports DevExpress.Xpo.Helpers
Imports DevExpress.Data.ODataLinq.Metadata
Imports BelveRo
Imports PdfSharp
Imports iTextSharp.text
Imports System.Web
Imports DevExpress.Data.ODataLinq.Helpers
Imports VelraRo
Imports DevExpress.DataProcessing
Imports DevExpress.Data.Linq.Helpers
Imports System.Windows.Controls.Primitives
Imports ElreNor
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports ZalvaBex
Imports System.Windows.Interop
Imports SolvoTra
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports System.Drawing.Imaging
Imports DevExpress.XtraExport
Imports System.Windows.Threading
Imports SecuGen.FDxSDKPro.Windows
Imports DevExpress.Dashboard.Model
Imports DevExpress.Portable.Input
Imports DevExpress.Pdf
Imports DevExpress.XtraEditors.Repository
Imports MelnoLia.ReportesContabilidad
Imports DevExpress.Spreadsheet.Functions
Imports PeldenixOffline
Imports LiteDB
Imports System.Windows.Controls.Ribbon
Imports DevExpress.Xpo.DB.DataStoreLongrunnersWatch


Partial Public Class frmPrincipal
    Inherits System.Windows.Controls.UserControl


    ''' <summary>
    ''' Null is ignored. Otherwise the form's key, built by ObtenerIdFormulario, is added to the
    ''' shared formulariosAbiertos collection so that EsFormularioExistente can find it later.
    ''' </summary>
    Public Shared Sub RegistrarFormularioAbierto(formulario As Object)
        If Not IsNothing(formulario) Then
            Dim idFormulario As String = ObtenerIdFormulario(formulario)
            formulariosAbiertos.Add(idFormulario)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key as RegistrarFormularioAbierto, so only the instance that was registered is
    ''' removed. Null does nothing.
    ''' </summary>
    Public Shared Sub RemoverFormularioAbierto(formulario As Object)
        If Not IsNothing(formulario) Then
            Dim idFormulario As String = ObtenerIdFormulario(formulario)
            formulariosAbiertos.Remove(idFormulario)
        End If
    End Sub

    ''' <summary>
    ''' Null gives False. Otherwise this looks up the instance key, so it finds the very object that
    ''' was registered, not merely another form of the same type.
    ''' </summary>
    Public Shared Function EsFormularioExistente(formulario As Object) As Boolean
        If IsNothing(formulario) Then Return False
        Dim idFormulario As String = ObtenerIdFormulario(formulario)
        Return formulariosAbiertos.Contains(idFormulario)
    End Function

    ' Genera un identificador único para un formulario basado en su tipo y código hash
    Private Shared Function ObtenerIdFormulario(formulario As Object) As String
        ' For example, an object of type Ns.frmX whose hash code is 123 gives "Ns.frmX_123".
        Return $"{formulario.GetType().FullName}_{formulario.GetHashCode()}"
    End Function


    Private Sub PopUpErrorCamposVersionTablas_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' The popup opens only while Conectado is true; otherwise a click does nothing.
        If Conectado Then PeldenixVentana.Mostrar(New frmPopUpVersionTablas, "Version de Tablas", Me, 600, 900, False, False, 0, System.Windows.SizeToContent.Manual, 0D, 0D, 0D)
    End Sub

#Region "Módulos Barra Superior"

    ''' <summary>
    ''' Switches the layout from the side panel to the top bar before building anything. Modulos
    ''' must be complete before CrearAccesosDirectos and CrearMenusDesdeJson run, because both are
    ''' fed from it. Each call creates a fresh _menuManager, so the click handler is attached to a
    ''' new manager each time.
    ''' </summary>
    Private Sub CargarModulosUsuarioBarraSuperior()
        pnlSideBar.Visibility = System.Windows.Visibility.Collapsed
        mainPanel.Margin = New System.Windows.Thickness(0, 0, 0, 0)
        pnlBarManager.Visibility = System.Windows.Visibility.Visible
        _menuManager = New PeldenixModuloSuperior(barManager)
        Modulos.Clear()
        Dim chd As Boolean = False
        If Debugger.IsAttached Then
            chd = True
        End If
        Dim modulos_ As List(Of PeldenixModulo) = PeldenixModulo.CargarModulosConMenus(Nothing)
        For Each modx As PeldenixModulo In modulos_
            ' A module is kept only when the licence lists its code.
            If Parametros.ConfiguracionLicencia.Modulos.Where(Function(c) c.Modulo = modx.Modulo).Count > 0 Then
                ' Beta modules are skipped unless a debugger is attached.
                If modx.EnDesarrolloBeta And Not chd = True Then Continue For
                'validando los menus 
                If modx.ListaCategorias IsNot Nothing Then
                    'valido del menu con formulario {aunque puede que esos menus contengan otros menus}
                    For Each xCat As PeldenixCategoria In modx.ListaCategorias
                        ' This overwrites the lists on the loaded objects. A menu stays only if it
                        ' names a form and passes Formulario_Menu_EsMostrable.
                        xCat.ListaMenus = xCat.ListaMenus.Where(Function(m) Not String.IsNullOrWhiteSpace(m.Formulario)).Where(Function(m As PeldenixMenu) Formulario_Menu_EsMostrable(m)).ToList()
                    Next
                    'ahora valido si el comportamiento de la categoria
                    modx.ListaCategorias = modx.ListaCategorias.Where(Function(c) c.ListaMenus.Any).ToList()
                End If
                ' A module whose category list is null or empty after filtering is left out, so no
                ' empty module appears in the bar.
                If modx.ListaCategorias IsNot Nothing AndAlso modx.ListaCategorias.Any Then
                    Modulos.Add(modx)
                End If
            End If
        Next
        CrearAccesosDirectos()
        'crear  "la estructura de menús"
        _menuManager.CrearMenusDesdeJson(Modulos)
        AddHandler _menuManager.MenuItemClick, AddressOf ItemMenuPanelSuperior_Click
    End Sub

    ''' <summary>
    ''' The same rules as the side panel: beta menus only under a debugger, inventory menus only
    ''' with an inventory licence, and the cloud-only / hidden-in-cloud flags.
    ''' </summary>
    Private Function Formulario_Menu_EsMostrable(menu As PeldenixMenu) As Boolean
        If menu.EnDesarrolloBeta AndAlso Not Debugger.IsAttached Then Return False
        If menu.RequiereInventario AndAlso Not Parametros.ConfiguracionLicencia.ManejaInventario Then Return False
        ' Only one cloud flag is checked in each mode. In cloud mode only OcultarEnModoCloud
        ' counts; outside it only MostrarSoloEnModoCloud counts.
        If Helper.CloudModoActivo Then Return Not menu.OcultarEnModoCloud
        Return Not menu.MostrarSoloEnModoCloud
    End Function

#End Region

    Private Sub btnAvisoAuditoria_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' An open audit document is found by the PeldenixMenu stored in its Tag, the same Tag
            ' set on new panels further down.
            Dim documentoAuditoria = mdiContainer.Items.OfType(Of DevExpress.Xpf.Docking.DocumentPanel)().FirstOrDefault(Function(p) TypeOf p.Tag Is PeldenixMenu AndAlso DirectCast(p.Tag, PeldenixMenu).Formulario = FormularioAuditoria)

            If Not IsNothing(documentoAuditoria) Then
                ' Ya existe, solo lo activamos y aplicamos el parámetro
                documentoAuditoria.IsActive = True
                ' The method is called late-bound by name, so the content must expose a
                ' MostrarPendientes method that accepts ModoAvisoAuditoria, or the catch shows the
                ' error.
                CallByName(documentoAuditoria.Content, "MostrarPendientes", CallType.Method, ModoAvisoAuditoria)
                Return
            End If

            ' The menu is taken from the user's modules, so a user without the audit menu gets the
            ' information message instead.
            Dim menuAuditoria As PeldenixMenu = GetMenusTodosModulos().FirstOrDefault(Function(m) m.Formulario = FormularioAuditoria)

            If IsNothing(menuAuditoria) Then
                PeldenixMensaje.Mostrar("Su usuario no tiene acceso al menú Revisión de Documentos.", "Auditoría", MessageBoxButton.OK, MessageBoxImage.Information)
                Return
            End If

            Dim controlAuditoria = PeldenixMenu.GetUserControl(menuAuditoria)
            menuAuditoria.CodInstanciaActual = Guid.NewGuid.ToString
            PermisoSistema.ValidarPermisosMenu(controlAuditoria)
            ' ModoPendientes is set before the control is docked, so it is in place when the
            ' control first shows.
            CallByName(controlAuditoria, "ModoPendientes", CallType.Let, ModoAvisoAuditoria)

            Dim documento As New DevExpress.Xpf.Docking.DocumentPanel With {.Tag = menuAuditoria, .Content = controlAuditoria, .Caption = menuAuditoria.Titulo, .CaptionImage = Helpers.CreateResizedImage(menuAuditoria.Icono, 20, 20, 0)}
            mdiContainer.Items.Add(documento)
            documento.IsActive = True
            ' Hides the background image and shows the forms area so that the new document is
            ' visible.
            pnlImagen.Visibility = System.Windows.Visibility.Hidden
            pnlFormularios.Visibility = System.Windows.Visibility.Visible

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"No fue posible abrir la Revisión de Documentos: {ex.Message}", "Auditoría", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' This runs only when the Try block falls through or the catch runs; the early Return
        ' paths skip it.
        VelraRo.Helper.SetCulture()
    End Sub

    Private Sub btnVerCartera_Click(sender As Object, e As RoutedEventArgs)
        VerEstadoCarteraNavegador()
        ' Marks the routed event as handled so that it does not bubble to parent elements.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Both arguments are ignored; this only gives the browser launch a signature that takes a
    ''' sender and a message.
    ''' </summary>
    Private Sub VerEstadoCartera(sender As Object, mensaje As String)
        VerEstadoCarteraNavegador()
    End Sub

    Private Sub VerEstadoCarteraNavegador()
        ' The configured address is passed straight to Process.Start, which hands it to the
        ' system's default handler.
        Dim procInfo As ProcessStartInfo = New ProcessStartInfo(Parametros.UrlConexionCartera)
        Process.Start(procInfo)
    End Sub

End Class
