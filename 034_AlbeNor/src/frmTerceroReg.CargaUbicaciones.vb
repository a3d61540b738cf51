' Loads lookup data for the third-party registration form and hands it to its pickers, grid and
' list fields. Each loader runs its API call through Task.Run and assigns the result after the
' Await. Only CargarZonaVentas and CargarPaises return False on a non-OK status. The others always
' return True, so callers can only detect their failures through the message shown.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Forms
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra

Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl
    Implements IObserver
    Implements IFormularioDinamico


    Private Async Function CargarZonaVentas() As Task(Of Boolean)
        ' The blocking API call runs on a thread-pool thread; when called from the UI thread, the
        ' Await resumes there, so the control assignment below runs on the UI thread.
        Dim res = Await Task.Run(Function() ApiFacturacion.GetZonaVentas(0, True))
        ' On a non-OK status the detail text is shown, ListaDatos keeps its previous value, and
        ' False tells the caller loading failed.
        If res.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        txbZonaVentas.ListaDatos = res.Item2
        Return True
    End Function
    Private Async Function CargarPaises() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiGeneral.GetPaises(""))
        If res.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        ' All four country pickers receive the same Item2 result from one call.
        txbPaisJuridica.ListaDatos = res.Item2
        txbPaisExpDocumento.ListaDatos = res.Item2
        txbPaisNacimiento.ListaDatos = res.Item2
        txbPaisResidencia.ListaDatos = res.Item2
        Return True
    End Function
    Private Async Function CargarDepartamentos() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiGeneral.GetDepartamentos(Nothing, ""))
        ListaDepartamentos = res.Item2
        Return True
    End Function

    Private Async Function CargarMunicipios() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))
        listaMunicipios = res.Item2
        Return True
    End Function
    Private Async Function CargarValoresPredeterminados() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiGeneral.GetValoresPredeterminados(Parametros.OficinaIngreso.Codigo, Nothing))
        ' On failure ListaValoresPredeterminados keeps its earlier value.
        If res.Item1.Resultado = ApiEstado.OK Then
            ListaValoresPredeterminados = res.Item2
        Else
            PeldenixMensaje.Mostrar("Error al Cargar Valores Predeterminados", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarTiposIvaNoBaseSaludables() As Task(Of Boolean)
        Dim res = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, Nothing, 2))
        If res.Item1.Resultado = ApiEstado.OK Then
            ListaImpNoBaseSaludables = res.Item2
            ' The grid shows the same list just stored in ListaImpNoBaseSaludables.
            GridImptosSaludables.Datos = ListaImpNoBaseSaludables
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


End Class
