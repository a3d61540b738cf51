' Builds a transfer document inside a WPF user control. The user picks a transfer type from a
' lookup, and that choice sets the default account, which entry buttons are enabled and the
' debit/credit default. The entries live in DocumentoActual.Movimientos, which is bound to
' gridMovimientos. Removing an entry renumbers the rest and rebinds the grid. The type button
' stays locked while any entry exists. Choosing a source office narrows the source voucher list to
' that office's vouchers.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Bars
Imports System.Windows.Threading
Imports ElreNor
Imports VelraRo
Imports BelneLio
Imports PrireNor
Imports ZalvaBex
Imports AlbeNor
Imports CsvHelper
Imports DevExpress.Xpf.Printing

Partial Public Class frmTrasladoGenera
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Its Movimientos list is the grid's data source, so changes to the list show up only after
    ''' the grid is rebound.
    ''' </summary>
    Public Property DocumentoActual As New Documento
    Public Property DocumentoActualOtro As New Documento
    Public Property MovimientoActual As Movimiento
    Dim NumItem As Integer = 1
    Dim EditandoMovimiento As Boolean
    Dim DebitosActual As Decimal
    Dim CreditosActual As Decimal
    Dim listaTiposTraslados As List(Of TrasladosTipo)

    Dim listaOficinas As New List(Of Oficina)
    Dim TrasladoTipoActual As New ElreNor.TrasladosTipo
    Dim ComprobanteActualOrigen As Comprobante
    Dim comprobanteActualDestino As Comprobante
    Dim TimerActualizaConsecutivoSiguiente As DispatcherTimer
    Private cargoForm As Boolean = False
    Dim numeroComprobanteOrigen As Integer
    Dim numeroComprobanteDestino As Integer
    Dim ListaComprobantes As New List(Of Comprobante)
    Dim CuentaCPActual As ElreNor.CuentasCP
    Dim editoNaturaleza = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DispatcherTimer raises Tick on the UI thread, so the handler can touch controls directly; it
    ''' fires every five seconds once started.
    ''' </summary>
    Private Sub IniciaTimer()
        TimerActualizaConsecutivoSiguiente = New System.Windows.Threading.DispatcherTimer()
        AddHandler TimerActualizaConsecutivoSiguiente.Tick, AddressOf ActualizaConsecutivo_Tick
        TimerActualizaConsecutivoSiguiente.Interval = New TimeSpan(0, 0, 5)
        TimerActualizaConsecutivoSiguiente.Start()
    End Sub

    ''' <summary>
    ''' If no row is selected, Nothing is passed on and QuitarMovimiento does nothing.
    ''' </summary>
    Private Sub MenuQuitar_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim mov As Movimiento = gridMovimientos.ItemSeleccionado
        QuitarMovimiento(mov)
    End Sub
    ''' <summary>
    ''' The removal happens only after the user answers Yes; any other answer leaves the document
    ''' untouched.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As Movimiento)
        If Not IsNothing(movimiento) Then

            Dim msj = AlbeNor.PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el movimiento seleccionado?", "Confirmacion",
                                               MessageBoxButton.YesNo, MessageBoxImage.Question)

            If msj = MessageBoxResult.Yes Then
                ' Take the index before removing, because the grid focus goes back to the row that
                ' sat just above the removed entry, or to the new first row when the first is removed.
                Dim pos = DocumentoActual.Movimientos.IndexOf(movimiento)
                ' The match uses Is, so the exact row object is removed even if another entry has
                ' equal values.
                DocumentoActual.Movimientos.Remove(DocumentoActual.Movimientos.First(Function(x) x Is movimiento))
                RecalcularNumItemMovimientos(True)
                CalcularNumeroItemMov()
                gridMovimientos.SetItemEnfocado(Math.Max(pos - 1, 0), 0)

                ' While the document has entries the transfer type can't be changed, because those
                ' entries were made under the current type's account and button rules. Emptying
                ' the list unlocks it again.
                If DocumentoActual.Movimientos.Count > 0 Then
                    btnTipo.IsEnabled = False

                Else
                    btnTipo.IsEnabled = True

                End If
            End If
        End If

    End Sub
    Private Sub MenuEditar_ItemClick(sender As Object, e As ItemClickEventArgs)
        Dim mov As Movimiento = gridMovimientos.ItemSeleccionado
        EditarMovimiento(mov)
    End Sub
    ''' <summary>
    ''' MovimientoActual points to the same object that sits in DocumentoActual.Movimientos, not a
    ''' copy of it.
    ''' </summary>
    Private Sub EditarMovimiento(movimiento As Movimiento)
        If Not IsNothing(movimiento) Then
            MovimientoActual = movimiento
            CargarMovimientoEnForm(MovimientoActual)
        End If
    End Sub
    ''' <summary>
    ''' Items are renumbered 1, 2, 3… in list order. For example, removing item 2 of 4 leaves items
    ''' 1, 2, 3. CShort throws OverflowException past 32767 entries.
    ''' </summary>
    Private Sub RecalcularNumItemMovimientos(mostrarResultado As Boolean)
        Dim numItem = 1
        For Each mov In DocumentoActual.Movimientos
            mov.Item = CShort(numItem)
            numItem += 1
        Next
        ' Clearing the binding first makes the grid take the list as a new value, even though the
        ' same list object is assigned again, so the renumbered items are displayed.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActual.Movimientos
    End Sub
    ''' <summary>
    ''' Each Dato names a Movimiento property the column binds to, and the order of Add calls is the
    ''' column order on screen.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Item",
            .Titulo = "Item",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Cuenta",
            .Titulo = "Cuenta",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Tercero",
            .Titulo = "Tercero",
            .TipoDato = TipoDatoGrilla.Numero,
            .FormatoDato = "N0",
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "TerceroEstablecimiento",
            .Titulo = "Est.",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "CentroCosto",
            .Titulo = "C.C.",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NumeroFactura",
            .Titulo = "Documento",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Cuota",
            .Titulo = "Cuota",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Detalle",
            .Titulo = "Descripción",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True,
            .Alineacion = HorizontalAlignment.Left
        })

        ' BrushConverter turns the hex color string into a brush, so the Débitos and Créditos
        ' columns get distinct background shading.
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Debitos",
            .Titulo = "Débitos",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Ancho = 150,
            .Alineacion = HorizontalAlignment.Right,
            .ColorFondo = New System.Windows.Media.BrushConverter().ConvertFrom("#e3e3e3")
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "Creditos",
            .Titulo = "Créditos",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Ancho = 150,
            .Alineacion = HorizontalAlignment.Right,
            .ColorFondo = New System.Windows.Media.BrushConverter().ConvertFrom("#add2d9")
        })

        columnas.Add(New ColumnaGrilla With {
            .Dato = "FechaVencimiento",
            .Titulo = "Vence",
            .TipoDato = TipoDatoGrilla.Fecha,
            .FormatoDato = "dd/MM/yyyy",
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ConceptoRetencion",
            .Titulo = "C. Ret.",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "BaseRetencion",
            .Titulo = "Base Ret.",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ConceptoIva",
            .Titulo = "T. Iva",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "BaseIva",
            .Titulo = "Base Iva",
            .TipoDato = TipoDatoGrilla.Moneda,
            .Alineacion = HorizontalAlignment.Right
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "CodigoActivoFijo",
            .Titulo = "A. Fijo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "ControlPerzonalizado",
            .Titulo = "C.P.",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        gridMovimientos.Columnas = columnas
    End Sub

    Private Sub CargarImagenesFormulario()
        ' These are pack URIs into the AlbeNor assembly, so the icons load only when that
        ' assembly is available.
        Me.ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.ImgBtnTipo.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Check_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Returns False when the lookup is cancelled, and also closes the hosting window if
    ''' cerrarVenta is True. Otherwise it returns True after applying the chosen type.
    ''' </summary>
    Private Function SeleccionarTipoTraslado(Optional ByVal cerrarVenta As Boolean = False) As Boolean
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Tipo",
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Left,
            .Alineacion = HorizontalAlignment.Left
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreTipo",
            .Titulo = "Descripción",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Left,
            .Alineacion = HorizontalAlignment.Left,
            .AutoAncho = True
        })

        ' Inventory-class types are left out of the lookup. ColumnaValor makes the lookup return
        ' the row's Tipo, which is matched against listaTiposTraslados below.
        Dim busqueda As New PeldenixBusqueda With {
            .ColumnaValor = "Tipo",
            .Columnas = columnas,
            .Datos = listaTiposTraslados.Where(Function(a) Not a.Clase = ClaseRecursoTraslado.Inventario_de_Mercancías).ToList
        }

        ' A Nothing result is treated as the user closing the lookup without choosing.
        Dim tipoActual = AlbeNor.PeldenixVentana.Mostrar(busqueda, "Tipo de Traslados", Me, 400, 600, False, False, 0, SizeToContent.Manual)
        If IsNothing(tipoActual) Then


            If (cerrarVenta = True) Then
                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If

            Return False
        End If

        ' If several types share the same Tipo, only the first match is applied.
        Dim TipoTraslado = listaTiposTraslados.Where(Function(a) a.Tipo = tipoActual).ToList
        If TipoTraslado.Count > 0 Then
            TrasladoTipoActual = TipoTraslado(0)
            txbCuenta.ValordelControl = TrasladoTipoActual.Cuenta

            ' All three buttons are enabled first, and then each class turns off the ones that
            ' don't apply. Receivables keep only btnNuevaCC, payables keep only btnNuevaCP, and
            ' fixed assets keep only btnActivos. Any other class leaves all three disabled.
            btnNuevaCC.IsEnabled = True
            btnNuevaCP.IsEnabled = True
            btnActivos.IsEnabled = True

            If TrasladoTipoActual.Clase = ClaseRecursoTraslado.Cuentas_por_Cobrar Then
                btnNuevaCP.IsEnabled = False
                btnActivos.IsEnabled = False
            ElseIf TrasladoTipoActual.Clase = ClaseRecursoTraslado.Cuentas_por_Pagar Then
                btnNuevaCC.IsEnabled = False
                btnActivos.IsEnabled = False
            ElseIf TrasladoTipoActual.Clase = ClaseRecursoTraslado.Propiedad_Planta_y_Equipo_Activos Then
                btnNuevaCC.IsEnabled = False
                btnNuevaCP.IsEnabled = False
            Else
                btnNuevaCC.IsEnabled = False
                btnNuevaCP.IsEnabled = False
                btnActivos.IsEnabled = False
            End If

            ' Payables and Otros_Pasivos default to "D", and the other listed classes default to
            ' "C". For example, choosing a Cuentas_por_Pagar type sets "D". A class not listed
            ' here leaves txbDC with whatever value it already had.
            Select Case TrasladoTipoActual.Clase

                Case ClaseRecursoTraslado.Efectivo_y_o_Fondos
                    txbDC.ValordelControl = "C"
                Case ClaseRecursoTraslado.Cuentas_por_Cobrar
                    txbDC.ValordelControl = "C"
                Case ClaseRecursoTraslado.Cuentas_por_Pagar
                    txbDC.ValordelControl = "D"
                Case ClaseRecursoTraslado.Traslados_de_Gastos
                    txbDC.ValordelControl = "C"
                Case ClaseRecursoTraslado.Otros_Pasivos
                    txbDC.ValordelControl = "D"
                Case ClaseRecursoTraslado.Propiedad_Planta_y_Equipo_Activos
                    txbDC.ValordelControl = "C"
            End Select

        End If

        ' This runs even when no type matched, so the text box shows the returned code while
        ' TrasladoTipoActual keeps its previous value.
        txbTipoTraslado.ValordelControl = CStr(tipoActual)
        Return True

    End Function

    ''' <summary>
    ''' Picking an office limits the source voucher choices to those whose Oficina equals that
    ''' office's Codigo. Clearing the office clears the list entirely instead of showing all
    ''' vouchers.
    ''' </summary>
    Private Sub TxbOficinaOrigen_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

        Dim oficina = CType(txbOficinaOrigen.ItemSeleccionado, Oficina)

        If Not IsNothing(oficina) Then

            txbDocumentoOrigen.ListaDatos = ListaComprobantes.Where(Function(a) a.Oficina = oficina.Codigo).ToList

        Else
            txbDocumentoOrigen.ListaDatos = Nothing

        End If

    End Sub

End Class
