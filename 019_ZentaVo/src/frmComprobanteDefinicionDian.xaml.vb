' A WPF form for keeping the list of DIAN resolutions tied to one voucher (ComprobanteActual).
' Each resolution has its numbering range, prefix, validity dates, warning settings and a
' current/not-current flag. The caller supplies the voucher and its resolutions, and the form
' edits that list in memory; nothing is saved from here, and on exit the list goes back through
' PeldenixVentana.Cerrar. Selecting a grid row copies that record into the fields through
' SetResolucion. Saving validates the fields, writes them into ResolucionActual through
' GetResolucion, rejects duplicate resolution numbers and keeps at most one record current when
' the saved one is current. After a save, Limpiar resets the fields and starts a fresh record.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports AlbeNor

Public Class frmComprobanteDefinicionDian

    ''' <summary>
    ''' Must be set by the caller before the form loads. Codigo &gt; 0 marks an existing voucher
    ''' whose office and description are shown, and NumeroFormato picks the billing-type list.
    ''' </summary>
    Public Property ComprobanteActual As New Comprobante
    ''' <summary>
    ''' The working list. Saves edit it in place and then replace it with a new list sorted by
    ''' Secuencia; BtnSalir hands back whichever list the property holds at that point.
    ''' </summary>
    Public Property ListaResoluciones As New List(Of ComprobantesResDian)

    ''' <summary>
    ''' The record the fields are written into: either the object selected in the grid, which is
    ''' itself an item of ListaResoluciones, or a fresh instance created by Limpiar for a new entry.
    ''' </summary>
    Dim ResolucionActual As New ComprobantesResDian
    ''' <summary>
    ''' Stays empty if the office lookup fails, in which case no office name is shown.
    ''' </summary>
    Dim ListaOficinas As New List(Of Oficina)

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()


        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub

    Private Sub CargarImagenesBotones()
        imgBtnNueva.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CargarTipoSolicitud()

        Dim _lista = New List(Of CodigoNombreTipo) From {
            New CodigoNombreTipo With {.Codigo = 0, .Nombre = "Resolución"},
            New CodigoNombreTipo With {.Codigo = 1, .Nombre = "Autorizacíon De Rango de Facturación"},
            New CodigoNombreTipo With {.Codigo = 2, .Nombre = "Habilitación de Rango de Facturación"}
        }

        txbTipoSolicitud.ListaDatos = _lista

    End Sub

    Private Sub CargarTipoFacturacion()

        Dim _lista = New List(Of CodigoNombreTipo)

        ' Format 21 offers only code 6; every other format gets codes 1–5 and 7, so code 6 is
        ' never offered outside format 21.
        If ComprobanteActual.NumeroFormato = 21 Then
            _lista.Add(New CodigoNombreTipo With {.Codigo = 6, .Nombre = "Documento Soporte"})
        Else
            _lista.AddRange(New List(Of CodigoNombreTipo) From {
                        New CodigoNombreTipo With {.Codigo = 1, .Nombre = "Computador"},
                        New CodigoNombreTipo With {.Codigo = 2, .Nombre = "Factura por Talonario o Papel"},
                        New CodigoNombreTipo With {.Codigo = 3, .Nombre = "Factura POS"},
                        New CodigoNombreTipo With {.Codigo = 4, .Nombre = "Factura Electrónica"},
                        New CodigoNombreTipo With {.Codigo = 5, .Nombre = "Factura por Contingencia"},
                        New CodigoNombreTipo With {.Codigo = 7, .Nombre = "Factura Electrónica Pos"}
                        })
        End If

        txbTipoFacturacion.ListaDatos = _lista
    End Sub


    Private Sub CrearGrillaResolucionesDian()

        Dim lst As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Secuencia", .Titulo = "Sec", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Resolucion", .Titulo = "Resolución", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla With {.Dato = "FechaResolucion", .Titulo = "Fecha Resolución", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Fecha},
            New ColumnaGrilla With {.Dato = "TipoFactura", .Titulo = "Tipo Factura", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NumeroDesde", .Titulo = "Rango Desde", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NumeroHasta", .Titulo = "Rango Hasta", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "AVTermRes", .Titulo = "Activa Mensajes", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Booleano, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "FacAV", .Titulo = "Facturas Avisa", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "DiasAV", .Titulo = "Dias Avisa", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ClaveTecnica", .Titulo = "Clave Técnica", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Booleano, .Alineacion = HorizontalAlignment.Center}
        }

        gridResolucion.Columnas = lst

    End Sub


    Private Sub CargarDatosComprobante()
        ' Voucher details are shown only for an existing voucher; the resolution defaults below
        ' apply either way.
        If ComprobanteActual.Codigo > 0 Then


            If ListaOficinas.Count > 0 Then
                Dim _oficina = ListaOficinas.Find(Function(a) a.Codigo = ComprobanteActual.Oficina)
                If Not IsNothing(_oficina) Then
                    txbOficina.ValordelControl = _oficina.Nombre
                End If
            End If

            txbComprobante.ValordelControl = ComprobanteActual.TipoComprobante & " - " & ComprobanteActual.IdComprobante & "  " & ComprobanteActual.DescripcionComprobante

        End If

        ' With no resolutions yet, the status combo is locked on "V". BtnGuardar would in any case
        ' force the first saved record to be current, because no other record is active.
        If Not IsNothing(ListaResoluciones) AndAlso ListaResoluciones.Count = 0 Then
            cbxEstadoComprobanteDefinicion.IsEnabled = False
        Else
            cbxEstadoComprobanteDefinicion.IsEnabled = True
        End If

        gridResolucion.Datos = ListaResoluciones

        ' Next sequence number is the highest existing one plus one, so with sequences 1, 2 and 4
        ' it proposes 5; an empty list gives 1.
        txbSecuencial.ValordelControl = If(ListaResoluciones.Count <= 0, 1, ListaResoluciones.Max(Function(x) x.Secuencia) + 1)
        ' These defaults are written on every call, including the call made from Limpiar after a
        ' save.
        txbAvisaTerminacion.ValordelControl = "NO"
        cbxEstadoComprobanteDefinicion.ValordelControl = "V"

    End Sub

    ''' <summary>
    ''' Writes into ResolucionActual in place and returns that same instance. CInt(txbSecuencial)
    ''' throws on empty or non-numeric text, so this runs only after the save checks. A blank date
    ''' gives 0001-01-01.
    ''' </summary>
    Private Function GetResolucion() As ComprobantesResDian

        ' Every field is overwritten, so a record picked from the grid is changed in place in
        ' ListaResoluciones before any duplicate check runs.
        ResolucionActual.Secuencia = CInt(txbSecuencial.ValordelControl)
        ResolucionActual.Tipo = CByte(txbTipoSolicitud.ValordelControl)
        ResolucionActual.TipoFactura = CShort(txbTipoFacturacion.ValordelControl)
        ResolucionActual.Comprobante = ComprobanteActual.Codigo
        ResolucionActual.Resolucion = txbNumAutorizacion.ValordelControl
        ResolucionActual.FechaResolucion = CDate(dtpFechaResolucion.ValordelControl)
        ResolucionActual.Meses = CShort(txbMesesVigencia.ValordelControl)
        ResolucionActual.FechaVence = CDate(dtpFechaVencimiento.ValordelControl)
        ResolucionActual.Prefijo = CStr(txbPrefijo.ValordelControl)
        ResolucionActual.NumeroDesde = CInt(txbRangoDesde.ValordelControl)
        ResolucionActual.NumeroHasta = CInt(txbRangoHasta.ValordelControl)
        ResolucionActual.ClaveTecnica = txbClaveTecnica.ValordelControl
        ResolucionActual.DiasAV = CInt(txbDiasVencimiento.ValordelControl)
        ResolucionActual.FacAV = CInt(txbCuandoFalte.ValordelControl)
        ' A blank warning choice leaves AVTermRes as it already was on the record.
        If Not String.IsNullOrWhiteSpace(txbAvisaTerminacion.ValordelControl) Then
            If txbAvisaTerminacion.ValordelControl = "SI" Then
                ResolucionActual.AVTermRes = True
            ElseIf txbAvisaTerminacion.ValordelControl = "NO" Then
                ResolucionActual.AVTermRes = False
            End If
        End If


        ' Any status other than "V" saves the record as not current.
        If cbxEstadoComprobanteDefinicion.ValordelControl = "V" Then
            ResolucionActual.Vigente = True
        Else
            ResolucionActual.Vigente = False
        End If

        Return ResolucionActual

    End Function

    Private Sub SetResolucion(resolucion As ComprobantesResDian)

        ' Points ResolucionActual at the given object, so a later GetResolucion writes into that
        ' same list item.
        ResolucionActual = resolucion

        txbSecuencial.ValordelControl = ResolucionActual.Secuencia
        txbTipoSolicitud.ValordelControl = CStr(ResolucionActual.Tipo)
        txbTipoFacturacion.ValordelControl = CStr(ResolucionActual.TipoFactura)
        txbNumAutorizacion.ValordelControl = ResolucionActual.Resolucion
        dtpFechaResolucion.ValordelControl = ResolucionActual.FechaResolucion
        txbMesesVigencia.ValordelControl = ResolucionActual.Meses
        dtpFechaVencimiento.ValordelControl = ResolucionActual.FechaVence
        txbPrefijo.ValordelControl = ResolucionActual.Prefijo
        txbRangoDesde.ValordelControl = ResolucionActual.NumeroDesde
        txbRangoHasta.ValordelControl = ResolucionActual.NumeroHasta
        txbClaveTecnica.ValordelControl = ResolucionActual.ClaveTecnica

        ' The Boolean fields map to the combo codes "SI"/"NO" here and "V"/"I" below, the same
        ' codes that GetResolucion reads back.
        txbAvisaTerminacion.ValordelControl = If(ResolucionActual.AVTermRes, "SI", "NO")
        txbCuandoFalte.ValordelControl = ResolucionActual.FacAV
        txbDiasVencimiento.ValordelControl = ResolucionActual.DiasAV

        cbxEstadoComprobanteDefinicion.ValordelControl = If(ResolucionActual.Vigente, "V", "I")

    End Sub

    Private Sub GridResolucion_SeleccionaItem(sender As Object, e As EventArgs)

        Dim _objecto = gridResolucion.ItemSeleccionado
        If Not IsNothing(_objecto) Then
            ' Holding the grid's own object lets BtnGuardar find it by IndexOf and Remove when the
            ' edit is saved.
            ResolucionActual = CType(_objecto, ComprobantesResDian)
            SetResolucion(ResolucionActual)
        End If

    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)

        ' Set to True whenever any check fails; the save goes ahead only if it stays False. Every
        ' check runs, so all faulty fields are flagged at once.
        Dim _validado As Boolean

        If IsNothing(txbTipoSolicitud.ItemSeleccionado) Then
            txbTipoSolicitud.TieneErrorControl = True
            _validado = True
        Else
            txbTipoSolicitud.TieneErrorControl = False
        End If

        If IsNothing(txbTipoFacturacion.ItemSeleccionado) Then
            txbTipoFacturacion.TieneErrorControl = True
            _validado = True
        Else
            txbTipoFacturacion.TieneErrorControl = False
        End If

        If String.IsNullOrWhiteSpace(txbNumAutorizacion.ValordelControl) Then
            txbNumAutorizacion.TieneErrorControl = True
            _validado = True
        Else
            txbNumAutorizacion.TieneErrorControl = False
        End If

        If Not IsNothing(dtpFechaResolucion.ValordelControl) Then
            ' Dates before 1991 are refused, which also catches the 0001-01-01 that a blank date
            ' turns into.
            If CDate(dtpFechaResolucion.ValordelControl).Year < 1991 Then
                dtpFechaResolucion.TieneErrorControl = True
                _validado = True
            End If
        Else
            dtpFechaResolucion.TieneErrorControl = False
        End If

        If Not IsNothing(dtpFechaVencimiento.ValordelControl) Then
            If CDate(dtpFechaVencimiento.ValordelControl).Year < 1991 Then
                dtpFechaVencimiento.TieneErrorControl = True
                _validado = True
            End If
        Else
            dtpFechaVencimiento.TieneErrorControl = False
        End If


        If String.IsNullOrWhiteSpace(txbRangoDesde.ValordelControl) Then
            txbRangoDesde.TieneErrorControl = True
            _validado = True
        Else
            ' Besides a blank value, a value equal to zero is refused for both ends of the range
            ' and for the months below.
            If txbRangoDesde.ValordelControl = 0 Then
                txbRangoDesde.TieneErrorControl = True
                _validado = True
            End If
        End If

        If String.IsNullOrWhiteSpace(txbRangoHasta.ValordelControl) Then
            txbRangoHasta.TieneErrorControl = True
            _validado = True
        Else
            If txbRangoHasta.ValordelControl = 0 Then
                txbRangoHasta.TieneErrorControl = True
                _validado = True
            End If
        End If

        If String.IsNullOrWhiteSpace(txbMesesVigencia.ValordelControl) Then
            txbMesesVigencia.TieneErrorControl = True
            _validado = True
        Else
            If txbMesesVigencia.ValordelControl = 0 Then
                txbMesesVigencia.TieneErrorControl = True
                _validado = True
            End If
        End If

        If String.IsNullOrWhiteSpace(txbPrefijo.ValordelControl) Then
            txbPrefijo.TieneErrorControl = True
            _validado = True
        End If

        ' The two warning fields are checked only when warnings are on; otherwise their error
        ' marks are cleared, since they are read-only and zero then.
        If txbAvisaTerminacion.ValordelControl = "SI" Then
            If String.IsNullOrWhiteSpace(txbDiasVencimiento.ValordelControl) Then
                txbDiasVencimiento.TieneErrorControl = True
                _validado = True
            Else
                If txbDiasVencimiento.ValordelControl = 0 Then
                    txbDiasVencimiento.TieneErrorControl = True
                    _validado = True
                End If
            End If

            If String.IsNullOrWhiteSpace(txbCuandoFalte.ValordelControl) Then
                txbCuandoFalte.TieneErrorControl = True
                _validado = True
            Else
                If txbCuandoFalte.ValordelControl = 0 Then
                    txbCuandoFalte.TieneErrorControl = True
                    _validado = True
                End If
            End If
        Else
            txbCuandoFalte.TieneErrorControl = False
            txbDiasVencimiento.TieneErrorControl = False
        End If

        If Not _validado Then

            ' The number before the edit and the record's place in the list, so a refused save
            ' can put the record back as it was listed.
            Dim _numeroAnterior = ResolucionActual.Resolucion
            Dim _posicion = ListaResoluciones.IndexOf(ResolucionActual)

            Dim _resolucion = GetResolucion()

            ' Takes the edited record out before the duplicate check so that it doesn't match its
            ' own number. For a new record that isn't in the list, Remove just does nothing.
            If ResolucionActual.Secuencia > 0 Then
                ListaResoluciones.Remove(ResolucionActual)
            End If

            ' Matches on the resolution number alone, against the remaining records.
            Dim resolucionesIguales = ListaResoluciones.Where(Function(a) a.Resolucion = _resolucion.Resolucion).ToList
            ' Counted after the edited record was removed and before the loop below clears flags.
            ' An edit that turns off the only current record therefore gives 0.
            Dim _activas = ListaResoluciones.Where(Function(a) a.Vigente = True).ToList.Count

            If resolucionesIguales.Count <= 0 Then
                For Each item In ListaResoluciones
                    ' Saving a record as current turns off every other record, so at most one is
                    ' current after such a save.
                    If _resolucion.Vigente Then
                        item.Vigente = False
                    End If
                Next

                ' A record saved as not current, with no other record current, is switched to
                ' current so that the list is never left without one.
                If _resolucion.Vigente = False And _activas = 0 Then

                    PeldenixMensaje.Mostrar("No hay resoluciones activas. Por tal motivo se habilitara la resolucion actual como vigente.", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Warning)

                    _resolucion.Vigente = True

                End If

                ListaResoluciones.Add(_resolucion)

                ' OrderBy(...).ToList builds a new list, so from here on the property holds a
                ' different list object than the one the caller passed in.
                ListaResoluciones = ListaResoluciones.OrderBy(Function(r) r.Secuencia).ToList

                gridResolucion.Datos = Nothing
                gridResolucion.Datos = ListaResoluciones
                ' Limpiar also gives ResolucionActual a fresh instance, so the record just added
                ' isn't overwritten by the next save.
                Limpiar()
            Else
                PeldenixMensaje.Mostrar($"El numero de resolucion {_resolucion.Resolucion} ya se encuentra registrado", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                ' An edited record taken out above goes back in its place with its own number.
                If _posicion >= 0 Then
                    _resolucion.Resolucion = _numeroAnterior
                    ListaResoluciones.Insert(_posicion, _resolucion)
                End If
            End If

        End If

    End Sub

    Private Sub Limpiar()
        txbTipoSolicitud.ValordelControl = ""
        txbTipoFacturacion.ValordelControl = ""
        txbNumAutorizacion.ValordelControl = ""
        ' The resolution date starts at the working date from Parametros rather than blank.
        dtpFechaResolucion.ValordelControl = Parametros.FechaTrabajo
        txbMesesVigencia.ValordelControl = Nothing
        dtpFechaVencimiento.ValordelControl = ""
        txbPrefijo.ValordelControl = ""
        txbRangoDesde.ValordelControl = ""
        txbRangoHasta.ValordelControl = ""
        txbClaveTecnica.ValordelControl = ""
        txbAvisaTerminacion.ValordelControl = ""
        txbCuandoFalte.ValordelControl = ""
        txbDiasVencimiento.ValordelControl = ""
        cbxEstadoComprobanteDefinicion.IsEnabled = True
        cbxEstadoComprobanteDefinicion.ValordelControl = "V"

        ' Restores the proposed sequence, "NO" warnings and "V" status after the fields have been
        ' blanked.
        CargarDatosComprobante()
        ' Without a fresh instance, the next GetResolucion would write into the record that was
        ' just saved to the list.
        ResolucionActual = New ComprobantesResDian

        txbTipoSolicitud.Enfocar()
        btnGuardar.IsEnabled = True
    End Sub

    Private Sub BtnNueva_Click(sender As Object, e As Windows.RoutedEventArgs)

        Call Limpiar()
        CargarDatosComprobante()

    End Sub

    Private Sub TxbAvisaTerminacion_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        ' "NO" sets both warning values to zero and locks them, which keeps the CInt calls in
        ' GetResolucion working and passes the checks in BtnGuardar.
        If txbAvisaTerminacion.ValordelControl = "SI" Then
            txbCuandoFalte.SoloLectura = False
            txbDiasVencimiento.SoloLectura = False
        ElseIf txbAvisaTerminacion.ValordelControl = "NO" Then
            txbCuandoFalte.ValordelControl = 0
            txbCuandoFalte.SoloLectura = True
            txbDiasVencimiento.ValordelControl = 0
            txbDiasVencimiento.SoloLectura = True
        End If

    End Sub

    Private Sub TxbMesesVigencia_SaleControl(sender As Object, e As System.EventArgs)
        ' Runs when focus leaves the months field. It sets the expiry as the resolution date plus
        ' that many months, and a blank field defaults to 24. AddMonths clamps to the month's end,
        ' so a 31st plus one month lands on the last day of a shorter month.
        If Not String.IsNullOrWhiteSpace(txbMesesVigencia.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(dtpFechaResolucion.ValordelControl) Then
                dtpFechaVencimiento.ValordelControl = CDate(dtpFechaResolucion.ValordelControl).AddMonths(CInt(txbMesesVigencia.ValordelControl))
            End If
        Else
            txbMesesVigencia.ValordelControl = 24
            If Not String.IsNullOrWhiteSpace(dtpFechaResolucion.ValordelControl) Then
                dtpFechaVencimiento.ValordelControl = CDate(dtpFechaResolucion.ValordelControl).AddMonths(CInt(txbMesesVigencia.ValordelControl))
            End If
        End If

    End Sub

    Private Sub DtpFechaResolucion_SaleControl(sender As Object, e As System.EventArgs)
        ' A blank resolution date is filled with today's date as a short date string in the
        ' current culture format.
        If String.IsNullOrWhiteSpace(dtpFechaResolucion.ValordelControl) Then
            dtpFechaResolucion.ValordelControl = Date.Now.ToShortDateString
        End If
    End Sub

    Private Sub cbxEstadoComprobanteDefinicion_PresionaTecla(sender As Object, e As Windows.Input.KeyEventArgs)
        ' Enter on the status combo moves focus to the save button.
        If e.Key = Windows.Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)

        ' The list, including any changes from saves, goes back to whoever opened the form.
        PeldenixVentana.Cerrar(ListaResoluciones, Me)

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)

        ' Grid columns and the two code lists are set up before any data is loaded into the
        ' controls.
        Call CrearGrillaResolucionesDian()
        CargarImagenesBotones()

        PeldenixCargando.SetCargando(Me, "Cargando tipos de solicitud")
        CargarTipoSolicitud()

        PeldenixCargando.SetText("Cargando tipos de facturacion", Me)
        CargarTipoFacturacion()

        PeldenixCargando.SetText("Cargando Oficinas", Me)
        ' The office list is awaited before CargarDatosComprobante so that the voucher's office
        ' name can be resolved.
        Await CargarListaOficinas()

        PeldenixCargando.RemoveCargando(Me)

        CargarDatosComprobante()
        txbTipoSolicitud.Enfocar()

    End Sub

    Private Async Function CargarListaOficinas() As Task(Of Boolean)

        ' The lookup runs on a worker thread so the loading indicator stays responsive. Item1
        ' carries the call status and Item2 the offices.
        Dim _ApiResponse = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If _ApiResponse.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaOficinas = _ApiResponse.Item2
        Else
            PeldenixMensaje.Mostrar(_ApiResponse.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True even when the lookup failed; the error is only reported to the user.
        Return True

    End Function

End Class
