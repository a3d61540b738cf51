' A WPF user control that lists invoice and purchase documents saved locally in the
' "DatosDocumentos" table and lets the user remove them, reopen them for editing, pick one, or
' upload one to the server. On load it builds the document grid with a per-document detail grid of
' movements, fills it, adds context-menu actions and registers itself with Observable. From then
' on, every ActualizarDocumentosOffline notification reloads the list, whether it is raised here
' or by another observer. EsRecupera and TipoDoc shape both the columns and the filter, so they
' must be set before the control first loads. Uploading looks up the voucher and its resolution,
' saves through the billing API, may send an electronic invoice, opens printing and then deletes
' the local copy.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Threading.Tasks
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports PeldenixOffline
Imports AlbeNor

Public Class frmConsultaDocumentosOffline
  Inherits UserControl
  Implements IObserver

  ''' <summary>
  ''' Holds the last filtered result bound to the grid; each search replaces it with a new list.
  ''' </summary>
  Dim ListaDocumentos As List(Of DocumentoInventario) = New List(Of DocumentoInventario)
  ''' <summary>
  ''' Guards the one-time setup, because WPF can raise Loaded more than once for the same control.
  ''' Without it, columns and menu items would be appended again and the observer attached twice.
  ''' </summary>
  Dim cargoForm As Boolean
  ''' <summary>
  ''' When True, the list shows documents with Terminado = False, and the columns already on the
  ''' grid are forced visible except "SubirDoc". When False, it shows documents with Terminado =
  ''' True.
  ''' </summary>
  Public Property EsRecupera As Boolean
  ''' <summary>
  ''' A non-empty value keeps only documents whose TipoDocumento matches it; Nothing or "" keeps
  ''' every type.
  ''' </summary>
  Public Property TipoDoc As String

  Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
    If cargoForm Then
      Return
    End If

    CargarImagenesFormulario()
    CrearGrillaDocumentos()
    BuscarDocumentos()
    AgregarBotonesGrilla()
    ' Attach happens after the first fill and before the flag is set, so a notification arriving
    ' later always finds a built grid.
    Observable.Attach(Me)
    cargoForm = True
  End Sub

  ''' <summary>
  ''' Both actions read gridDocumentos.ItemSeleccionado when clicked, not when the menu is built.
  ''' </summary>
  Private Sub AgregarBotonesGrilla()
    Dim MenuQuitar As BarButtonItem = New BarButtonItem() With {
       .Content = "Quitar Documento",
       .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
    }
    AddHandler MenuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick

    Dim MenuEditar As BarButtonItem = New BarButtonItem() With {
      .Content = "Editar Documento",
      .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
    }
    AddHandler MenuEditar.ItemClick, AddressOf MenuEditar_ItemClick

    gridDocumentos.AccionesMenu.Add(MenuQuitar)
    gridDocumentos.AccionesMenu.Add(MenuEditar)
  End Sub

  ''' <summary>
  ''' Reopens the selected document in the billing form, but only while connected to the server. Any
  ''' exception from the save or from opening the tab is reported as a message instead of
  ''' propagating out of the Async Sub.
  ''' </summary>
  Private Async Sub MenuEditar_ItemClick(sender As Object, e As ItemClickEventArgs)
    Dim docSeleccionado As DocumentoInventario = gridDocumentos.ItemSeleccionado

    Try

      If Parametros.ModoOffline Then
        PeldenixMensaje.Mostrar("Aun no hay conexion con el servidor para editar el documento", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
        Return
      End If

      Dim nombreForm As String = ""
      Dim menuForm As PeldenixMenu
      Dim iconoForm As ImageSource

      ' The instance code is the string of a random double, for example "0.5372…", so each opened
      ' tab gets its own code. Parametro passes the document type on to the opened form.
      menuForm = New PeldenixMenu() With {.CodInstanciaActual = New Random().NextDouble().ToString, .Parametro = docSeleccionado.TipoDocumento}
      ' Sales is the default title and icon; only type "CO" switches them to purchases. Both cases
      ' open frmFacturacionVentas.
      nombreForm = "Registrar Ventas"
      iconoForm = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Ventas_20x20.png", UriKind.Relative))
      If docSeleccionado.TipoDocumento = "CO" Then
        nombreForm = "Registro de Compras"
        iconoForm = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Compras_20x20.png", UriKind.Relative))
      End If

      ' Marking the document unfinished moves it between the two list modes. After the
      ' notification, a list with EsRecupera False drops it and one with EsRecupera True shows it.
      docSeleccionado.Terminado = False

      ' Awaited so the table already holds the change when Notify makes observers reread it.
      Await PeldenixModulo.GuardarDocumentoEnTabla(Of DocumentoInventario)(docSeleccionado)
      Observable.Notify(TiposEventosObservables.ActualizarDocumentosOffline)

      Dim FormVentas = New frmFacturacionVentas() With {
        .DocumentoActual = docSeleccionado
      }
      frmPrincipal.AbrirFormularioEnTab(FormVentas, nombreForm, iconoForm, menuForm)

    Catch ex As Exception
      PeldenixMensaje.Mostrar($"Ocurrio un error y no se puede editar el documento:{ex.Message}", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Passes the selection as is; QuitarDocumento ignores Nothing, so clicking with no row selected
  ''' does nothing.
  ''' </summary>
  Private Sub MenuQuitar_ItemClick(sender As Object, e As ItemClickEventArgs)
    Dim doc As DocumentoInventario = gridDocumentos.ItemSeleccionado
    QuitarDocumento(doc)
  End Sub

  Private Sub QuitarDocumento(documento As DocumentoInventario)
    If Not IsNothing(documento) Then
      PeldenixModulo.BorrasDatosDocumentoPorId(documento.Id)
      ' Notifying, rather than reloading directly, refreshes every attached observer, and this
      ' control reloads through UpdateFromObservable.
      Observable.Notify(TiposEventosObservables.ActualizarDocumentosOffline)

    End If
  End Sub

  ''' <summary>
  ''' Only ActualizarDocumentosOffline is acted on; any other event type is ignored.
  ''' </summary>
  Private Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
    Select Case tipoEvento
      Case TiposEventosObservables.ActualizarDocumentosOffline
        BuscarDocumentos()
    End Select
  End Sub

  Private Sub CargarImagenesFormulario()
    ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
  End Sub

  ''' <summary>
  ''' Fixed columns come first, and the columns already declared on gridDocumentos are appended
  ''' after them. Their visibility changes only when EsRecupera is True: "SubirDoc" is hidden and
  ''' all others are shown.
  ''' </summary>
  Private Sub CrearGrillaDocumentos()

    Dim listaColDocumentos As ListaColumnaGrilla = New ListaColumnaGrilla() _
            From {
              New ColumnaGrilla() With {
                .Dato = "TipoDocumento",
                .Titulo = "Tipo Documento",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
               },
              New ColumnaGrilla() With {
                .Dato = "TipoDocTexto",
                .Titulo = "Nombre",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True
               },
              New ColumnaGrilla() With {
                .Dato = "FechaDocumento",
                .Titulo = "Fecha Documento",
                .TipoDato = TipoDatoGrilla.Fecha,
                .FormatoDato = "dd/MM/yyyy",
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
               },
              New ColumnaGrilla() With {
                .Dato = "Tercero",
                .Titulo = "Doc. Identidad",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
              },
              New ColumnaGrilla() With {
                .Dato = "TerEstab",
                .Titulo = "Estab",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center
             },
             New ColumnaGrilla() With {
                .Dato = "ValorIva",
                .Titulo = "Valor Iva",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
             },
            New ColumnaGrilla() With {
                .Dato = "Valor",
                .Titulo = "Valor Doc.",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
             },
              New ColumnaGrilla() With {
                .Dato = "MensajeError",
                .Titulo = "Error",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True
             }
            }

    For Each colGrilla As ColumnaGrilla In gridDocumentos.Columnas
      If EsRecupera Then
        If colGrilla.NombreColumna = "SubirDoc" Then
          colGrilla.Visible = False
        Else
          colGrilla.Visible = True
        End If
      End If
      listaColDocumentos.Add(colGrilla)
    Next

    gridDocumentos.Columnas = listaColDocumentos
    ' Names the property of each document whose items feed the detail grid built below.
    gridDocumentos.GrillaDetalleCampo = "Movimientos"
    gridDocumentos.GrillaDetalle = CrearGrillaMovimientos()
  End Sub

  ''' <summary>
  ''' Builds the detail grid for a document's movements. It uses fixed widths of 60, 80 and 120 and
  ''' lets the product name column take the remaining width.
  ''' </summary>
  Private Function CrearGrillaMovimientos() As PeldenixGrilla
    Dim grillaMov As PeldenixGrilla = New PeldenixGrilla()
    Dim listaColumnas As ListaColumnaGrilla = New ListaColumnaGrilla() From {
            New ColumnaGrilla() With {
                .Dato = "Item",
                .Titulo = "Item",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center,
                .Ancho = 60.0
            },
            New ColumnaGrilla() With {
                .Dato = "Producto",
                .Titulo = "Producto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Ancho = 80.0
            },
            New ColumnaGrilla() With {
                .Dato = "ProductoDescripcion",
                .Titulo = "Nombre Producto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            },
            New ColumnaGrilla() With {
                .Dato = "CantidadPresentacion",
                .Titulo = "Cantidad",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center,
                .Ancho = 60.0
            },
            New ColumnaGrilla() With {
                .Dato = "ValUnidad",
                .Titulo = "Valor Unidad",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .Ancho = 120.0
            },
            New ColumnaGrilla() With {
                .Dato = "ValorDescuento",
                .Titulo = "Descuento",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .Ancho = 120.0
            },
            New ColumnaGrilla() With {
                .Dato = "Valor",
                .Titulo = "Valor sin Imp.",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .Ancho = 120.0
            },
            New ColumnaGrilla() With {
                .Dato = "ValorIva",
                .Titulo = "Valor Impuestos",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .Ancho = 120.0
            },
            New ColumnaGrilla() With {
                .Dato = "ValorTotal",
                .Titulo = "Total",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .Ancho = 120.0
            }
        }
    grillaMov.Columnas = listaColumnas
    Return grillaMov
  End Function

  Private Sub BuscarDocumentos()
    ' Reads the whole table on every call and filters in memory, so deletions and edits show up
    ' after any reload.
    ListaDocumentos = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of DocumentoInventario)("DatosDocumentos")
    If Not String.IsNullOrEmpty(TipoDoc) Then
      ' For example, with EsRecupera False and TipoDoc "CO", only finished documents of type "CO"
      ' remain.
      ListaDocumentos = ListaDocumentos.Where(Function(d) d.Terminado = Not EsRecupera And d.TipoDocumento = TipoDoc).ToList
    Else
      ListaDocumentos = ListaDocumentos.Where(Function(d) d.Terminado = Not EsRecupera).ToList
    End If
    gridDocumentos.Datos = ListaDocumentos
  End Sub

  Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
    BuscarDocumentos()
  End Sub

  Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
    ' Closing with Nothing tells the caller that no document was chosen; selecting a row instead
    ' returns that document as the result.
    PeldenixVentana.Cerrar(Nothing, Me)
  End Sub

  Private Sub gridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
    Dim DocumentoSeleccionado As DocumentoInventario = gridDocumentos.ItemSeleccionado
    PeldenixVentana.Cerrar(DocumentoSeleccionado, Me)
  End Sub

  ''' <summary>
  ''' Uploads the selected local document. It checks the voucher, then its resolution, then saves on
  ''' the server, optionally sends the electronic invoice, opens printing and deletes the local
  ''' copy.
  ''' </summary>
  Private Async Sub BtnSubirDocumento_Click(sender As Object, e As RoutedEventArgs)
    If Parametros.ModoOffline Then
      PeldenixMensaje.Mostrar("Aun no se puede subir el documento porque no hay conexion con el servidor, intentelo mas tarde.", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
      Return
    End If

    Dim docSeleccionado As DocumentoInventario = gridDocumentos.ItemSeleccionado

    ' Server calls run on Task.Run so the UI stays responsive. Item1 carries the call status and
    ' Item2 the payload.
    Dim ComprobanteResp = Await Task.Run(Function() ApiContabilidad.GetComprobantePorCodigo(docSeleccionado.TipoComprobante, docSeleccionado.IdTipoComprobante))
    If ComprobanteResp.Item1.Resultado = ApiEstado.Ok Then
      If Not IsNothing(ComprobanteResp.Item2) Then
        ' The resolution is looked up by the voucher's Codigo together with the document's
        ' ResolucionSecuencial.
        Dim ComprobanteResDian = Await Task.Run(Function() ApiContabilidad.GetComprobanteResDianPorCodigo(ComprobanteResp.Item2.Codigo, docSeleccionado.ResolucionSecuencial))

        ' Continues when a resolution was found or the document is a purchase ("CO"). Otherwise
        ' the method ends without any message.
        If Not IsNothing(ComprobanteResDian.Item2) OrElse docSeleccionado.TipoDocumento = "CO" Then
          Dim reqDoc As New RequestDocumentoInventario With {.Documento = docSeleccionado,
                                                             .NumeroDocumentoAutomatico = True,
                                                             .Contabilizar = True,
                                                             .ValidarExistencia = True}

          ' The loading overlay covers only the save call and is removed before its result is
          ' checked.
          PeldenixCargando.SetCargando(Me, "Guardando Documento...")
          Dim guardarDocResp = Await Task.Run(Function() ApiFacturacion.GuardarDocumento(reqDoc))
          PeldenixCargando.RemoveCargando(Me)

          If guardarDocResp.Item1.Resultado = ApiEstado.Ok Then

            ' doc is the server's copy, and its Secuencial drives sending and printing. The local
            ' record is still deleted through docSeleccionado.Id.
            Dim doc As DocumentoInventario = guardarDocResp.Item2
            ' Resets the shared serials list once the save has succeeded.
            ApiFacturacion.ListaSeriales = New List(Of Seriales)

            ' Sends electronically only if a resolution exists, its TipoFactura is 4 or 6, and
            ' ClaveTecnica is not blank. For example, TipoFactura 6 with an empty ClaveTecnica
            ' skips sending but still prints and deletes.
            If Not IsNothing(ComprobanteResDian.Item2) AndAlso ((ComprobanteResDian.Item2.TipoFactura = 4 Or ComprobanteResDian.Item2.TipoFactura = 6) And Not String.IsNullOrWhiteSpace(ComprobanteResDian.Item2.ClaveTecnica)) Then
              PeldenixCargando.SetCargando(Me, "Enviando documento electronico...")
              'Se intenta enviar la factura electronica
              Dim FactResp = Await Task.Run(Function() ApiFacturacion.EnviarFacturaElectronica(doc.Secuencial, Parametros.UsuarioIngreso.Login))
              PeldenixCargando.RemoveCargando(Me)

              If FactResp.Resultado = ApiEstado.Ok Then
                ' Not awaited: attachments upload in the background while the success notification
                ' shows immediately.
                Task.Run(Function() ApiFacturacion.SubirAdjuntosFacturaElectronica(doc.Secuencial))

                Dim IconoDian As New BitmapImage(New Uri("/AlbeNor;component/Recursos/dian.png", UriKind.Relative))
                PeldenixNotificacion.Mostrar("Documento electronico enviado correctamente", "Facturacion Electronica", 3, IconoDian, Brushes.Green)
              Else
                PeldenixMensaje.Mostrar(FactResp.DetalleTexto(), "Error Facturacion Electronica", MessageBoxButton.OK, MessageBoxImage.Error)
                If Not IsNothing(FactResp.ObjetoRes) Then
                  ' On failure, the response object is written as JSON to a text file named VE_
                  ' plus the Secuencial plus a day-month-year_hour-minute-second timestamp.
                  Helper.StringToFileTxt(Newtonsoft.Json.JsonConvert.SerializeObject(FactResp.ObjetoRes), $"VE_{doc.Secuencial}_{DateTime.Now:dd-MM-yyyy_HH-mm-ss}")
                End If
              End If
            End If

            ' Printing opens after any successful save, whether or not the electronic send
            ' succeeded.
            Dim formPrint As frmDocumentoPrint = New frmDocumentoPrint With {.SecuencialDocumento = doc.Secuencial}
            PeldenixVentana.Mostrar(formPrint, "Imprimir Documento", Me)

            ' Deletes the local copy once the server has accepted the document, then reloads only
            ' this control directly, without notifying other observers.
            PeldenixModulo.BorrasDatosDocumentoPorId(docSeleccionado.Id)
            BuscarDocumentos()

          Else
            PeldenixMensaje.Mostrar(guardarDocResp.Item1.DetalleTexto(), "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
          End If
        End If
      Else
        ' The voucher call succeeded but returned no voucher, so nothing is saved.
        PeldenixMensaje.Mostrar("No se pudo consultar el comprobante", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
      End If
    Else
      PeldenixMensaje.Mostrar(ComprobanteResp.Item1.DetalleTexto(), "Error al consultar el comprobante Documento", MessageBoxButton.OK, MessageBoxImage.Error)
    End If
  End Sub
End Class
