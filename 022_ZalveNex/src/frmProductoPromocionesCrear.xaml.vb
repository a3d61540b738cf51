' Defines a WPF user control whose two grids show either price promotions or conditioned VAT-type
' configurations, depending on the TipoMenu string. One grid lists the headers; the other lists
' the items or configuration lines under them. Both grid builders read TipoMenu each time they
' run, so it must be set before they are called. The constructor only initializes the XAML; the
' icons, the grids and the filtering of the cached configuration list run in separate methods.
' Caller-set mode, current selections and cached lookup lists are kept in instance fields shared
' by these methods.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmProductoPromocionesCrear : Inherits UserControl : Implements VelraRo.IObserver

    ''' <summary>
    ''' The date is turned into a short date string and then implicitly converted back to Date,
    ''' which drops the time of day and parses using the current culture. It is read once when the
    ''' control is constructed, so Parametros.OficinaIngreso must already be set by then.
    ''' </summary>
    Readonly FechaVentas As Date = Parametros.OficinaIngreso.FechaVentas.ToShortDateString
    ''' <summary>
    ''' Only the exact value "impuesto" selects the VAT layout in both grid builders. Any other
    ''' value, including Nothing, selects the promotion layout.
    ''' </summary>
    Public Property TipoMenu As String
    ''' <summary>
    ''' Starts as a fresh instance, not Nothing, so its members can be read before any row has been
    ''' picked.
    ''' </summary>
    Private PromocionActual As New PrecioPromocion
    Private ProductoPorPromoActual As New PrecioPromoConfig
    Private TipoIvaActual As New TipoIvaCondicionado
    Private TipoIvaConfiguracionActual As New TipoIvaCondicionadoConfiguracion
    Private cargoForm As Boolean
    Private ListaPromociones As New List(Of PrecioPromocion)
    Private ListaProductos As New List(Of Producto)
    Private ListaServicios As New List(Of Producto)
    Private ListaCategorias As New List(Of Categorias)
    Private ListaMarcas As New List(Of Marcas)
    Private ListaTerceros As New List(Of BelneLio.Cliente)
    ''' <summary>
    ''' Every cached list starts empty rather than Nothing, so Count checks such as the one in
    ''' FiltrarConfiguracionesTipoIva need no null test.
    ''' </summary>
    Private ListaConfiguracionesTipoIva As New List(Of TipoIvaCondicionadoConfiguracion)
    Private ListaSeleccionados
    Private Ocupado As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The icons load as relative pack URIs from the AlbeNor assembly. The files must be
    ''' compiled there as resources, or the images stay blank.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

#Region "*** Crear Grilla***"
    ''' <summary>
    ''' Builds the header grid's column set in display order. With "impuesto" this gives 7 columns:
    ''' Número, Descripcion, Fecha Inicio, Fecha Fin, Vigente, Usuario, Terminal. Otherwise it gives
    ''' 8 columns, with Nombre de la Promocion in place of Descripcion and Incluye IVA inserted
    ''' before Vigente. Each Dato string must match a property name on the bound rows.
    ''' </summary>
    Private Sub CrearGrillaListaPromocion()
        Dim lc As New ListaColumnaGrilla
        lc.Add(New ColumnaGrilla With {.Dato = "Secuencial",
            .Titulo = "Número",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        ' The two modes bind to different property names for the same headings. VAT rows supply
        ' FechaDesde/FechaHasta, while promotion rows supply FechaIni/FechaFin.
        If TipoMenu = "impuesto" Then
            lc.Add(New ColumnaGrilla With {.Dato = "Descripcion",
            .Titulo = "Descripcion",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
            })
            lc.Add(New ColumnaGrilla With {.Dato = "FechaDesde",
            .Titulo = "Fecha Inicio",
            .TipoDato = TipoDatoGrilla.Fecha,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
            lc.Add(New ColumnaGrilla With {.Dato = "FechaHasta",
            .Titulo = "Fecha Fin",
            .TipoDato = TipoDatoGrilla.Fecha,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        Else
            lc.Add(New ColumnaGrilla With {.Dato = "NombrePromo",
            .Titulo = "Nombre de la Promocion",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
            })
            lc.Add(New ColumnaGrilla With {.Dato = "FechaIni",
            .Titulo = "Fecha Inicio",
            .TipoDato = TipoDatoGrilla.Fecha,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
            lc.Add(New ColumnaGrilla With {.Dato = "FechaFin",
            .Titulo = "Fecha Fin",
            .TipoDato = TipoDatoGrilla.Fecha,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
            lc.Add(New ColumnaGrilla With {.Dato = "IncluyeIva",
            .Titulo = "Incluye IVA",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        End If

        ' Vigente sits between the two mode-specific blocks, so its position is the same relative
        ' to the date columns in both layouts.
        lc.Add(New ColumnaGrilla With {.Dato = "Vigente",
            .Titulo = "Vigente",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        ' The audit columns follow the same split. VAT rows show the modifying user and terminal
        ' (UsuarioMod/TerminalMod), while promotion rows show the creating ones
        ' (UsuarioCrea/TerminalCrea).
        If TipoMenu = "impuesto" Then
            lc.Add(New ColumnaGrilla With {.Dato = "UsuarioMod",
            .Titulo = "Usuario",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
            })
            lc.Add(New ColumnaGrilla With {.Dato = "TerminalMod",
            .Titulo = "Terminal",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
            })
        Else
            lc.Add(New ColumnaGrilla With {.Dato = "UsuarioCrea",
            .Titulo = "Usuario",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
            lc.Add(New ColumnaGrilla With {.Dato = "TerminalCrea",
           .Titulo = "Terminal",
           .TipoDato = TipoDatoGrilla.Texto,
           .AlineacionHeader = HorizontalAlignment.Center,
           .Alineacion = HorizontalAlignment.Center
           })
        End If

        ' Assigning a new ListaColumnaGrilla replaces the whole column set. Calling this again
        ' after TipoMenu changes rebuilds the layout instead of appending to it.
        gridListaPromocion.Columnas = lc
    End Sub
    ''' <summary>
    ''' Builds the detail grid's columns. "impuesto" gives 8 columns: Tipo, Nombre Tipo, Codigo,
    ''' Descripcion, Cod.Iva, Nombre Iva, Desde, Hasta. Any other value gives 9: Tipo, Nombre Tipo,
    ''' Codigo, Descripcion, Presenta, Porcentaje, Por Cant., Desde, Hasta.
    ''' </summary>
    Private Sub CrearGrillaListaProductoPromocion()
        Dim lc As New ListaColumnaGrilla
        If TipoMenu = "impuesto" Then
            ' TipoIvaCond is the same property FiltrarConfiguracionesTipoIva matches on, so
            ' filtered rows show their group number here.
            lc.Add(New ColumnaGrilla With {.Dato = "TipoIvaCond",
            .Titulo = "Tipo",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        Else
            ' In promotion mode the type is shown as text, whereas the VAT-mode type column above
            ' is numeric.
            lc.Add(New ColumnaGrilla With {.Dato = "TipoPromo",
            .Titulo = "Tipo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        End If

        lc.Add(New ColumnaGrilla With {.Dato = "DescTipo",
            .Titulo = "Nombre Tipo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
            })
        lc.Add(New ColumnaGrilla With {.Dato = "Codigo",
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        lc.Add(New ColumnaGrilla With {.Dato = "Descripcion",
            .Titulo = "Descripcion",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
            })
        If TipoMenu = "impuesto" Then
            lc.Add(New ColumnaGrilla With {.Dato = "CodIva",
            .Titulo = "Cod.Iva",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
            lc.Add(New ColumnaGrilla With {.Dato = "DescTipoIva",
            .Titulo = "Nombre Iva",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
            })
        Else
            lc.Add(New ColumnaGrilla With {.Dato = "Presenta",
            .Titulo = "Presenta",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })

            ' The format gives two decimals with group separators. For example, 1234.5 shows as
            ' 1,234.50 under a culture that uses comma grouping.
            lc.Add(New ColumnaGrilla With {.Dato = "Porcentaje",
            .Titulo = "Porcentaje",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center,
            .FormatoDato = "##,##0.00"
            })
            lc.Add(New ColumnaGrilla With {.Dato = "PorCantidad",
            .Titulo = "Por Cant.",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
            })
        End If

        ' The Desde/Hasta range columns and their two-decimal format are shared by both modes.
        lc.Add(New ColumnaGrilla With {.Dato = "CantMin",
            .Titulo = "Desde",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center,
            .FormatoDato = "##,##0.00"
            })
        lc.Add(New ColumnaGrilla With {.Dato = "CantMax",
            .Titulo = "Hasta",
            .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center,
            .FormatoDato = "##,##0.00"
            })

        gridListaProductoPromocion.Columnas = lc
    End Sub
#End Region
    ''' <summary>
    ''' Shows in the detail grid only the cached configurations whose TipoIvaCond equals tipoIva.
    ''' For example, with cached groups 1, 1 and 2, passing 1 shows two rows and passing 3 clears
    ''' the grid.
    ''' </summary>
    Private Sub FiltrarConfiguracionesTipoIva(ByVal tipoIva As Integer)
        ' When the cache is empty the grid is left untouched, so rows shown earlier stay visible.
        ' It is not cleared as it is in the no-match case below.
        If ListaConfiguracionesTipoIva.Count > 0 Then
            ' ToList builds a separate list for the grid, so what the grid holds is not the cached
            ' ListaConfiguracionesTipoIva itself.
            Dim lista = ListaConfiguracionesTipoIva.Where(Function(a) a.TipoIvaCond = tipoIva).ToList
            If lista.Count > 0 Then
                gridListaProductoPromocion.Datos = lista
            Else
                ' Nothing rather than an empty list is assigned when no configuration matches.
                gridListaProductoPromocion.Datos = Nothing
            End If
        End If
    End Sub
End Class
