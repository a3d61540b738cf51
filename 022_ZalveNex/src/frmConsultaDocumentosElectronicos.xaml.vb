' Shows a grid of electronic documents for a date range and document type, colors each row by
' whether it has a CufeCude and attachments, and lets the user resend documents or upload their
' attachments, one by one or as a batch. On load it builds the grid, its columns and its row
' colors, then calls ConsultarDatosEmpresa, which closes the view if the company is not enabled;
' otherwise checking rbtTodos starts the first query. ConsultarDocumentos fetches rows on a
' background task, binds them and reapplies the checkbox filter through FiltrarLista, and the
' Ocupado flag keeps two queries from overlapping. ReenviarDocumentosElectronicos walks the rows
' that are currently filtered, marks each success in FueEnviado, switches the row colors through
' CondicionesGrillaEnvio, and either shows a report of the errors or reloads the grid. FechaDesde,
' FechaHasta and FechaHabilitacion are shared state, written by the query and setup methods and
' read later by the sends.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor
Imports DradeNo
Imports MelnoLia
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Editors

''' <summary>
''' Interaction logic for frmConsultaDocumentosElectronicos.xaml
''' </summary>
Public Class frmConsultaDocumentosElectronicos
    ''' <summary>
    ''' Set by ConsultarDatosEmpresa as dd/MM/yyyy and passed with every document query. It stays
    ''' unset if the configuration call reports an error.
    ''' </summary>
    Private FechaHabilitacion As String
    ''' <summary>
    ''' Starts as the working date and only seeds the date box. After that, ConsultarDocumentos
    ''' overwrites it with the box's value at the moment of each search, so the batch year check
    ''' uses the last searched range, not what is typed now.
    ''' </summary>
    Private FechaDesde As String = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")
    Private FechaHasta As String = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")
    ''' <summary>
    ''' Stays False until Loaded finishes with an enabled company. Until then FiltrarLista does
    ''' nothing, and the flag also keeps the setup in UserControl_Loaded from running twice, because
    ''' WPF raises Loaded again whenever the control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the last non-empty query result. An empty result clears the grid but leaves this list
    ''' as it was.
    ''' </summary>
    Private ListaDocumento As New List(Of ConsultaDocumentoElectronico)
    ''' <summary>
    ''' Re-entrancy guard for ConsultarDocumentos. Several radio buttons and the search button can
    ''' all start a query while another one is still awaiting the API.
    ''' </summary>
    Private Ocupado As Boolean

    ''' <summary>
    ''' Loads the button icons as relative pack URIs from the AlbeNor assembly's resources. Both
    ''' resend buttons use the same email icon.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnReenviar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        ImgBtnReenviarAdjuntos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Adds the default row highlighting. Rows with an empty CufeCude turn light coral, and rows
    ''' with zero attachments whose type is not 'CO' turn orange. It adds to the existing conditions
    ''' without clearing them.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()


        Dim MalEstado As New DevExpress.Xpf.Grid.FormatCondition()
        With MalEstado
            .ApplyToRow = True
            ' These expressions match the conditions of checkbox filters 1 and 3 in FiltrarLista,
            ' so each highlighted row falls into one of those filter groups.
            .Expression = "IsNullOrEmpty([CufeCude])"
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        End With

        Dim ConAdjuntos As New DevExpress.Xpf.Grid.FormatCondition()
        With ConAdjuntos
            .ApplyToRow = True
            .Expression = "[CantAdjuntos] = 0 AND [TipoDoc] <> 'CO'"
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Brushes.Orange}
        End With

        gridDocumentos.FormatoCondiciones.Add(ConAdjuntos)
        gridDocumentos.FormatoCondiciones.Add(MalEstado)
    End Sub

    ''' <summary>
    ''' Defines the grid columns. The Dato values name ConsultaDocumentoElectronico properties, and
    ''' the filter strings and format conditions in this class refer to CufeCude, CantAdjuntos and
    ''' TipoDoc by these same names, so renaming a Dato breaks them.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla() With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "NumDoc", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' A Contains clause lets the user find a document by typing only part of its number.
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Doc", .Titulo = "Num Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .CriterioFiltro = ClauseType.Contains})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "DocDian", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})


        Columnas.Add(New ColumnaGrilla() With {.Dato = "FechaDoc", .Titulo = "Fecha Generado", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "FechaValida", .Titulo = "Fecha Valida", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla() With {.Dato = "EstadoDian", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "MensajeDian", .Titulo = "Mensaje", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "CufeCude", .Titulo = "Cufe/Cude", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "TufacturaID", .Titulo = "TuFacturaID", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "CantAdjuntos", .Titulo = "Adjuntos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridDocumentos.Columnas = Columnas

        ' Rows start sorted by the internal sequence number rather than by the Doc column the user
        ' sees.
        gridDocumentos.grid.SortBy("NumDoc")
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports the grid through the shared grid control, with an empty name and Nothing passed
        ' as its two arguments.
        gridDocumentos.ExportarExcel("", Nothing)
    End Sub
    ''' <summary>
    ''' Enter in the end-date box only moves focus to the search button; the user still has to press
    ''' it to run the query.
    ''' </summary>
    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(Me.btnBuscar)
        End If
    End Sub
    ''' <summary>
    ''' Saves a serialized response object as a text file in a LogsJson folder under the application
    ''' base directory, and optionally opens it. Any failure, whether a non-OK result from the
    ''' helper or an exception, is shown in a message and never thrown, so a batch loop that calls
    ''' this keeps going.
    ''' </summary>
    Private Sub CrearErrorEnvioFacturaTxt(documento As ConsultaDocumentoElectronico, objeto As Object, Optional AbrirJson As Boolean = True)
        Try

            ' BaseDirectory normally ends with a path separator, which is why the folder name is
            ' appended directly.
            Dim RutaLogsJson As String = String.Format("{0}LogsJson", AppDomain.CurrentDomain.BaseDirectory)
            ' HH is the 24-hour clock, so morning and afternoon saves on the same day get
            ' different names. Two saves of one document within the same second still
            ' collide.
            Dim NombreFile As String = String.Format("{0}_{1:dd-MM-yyyy_HH-mm-ss}", documento.Doc, DateTime.Now)
            Dim RespFiles = Helper.StringToFileTxt(JsonConvert.SerializeObject(objeto), NombreFile, RutaLogsJson)
            If RespFiles.Resultado = ApiEstado.OK Then
                ' Process.Start on a .txt path opens the file in the program the system associates
                ' with that extension. The batch send passes False so that it does not open one
                ' window per failed document.
                If AbrirJson Then Process.Start(String.Format("{0}\{1}.txt", RutaLogsJson, NombreFile))
            Else
                AlbeNor.PeldenixMensaje.Mostrar(RespFiles.DetalleTexto(), "Error guardado archivo")
            End If

        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error guardado archivo")
        End Try
    End Sub
    ''' <summary>
    ''' Each change to an indicator checkbox rebuilds the grid filter right away.
    ''' </summary>
    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()


    End Sub
    ''' <summary>
    ''' Combines the three checkbox filters with OR into the grid's FilterString and enables the
    ''' resend buttons to match. Example: with the unsent and OK boxes checked, fil is
    ''' "(IsNullOrEmpty([CufeCude])) OR ((Not IsNullOrEmpty...))".
    ''' </summary>
    Private Sub FiltrarLista()
        If Me.cargoForm Then
            'DESCRIPCIÓN DE FILTROS:


            '1)            IsNullOrEmpty([CufeCude])
            'Recupera todos los documentos que no han sido enviados.

            '2)            ((Not IsNullOrEmpty([CufeCude])) And ([CantAdjuntos]>0 Or [TipoDoc]='CO'))
            'Recupera los documentos que ya tienen CUFE (cumplen la primera parte del filtro), y además cumplen al menos una de estas condiciones:
            'La cantidad de adjuntos enviados es mayor a cero
            'Es un documento de `Compra a no obligado a facturar` (Documento Soporte, no tiene adjuntos, por eso no debe validar esta parte).

            '3)            ((Not IsNullOrEmpty([CufeCude])) And ([CantAdjuntos]=0 And [TipoDoc]<>'CO'))
            'Recupera los documentos que ya tienen CUFe(cumplen la primera parte del filtro), pero no tienen adjuntos y no son de de tipo Documento soporte.

            Dim fil As String = ""
            ' The last checked box, tested in the order unsent, attachment, OK, decides these
            ' flags. Any selection that includes the OK box leaves both buttons disabled.
            Dim botonReenviar As Boolean
            Dim botonReenviarAdjuntos As Boolean
            'realizamos el filtro
            If Me.chbDocumentoNoEnviado.Seleccionado = True Then
                If Not String.IsNullOrWhiteSpace(fil) Then fil += " OR "
                fil += "(IsNullOrEmpty([CufeCude]))"
                botonReenviar = True
                botonReenviarAdjuntos = False
            End If
            If Me.chbAdjuntoNoEnviado.Seleccionado = True Then
                If Not String.IsNullOrWhiteSpace(fil) Then fil += " OR "
                fil += "((Not IsNullOrEmpty([CufeCude])) AND ([CantAdjuntos] = 0 AND [TipoDoc] <> 'CO'))"
                botonReenviar = False
                botonReenviarAdjuntos = True
            End If
            If Me.chbOk.Seleccionado = True Then
                If Not String.IsNullOrWhiteSpace(fil) Then fil += " OR "
                fil += "((Not IsNullOrEmpty([CufeCude])) AND (([CantAdjuntos] > 0 AND [TipoDoc] <> 'CO') OR ([TipoDoc] = 'CO')))"
                botonReenviar = False
                botonReenviarAdjuntos = False
            End If
            ' With no box checked, the filter "(False)" hides every row instead of showing them
            ' all.
            If String.IsNullOrWhiteSpace(fil) Then fil = "(False)"

            Me.gridDocumentos.grid.FilterString = (fil.Trim())
            ' If both the unsent and the attachment boxes are checked, both buttons are disabled,
            ' because one batch cannot send documents and attachments at the same time.
            If chbDocumentoNoEnviado.Seleccionado = True And chbAdjuntoNoEnviado.Seleccionado = True Then
                btnReenviar.IsEnabled = False
                btnReenviarAdjuntos.IsEnabled = False
            Else
                btnReenviar.IsEnabled = botonReenviar
                btnReenviarAdjuntos.IsEnabled = botonReenviarAdjuntos
            End If
        End If
    End Sub
    Private Sub btnReenviar_Click(sender As Object, e As RoutedEventArgs)
        ' Only the attachment box on its own selects attachment-only mode. Any other combination
        ' that reaches here resends whole documents.
        Dim EnviarSoloAdjuntos As Boolean = Not chbOk.Seleccionado And Not chbDocumentoNoEnviado.Seleccionado And chbAdjuntoNoEnviado.Seleccionado
        ReenviarDocumentosElectronicos(EnviarSoloAdjuntos)
    End Sub

    ''' <summary>
    ''' Replaces all row colors with a two-state scheme for the batch send: green once FueEnviado is
    ''' True, light coral while it is False. The grid keeps these colors until a later query adds
    ''' the default conditions again.
    ''' </summary>
    Private Sub CondicionesGrillaEnvio()
        gridDocumentos.FormatoCondiciones.Clear()
        Dim Enviado As New DevExpress.Xpf.Grid.FormatCondition()
        With Enviado
            .ApplyToRow = True
            .Expression = "[FueEnviado] = True"
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightGreen}
        End With

        Dim NoEnviado As New DevExpress.Xpf.Grid.FormatCondition()
        With NoEnviado
            .ApplyToRow = True
            .Expression = "[FueEnviado] = False"
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        End With

        Me.gridDocumentos.FormatoCondiciones.Add(Enviado)
        Me.gridDocumentos.FormatoCondiciones.Add(NoEnviado)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Reads the date boxes and the selected document type, runs the query on a background task,
    ''' and binds the result. It returns True on every path, including when Ocupado makes it skip,
    ''' so callers only use it to await completion.
    ''' </summary>
    Private Async Function ConsultarDocumentos() As Task(Of Boolean)
        If Not Ocupado Then
            Ocupado = True
            FechaDesde = CStr(txbFechaDesde.ValordelControl)
            FechaHasta = CStr(txbFechaHasta.ValordelControl)
            ' If no radio button is checked, TipoDoc stays empty. The all-types option sends '%'.
            Dim TipoDoc As String = ""
            If rbtTodos.IsChecked Then
                TipoDoc = "%"
            ElseIf rbtFacturaVenta.IsChecked Then
                TipoDoc = "VE"
            ElseIf rbtNotasCredito.IsChecked Then
                TipoDoc = "DV"
            ElseIf rbtDocumentoSoporte.IsChecked Then
                TipoDoc = "CO"
            ElseIf rbtNotaDebito.IsChecked Then
                TipoDoc = "DC"
            End If
            PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
            Dim Resp = Await Task.Run(Function() ApiFacturacion.GetDocumentosElectronicos(TipoDoc, FechaDesde, FechaHasta, FechaHabilitacion))
            PeldenixCargando.RemoveCargando(Me)
            ' Item1 is the call status and Item2 is the list of rows. On an error the grid keeps
            ' its previous data.
            If Resp.Item1.Resultado = ApiEstado.OK Then
                If Resp.Item2.Count > 0 Then
                    ListaDocumento = Resp.Item2
                    gridDocumentos.Datos = ListaDocumento
                    btnExportar.IsEnabled = True
                    ' Conditions are added again on every non-empty load, after any send-mode
                    ' colors from CondicionesGrillaEnvio, and then the current checkbox filter is
                    ' applied to the new rows.
                    CrearCondicionesGrilla()
                    FiltrarLista()
                Else
                    gridDocumentos.Datos = Nothing
                    btnExportar.IsEnabled = False
                End If
            Else
                PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto(), "Error consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' Cleared only on the normal path. Both branches above finish before this line runs.
            Ocupado = False
        End If
        Return True
    End Function

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    ''' <summary>
    ''' This and the following radio-button handlers requery as soon as the type changes. Ocupado
    ''' absorbs any overlap with a search already running.
    ''' </summary>
    Private Async Sub RbtTodos_Checked(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    Private Async Sub RbtFacturaVenta_Checked(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    Private Async Sub RbtNotasCredito_Checked(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    Private Async Sub rbtDocumentoSoporte_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    Private Async Sub rbtNotaDebito_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    ''' <summary>
    ''' Opens the options window for the clicked row, then acts on the chosen action. A Nothing
    ''' result means the window was closed without a choice, and then nothing happens.
    ''' </summary>
    Private Async Sub GridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Seleccionado As ConsultaDocumentoElectronico = CType(gridDocumentos.ItemSeleccionado, ConsultaDocumentoElectronico)
        ' The attachments option is hidden for 'CO' and 'DC' rows. For example, a 'VE' row shows
        ' it and a 'DC' row does not.
        Dim MostrarAdjuntos As Boolean = Seleccionado.TipoDoc <> "CO" And Seleccionado.TipoDoc <> "DC"
        Dim Respuesta As Object = PeldenixVentana.Mostrar(New frmOpcionesDocumentoElectronico With {.DocumentoActual = Seleccionado, .MostrarBotonAdjuntos = MostrarAdjuntos}, "Opciones del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        If Not IsNothing(Respuesta) Then
            Dim Accion As TipoAccionFacturaElectronica = CType(Respuesta, TipoAccionFacturaElectronica)
            Select Case Accion
                Case TipoAccionFacturaElectronica.Reenviar
                    If PeldenixMensaje.Mostrar("¿Desea reintentar el envio del documento electronico?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                        PeldenixCargando.SetCargando(Me, "Enviando Documento Electronico...")
                        Dim Resp As ApiResponse
                        ' Same routing as EnvioDocs: 'CO' and 'DC' go through
                        ' EnviarDocumentoSoporte, and every other type goes through
                        ' EnviarFacturaElectronica with the logged-in user and the type.
                        If Seleccionado.TipoDoc = "CO" Or Seleccionado.TipoDoc = "DC" Then
                            Resp = Await Task.Run(Function() ApiFacturacion.EnviarDocumentoSoporte(Seleccionado.NumDoc))
                        Else
                            Resp = Await Task.Run(Function() ApiFacturacion.EnviarFacturaElectronica(Seleccionado.NumDoc, Parametros.UsuarioIngreso.Login, Seleccionado.TipoDoc))
                        End If
                        PeldenixCargando.RemoveCargando(Me)
                        If Resp.Resultado = ApiEstado.OK Then
                            ' An OK response that still carries details is shown as a
                            ' warning. The list is reloaded either way.
                            If Resp.Detalle.Count = 0 Then
                                PeldenixMensaje.Mostrar("Documento Electronico enviado correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                            Else
                                PeldenixMensaje.Mostrar(Resp.DetalleTexto(), "OK", MessageBoxButton.OK, MessageBoxImage.Warning)
                            End If
                            Await ConsultarDocumentos()
                        Else
                            PeldenixMensaje.Mostrar(Resp.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            ' Saving the error JSON is offered only when the response carries an
                            ' object; with AbrirJson True the file opens right after it is saved.
                            If Not IsNothing(Resp.ObjetoRes) Then
                                If PeldenixMensaje.Mostrar("¿Desea Guardar el json del error?", "ERROR", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then
                                    CrearErrorEnvioFacturaTxt(Seleccionado, Resp.ObjetoRes, True)
                                End If
                            End If
                        End If
                    End If

                Case TipoAccionFacturaElectronica.Errores
                    PeldenixCargando.SetCargando(Me, "Cargando Errores Documento Electronico...")
                    ' The error lookup takes the sequence number as a string.
                    Dim RespErrores = Await Task.Run(Function() ApiFacturacion.GetErrorDocumento(CStr(Seleccionado.NumDoc)))
                    PeldenixCargando.RemoveCargando(Me)
                    If RespErrores.Item1.Resultado = ApiEstado.OK Then
                        If RespErrores.Item2.Count > 0 Then
                            Dim ColumnasErrores As New ListaColumnaGrilla
                            ColumnasErrores.Add(New ColumnaGrilla() With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
                            ColumnasErrores.Add(New ColumnaGrilla() With {.Dato = "Fecha", .Titulo = "Fecha Error", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
                            ColumnasErrores.Add(New ColumnaGrilla() With {.Dato = "Sitio", .Titulo = "Lugar Error", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
                            ColumnasErrores.Add(New ColumnaGrilla() With {.Dato = "Campo", .Titulo = "Campo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
                            ColumnasErrores.Add(New ColumnaGrilla() With {.Dato = "Mensaje", .Titulo = "Mensaje", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
                            ' The errors appear in a separate search window bound to the returned
                            ' list, with its own column set.
                            Dim Busqueda As New PeldenixBusqueda With {.Datos = RespErrores.Item2, .Columnas = ColumnasErrores}
                            PeldenixVentana.Mostrar(Busqueda, "Listado de Errores", Me, 0, 0, False, False, 0, SizeToContent.Manual)
                        Else
                            PeldenixMensaje.Mostrar("El Documento no tiene Errores", "", MessageBoxButton.OK, MessageBoxImage.Information)
                        End If
                    Else
                        PeldenixMensaje.Mostrar(RespErrores.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                ' This action uploads only the attachments of the selected document, then reloads
                ' the list once the upload succeeds.
                Case TipoAccionFacturaElectronica.RecargarDatos
                    PeldenixCargando.SetCargando(Me, "Subiendo Adjuntos Documento Electronico...")
                    Dim RespAdjuntos As ApiResponse = Await Task.Run(Function() ApiFacturacion.SubirAdjuntosFacturaElectronica(Seleccionado.NumDoc))
                    PeldenixCargando.RemoveCargando(Me)
                    If RespAdjuntos.Resultado = ApiEstado.OK Then
                        If RespAdjuntos.Detalle.Count = 0 Then
                            PeldenixMensaje.Mostrar("Adjuntos subidos correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                        Else
                            PeldenixMensaje.Mostrar(RespAdjuntos.DetalleTexto(), "OK", MessageBoxButton.OK, MessageBoxImage.Warning)
                        End If
                        Await ConsultarDocumentos()
                    Else
                        PeldenixMensaje.Mostrar(RespAdjuntos.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Sends every row the grid currently shows after filtering, one at a time and awaited in
    ''' order, so the progress message can count up. Adjunto True uploads attachments; False resends
    ''' documents.
    ''' </summary>
    Private Async Sub ReenviarDocumentosElectronicos(Adjunto As Boolean)
        Dim Lista As List(Of ConsultaDocumentoElectronico) = gridDocumentos.GetDatosFiltrados(Of ConsultaDocumentoElectronico)()
        Dim Desde As DateTime
        Dim Hasta As DateTime
        ' A date that fails to parse leaves DateTime.MinValue, whose year is 1, so the year check
        ' below rejects the batch.
        DateTime.TryParse(FechaDesde, Desde)
        DateTime.TryParse(FechaHasta, Hasta)
        If Lista.Count > 0 Then
            ' Both ends of the last searched range must be in the working date's year. For
            ' example, a working date in year N with a search from N-1 to N is refused.
            If Desde.Year = Parametros.FechaTrabajo.Year AndAlso Hasta.Year = Parametros.FechaTrabajo.Year Then
                If PeldenixMensaje.Mostrar(String.Format("¿Desea reintentar el envío de los  {0} documentos electrónicos seleccionados?", Lista.Count), "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                    Dim Errores As New ApiResponse
                    ' Switches the grid to sent/not-sent colors before the loop starts, so each
                    ' row turns green as its FueEnviado flips.
                    CondicionesGrillaEnvio()
                    For i As Integer = 0 To Lista.Count - 1
                        Dim Documento As ConsultaDocumentoElectronico = Lista(i)
                        Dim Resp As ApiResponse
                        If Adjunto Then
                            PeldenixCargando.SetCargando(Me, String.Format("Enviando {0} de {1} Documentos Adjuntos...", i + 1, Lista.Count))
                            Resp = Await EnvioAdjunto(Documento)
                        Else
                            PeldenixCargando.SetCargando(Me, String.Format("Enviando {0} de {1} Documentos Electrónicos...", i + 1, Lista.Count))
                            Resp = Await EnvioDocs(Documento)
                        End If
                        PeldenixCargando.RemoveCargando(Me)
                        ' Both modes collect errors. Any result other than Error counts as
                        ' sent.
                        If Resp.Resultado = ApiEstado.Error Then
                            ' Each failure adds one line to Errores, prefixed with the document's
                            ' Doc, and its response JSON is saved without being opened.
                            Errores.Detalle.Add("Documento :" & Documento.Doc & Resp.DetalleTexto())
                            If Not IsNothing(Resp.ObjetoRes) Then CrearErrorEnvioFacturaTxt(Documento, Resp.ObjetoRes, False)
                        Else
                            Documento.FueEnviado = True
                        End If
                        ' Setting Datos to Nothing and then back to the filtered list makes the
                        ' grid rebind, so the updated FueEnviado values show. After that, the grid
                        ' displays only this batch, not ListaDocumento.
                        gridDocumentos.Datos = Nothing
                        gridDocumentos.Datos = Lista
                        ' Moves focus to the row just processed, so progress is visible as the
                        ' loop runs.
                        gridDocumentos.SetItemEnfocado(i, 0)
                    Next
                    ' If any send failed, a report of the errors is built on a background task and
                    ' previewed, and the grid is not reloaded, so the green and red results stay
                    ' visible. With no errors, the list is queried again.
                    If Errores.Detalle.Count > 0 Then
                        PeldenixCargando.SetCargando(Me, "Preparando reporte de los Errores...")
                        Dim Reporte As XtraReport = Await Task.Run(Function() ReportController.GetReporteErrores(Errores))
                        PeldenixCargando.RemoveCargando(Me)
                        PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
                    Else
                        PeldenixMensaje.Mostrar("Documentos Electronicos Reenviados Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                        Await ConsultarDocumentos()
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("No se puede enviar documentos con busquedas de años anteriores o años siguientes a la fecha de trabajo, las busquedas deben ser con el mismo año de la fecha de trabajo.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar("No hay ningún documento Seleccionado para Reenviar", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
        End If
    End Sub

    ''' <summary>
    ''' Picks the endpoint by type: 'CO' and 'DC' use EnviarDocumentoSoporte, and all other types
    ''' use EnviarFacturaElectronica with the user's login and the type. The call runs off the UI
    ''' thread.
    ''' </summary>
    Private Async Function EnvioDocs(Seleccionado As ConsultaDocumentoElectronico) As Task(Of ApiResponse)
        Dim Resp As ApiResponse
        If Seleccionado.TipoDoc = "CO" Or Seleccionado.TipoDoc = "DC" Then
            Resp = Await Task.Run(Function() ApiFacturacion.EnviarDocumentoSoporte(Seleccionado.NumDoc))
        Else
            Resp = Await Task.Run(Function() ApiFacturacion.EnviarFacturaElectronica(Seleccionado.NumDoc, Parametros.UsuarioIngreso.Login, Seleccionado.TipoDoc))
        End If
        Return Resp
    End Function

    ''' <summary>
    ''' Uploads a document's attachments off the UI thread and returns the API response unchanged.
    ''' </summary>
    Private Async Function EnvioAdjunto(Seleccionado As ConsultaDocumentoElectronico) As Task(Of ApiResponse)
        Dim Resp As ApiResponse = Await Task.Run(Function() ApiFacturacion.SubirAdjuntosFacturaElectronica(Seleccionado.NumDoc))
        Return Resp
    End Function

    ''' <summary>
    ''' Runs the one-time setup. The date boxes get their starting values before
    ''' ConsultarDatosEmpresa is awaited, and the first query starts only when the company is
    ''' enabled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaDocumentos()
            CrearCondicionesGrilla()
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta
            Dim Habilitada As Boolean = Await ConsultarDatosEmpresa()
            If Habilitada Then
                txbFechaDesde.Enfocar()
                ' If this change raises RbtTodos_Checked, it starts the first query. That handler
                ' yields at its first await, so the next two lines run before the results arrive,
                ' and cargoForm is already True when FiltrarLista runs on them.
                rbtTodos.IsChecked = True
                btnExportar.IsEnabled = False
                cargoForm = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the company's electronic invoicing configuration. When it is enabled, the method
    ''' stores FechaHabilitacion and returns True, even if the status reports an error, which is
    ''' shown. Otherwise it closes the view, tells the user, and returns False.
    ''' </summary>
    Private Async Function ConsultarDatosEmpresa() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Datos...")
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetConfiguracionFacturaElectronica(Parametros.EmpresaIngreso.Codigo))
        PeldenixCargando.RemoveCargando(Me)
        Dim Configuracion As FacturaElectronica = Resp.Item2
        ' The enabled flag is read from Item2 before the status in Item1 is checked.
        If Configuracion.Habilitada Then
            If Resp.Item1.Resultado = ApiEstado.OK Then
                FechaHabilitacion = Resp.Item2.FechaHabilitacion.ToString("dd/MM/yyyy")
                lbFechaHabilitacion.Text = FechaHabilitacion
            Else
                PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto(), "Error consultando Datos de Facturación Electronica", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            Return True
        End If
        PeldenixVentana.Cerrar(Nothing, Me)
        PeldenixMensaje.Mostrar("La Empresa no se encuentra Habilitada para Facturar Electrónicamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
        Return False
    End Function
End Class
