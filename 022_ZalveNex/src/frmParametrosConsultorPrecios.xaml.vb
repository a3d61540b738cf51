' Edits the price-consultant display settings. On first load it fetches them through ApiGeneral in
' the background and shows them in the title checkbox and the title and duration fields. On save
' it copies the fields into the shared Parametros object and sends that object back.
Imports System.Windows
Imports Microsoft.Win32
Imports VelraRo
Imports BelneLio
Imports AlbeNor
Imports System.Windows.Controls.Primitives
Imports DradeNo

Public Class frmParametrosConsultorPrecios

    Dim Parametros As New ConsultorPreciosParametros
    ''' <summary>
    ''' Set after the first load, so later Loaded events don't fetch again and overwrite the user's
    ''' edits.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub SetParametros(parametros As ConsultorPreciosParametros)
        chbMostrarTitulo.IsChecked = parametros.MostrarTitulo
        txbTitulo.ValordelControl = parametros.Titulo
        txbDuracion.ValordelControl = parametros.DuracionImagenes
    End Sub

    Private Function GetParametros() As ConsultorPreciosParametros
        ' Writes into the shared field instead of a new object, so the Id loaded from the server
        ' goes along with the save.
        Parametros.MostrarTitulo = chbMostrarTitulo.IsChecked.Value
        Parametros.Titulo = txbTitulo.ValordelControl
        Parametros.DuracionImagenes = txbDuracion.ValordelControl
        Return Parametros
    End Function

    Private Sub btnsalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            PeldenixCargando.SetCargando(Me, "Cargando Parametros...")
            Await CargarParametrosConsultor()
            PeldenixCargando.RemoveCargando(Me)
            cargoForm = True
        End If
    End Sub

    Private Async Function CargarParametrosConsultor() As Task(Of Boolean)
        ' The API call runs on a worker thread, and Await resumes on the UI thread so the controls
        ' can be set.
        Dim response = Await Task.Run(Function() ApiGeneral.GetParametrosConsultorPrecios)
        If response.Item1.Resultado = ApiEstado.OK Then
            Parametros = response.Item2
            ' With an Id of 0 or less, the controls keep their defaults, although the field still
            ' holds the returned object.
            If Parametros.Id > 0 Then
                SetParametros(Parametros)
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando Parametros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True on both paths; a failure is only shown to the user.
        Return True
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim Parametros = GetParametros()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' Me.Parametros is the same object that GetParametros just filled and returned into the
        ' local variable.
        Dim response = Await Task.Run(Function() ApiGeneral.GuardarParametrosConsultorPrecios(Me.Parametros))
        PeldenixCargando.RemoveCargando(Me)
        If response.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
End Class
