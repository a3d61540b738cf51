' Partial code-behind for a WPF user control that loads lookup lists from API classes into fields
' and picker controls. Each loader runs its blocking API call through Task.Run, awaits it, and
' then keeps only Item2 of the returned tuple. Each loader returns True once it finishes, so its
' result carries no status.
Imports VelraRo
Imports System.Threading.Tasks
Imports BelneLio
Imports ElreNor
Imports ZalvaBex
Imports System.Windows
Imports SolvoTra
Imports DevExpress.Xpf.Bars

Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl
    Implements IObserver
    Implements IFormularioDinamico

    Private Async Function CargarCargos() As Task(Of Boolean)
        ' Task.Run keeps the API call off the UI thread, and the Await resumes on the captured
        ' context, so the control assignments that follow run where the controls were created.
        Dim data = Await Task.Run(Function() ApiGeneral.GetCargos(0, 0, 0, True))
        ListaCargos = data.Item2
        txbCargoTercero.ListaDatos = data.Item2
        Return True
    End Function

    Private Async Function CargarPerfilesRetencion() As Task(Of Boolean)
        Dim data = Await Task.Run(Function() ApiContabilidad.GetPerfilRetencion(0, True))
        txbPerfilRetencion.ListaDatos = data.Item2
        Return True
    End Function

    Private Async Function CargarAreas() As Task(Of Boolean)
        Dim data = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, True, Nothing))
        ListaAreas = data.Item2
        txbAreaTercero.ListaDatos = ListaAreas
        Return True
    End Function

    Private Async Function CargarGenero() As Task(Of Boolean)
        Dim data = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_sexo", True, Nothing, 0))
        txbGenero.ListaDatos = data.Item2
        Return True
    End Function
    Private Async Function GetEntidadPublica(nit As Long) As Task(Of EntidadPublica)
        Dim data = Await Task.Run(
            Function()
                ' The NIT is captured by the lambda and passed straight through; the caller gets
                ' Item2 of the result.
                Return ApiGeneral.GetEntidadPublicaPorNit(nit)

            End Function)
        Return data.Item2
    End Function


    Private Async Function CargarActividades() As Task(Of Boolean)
        Dim data = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_actividad", True, Nothing, 0))
        ' This list is only stored in the field and is not assigned to any control here.
        ListaActividadEconomica = data.Item2
        Return True
    End Function

    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim data = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0L, 0, 0, False))
        txbVendedor.ListaDatos = data.Item2
        ' One list feeds both the seller and collector pickers.
        txbCobrador.ListaDatos = data.Item2
        Return True
    End Function


End Class
