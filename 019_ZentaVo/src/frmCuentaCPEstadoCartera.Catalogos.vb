' Loads the data lists for this control's pickers: offices, chart accounts, third parties,
' sellers, municipalities and sales zones. Each loader runs its blocking API query through
' Task.Run and awaits it, so the query runs off the calling thread and the picker is filled after
' the await resumes. If the result is OK, the list goes into the picker's ListaDatos; otherwise
' the API detail is shown in an error message. The account loader reads TipoCP and FiltroActivas
' and stores its result in the shared ListaCuentas field.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver


    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim mensaje As ApiResponse
        ' Item1 carries the API status and Item2 the list, which is read only when the status is
        ' OK.
        Dim salida As (ApiResponse, List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        mensaje = salida.Item1

        ' Any result other than OK shows the message, and the picker keeps whatever list it
        ' already had.
        If mensaje.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = salida.Item2
        Else
            PeldenixMensaje.Mostrar(mensaje.DetalleTexto(), "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Every loader returns True whether or not the query succeeded, so a caller cannot detect
        ' a failure from the result.
        Return True
    End Function


    Private Async Function CargarCuentas() As Task(Of Boolean)

        Dim mensaje As ApiResponse

        ' The letter starts empty, so a TipoCP other than "cobrar" or "pagar" asks for accounts of
        ' any letter. For example, "pagar" gives "P", and only payable accounts come back.
        Dim resultadofiltrado = ""
        If TipoCP = "cobrar" Then
            resultadofiltrado = "C"
        ElseIf TipoCP = "pagar" Then
            resultadofiltrado = "P"
        End If

        ' FiltroActivas decides whether only vigent accounts are loaded; level 0 asks for accounts
        ' of any level.
        Dim salidalca = Await Task.Run(Function() BuscarCuentasCPCartera(FiltroActivas, 0, resultadofiltrado, 0, resultadofiltrado))

        mensaje = salidalca.Item1

        If mensaje.Resultado = ApiEstado.OK Then
            ' ListaCuentas is replaced even when the list is empty. The pickers are filled only
            ' when it has items, so an empty result leaves them with their earlier lists.
            ListaCuentas = salidalca.Item2

            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ListaDatos = ListaCuentas
                txbCuentaHasta.ListaDatos = ListaCuentas
            End If

        Else
            PeldenixMensaje.Mostrar(mensaje.DetalleTexto(), "Error consultando las cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The chart accounts for the portfolio pickers: those that detail the portfolio letter ("C"
    ''' receivable, "P" payable; an empty letter is any), only the vigent ones when soloActivas, of
    ''' one level (0 is any). The caller gives the level and the letter a second time; the chart
    ''' query takes them once.
    ''' </summary>
    Private Function BuscarCuentasCPCartera(soloActivas As Boolean, nivel As Integer, detalla As String, nivelCartera As Integer, detallaCartera As String) As (ApiResponse, List(Of PlanDeCuentas))
        Return ApiContabilidad.GetPlanDeCuentas(detallaCuenta:=detalla, Vigente:=soloActivas, codNivel:=nivel)
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        ' The same list instance feeds all three third-party pickers, so any of them can select
        ' any third party.
        Dim salida As (ApiResponse, List(Of BelneLio.Cliente)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))
        Dim mensaje = salida.Item1

        If mensaje.Resultado = ApiEstado.OK Then
            Dim lista = salida.Item2

            ' This loader has no count check, so an empty OK result also clears all three pickers.
            txbNit.ListaDatos = lista
            txbNitDesde.ListaDatos = lista
            txbNitHasta.ListaDatos = lista
        Else
            PeldenixMensaje.Mostrar(mensaje.DetalleTexto(), "Error consultando los terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' This loader is Public, unlike the others, so it can be called from outside the control to
    ''' reload the seller range.
    ''' </summary>
    Public Async Function CargarVendedores() As Task(Of Boolean)
        Dim salida As (ApiResponse, List(Of Vendedor)) = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))
        Dim mensaje = salida.Item1

        If mensaje.Resultado = ApiEstado.OK Then
            Dim lista = salida.Item2
            ' An empty seller list leaves both range pickers as they were.
            If lista.Count > 0 Then
                txbVendedorDesde.ListaDatos = lista
                txbVendedorHasta.ListaDatos = lista
            End If

        Else
            PeldenixMensaje.Mostrar(mensaje.DetalleTexto(), "Error Consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarMunicipios() As Task(Of Boolean)
        Dim salida As (ApiResponse, List(Of BelneLio.Municipios)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetMunicipios("", "", ""))
        Dim mensaje = salida.Item1

        If mensaje.Resultado = ApiEstado.OK Then
            Dim lista = salida.Item2
            If lista.Count > 0 Then
                ' Filled only when municipalities came back; an empty OK result keeps the earlier
                ' list.
                txbMunicipioDeudor.ListaDatos = lista
            End If

        Else
            PeldenixMensaje.Mostrar(mensaje.DetalleTexto(), "Error Consultando Municipios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function


    Private Async Function CargarZonas() As Task(Of Boolean)
        Dim salida As (ApiResponse, List(Of ZonaVentas)) = Await Task.Run(Function() ApiFacturacion.GetZonaVentas(0, Nothing))
        Dim mensaje = salida.Item1

        If mensaje.Resultado = ApiEstado.OK Then
            Dim lista = salida.Item2
            If lista.Count > 0 Then
                ' Same rule as for municipalities: an empty zone list leaves the picker unchanged.
                txbZonaDeudor.ListaDatos = lista
            End If

        Else
            PeldenixMensaje.Mostrar(mensaje.DetalleTexto(), "Error Consultando Zonas de Ventas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

End Class
