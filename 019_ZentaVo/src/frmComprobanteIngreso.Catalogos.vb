' Loads the catalog lists behind the form's lookup boxes: offices, comprobantes, terceros, centros
' de costo and cuentas. Each query runs on a worker thread through Task.Run, and its result is
' applied after Await. Most service calls return a pair: the first item carries the status and
' error text, the second the data. On a non-Ok status the error is shown in a message box and the
' box's existing list is kept.
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports System.Windows

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Leaving the type box recalculates the next number, but only while a comprobante is loaded.
    ''' </summary>
    Private Async Sub txbTipo_SaleControl(sender As Object, e As EventArgs)
        If ComprobanteActual IsNot Nothing Then
            Await ActualizaNumSiguiente()
        End If
    End Sub

#Region "DatosCatalogos"

    Private Async Function CargarOficinas() As Task(Of Boolean)
        ' Task.Run keeps the query off the UI thread, and the code after Await resumes on the
        ' calling context to set the control.
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, Nothing))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' True is returned on both branches, so a failure shows up only through the message box.
        Return True
    End Function

    Public Async Function CargarComprobantes() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() GetComprobante(Nothing, 0, 0, True, 0, False, False))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ListaComprobantes = resultado.Item2
            ' Runs only on Ok status, after ListaComprobantes has been replaced.
            CargarComprobantesOficina()
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarListaTerceros() As Task(Of Boolean)
        Try
            ' This call returns the list directly, with no status pair, and any exception is
            ' swallowed, so the method still returns True.
            Dim resultado = Await Task.Run(Function() GetTercerosConEstabLiteBD())
            txbTerceroDocumento.ListaDatos = resultado
            txbTerceroMovimiento.ListaDatos = resultado
        Catch ex As Exception

        End Try
        Return True
    End Function

    Public Async Function CargarCentrodeCosto() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() GetCentroCosto(0, True))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ' The same list feeds both the document and movement boxes.
            txbCentrodeCostoDocumento.ListaDatos = resultado.Item2
            txbCentrodeCostoMovimiento.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando centros de costos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            txbCuenta.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

End Class
