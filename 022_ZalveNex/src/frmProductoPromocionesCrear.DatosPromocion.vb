' Fills and reads the controls of the promotion editor, which works in two modes chosen by
' TipoMenu: price promotions with per-product settings, and conditional tax rules ("impuesto")
' with their configuration lines. Set methods copy a record picked in gridListaPromocion into the
' controls. Get methods copy the controls back into the shared current objects (PromocionActual,
' TipoIvaActual, ProductoPorPromoActual) or build a new configuration. Limpiar methods reset both
' the object and the controls to defaults. The customer include and exclude combos are kept
' disjoint by QuitarSeleccionados, guarded by Ocupado, and stored as JSON in which a 0 in the
' include list stands for every customer.
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports DevExpress.Xpf.Editors
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media.Animation

Partial Public Class frmProductoPromocionesCrear
    Inherits UserControl
    Implements IObserver
    ''' <summary>
    ''' Loads a stored promotion into the header controls and rebuilds both customer combos from the
    ''' JSON in TerceroIncluye, which GetPromocion writes in the reverse direction.
    ''' </summary>
    Private Sub SetPromociones(promocion As PrecioPromocion)
        txbOficina.ValordelControl = promocion.Oficina
        txbNombrePromocion.ValordelControl = promocion.NombrePromo
        ' The state combo works with the strings "1" and "0", so the Boolean Vigente is mapped to
        ' one of them.
        cbxEstadoPromocion.ValordelControl = IIf(promocion.Vigente, "1", "0")
        chbIvaIncluido.IsChecked = promocion.IncluyeIva
        txbFechaInicio.ValordelControl = promocion.FechaIni
        txbFechaFin.ValordelControl = promocion.FechaFin
        Try
            Dim ListIncluye As New List(Of Long)
            Dim listExcluye As New List(Of Long)
            ' The combos are cleared before reading TerceroIncluye, so a null or malformed value
            ' leaves them empty instead of keeping the previous promotion's customers.
            CbxTerceroI.EditValue = Nothing
            CbxTerceroE.EditValue = Nothing
            ' Newtonsoft matches the lowercase incluye and excluye names written by GetPromocion
            ' to the Incluye and Excluye members without regard to case.
            Dim CodTercero As TerceroIncluye = Newtonsoft.Json.JsonConvert.DeserializeObject(Of TerceroIncluye)(promocion.TerceroIncluye)

            ' A 0 entry is the stored form of "all customers", so it becomes SelectAllItems rather
            ' than a code. Each assignment to EditValue raises CbxTerceroI_EditValueChanged, which
            ' strips those codes from the exclusion combo; at that point the exclusion combo is
            ' still empty.
            For Each i In CodTercero.Incluye
                If i.ToString <> "0" Then
                    ListIncluye.Add(i.ToString)
                    CbxTerceroI.EditValue = ListIncluye
                Else
                    CbxTerceroI.SelectAllItems()
                End If
            Next


            ' A 0 in the exclusion list marks "none excluded", so it is skipped. For example, [0]
            ' leaves listExcluye empty.
            For Each item In CodTercero.Excluye
                If item.ToString <> "0" Then
                    listExcluye.Add(item.ToString)
                End If
            Next

            ' This assignment runs after the include side is filled, and it raises
            ' QuitarSeleccionados("Excluye"), which removes any excluded code that is also in the
            ' include combo.
            CbxTerceroE.EditValue = listExcluye

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Restores one product line of a promotion. TipoPromo decides which code box receives Codigo:
    ''' "P" or "S" go to the product box, "C" goes to the category box, and any other value goes to
    ''' the brand box.
    ''' </summary>
    Private Sub SetProductosPromociones(producto As PrecioPromoConfig)
        cbxTipo.ValordelControl = producto.TipoPromo
        If producto.TipoPromo = "P" Or producto.TipoPromo = "S" Then
            txbSubProducto.ValordelControl = producto.Codigo
        ElseIf producto.TipoPromo = "C" Then
            txbSubCategoria.ValordelControl = producto.Codigo
        Else
            txbSubMarca.ValordelControl = producto.Codigo
        End If
        cbxPresentacion.ValordelControl = producto.Presenta
        ' A Presenta of 0 means no presentation is set, which matches the 0 that
        ' GetProductosPorPromocion writes when the box is unchecked.
        chbPresentacion.IsChecked = producto.Presenta <> 0
        chbPromoXcantidad.IsChecked = producto.PorCantidad
        txbDesde.ValordelControl = producto.CantMin
        txbHasta.ValordelControl = producto.CantMax
        txbDescuento.ValordelControl = producto.Porcentaje
    End Sub
    Private Sub SetImpuestoCondicionado(tipoIvaCondicionado As TipoIvaCondicionado)
        ' An office of "T" is shown as 0. For example, Oficina "T" yields 0, while "12" is shown
        ' unchanged.
        txbOficina.ValordelControl = IIf(tipoIvaCondicionado.Oficina = "T", 0, tipoIvaCondicionado.Oficina)
        txbNombrePromocion.ValordelControl = tipoIvaCondicionado.Descripcion
        cbxFormaAplica.ValordelControl = tipoIvaCondicionado.FormaAplica
        chbFacturaElectronica.IsChecked = tipoIvaCondicionado.SoloFactElect
        txbFechaInicio.ValordelControl = tipoIvaCondicionado.FechaDesde
        txbFechaFin.ValordelControl = tipoIvaCondicionado.FechaHasta
        cbxEstadoPromocion.ValordelControl = tipoIvaCondicionado.Vigente
    End Sub

    Private Sub SetImpuestoCondicionadoConfiguracion(tipoIvaCondicionadoConfiguracion As TipoIvaCondicionadoConfiguracion)
        cbxTipo.ValordelControl = tipoIvaCondicionadoConfiguracion.TipoProd
        ' As in SetProductosPromociones, the box is checked when Presenta is not 0.
        chbPresentacion.IsChecked = tipoIvaCondicionadoConfiguracion.Presenta <> 0
        cbxPresentacion.ValordelControl = tipoIvaCondicionadoConfiguracion.Presenta
        chbPromoXcantidad.IsChecked = tipoIvaCondicionadoConfiguracion.PorCantidad
        txbDesde.ValordelControl = tipoIvaCondicionadoConfiguracion.CantMin
        txbHasta.ValordelControl = tipoIvaCondicionadoConfiguracion.CantMax
        txbImpuestoAplica.ValordelControl = tipoIvaCondicionadoConfiguracion.CodIva
    End Sub
    ''' <summary>
    ''' Loads the selected grid row into the form as a tax rule or as a promotion, depending on the
    ''' mode. Delete is enabled only after a row has been loaded.
    ''' </summary>
    Private Sub gridListaPromocion_SeleccionaItem(sender As Object, e As EventArgs)
        If IsNothing(gridListaPromocion.ItemSeleccionado) Then Exit Sub

        If TipoMenu = "impuesto" Then
            TipoIvaActual = gridListaPromocion.ItemSeleccionado
            SetImpuestoCondicionado(TipoIvaActual)
        Else

            PromocionActual = gridListaPromocion.ItemSeleccionado
            SetPromociones(PromocionActual)
        End If


        BtnEliminarPromocion.IsEnabled = True
    End Sub


    ''' <summary>
    ''' Writes the header controls back into PromocionActual and stamps the user, the working date
    ''' and the terminal on every call. If building the customer JSON throws, the exception is
    ''' swallowed and TerceroIncluye keeps its previous value.
    ''' </summary>
    Private Function GetPromocion() As PrecioPromocion

        PromocionActual.NombrePromo = txbNombrePromocion.ValordelControl
        PromocionActual.IncluyeIva = chbIvaIncluido.IsChecked
        PromocionActual.FechaIni = txbFechaInicio.ValordelControl
        PromocionActual.FechaFin = txbFechaFin.ValordelControl
        PromocionActual.UsuarioCrea = Parametros.UsuarioIngreso.Login
        PromocionActual.FechaCrea = Parametros.FechaTrabajo
        PromocionActual.TerminalCrea = Parametros.UsuarioIngreso.Terminal
        PromocionActual.Vigente = cbxEstadoPromocion.ValordelControl
        PromocionActual.Oficina = txbOficina.ValordelControl

        Try
            Dim LstCodProductosI As New List(Of String)
            Dim LstCodProductosE As New List(Of String)

            If Not IsNothing(CbxTerceroI.EditValue) Then
                For Each cod In CbxTerceroI.EditValue
                    LstCodProductosI.Add(cod)
                Next
                ' Selecting every customer is stored as the single entry 0. For example, with 5
                ' entries in ListaTerceros and all 5 selected, the list becomes {"0"}.
                If CbxTerceroI.SelectedItems.Count = ListaTerceros.Count Then
                    LstCodProductosI = New List(Of String) From {0}
                End If

            End If

            If Not IsNothing(CbxTerceroE.EditValue) Then
                For Each cod In CbxTerceroE.EditValue
                    LstCodProductosE.Add(cod)
                Next

                ' With an EditValue present but nothing selected, the exclusion is stored as
                ' {"0"}, which SetPromociones reads back as an empty exclusion.
                If CbxTerceroE.SelectedItems.Count = 0 Then
                    LstCodProductosE = New List(Of String) From {0}
                End If

            End If
            ' Produces JSON of the form {"incluye":[...],"excluye":[...]}. The lowercase names are
            ' the ones SetPromociones deserializes into TerceroIncluye.
            Dim idts = New With {.incluye = IIf(LstCodProductosI.Count > 0, LstCodProductosI, LstCodProductosI), .excluye = IIf(LstCodProductosE.Count > 0, LstCodProductosE, LstCodProductosE)}
            Dim codTerceroI As String = Newtonsoft.Json.JsonConvert.SerializeObject(idts)

            PromocionActual.TerceroIncluye = codTerceroI
        Catch ex As Exception

        End Try
        Return PromocionActual
    End Function


    ''' <summary>
    ''' Checks the name and the office box before saving. Both checks run with no early exit, so
    ''' both boxes can be flagged at once. The mode then picks the save routine.
    ''' </summary>
    Private Sub BtnAgregarPromocion_Click(sender As Object, e As RoutedEventArgs)

        Dim hayError As Boolean
        If String.IsNullOrWhiteSpace(txbNombrePromocion.ValordelControl) Then
            txbNombrePromocion.TieneErrorControl = True
            hayError = True
        End If

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            hayError = True
        End If

        If hayError = False Then
            If TipoMenu = "impuesto" Then
                AgregarTipoIvaCondicionado()
            Else
                AgregarPromocion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the header controls into TipoIvaActual. Unlike GetPromocion, it stamps modification
    ''' fields with the current clock time rather than Parametros.FechaTrabajo.
    ''' </summary>
    Private Function GetTipoIvaCondicionado() As TipoIvaCondicionado
        TipoIvaActual.Descripcion = txbNombrePromocion.ValordelControl
        TipoIvaActual.Oficina = txbOficina.ValordelControl
        TipoIvaActual.FormaAplica = cbxFormaAplica.ValordelControl
        TipoIvaActual.SoloFactElect = chbFacturaElectronica.IsChecked
        TipoIvaActual.FechaDesde = txbFechaInicio.ValordelControl
        TipoIvaActual.FechaHasta = txbFechaFin.ValordelControl
        TipoIvaActual.Vigente = cbxEstadoPromocion.ValordelControl
        TipoIvaActual.UsuarioMod = Parametros.UsuarioIngreso.Login
        TipoIvaActual.FechaMod = Date.Now
        TipoIvaActual.TerminalMod = Parametros.UsuarioIngreso.Terminal
        Return TipoIvaActual
    End Function

    ''' <summary>
    ''' Starts a new tax rule with these defaults: the logged-in office, "F" for FormaAplica, both
    ''' dates on the working date, and an active state. Delete is disabled because no stored record
    ''' is loaded.
    ''' </summary>
    Private Sub LimpiarTipoIva()
        TipoIvaActual = New TipoIvaCondicionado
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbNombrePromocion.ValordelControl = Nothing
        cbxFormaAplica.ValordelControl = "F"
        chbFacturaElectronica.IsChecked = False
        txbFechaInicio.ValordelControl = Parametros.FechaTrabajo
        txbFechaFin.ValordelControl = Parametros.FechaTrabajo
        cbxEstadoPromocion.ValordelControl = 1
        BtnEliminarPromocion.IsEnabled = False
    End Sub

    ''' <summary>
    ''' The selected grid row supplies CodPromocion, so a promotion must be selected before this is
    ''' called. DescTipo and the source box both follow the type code.
    ''' </summary>
    Private Function GetProductosPorPromocion() As PrecioPromoConfig
        Dim promocion As PrecioPromocion = gridListaPromocion.ItemSeleccionado
        ProductoPorPromoActual.TipoPromo = cbxTipo.ValordelControl
        ProductoPorPromoActual.CodPromocion = promocion.Secuencial
        Select Case ProductoPorPromoActual.TipoPromo
            Case "P"
                ProductoPorPromoActual.DescTipo = "Producto"
                ProductoPorPromoActual.Codigo = txbSubProducto.ValordelControl
            Case "S"
                ProductoPorPromoActual.DescTipo = "Servicio"
                ProductoPorPromoActual.Codigo = txbSubProducto.ValordelControl
            Case "C"
                ProductoPorPromoActual.DescTipo = "Categoria"
                ProductoPorPromoActual.Codigo = txbSubCategoria.ValordelControl
            Case "M"
                ProductoPorPromoActual.DescTipo = "Marca"
                ProductoPorPromoActual.Codigo = txbSubMarca.ValordelControl
        End Select

        ' An unchecked presentation box stores 0, and an unchecked quantity box stores 0 for both
        ' limits. The saved line therefore never keeps values that are hidden behind disabled
        ' controls.
        If chbPresentacion.IsChecked Then
            ProductoPorPromoActual.Presenta = cbxPresentacion.ValordelControl
        Else
            ProductoPorPromoActual.Presenta = 0
        End If
        ProductoPorPromoActual.PorCantidad = chbPromoXcantidad.IsChecked
        ProductoPorPromoActual.Porcentaje = txbDescuento.ValordelControl
        If chbPromoXcantidad.IsChecked Then
            ProductoPorPromoActual.CantMin = txbDesde.ValordelControl
            ProductoPorPromoActual.CantMax = txbHasta.ValordelControl
        Else
            ProductoPorPromoActual.CantMin = 0
            ProductoPorPromoActual.CantMax = 0
        End If
        Return ProductoPorPromoActual
    End Function

    ''' <summary>
    ''' Resets the product-line editor to type "P" with both quantity limits at 1. The new
    ''' PrecioPromoConfig replaces the shared ProductoPorPromoActual.
    ''' </summary>
    Private Sub LimpiarProductoPromo()
        ProductoPorPromoActual = New PrecioPromoConfig
        cbxTipo.ValordelControl = "P"
        txbSubProducto.ValordelControl = Nothing
        txbSubCategoria.ValordelControl = Nothing
        txbSubMarca.ValordelControl = Nothing
        chbPresentacion.IsChecked = False
        chbPromoXcantidad.IsChecked = False
        txbDesde.ValordelControl = 1
        txbHasta.ValordelControl = 1
        txbDescuento.ValordelControl = Nothing
        BtnEliminarProdPromo.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Resets the tax configuration editor and sets the badge that counts selected items back to 0.
    ''' </summary>
    Private Sub LimpiarConfiguracionTipoIva()
        TipoIvaConfiguracionActual = New TipoIvaCondicionadoConfiguracion
        cbxTipo.ValordelControl = "P"
        chbPromoXcantidad.IsChecked = False
        txbDesde.ValordelControl = 1
        txbHasta.ValordelControl = 1
        txbImpuestoAplica.ValordelControl = Nothing
        bdgSeleccionados.Badge = 0
        BtnEliminarProdPromo.IsEnabled = False
    End Sub


    ''' <summary>
    ''' Builds a new configuration for one selected item instead of filling
    ''' TipoIvaConfiguracionActual. The caller passes the tax rule key and an item whose runtime
    ''' type must match cbxTipo: Producto for "P" or "S", Categorias for "C", Marcas for "M". For
    ''' any other type, Codigo keeps its default.
    ''' </summary>
    Private Function GetConfiguracionTipoIva(item As Object, tipoIva As Integer) As TipoIvaCondicionadoConfiguracion

        Dim TipoIvaCondicionConfi As New TipoIvaCondicionadoConfiguracion() With {
            .TipoIvaCond = tipoIva,
            .TipoProd = cbxTipo.ValordelControl,
            .PorCantidad = chbPromoXcantidad.IsChecked,
            .CodIva = txbImpuestoAplica.ValordelControl,
            .FechaMod = Date.Now,
            .UsuarioMod = Parametros.UsuarioIngreso.Login,
            .TerminalMod = Parametros.UsuarioIngreso.Terminal
            }

        If chbPromoXcantidad.IsChecked Then
            TipoIvaCondicionConfi.CantMin = txbDesde.ValordelControl
            TipoIvaCondicionConfi.CantMax = txbHasta.ValordelControl
        Else
            TipoIvaCondicionConfi.CantMin = 0
            TipoIvaCondicionConfi.CantMax = 0
        End If


        If cbxTipo.ValordelControl = "P" Or cbxTipo.ValordelControl = "S" Then
            Dim prod As Producto = item
            TipoIvaCondicionConfi.Codigo = prod.Codigo
        ElseIf cbxTipo.ValordelControl = "C" Then
            Dim cat As Categorias = item
            TipoIvaCondicionConfi.Codigo = cat.CodigoCategoria
        ElseIf cbxTipo.ValordelControl = "M" Then
            Dim marca As Marcas = item
            ' The brand code is converted with CInt before it is stored as Codigo.
            TipoIvaCondicionConfi.Codigo = CInt(marca.CodigoMarca)
        End If

        Return TipoIvaCondicionConfi
    End Function

    ''' <summary>
    ''' The first branch swaps which code box is visible, relabels the product box, and points it at
    ''' the product or service list. Presentation stays enabled only for products and services.
    ''' </summary>
    Private Sub cbxTipo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If TipoMenu IsNot "impuesto" Then
            Select Case cbxTipo.ValordelControl
                Case "P"
                    txbSubProducto.TextoLabel = "Producto:"
                    txbSubProducto.Visibility = Visibility.Visible
                    txbSubCategoria.Visibility = Visibility.Collapsed
                    txbSubMarca.Visibility = Visibility.Collapsed
                    chbPresentacion.IsEnabled = True
                    txbSubProducto.ListaDatos = ListaProductos
                Case "S"
                    txbSubProducto.TextoLabel = "Servicio:"
                    txbSubProducto.Visibility = Visibility.Visible
                    txbSubCategoria.Visibility = Visibility.Collapsed
                    txbSubMarca.Visibility = Visibility.Collapsed
                    chbPresentacion.IsEnabled = True
                    txbSubProducto.ListaDatos = ListaServicios
                Case "C"
                    txbSubProducto.TextoLabel = "Categoria:"
                    txbSubCategoria.Visibility = Visibility.Visible
                    txbSubProducto.Visibility = Visibility.Collapsed
                    txbSubMarca.Visibility = Visibility.Collapsed
                    chbPresentacion.IsEnabled = False
                Case "M"
                    txbSubProducto.TextoLabel = "Marca:"
                    txbSubMarca.Visibility = Visibility.Visible
                    txbSubProducto.Visibility = Visibility.Collapsed
                    txbSubCategoria.Visibility = Visibility.Collapsed
                    chbPresentacion.IsEnabled = False
            End Select
        Else
            ' The other branch starts a new ListaSeleccionados whose element type matches the
            ' chosen kind and clears the badge count, so items of an earlier kind are dropped.
            Select Case cbxTipo.ValordelControl
                Case "P"
                    ListaSeleccionados = New List(Of Producto)
                Case "S"
                    ListaSeleccionados = New List(Of Producto)
                Case "C"
                    ListaSeleccionados = New List(Of Categorias)
                Case "M"
                    ListaSeleccionados = New List(Of Marcas)
            End Select
            bdgSeleccionados.Badge = 0

        End If
    End Sub

    Private Sub chbPromoXcantidad_Checked(sender As Object, e As RoutedEventArgs)
        If chbPromoXcantidad.IsChecked Then
            txbDesde.IsEnabled = True
            txbHasta.IsEnabled = True
        Else
            txbDesde.IsEnabled = False
            txbHasta.IsEnabled = False
        End If
    End Sub

    Private Sub chbPresentacion_Checked(sender As Object, e As RoutedEventArgs)
        cbxPresentacion.IsEnabled = chbPresentacion.IsChecked
    End Sub
    Private Sub txbNombrePromocion_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter jumps to the include combo only while the customer panel is visible. Otherwise the key
    ''' is left for default handling.
    ''' </summary>
    Private Sub txbOficina_PresionaTecla(sender As Object, e As KeyEventArgs)
        If pnlDatosClientes.Visibility = Visibility.Visible Then
            If e.Key = Key.Enter Then
                e.Handled = True
                CbxTerceroI.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter on an empty include combo selects every customer. Ocupado is cleared first so
    ''' that the change this causes goes through QuitarSeleccionados and empties the exclusion
    ''' combo.
    ''' </summary>
    Private Sub CbxTerceroI_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If CbxTerceroI.SelectedItems.Count = 0 Then
                Ocupado = False
                CbxTerceroI.SelectAllItems()
                CbxTerceroI.ShowPopup()
            Else
                CbxTerceroE.Focus()
            End If
        End If
    End Sub
    Private Sub CbxTerceroE_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' The exclusion combo is auto-filled with everyone only when both combos are empty.
            ' Otherwise Enter moves focus to the state combo.
            If CbxTerceroE.SelectedItems.Count = 0 And CbxTerceroI.SelectedItems.Count = 0 Then
                Ocupado = False
                CbxTerceroE.SelectAllItems()
                CbxTerceroE.ShowPopup()
            Else
                cbxEstadoPromocion.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the two customer combos disjoint by removing from the other combo the codes of the
    ''' combo that just changed. For example, with include {3,7} and exclude {7,9}, "Incluye" leaves
    ''' exclude as {9}.
    ''' </summary>
    Private Sub QuitarSeleccionados(Accion As String)
        If Not Ocupado Then

            ' Setting the other combo's EditValue raises that combo's EditValueChanged, which
            ' calls back into this method. Ocupado makes the nested call return at once, so the
            ' two combos do not keep rewriting each other.
            Ocupado = True
            Dim LstCodProductosI As New List(Of Long)
            Dim LstCodProductosE As New List(Of Long)

            If Not IsNothing(CbxTerceroI.EditValue) Then
                LstCodProductosI = CType(CbxTerceroI.EditValue, IEnumerable).Cast(Of Long).ToList()

            End If
            If Not IsNothing(CbxTerceroE.EditValue) Then
                LstCodProductosE = CType(CbxTerceroE.EditValue, IEnumerable).Cast(Of Long).ToList()
            End If

            If Accion = "Incluye" Then
                For Each cod In LstCodProductosI
                    LstCodProductosE.Remove(cod)
                Next
                CbxTerceroE.EditValue = LstCodProductosE
            End If

            If Accion = "Excluye" Then
                For Each cod In LstCodProductosE
                    LstCodProductosI.Remove(cod)
                Next
                CbxTerceroI.EditValue = LstCodProductosI

            End If


            Ocupado = False

        End If


    End Sub

    ''' <summary>
    ''' Any exception from QuitarSeleccionados, such as an EditValue whose items do not cast to
    ''' Long, is swallowed here and in the include handler below.
    ''' </summary>
    Private Sub CbxTerceroE_EditValueChanged(sender As Object, e As EditValueChangedEventArgs)
        Try
            QuitarSeleccionados("Excluye")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CbxTerceroI_EditValueChanged(sender As Object, e As EditValueChangedEventArgs)
        Try
            QuitarSeleccionados("Incluye")
        Catch ex As Exception

        End Try
    End Sub
End Class
