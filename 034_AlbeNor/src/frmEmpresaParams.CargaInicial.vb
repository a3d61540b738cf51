Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports SolvoTra
Imports DevExpress.Xpf.Dashboard
Imports MelnoLia
Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' WPF can raise Loaded again each time the control re-enters the visual tree. The cargoForm
    ''' guard keeps the fetches, grid setup and observer registration to one run.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If cargoForm Then Return

        ' In cloud mode both the licence panel and the statistics button are shown. Otherwise only
        ' the licence panel is collapsed, and the statistics button keeps whatever visibility the
        ' XAML gives it.
        If Helper.CloudModoActivo Then
            pnlLicencia.Visibility = Visibility.Visible
            btnEstadisticas.Visibility = Visibility.Visible
        Else
            pnlLicencia.Visibility = Visibility.Collapsed
        End If
        ' A JSON round trip makes a separate copy, so edits on this screen do not change
        ' Parametros.EmpresaIngreso until saved. Only members that Json.NET serializes are carried
        ' into the copy.
        Me.EmpresaActual = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Empresa)(Newtonsoft.Json.JsonConvert.SerializeObject(Parametros.EmpresaIngreso))
        txbSimboloMoneda.ListaDatos = DivisaEjemplos.ListaEjemploDivisas
        txbCodigoMoneda.ListaDatos = DivisaEjemplos.ListaEjemploDivisas
        ' The name list keeps one entry per NombreDivisa, with only the name filled in. For
        ' example, three sample currencies sharing one name show up as one row here. The symbol
        ' and code lists above keep every sample entry.
        txbNombreMoneda.ListaDatos = DivisaEjemplos.ListaEjemploDivisas.GroupBy(Function(d) d.NombreDivisa).Select(Function(g) New DivisaEjemplos() With {.NombreDivisa = g.Key}).ToList()
        ' The grids are built before any data is fetched, so each load below has columns ready to
        ' fill.
        CrearGrillaGridOficinasEmpresa()
        CrearGrillaDivisa()
        CrearGrillaCorreos()
        CrearGrillaMatrizRetencion()

        ' Primero cargar planes contables para que estén disponibles en cuentas de cierre y editor de plan de cuentas
        PeldenixCargando.SetCargando(Me, "Cargando Planes Contables")
        Await CargarPlanesContablesControl()

        PeldenixCargando.SetText("Cargando Oficinas", Me)
        Await CargarOficinasEmpresa()
        PeldenixCargando.SetText("Cargando Actividades", Me)
        Await CargarActividades()
        PeldenixCargando.SetText("Cargando Plan de Cuentas", Me)
        Await CargarPlanDeCuentas()
        PeldenixCargando.SetText("Cargando Divisas", Me)
        Await CargarDivisas()
        PeldenixCargando.SetText("Cargando Terceros", Me)
        Await CargarTerceros()
        PeldenixCargando.SetText("Cargando Matriz de Retenciones", Me)
        ' The retention types and the matrix load back to back under a single progress message.
        Await CargarTiposRetencionMatriz()
        Await CargarMatrizRetencion()
        ' The overlay is removed only after every fetch has completed. The font list and images
        ' are filled afterwards without it.
        PeldenixCargando.RemoveCargando(Me)

        CargarFuentesComno()
        CargarImagenesFormulario()
        ' The form is filled from the copy only after all lookup lists have been loaded.
        Me.SetEmpresa(Me.EmpresaActual)
        ' Only saving is tied to PuedeModificar here. The fields themselves are not locked by this
        ' method.
        ' The currency fields follow it through their bindings (Escribir/Buscar), which read the
        ' screen once it is their DataContext.
        btnGuardar.IsEnabled = PuedeModificar
        DataContext = Me
        ' This runs after SetEmpresa, so the cents-in-words option always starts as False,
        ' whatever the company data holds.
        txbCentavosEnLetras.ValordelControl = False
        txbNit.Enfocar()
        ' This flag is set only after every load has finished, so a later Loaded returns at once
        ' without fetching again.
        cargoForm = True
        ' The form subscribes last, so it receives Observable notifications only once it is fully
        ' loaded. Because of the guard, it is attached only once.
        VelraRo.Observable.Attach(Me)
    End Sub

End Class
