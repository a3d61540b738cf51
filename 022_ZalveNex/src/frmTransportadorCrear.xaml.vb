' Lets the user pick a partner, save it as a transporter, select a listed transporter to edit or
' delete it, and keep the grid in sync with the billing API. TransportadorActual holds the record
' being edited. A grid selection loads it, GetTransportador fills it from the partner box, and
' Limpiar replaces it with a fresh instance. Each save or delete reloads the transporter list and
' then raises ActualizarTransportadoras. The partner list loads on Loaded and again whenever an
' ActualizarTerceros event arrives.
Imports System.Windows
Imports VelraRo
Imports BelneLio
Imports ZalvaBex
Imports AlbeNor
Imports DradeNo
Imports MelnoLia

Public Class frmTransportadorCrear
    Implements IObserver

    ''' <summary>
    ''' Public, so code outside the form can fill it; Loaded only binds this list to the grid and
    ''' does not fetch transporters itself.
    ''' </summary>
    Public ListaTransportadoras As New List(Of Transportador)
    ''' <summary>
    ''' Record being edited: either a fresh instance or the row last selected in the grid.
    ''' </summary>
    Private TransportadorActual As New Transportador

    Private Sub CrearGrillaTransportadoras()

        gridTransportadoras.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodTrans", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Transportadora", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
        }

    End Sub


    ''' <summary>
    ''' Writes onto the current instance rather than a new one, so a record taken from the grid
    ''' keeps its CodTrans and the save applies to that transporter.
    ''' </summary>
    Private Function GetTransportador() As Transportador
        TransportadorActual.Identificacion = txbTercero.ValordelControl
        TransportadorActual.Nombre = txbTercero.DescripciondelControl

        Return TransportadorActual
    End Function

    ''' <summary>
    ''' Returns the form to add mode: a new record, an empty partner box, a cleared grid, delete
    ''' disabled and the add icon restored.
    ''' </summary>
    Private Sub Limpiar()
        TransportadorActual = New Transportador
        txbTercero.ValordelControl = Nothing
        Me.gridTransportadoras.Datos = Nothing
        Me.btnEliminar.IsEnabled = False
        iconAgregar.Kind = MaterialDesignThemes.Wpf.PackIconKind.PlusBox
    End Sub

    ''' <summary>
    ''' Copies only the identification back into the partner box; the edit icon tells the user that
    ''' saving will change this record.
    ''' </summary>
    Private Sub gridProductos_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridTransportadoras.ItemSeleccionado) Then
            Me.TransportadorActual = CType(gridTransportadoras.ItemSeleccionado, Transportador)
            txbTercero.ValordelControl = TransportadorActual.Identificacion
            Me.btnEliminar.IsEnabled = True
            iconAgregar.Kind = MaterialDesignThemes.Wpf.PackIconKind.Edit
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Delete does nothing unless the current record has a positive code, that is, a record
        ' that came from a grid row.
        If TransportadorActual.CodTrans > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Transportadora?", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                ' The API response is a tuple; Item1 carries the status and error text.
                Dim response = Await Task.Run(Function() ApiFacturacion.EliminarTransportador(Me.TransportadorActual.CodTrans))
                PeldenixCargando.RemoveCargando(Me)

                ' On success the list is reloaded and other observers are notified. On failure the
                ' form is cleared without a reload, so the grid stays empty.
                If response.Item1.Resultado = ApiEstado.OK Then
                    Me.Limpiar()
                    Me.btnEliminar.IsEnabled = False
                    Await CargarTransportadoras()
                    Observable.Notify(TiposEventosObservables.ActualizarTransportadoras)
                Else
                    PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error")
                    Me.Limpiar()
                    Me.btnEliminar.IsEnabled = False
                End If
            End If
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        Me.CrearGrillaTransportadoras()
        ' Binds the grid before the partner load so the list is on screen while the loading
        ' overlay is shown.
        gridTransportadoras.Datos = Me.ListaTransportadoras

        PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
        Await CargarTerceros()

        PeldenixCargando.RemoveCargando(Me)
        ' Attached after the first partner load, so a ActualizarTerceros event reloads the partner
        ' list.
        Observable.Attach(Me)

        txbTercero.Enfocar()
    End Sub


    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' Only ActualizarTerceros is handled; the ActualizarTransportadoras event this form raises itself is
        ' ignored here.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
        End Select
    End Sub


    ''' <summary>
    ''' Fetches every partner (id 0, no filters) as the source of the partner box. Returns True even
    ''' when the request fails.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If response.Item1.Resultado = ApiEstado.OK Then
            Me.txbTercero.ListaDatos = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Reloads every transporter (id 0). When the result is empty, neither the list nor the grid is
    ''' changed, so the grid keeps whatever Limpiar left, which is nothing.
    ''' </summary>
    Private Async Function CargarTransportadoras() As Task(Of Boolean)

        Dim response = Await Task.Run(Function() ApiFacturacion.GetTransportador(0))

        If response.Item1.Resultado = ApiEstado.OK Then
            If response.Item2.Count > 0 Then
                Me.ListaTransportadoras = response.Item2
                Me.gridTransportadoras.Datos = Me.ListaTransportadoras
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub btnAgregar_Click(sender As Object, e As RoutedEventArgs)

        ' With no partner chosen, the box is marked as an error and no request is sent.
        If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            txbTercero.TieneErrorControl = True

        Else

            Dim objTransp As Transportador = GetTransportador()
            PeldenixCargando.SetCargando(Me, "Guardando Transportadora...")
            Dim response = Await Task.Run(Function() ApiFacturacion.GuardarTransportador(objTransp))
            PeldenixCargando.RemoveCargando(Me)

            If response.Item1.Resultado = ApiEstado.OK Then
                Limpiar()
                Await CargarTransportadoras()
                iconAgregar.Kind = MaterialDesignThemes.Wpf.PackIconKind.PlusBox
                Observable.Notify(TiposEventosObservables.ActualizarTransportadoras)
                txbTercero.Enfocar()
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error al guardar Transportadora", MessageBoxButton.OK, MessageBoxImage.Error)
                ' The list is reloaded after a failed save too, while the edited record and the
                ' partner box stay as they were.
                Await CargarTransportadoras()
            End If
        End If
    End Sub
End Class
