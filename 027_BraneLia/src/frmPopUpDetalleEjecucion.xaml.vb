Imports System.Windows
Imports System.Windows.Media.Imaging
Imports GarroRa
Imports AlbeNor
Imports DevExpress.Xpf.Grid
Imports DevExpress.Data

''' <summary>
''' Pop-up listing the documents behind one clicked execution column. Set every property before the
''' control loads, because the loaded handler reads them only once.
''' </summary>
Public Class frmPopUpDetalleEjecucion

    ' La columna pulsada: una etapa de recaudo/pagos o una columna de traslados.
    Public Property Etapa As EtapaEjecucion
    Public Property CtaPto As String
    Public Property NombreCuenta As String
    Public Property Area As Integer
    Public Property NombreArea As String
    Public Property EsIngreso As Boolean
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date
    Public Property SituacionFondos As String
    Public Property UnidadID As Short

    ''' <summary>
    ''' Holds only rows whose resolved Valor is nonzero, as returned by ResolverValores.
    ''' </summary>
    Private ListaDetalle As New List(Of EjecucionPresupuestalDetalle)
    ''' <summary>
    ''' Set when the first load starts, so later Loaded events skip setup and the query.
    ''' </summary>
    Private cargoForm As Boolean
    ' ----------------------------------------------------------------------------------
    Private Function ArmarSubtitulo() As String
        Dim subt As String = String.Format("Rubro {0} - {1}", CtaPto, NombreCuenta)
        ' Area 0 or a blank area name leaves the area out; a blank funding situation is likewise
        ' omitted below.
        If Area > 0 AndAlso Not String.IsNullOrWhiteSpace(NombreArea) Then
            subt &= String.Format("   |   Área: {0}", NombreArea)
        End If
        subt &= String.Format("   |   Del {0:dd/MM/yyyy} al {1:dd/MM/yyyy}", FechaDesde, FechaHasta)
        If Not String.IsNullOrWhiteSpace(SituacionFondos) Then
            subt &= String.Format("   |   {0}", SituacionFondos)
        End If
        Return subt
    End Function
    ' ----------------------------------------------------------------------------------
    Private Sub CargarImagenesFormulario()
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ' ----------------------------------------------------------------------------------
    Private Sub CrearColumnasGrilla()
        Dim colums As New ListaColumnaGrilla
        ' Las de detalle (documento) van a la izquierda; los datos numéricos —el valor
        ' que compone la columna seleccionada y, luego, el sumamos total— van
        ' oportunamente a la derecha.
        colums.Add(New ColumnaGrilla With {.Dato = "NumeroDocumentoVigencia", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100, .Alineacion = Windows.HorizontalAlignment.Center, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "NombreTipoDoc", .Titulo = "Tipo de Documento", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 220, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .Ancho = 90, .Alineacion = Windows.HorizontalAlignment.Center, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "NumContrato", .Titulo = "Contrato", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "NombreFuente", .Titulo = "Fuente", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 160, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "NombreArea", .Titulo = "Área", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        colums.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ' .Valor es el valor de la columna que se pulsó (ya resuelto en ResolverValores).
        colums.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 140, .Alineacion = Windows.HorizontalAlignment.Right, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        grillaDetalle.Columnas = colums
        ' Footer total under the Valor column, shown as currency with two decimals in the current
        ' culture's format.
        Dim sumas As New GridSummaryItem With {.FieldName = "Valor", .SummaryType = SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Valor"}
        grillaDetalle.AgregarSumasTotalesAgrid(New List(Of DevExpress.Xpf.Grid.GridSummaryItem) From {sumas})
    End Sub
    ' ----------------------------------------------------------------------------------
    ' El enlace da .ValorC y .ValorD brutos; la columna sobre la que se hace el detalle
    ' determina cuál es el valor. Además, se deja .Valor ya resuelto para la grilla.
    Private Function ResolverValores(detalle As List(Of EjecucionPresupuestalDetalle)) As List(Of EjecucionPresupuestalDetalle)
        Dim toTable As New List(Of EjecucionPresupuestalDetalle)
        If detalle Is Nothing Then Return toTable
        For Each dt In detalle
            ' EsIngreso swaps which raw amount counts as vIng and which as vGas: income accounts
            ' take vIng from ValorD, expense accounts from ValorC.
            Dim vIng As Decimal = If(EsIngreso, dt.ValorD, dt.ValorC)
            Dim vGas As Decimal = If(EsIngreso, dt.ValorC, dt.ValorD)
            If EtapaEjecucionHelper.EsTraslado(dt.IDSysTipo) Then
                ' Para un traslado, el valor de la columna es positivo en el destino
                ' (la columna Rubro desde el crédito, la Fuente desde el contracrédito)
                ' y negativo en el origen.
                dt.Valor = If(Etapa = EtapaEjecucion.Rubro, vGas, vIng)
            Else
                ' Non-transfer rows take vIng times the type's sign; for example vIng 1,000 with a
                ' sign of -1 gives Valor -1,000.
                dt.Valor = vIng * EtapaEjecucionHelper.SignoDe(dt.IDSysTipo)
            End If
            ' Rows that resolve to zero are dropped; if every row drops, the empty-list message
            ' still appears.
            If dt.Valor <> 0 Then toTable.Add(dt)
        Next
        Return toTable
    End Function
    ' ----------------------------------------------------------------------------------
    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ' ----------------------------------------------------------------------------------
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If cargoForm Then Return 'porque se dispara cada vez que tengo cualquier tipo de alerta
        cargoForm = True
        CargarImagenesFormulario()
        CrearColumnasGrilla()
        lbEncabezado.Text = String.Format("Detalle de {0}", EtapaEjecucionHelper.NombreDe(Etapa))
        lbRubro.Text = ArmarSubtitulo()
        PeldenixCargando.SetCargando(Me, "Consultando Movimientos...")
        Await CargarDetalle()
        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
    End Sub
    ' ----------------------------------------------------------------------------------
    ' Trae el detalle de la columna pulsada: las clases-tipo que la componen —para
    ' Traslados, ambas columnas que tocan el rubro—, ceñido a la situación y a la
    ' unidad que se venían consultando. Después se resuelven los valores.
    Private Async Function CargarDetalle() As Task
        ' A stage with no types makes no query, leaves the grid empty and shows no message.
        Dim tipos = EtapaEjecucionHelper.TiposDeEtapa(Etapa)
        If tipos.Count = 0 Then Return
        ' The API call runs on a pool thread so the window stays responsive; the await resumes on
        ' the UI thread, where the grid and messages are touched.
        Dim Task_traerDetalle = Task.Run(Function() ApiPresupuesto.GetEjecucionPresupuestalDetalle(FechaDesde, FechaHasta,
                                            CtaPto, tipos, Area, SituacionFondos, UnidadID))
        Dim resp = Await Task_traerDetalle
        If resp.Item1.Resultado Then
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultando el Detalle", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            ListaDetalle = ResolverValores(resp.Item2)
            ' The grid is bound before the empty check, so it shows its columns behind the
            ' message.
            grillaDetalle.Datos = ListaDetalle
            If ListaDetalle.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay movimientos que compongan esa columna para el rubro seleccionado.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If
    End Function

End Class
