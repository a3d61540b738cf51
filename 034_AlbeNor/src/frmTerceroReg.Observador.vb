' Refreshes the form's lookup lists when an observable event arrives. UpdateFromObservable maps
' each event type to one or more loaders. Each loader fetches data from ApiGeneral on a background
' thread through Task.Run, then assigns the result to form fields or input controls after the
' await resumes on the calling context. A catalog refresh runs four loaders in sequence, and each
' one finishes before the next starts. Failures appear either as a message box or, for
' obligations, as help text.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.XtraCharts.Localization
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra
Imports AlbeNor.Custom_Controls_WPF.WindsorCustomControl
Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico

    ''' <summary>
    ''' Async Sub, so callers cannot await the refresh, and an exception escaping a loader is raised
    ''' on the synchronization context. Event types not listed here are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarDatosCatalogo
                Await CargarTipoIdentificacion()
                Await CargarGenero()
                Await CargarActividades()
                Await CargarObligaciones()
            Case TiposEventosObservables.ActualizarZonasVenta
                Await CargarZonaVentas()
            Case TiposEventosObservables.ActualizarDepartamentos
                Await CargarDepartamentos()
            Case TiposEventosObservables.ActualizarMunicipios
                Await CargarMunicipios()
            Case TiposEventosObservables.ActualizarCargosTercero
                Await CargarCargos()
            Case TiposEventosObservables.ActualizarAreaTercero
                Await CargarAreas()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarPerfilRetencion
                Await CargarPerfilesRetencion()
            Case TiposEventosObservables.ActualizarRetencionTipo
                Await CargarTiposRetencion()
            Case TiposEventosObservables.ActualizarRetencionConcepto
                Await CargarConceptosRetencion()
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()

        End Select
    End Sub

    Private Async Function CargarObligaciones() As Task(Of Boolean)
        Try
            ' Only an exception reaches the Catch block; the Item1 status is not consulted, so a
            ' non-OK response still assigns whatever Item2 holds.
            Dim respuestaResponsabilidad = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_ResponsabiDIAN", True, Nothing, 0))
            ListaResponsabilidadesDian = respuestaResponsabilidad.Item2
            txbResponsaFiscales.MensajedeAyuda = "Seleccione la Responsabilidad del Tercero."
        Catch exc As Exception
            txbResponsaFiscales.MensajedeAyuda = "Debe Cargar la tabla de Catalogo 'cl_ResponsabiDIAN', para seleccionar las Responsabilidades."
        End Try
        ' Returns True on every path, including failure.
        Return True
    End Function


    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            ' Resetting to Nothing first ensures the next assignment changes the property value
            ' even if the same list instance is returned.
            txbTerceroRelaciona.ListaDatos = Nothing
            txbTerceroRelaciona.ListaDatos = respuesta.Item2
            ListaTerceros = respuesta.Item2
        End If
        Return True
    End Function

    Private Async Function CargarTipoIdentificacion() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tipos_Documentos", True, Nothing, 0))
        If respuesta.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            ' Both identification-type controls share the one returned list.
            txbTipoIdentificacion.ListaDatos = respuesta.Item2
            txbTipoIdentificacionJuridica.ListaDatos = respuesta.Item2
        End If
        Return True
    End Function

End Class
