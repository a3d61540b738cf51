' A WPF user control that lists sales inventory documents ("VE") for a date range, highlights the
' ones not yet sent, and lets the user resend them to Csa218. Loaded prepares icons, grid columns,
' the highlight rule and the default dates once. The search button runs ConsultarDocumentos, which
' loads data off the UI thread, binds the grid and then calls FiltrarLista. The two checkboxes
' drive FiltrarLista, which sets the grid filter and decides whether resending is allowed.
' Reenviar sends the chosen documents one by one and ends with either an error report or a fresh
' query.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmConsultaDocumentosCSA218
    ''' <summary>
    ''' Both dates start as the working date in dd/MM/yyyy form; ConsultarDocumentos overwrites them
    ''' from the text boxes on every query.
    ''' </summary>
    Private FechaDesde As String = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")
    Private FechaHasta As String = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")
    ''' <summary>
    ''' Becomes True at the end of the first Loaded, so later Loaded events skip setup and
    ''' FiltrarLista does nothing until the grid exists.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Replaced only by a query that returns at least one row; an empty result leaves the previous
    ''' list here.
    ''' </summary>
    Private ListaDocumentos As New List(Of DocumentoInventarioConsulta)
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire more than once for the same control, so setup runs only on the first
        ' pass.
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaDocumentos()
            CrearCondicionesGrilla()
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta
            txbFechaDesde.Enfocar()
            cargoForm = True
        End If
    End Sub
    Private Sub CargarImagenesFormulario()
        btnReenviar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        btnBuscar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Sub CrearCondicionesGrilla()
        ' Marks whole rows bold on light coral when DocumentoEnviado is False; this runs at load
        ' and again after every non-empty query.
        Dim condicionRecupero As New DevExpress.Xpf.Grid.FormatCondition With {
             .ApplyToRow = True,
             .Expression = "[DocumentoEnviado] = False",
             .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        }
        gridDocumentos.FormatoCondiciones.Add(condicionRecupero)
    End Sub
    Private Sub CrearGrillaDocumentos()
        Dim oListaColumnas As New ListaColumnaGrilla
        ' Each Dato names a property of DocumentoInventarioConsulta shown in that column; only the
        ' Doc column filters with BeginsWith.
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Doc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.BeginsWith})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroSecuencial", .Titulo = "Comprobante", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Cedula", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor Documento", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        oListaColumnas.Add(New ColumnaGrilla With {.Dato = "Anulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridDocumentos.Columnas = oListaColumnas
    End Sub
    Private Sub FiltrarLista()
        If Not cargoForm Then
            Exit Sub
        End If
        ' With both boxes checked the filter becomes "([DocumentoEnviado] = False) OR
        ' ([DocumentoEnviado] = True)", which shows every row.
        Dim criterio As String = ""
        Dim puedeReenviar As Boolean
        If chbDocumentoNoEnviado.Seleccionado Then
            ' criterio is still empty at this point, so this branch never adds an OR.
            If Not String.IsNullOrWhiteSpace(criterio) Then
                criterio &= " OR "
            End If
            criterio &= "([DocumentoEnviado] = False)"
            puedeReenviar = True
        End If
        If chbOk.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(criterio) Then
                criterio &= " OR "
            End If
            criterio &= "([DocumentoEnviado] = True)"
            ' A checked sent box always resets puedeReenviar, even when the unsent box set it True
            ' just above.
            puedeReenviar = False
        End If
        If String.IsNullOrWhiteSpace(criterio) Then
            ' "(False)" matches no row, so unchecking both boxes empties the view instead of
            ' removing the filter.
            criterio = "(False)"
        End If
        gridDocumentos.grid.FilterString = criterio.Trim
        ' Resending is enabled only when the unsent box is checked and the sent box is not.
        If chbDocumentoNoEnviado.Seleccionado AndAlso Not chbOk.Seleccionado Then
            btnReenviar.IsEnabled = True
        Else
            ' This branch is reached only when the unsent box is unchecked or both are checked,
            ' and puedeReenviar is False in both cases.
            btnReenviar.IsEnabled = puedeReenviar
        End If
    End Sub
    Private Sub chbSeleccionadores_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the search button; it does not start the query.
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Async Sub btnReenviar_Click(sender As Object, e As RoutedEventArgs)
        Await Reenviar()
    End Sub
    Private Async Sub gridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim seleccionado As DocumentoInventarioConsulta = gridDocumentos.ItemSeleccionado
        ' A cleared selection or a row that was already sent does nothing; an unsent row starts a
        ' single-document resend.
        If seleccionado Is Nothing OrElse seleccionado.DocumentoEnviado Then
            Exit Sub
        End If
        Await Reenviar(seleccionado)
    End Sub
    ''' <summary>
    ''' Without an argument it takes the rows that are visible after the grid filter, so the
    ''' checkbox filter decides which documents are resent.
    ''' </summary>
    Private Async Function Reenviar(Optional seleccionado As DocumentoInventarioConsulta = Nothing) As Task
        Dim lista As New List(Of DocumentoInventarioConsulta)
        If seleccionado IsNot Nothing Then
            lista.Add(seleccionado)
        Else
            lista = gridDocumentos.GetDatosFiltrados(Of DocumentoInventarioConsulta)()
        End If
        ' An empty list, or any answer other than Yes, returns before any document is sent.
        If lista.Count = 0 OrElse PeldenixMensaje.Mostrar($"¿Desea reintentar el envío de los  {lista.Count} documentos seleccionados?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then
            Exit Function
        End If
        Dim apires As New ApiResponse
        ' Documents are sent one at a time, and each call is awaited before the next; the loading
        ' overlay is shown and removed around every call.
        For i As Integer = 0 To lista.Count - 1
            Dim doc As DocumentoInventarioConsulta = lista(i)
            PeldenixCargando.SetCargando(Me, "Enviando Documento a Csa218...")
            Dim tmpres As ApiResponse = Await Task.Run(Function() ApiFacturacion.EnviarFacturaCsa218(doc.Secuencial))
            PeldenixCargando.RemoveCargando(Me)
            ' Only ApiEstado.Error counts as a failure; the failure is recorded with the
            ' document's Secuencial and the send loop continues.
            If tmpres.Resultado = ApiEstado.Error Then
                apires.Detalle.Add($"Documento : {doc.Secuencial} {tmpres.DetalleTexto}")
            End If
            ' Moves grid focus to row i, column 0 after each document.
            gridDocumentos.SetItemEnfocado(i, 0)
        Next
        ' Any failure produces a report, built off the UI thread and previewed, and the grid is
        ' not refreshed. With no failures the list is queried again so the sent flags update.
        If apires.Detalle.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Preparando reporte de los Errores...")
            Dim reporteerrores = Await Task.Run(Function() MelnoLia.ReportController.GetReporteErrores(apires))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporteerrores, Nothing, True, False)
        Else
            'Todos Procesaron
            PeldenixMensaje.Mostrar("Documentos Reenviados Correctamente a CSA218", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Await ConsultarDocumentos()
        End If
    End Function
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub
    ''' <summary>
    ''' The two date texts are converted with CDate. If either text is not a valid date, a message is
    ''' shown and False is returned. Otherwise this returns True, whatever the result.
    ''' </summary>
    Private Async Function ConsultarDocumentos() As Task(Of Boolean)
        ' The text box values replace the field defaults, and the validation below uses these new
        ' values.
        FechaDesde = txbFechaDesde.ValordelControl
        FechaHasta = txbFechaHasta.ValordelControl
        If Not IsDate(FechaDesde) OrElse Not IsDate(FechaHasta) Then
            PeldenixMensaje.Mostrar("Fecha no válida", "Error consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        ' The document type is fixed to "VE", the other filters are Nothing and the last flag is
        ' True; the call runs on the thread pool.
        Dim apiresult As (apires As ApiResponse, ListaDocumentos As List(Of DocumentoInventarioConsulta)) =
        Await Task.Run(Function() ApiFacturacion.GetDocumentosInventarioBusqueda(CDate(FechaDesde), CDate(FechaHasta), Nothing, "VE", Nothing, Nothing, Nothing, Nothing, Nothing, True))
        PeldenixCargando.RemoveCargando(Me)
        If apiresult.apires.Resultado = ApiEstado.Ok Then
            If apiresult.ListaDocumentos.Count > 0 Then
                ListaDocumentos = apiresult.ListaDocumentos
                gridDocumentos.Datos = ListaDocumentos
                ' Reapplies the highlight rule and the checkbox filter to the new rows, which also
                ' resets the resend button.
                CrearCondicionesGrilla()
                FiltrarLista()
            Else
                ' An empty result clears the grid but skips FiltrarLista, so the resend button
                ' keeps its previous state.
                gridDocumentos.Datos = Nothing
            End If
        Else
            ' On an API error the grid keeps showing the previous data.
            PeldenixMensaje.Mostrar(apiresult.apires.DetalleTexto, "Error consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
