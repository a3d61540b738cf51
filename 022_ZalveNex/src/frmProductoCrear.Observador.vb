' Keeps the product-creation control's lookup lists current and lets the user renumber product
' sequence values. Observable notifications are routed to the matching loader. Each loader shown
' here runs its API call inside Task.Run, then assigns the result to a form list field and to the
' matching input's ListaDatos. The repair action shows a loading overlay, runs the renumbering,
' reloads products, then notifies other observers.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Data.Mask
Imports DevExpress.Mvvm.POCO
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports ZentaVo
Imports BelveRo
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmProductoCrear
    Inherits UserControl
    Implements VelraRo.IObserver

    ''' <summary>
    ''' Event types with no matching case are ignored. Because this is an Async Sub, the notifier
    ''' gets no task to await, so reloads can finish after Notify has returned.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarListaProductos()

            Case TiposEventosObservables.CambioParametro
                Await CargarTallas()

            Case TiposEventosObservables.ActualizarCategorias
                Await CargarListaCategorias()

            Case TiposEventosObservables.ActualizarMarcas
                Await CargarListaMarcas()

            Case TiposEventosObservables.ActualizarUnidadesMedida
                Await CargarListaUnidadMedidas()

            Case TiposEventosObservables.ActualizarPerfilImpuesto
                Await CargarPerfilImpuestos()

            Case TiposEventosObservables.ActualizarProductosIndividualConfig
                Await CargarProductosIndividualizados()
        End Select

    End Sub

    Private Async Sub btnRepararSecuenciales_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Reparando...")
        ' The renumbering runs off the UI thread so the loading overlay can render while it works.
        Dim response = Await Task.Run(Function() ApiGeneral.ActualizarColumnaConNumerosConsecutivos("IN_Producto", "Secuencial", "codigo"))
        PeldenixCargando.RemoveCargando(Me)

        If response.Resultado = ApiEstado.Ok Then
            PeldenixCargando.SetCargando(Me, "Cargando Productos...")
            Await CargarListaProductos()
            PeldenixCargando.RemoveCargando(Me)
            ' Other observers are told only after a successful repair and reload. The result
            ' message below is shown whether or not the repair succeeded.
            Observable.Notify(TiposEventosObservables.ActualizarProductos)
        End If

        PeldenixMensaje.Mostrar(response.DetalleTexto())
    End Sub

    Private Async Function CargarTallas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tallas", vigente:=True))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            If resultado.Item2.Count > 0 Then
                Me.ListaTallas = resultado.Item2
                txbTalla.ListaDatos = resultado.Item2
            Else
                ' An empty catalog clears the input's data but leaves ListaTallas holding its
                ' previous list.
                txbTalla.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR")
        End If
        ' True is returned on every path, so callers cannot tell failure from success; errors show
        ' only as messages.
        Return True
    End Function


    Private Async Function CargarListaCategorias() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetCategorias())

        If resultado.Item1.Resultado = ApiEstado.Ok Then
            Me.ListaCategorias = resultado.Item2
            ' An empty result replaces ListaCategorias but leaves the input's earlier ListaDatos
            ' unchanged, unlike the tallas loader.
            If Me.ListaCategorias.Count > 0 Then
                txbCategoria.ListaDatos = Me.ListaCategorias
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando Categorias")
        End If

        Return True
    End Function

    Private Async Function CargarListaUnidadMedidas() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ApiFacturacion.GetUnidadMedida(Nothing, True))

        If resultado.Item1.Resultado = ApiEstado.Ok Then
            Me.ListaUnidadMedida = resultado.Item2
            ' Same rule as categories: with zero units the field becomes empty while the input
            ' keeps its old list.
            If Me.ListaUnidadMedida.Count > 0 Then
                txbUnidadMedida.ListaDatos = Me.ListaUnidadMedida
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando Unidades de Medida")
        End If

        Return True
    End Function

End Class
