' Runs the form's one-time initial load: it prepares images and both grids, defaults the three
' date fields to FechaVentas, then awaits each list load in turn while the loading indicator's
' text reports progress. TipoMenu switches the form between two modes. With "impuesto" it loads
' VAT types and conditioned-tax configurations and retitles the grids. Otherwise it loads
' promotions and clients and hides the tax-only controls. Finally it removes the indicator,
' attaches to Observable and sets default type and state.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Newtonsoft.Json
Imports BelneLio
Imports RenraVik
Imports ZalvaBex
Imports VelraRo
Imports ElreNor
Imports DradeNo
Imports AlbeNor
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Bars
Imports MelnoLia


Partial Public Class frmProductoPromocionesCrear
    Inherits UserControl
    Implements IObserver

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire more than once in WPF, so this flag, set only at the very end, keeps the
        ' loading from running again.
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaListaPromocion()
            CrearGrillaListaProductoPromocion()
            txbFechaVentas.ValordelControl = FechaVentas
            txbFechaInicio.ValordelControl = FechaVentas
            txbFechaFin.ValordelControl = FechaVentas

            PeldenixCargando.SetCargando(Me, "Cargando Lista de Oficinas...")
            Await CargarOficinas()
            ' Assigned after the awaited office load, so the office list is filled before the
            ' entry office's code is selected.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            PeldenixCargando.SetText("Cargando Lista de Productos...", Me)
            Await CargarListaProductos()
            PeldenixCargando.SetText("Cargando Lista de Categorias...", Me)
            Await CargarListaCategorias()
            PeldenixCargando.SetText("Cargando Lista de Marcas...", Me)
            Await CargarListaMarcas()
            ' The comparison is exact and case-sensitive; any other value, including an empty one,
            ' takes the promotions branch.
            If TipoMenu = "impuesto" Then
                PeldenixCargando.SetText("Cargando Tipos de Iva...", Me)
                Await CargarTiposIva()
                PeldenixCargando.SetText("Cargando Impuestos Condicionados...", Me)
                Await CargarTipoIvaConfiguraciones()
                Await CargarTipoIvaCondicionado()
                lbProductos.Text = "Configuraciones del Tipo de Iva"
                gridListaPromocion.Titulo = "Tipos de Iva Condicionado"
                gridListaProductoPromocion.Titulo = "Configuraciones de Tipos de Iva"
                ' Tax mode fixes the application form to "F", and hides the sale date, client,
                ' discount, presentation and import controls.
                cbxFormaAplica.ValordelControl = "F"
                txbFechaVentas.Visibility = Visibility.Collapsed
                pnlDatosClientes.Visibility = Visibility.Collapsed
                chbIvaIncluido.Visibility = Visibility.Collapsed
                txbSubProducto.Visibility = Visibility.Collapsed
                chbPresentacion.Visibility = Visibility.Collapsed
                cbxPresentacion.Visibility = Visibility.Collapsed
                txbDescuento.Visibility = Visibility.Collapsed
                btnImportarProductosPromo.Visibility = Visibility.Collapsed
                txbImpuestoAplica.Visibility = Visibility.Visible
                cbxEstadoPromocion.AnchoLabel = New GridLength(90)
                ' The type column takes the remaining width, while the product and presentation
                ' columns shrink to fit their content.
                columnaTipo.Width = New GridLength(1, GridUnitType.Star)
                columnaProducto.Width = New GridLength(1, GridUnitType.Auto)
                columnaPresentacion.Width = New GridLength(1, GridUnitType.Auto)
            Else
                PeldenixCargando.SetText("Cargando Lista de Promociones...", Me)
                Await CargarListaPromociones()
                PeldenixCargando.SetText("Cargando Lista de Clientes...", Me)
                Await CargarClientes()
                cbxFormaAplica.Visibility = Visibility.Collapsed
                chbFacturaElectronica.Visibility = Visibility.Collapsed
                bdgSeleccionados.Visibility = Visibility.Collapsed
            End If

            ' The indicator is removed only after every awaited load for the chosen mode has
            ' finished.
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
            cbxTipo.ValordelControl = "P"
            cbxEstadoPromocion.ValordelControl = "1"

            ' Both third-party selectors start with no value.
            CbxTerceroI.EditValue = Nothing
            CbxTerceroE.EditValue = Nothing
            txbSubCategoria.Visibility = Visibility.Collapsed
            txbSubMarca.Visibility = Visibility.Collapsed

            ' Promotion names are typed in upper case.
            txbNombrePromocion.ConversionTexto = CharacterCasing.Upper
            cargoForm = True
        End If
    End Sub

End Class
