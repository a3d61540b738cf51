' Works out, stores, posts to accounting and voids the monthly depreciation, amortization and
' depletion of fixed assets for the months of the working year. Focusing a month loads its saved
' processes. When there are none, Calcular_Devaluacion fetches the assets and values each one
' through VrDevaluacion; otherwise Cargar_Historico_proceso_Devalua shows the stored values of the
' highest-numbered process. Both paths keep a JSON snapshot that FiltarActivos deserializes and
' filters by FormaPV against the selected tab's opcion, while EsUltProC records which of the two
' row types is on screen. Posting saves a process header and its values, then one accounting
' document per configured office, and links each returned document to the process number; voiding
' marks the header as voided and voids its linked documents.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Grid
Imports Newtonsoft.Json
Imports AlbeNor
Imports ElreNor
Imports PrireNor
Imports VelraRo
Imports BelneLio
Imports Microsoft.VisualBasic.DateAndTime
Imports MelnoLia
Imports DevExpress.XtraReports.UI

Public Class frmCalculaActivoFijo
    ''' <summary>
    ''' Assets fetched for the focused month, carrying the values computed by Calcular_Devaluacion
    ''' in VrDepreCal and VidaUtilCal. Cargar_ActivosDev replaces it only when the API returns rows,
    ''' so an empty reply keeps the previous contents. Contabilizar_Depreciacion builds its
    ''' movements from this list.
    ''' </summary>
    Dim ListaCalActivos As New List(Of CalculaActivoFijo)

    ''' <summary>
    ''' Processes saved for the focused month, as returned by the API. GuardarProceso numbers a new
    ''' run from its highest non-zero SecProc, and BtnImprimeDoc_Click takes its last entry by
    ''' SecProc.
    ''' </summary>
    Dim listaProcesos As New List(Of ActivoProcDev)
    ''' <summary>
    ''' A single header instance that GetProceso overwrites and returns on every header call, so a
    ''' caller sees the fields of the latest call only.
    ''' </summary>
    Dim ProcesoActual As New ActivoProcDev
    ''' <summary>
    ''' Value rows for a process; GetProceso clears and refills this same list each time it runs in
    ''' values mode and returns it.
    ''' </summary>
    Dim VaLoresProceso As New List(Of ActivoProcVal)
    ''' <summary>
    ''' Month number of the working date, read when the control is built. CargarMeses focuses row
    ''' mes - 1 because grid rows are zero-based. The parameter of the same name in VrDevaluacion
    ''' hides this field inside that function.
    ''' </summary>
    ReadOnly mes = Month(Parametros.FechaTrabajo)
    ''' <summary>
    ''' Link record reused for every document in GuardarDocProceso. Each iteration awaits its save
    ''' before overwriting Proceso and Documento.
    ''' </summary>
    Dim DocProceso As New ActivoProcDevDoc
    ''' <summary>
    ''' Accounting document reused for every office in Contabilizar_Depreciacion. Its header fields
    ''' are reassigned and Movimientos is replaced with a new list for each office, so no movements
    ''' carry over.
    ''' </summary>
    Dim DocumentoActual As New Documento
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so the setup runs only once when Loaded is raised
    ''' again.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Keeps GridMeses_EnfocaItem idle until CargarMeses has filled the months grid. CargarMeses
    ''' clears it just before focusing the working month, so that focus change does load the
    ''' processes.
    ''' </summary>
    Dim ocupadoCargando As Boolean = True
    ''' <summary>
    ''' Tag of the selected tab, "1", "2" or "3", matched against FormaPV (1 depreciation, 2
    ''' amortization, 3 depletion). It stays "" until a tab is selected, and it is compared with
    ''' integers through VB's implicit conversion.
    ''' </summary>
    Dim opcion = ""
    ''' <summary>
    ''' Column titles for the month value and the accumulated value. The tab handler sets them, and
    ''' CrearGrillaActivos reads them whenever it rebuilds the columns.
    ''' </summary>
    Dim nombreDep = ""
    Dim nombreDepMes = ""
    ''' <summary>
    ''' "0" while the grid shows freshly computed CalculaActivoFijo rows, "1" while it shows stored
    ''' ActivoProcVal rows of a saved process. The tab handler uses it to choose the snapshot, and
    ''' GetProceso uses it to choose the source list when saving values.
    ''' </summary>
    Dim EsUltProC = ""
    ''' <summary>
    ''' JSON copy of ListaCalActivos taken after calculation. Each FiltarActivos call deserializes a
    ''' fresh list from it, so filtering by tab never touches ListaCalActivos itself.
    ''' </summary>
    Dim ListaJsonCalculaActivos As String
    ''' <summary>
    ''' False until MarcaOpciones has run once, so that first call only sets it and does nothing
    ''' else.
    ''' </summary>
    Dim ocup As Boolean = False

    ''' <summary>
    ''' Stored value rows of the process currently shown; both the totals and the printed list come
    ''' from here.
    ''' </summary>
    Dim ListaUltimosProcesoDep As New List(Of ActivoProcVal)

    ''' <summary>
    ''' JSON copy of ListaUltimosProcesoDep, refreshed only when that list has rows.
    ''' </summary>
    Dim listaJsonUltProceso As String
    ''' <summary>
    ''' Offices with their accounting voucher type and id. ValidarComprobanteOficinas checks it
    ''' before posting, and Contabilizar_Depreciacion creates one document per entry.
    ''' </summary>
    Dim ListaOfiComp As New List(Of ActivoOficinaComp)
    ''' <summary>
    ''' Documents of the latest process, filled by ConsultarUltimosComprobantes for the print
    ''' chooser.
    ''' </summary>
    Dim listaUltDocumentos As List(Of ConsultaActivoComprobante)

    ''' <summary>
    ''' Loads the tab glyphs and button images as relative pack URIs from the icon folder of the
    ''' AlbeNor resource assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        TabItemAmortizacion.Glyph = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Amortiza_32x32.png", UriKind.Relative))

        TabItemAgotamiento.Glyph = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Agota_32x32.png", UriKind.Relative))
        TabItemDepreciacion.Glyph = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Deprecia_32x32.png", UriKind.Relative))
        ImgBtnParametros.Source = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Parametriza_32x32.png", UriKind.Relative))
        ImgBtnCalcular.Source = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Calcular_32x32.png", UriKind.Relative))
        ImgBtnContabilizar.Source = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Recalcular_32x32.png", UriKind.Relative))
        ImgBtnAnularProceso.Source = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Eliminar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.
          BitmapImage(
                      New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/" & "Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Builds the asset grid columns for whichever row type is bound. Computed CalculaActivoFijo
    ''' rows expose Codigo, Devaluacion and VrDepreCal, while stored ActivoProcVal rows expose
    ''' CodAct, VrDevAcum and VrDevCal; filtrarUlt True selects the stored names. The shared columns
    ''' (Sucursal, Nombre, VrHistorico, VrResidual, VidaUtilCal) keep one name for both types.
    ''' </summary>
    Private Sub CrearGrillaActivos(filtrarUlt As Boolean)
        Dim listaColumnas As New ListaColumnaGrilla

        Dim ValidSeleccione As Boolean = False
        If filtrarUlt = True Then
            ValidSeleccione = True
        Else
            ValidSeleccione = False
        End If

        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = "Sucursal",
                .Titulo = "Sucursal",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            })
        ' Asset code column: CodAct for stored rows, Codigo for computed rows.
        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = IIf(ValidSeleccione, "CodAct", "Codigo"),
                .Titulo = "Activo",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            })
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "Nombre",
               .Titulo = "Nombre Activo",
               .TipoDato = TipoDatoGrilla.Texto,
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left,
               .AutoAncho = True
           })

        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = "VrHistorico",
                .Titulo = "Valor Histórico",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = "VrResidual",
                .Titulo = "Valor Residual",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        ' Accumulated value before this month. Its title comes from nombreDepMes, so it shows
        ' whatever the tab handler last set.
        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = IIf(ValidSeleccione, "VrDevAcum", "Devaluacion"),
                .Titulo = nombreDepMes,
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            })

        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = "VidaUtilCal",
                .Titulo = "Vida Útil",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            })

        ' Value for the month being processed, titled from nombreDep.
        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = IIf(ValidSeleccione, "VrDevCal", "VrDepreCal"),
                .Titulo = nombreDep,
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        ' Assigning the whole list replaces the previous columns, so calling this again after a
        ' tab or row-type change leaves no stale bindings.
        Me.GridFunciones.Columnas = listaColumnas
    End Sub


    ''' <summary>
    ''' Two columns for the months grid. Estado is True for a month that already has an active
    ''' posted process; BtnContabilizar_Click refuses such a month and MarcaOpciones does not
    ''' recalculate it.
    ''' </summary>
    Private Sub CrearGrillaMeses()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "Mes",
               .Titulo = "Mes",
               .TipoDato = TipoDatoGrilla.Numero,
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left,
               .AutoAncho = True
           })
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "Estado",
               .Titulo = "Estado",
               .TipoDato = TipoDatoGrilla.Booleano,
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left
           })
        Me.gridMeses.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Columns for the saved processes of the month, including who voided each one and when, read
    ''' from UsrAN and FecAN as GetProceso fills them.
    ''' </summary>
    Private Sub CrearGrillaProcesos()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "SecProc",
               .Titulo = "Codigo Proceso",
               .TipoDato = TipoDatoGrilla.Numero,
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Center
           })
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "Usr",
               .Titulo = "usuario",
               .TipoDato = TipoDatoGrilla.Texto,
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left,
               .AutoAncho = True
           })
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "Fec",
               .Titulo = "Fecha",
               .TipoDato = TipoDatoGrilla.Fecha,
               .FormatoDato = "MM/dd/yy h:mm:ss",
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left
           })
        listaColumnas.Add(New ColumnaGrilla() With {
                .Dato = "Estado",
                .Titulo = "Estado",
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left,
               .TipoDato = TipoDatoGrilla.Moneda
           })
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "UsrAN",
               .Titulo = "Anulado Por",
               .TipoDato = TipoDatoGrilla.Numero,
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left
           })
        listaColumnas.Add(New ColumnaGrilla() With {
               .Dato = "FecAN",
               .Titulo = "fecha Anulado",
               .TipoDato = TipoDatoGrilla.Fecha,
               .FormatoDato = "MM/dd/yy h:mm:ss",
               .AlineacionHeader = HorizontalAlignment.Center,
               .Alineacion = HorizontalAlignment.Left
           })
        Me.GridProcesosEfectuados.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Rebinds the asset grid to the rows of the selected tab. It deserializes the snapshot
    ''' matching FiltraUltProcesoDep and keeps rows whose FormaPV equals opcion, then rebuilds the
    ''' columns for that row type.
    ''' </summary>
    Private Sub FiltarActivos(Optional FiltraUltProcesoDep As Boolean = False)
        Dim vrHistoricoDepreciado As Decimal = 0
        Dim vrHistoricoAmortizado As Decimal = 0
        Dim vrHistoricoAgotado As Decimal = 0
        Try

            If FiltraUltProcesoDep Then
                ' Deserializing the snapshot yields new objects, so the filtered list is
                ' independent of ListaUltimosProcesoDep.
                Dim Json = JsonConvert.DeserializeObject(Of List(Of ActivoProcVal))(listaJsonUltProceso)
                Dim ListFinal = New List(Of ActivoProcVal)

                ' When opcion is none of "1", "2" or "3", as before any tab is chosen, the grid
                ' keeps its previous data. Any exception here, such as a snapshot not yet built,
                ' lands in the empty Catch and also skips the column rebuild.
                Select Case opcion
                    Case "1"
                        ListFinal = Json.Where(Function(p) p.FormaPV = 1).ToList
                        GridFunciones.Datos = ListFinal
                    Case "2"
                        ListFinal = Json.Where(Function(p) p.FormaPV = 2).ToList
                        GridFunciones.Datos = ListFinal
                    Case "3"
                        ListFinal = Json.Where(Function(p) p.FormaPV = 3).ToList
                        GridFunciones.Datos = ListFinal
                End Select
            Else

                Dim Json = JsonConvert.DeserializeObject(Of List(Of CalculaActivoFijo))(ListaJsonCalculaActivos)
                Dim ListFinal = New List(Of CalculaActivoFijo)

                Select Case opcion
                    Case "1"
                        ListFinal = Json.Where(Function(p) p.FormaPV = 1).ToList
                        GridFunciones.Datos = ListFinal
                    Case "2"
                        ListFinal = Json.Where(Function(p) p.FormaPV = 2).ToList
                        GridFunciones.Datos = ListFinal
                    Case "3"
                        ListFinal = Json.Where(Function(p) p.FormaPV = 3).ToList
                        GridFunciones.Datos = ListFinal
                End Select
            End If


            ' Columns are rebuilt after the data so the bindings match the row type just assigned.
            CrearGrillaActivos(FiltraUltProcesoDep)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Adds a row background rule to every row with Sucursal &gt; 0 and sets which action buttons
    ''' are enabled. With notiene True (fresh calculation, cyan) calculate and post are on and void
    ''' is off. With anulado 0 (voided process, coral) only calculate is on; with 1 (active process,
    ''' green) only void is on. Calcular_Devaluacion passes (2, True), which matches neither anulado
    ''' branch, so only the cyan rule applies. Each call appends a new condition; nothing in this
    ''' class removes them from FormatoCondiciones.
    ''' </summary>
    Private Sub ColorGrilla(Optional anulado As Integer = 0, Optional ByVal notiene As Boolean = False)
        If notiene Then
            Dim condicion2 As New FormatCondition()
            condicion2.ApplyToRow = True
            condicion2.FieldName = "Sucursal"
            condicion2.ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater
            condicion2.Value1 = 0
            condicion2.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.Background = System.Windows.Media.Brushes.LightCyan}

            Me.GridFunciones.FormatoCondiciones.Add(condicion2)
            Me.btnCalcular.IsEnabled = True
            Me.btnContabilizar.IsEnabled = True
            Me.btnAnularProceso.IsEnabled = False
        End If

        ' A voided process can be recalculated but not posted again or voided.
        If anulado = 0 Then
            Dim condicion2 As New FormatCondition()
            condicion2.ApplyToRow = True
            condicion2.FieldName = "Sucursal"
            condicion2.ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater
            condicion2.Value1 = 0
            condicion2.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.Background = System.Windows.Media.Brushes.LightCoral}

            Me.GridFunciones.FormatoCondiciones.Add(condicion2)
            Me.btnCalcular.IsEnabled = True
            Me.btnContabilizar.IsEnabled = False
            Me.btnAnularProceso.IsEnabled = False
        ElseIf anulado = 1 Then
            ' An active process can only be voided; recalculating and posting stay disabled until
            ' it is.
            Dim condicion2 As New FormatCondition()
            condicion2.ApplyToRow = True
            condicion2.FieldName = "Sucursal"
            condicion2.ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater
            condicion2.Value1 = 0
            condicion2.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.Background = System.Windows.Media.Brushes.LightGreen}

            Me.GridFunciones.FormatoCondiciones.Add(condicion2)
            Me.btnCalcular.IsEnabled = False
            Me.btnContabilizar.IsEnabled = False
            Me.btnAnularProceso.IsEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns this month's charge for one asset and sets VidaUtilCalculo to the life used: 1 when
    ''' the life is exhausted, 0 when nothing is charged. Months are compared as year * 12 + month.
    ''' The entry month is counted against the processing month of the working year, and the charge
    ''' follows the method selected by the rbtFormaCalcula radios.
    ''' </summary>
    Private Function VrDevaluacion(ByVal mes As Integer, ByVal FormaPV As Integer, ByVal ValorHistorico As Decimal,
                                   ByVal VlDevaluacionAcomulada As Decimal,
                                   ByVal FechaEntraServicio As Date,
                                   ByVal VidaUtilACT As Integer, ByVal VidaUtilPredeterminada As Integer,
                                   ByVal VlrResidual As Decimal,
                                   ByRef VidaUtilCalculo As Integer) As Decimal
        Dim VrDevaluacionCalculado As Decimal = 0
        VidaUtilCalculo = 0
        '  vr histórico - valor residual = nuevo valor 
        Dim ValorHistoricoEvaluar As Decimal
        ' Only depreciation (FormaPV 1) excludes the residual value from the base. For example,
        ' historic 12000 with residual 2000 gives a base of 10000, while amortization and
        ' depletion use the full 12000.
        If FormaPV = 1 Then
            ValorHistoricoEvaluar = ValorHistorico - VlrResidual
        Else
            ValorHistoricoEvaluar = ValorHistorico
        End If
        ' Nothing is charged once the accumulated value has reached the base; the result stays 0
        ' and VidaUtilCalculo stays 0.
        If ValorHistoricoEvaluar > VlDevaluacionAcomulada Then
            ' An asset life of 0 falls back to the default life passed in from the asset row.
            If IsNothing(VidaUtilACT) Or VidaUtilACT = 0 Then
                VidaUtilCalculo = VidaUtilPredeterminada
            Else
                VidaUtilCalculo = VidaUtilACT
            End If
            ' Assets that enter service after the processing month get no charge. For example, an
            ' entry in April with processing month March gives 4 > 3 on the same year.
            If Not ((Year(FechaEntraServicio) * 12 + Month(FechaEntraServicio)) > (Year(Parametros.FechaTrabajo) * 12 + mes)) Then
                ' Example: entry January of the previous year and processing month March give
                ' (Y*12+3) - ((Y-1)*12+1) = 14 elapsed months.
                Dim MesesTranscurrido As Integer = Year(Parametros.FechaTrabajo) * 12 + mes - (Year(FechaEntraServicio) * 12 + Month(FechaEntraServicio))

                Dim VidaUtilCalculoenMeses As Integer
                ' With a 60-month life and 61 elapsed months the life is over, so the whole
                ' remainder is charged this month.
                If MesesTranscurrido > VidaUtilCalculo Then
                    VidaUtilCalculo = 1 '//ya finalizo la vida Util, terminar la diferencia en el último mes
                    VidaUtilCalculoenMeses = 1
                Else
                    ' Elapsed months equal to the life leave none; the rest goes in this month.
                    VidaUtilCalculoenMeses = Math.Max(VidaUtilCalculo - MesesTranscurrido, 1)
                End If

                ' A life of 1, whether exhausted or set that way on the asset, charges historic
                ' minus accumulated in one go.
                If VidaUtilCalculo = 1 Then
                    VrDevaluacionCalculado = ValorHistorico - VlDevaluacionAcomulada
                Else
                    ' Method 1 charges base / life each month. With base 10000 and life 60 that is
                    ' 166.666..., then rounded by Helper.RedondearEnMultiplos.
                    If rbtFormaCalcula1.IsChecked Then
                        VrDevaluacionCalculado = VelraRo.Helper.RedondearEnMultiplos((ValorHistoricoEvaluar / VidaUtilCalculo), 2)
                    Else
                        ' Method 2 spreads what is left over the remaining months. With base
                        ' 10000, accumulated 3000, life 60 and 14 elapsed months, that is 7000 /
                        ' 46 = 152.17... before rounding.
                        VrDevaluacionCalculado = VelraRo.Helper.RedondearEnMultiplos(((ValorHistoricoEvaluar - VlDevaluacionAcomulada) / VidaUtilCalculoenMeses), 2)
                    End If
                End If
            Else
                ' The asset is not yet in service for this month.
                VrDevaluacionCalculado = 0
                VidaUtilCalculo = 0
            End If

            ' Keeps accumulated plus charge from exceeding the historic value. For example,
            ' historic 1000 with accumulated 950 and a computed 80 is cut to 50.
            If (VlDevaluacionAcomulada + VrDevaluacionCalculado) > ValorHistorico Then
                VrDevaluacionCalculado = ValorHistorico - VlDevaluacionAcomulada
            End If
        End If
        Return VrDevaluacionCalculado
    End Function

    ''' <summary>
    ''' The first call only sets ocup. Later calls recompute the focused month when its Estado is
    ''' False, because VrDevaluacion reads the selected method, and then highlight the checked radio
    ''' in bold red. Calcular_Devaluacion is an Async Sub, so the styling runs without waiting for
    ''' the results.
    ''' </summary>
    Private Sub MarcaOpciones()
        If ocup Then
            Dim mes As ActivoMeses = gridMeses.ItemSeleccionado

            ' Months that already have an active posted process are left as stored.
            If Not (mes.Estado) Then
                Dim mm = gridMeses.GetItemEnfocadoIndex + 1
                Calcular_Devaluacion(mm)
            End If

            If Me.rbtFormaCalcula1.IsChecked Then
                Me.rbtFormaCalcula1.Foreground = System.Windows.Media.Brushes.Red
                Me.rbtFormaCalcula1.FontWeight = FontWeights.Bold
                Me.rbtFormaCalcula2.Foreground = System.Windows.Media.Brushes.Black
                Me.rbtFormaCalcula2.FontWeight = FontWeights.Normal
            ElseIf Me.rbtFormaCalcula2.IsChecked Then
                Me.rbtFormaCalcula2.Foreground = System.Windows.Media.Brushes.Red
                Me.rbtFormaCalcula2.FontWeight = FontWeights.Bold
                Me.rbtFormaCalcula1.Foreground = System.Windows.Media.Brushes.Black
                Me.rbtFormaCalcula1.FontWeight = FontWeights.Normal
            End If

        End If
        ocup = True
    End Sub

    ''' <summary>
    ''' Shows the stored values of the focused process; its anulado flag decides the colouring and
    ''' the buttons in ColorGrilla.
    ''' </summary>
    Private Sub GridProcesosEfectuados_EnfocaItem(sender As Object, e As EventArgs)
        Dim proceso As ActivoProcDev = Me.GridProcesosEfectuados.ItemSeleccionado
        'LEER PROCESO DE LA BD
        Cargar_Historico_proceso_Devalua(proceso.SecProc, proceso.anulado)

    End Sub

#Region "botones Formulario"
    ''' <summary>
    ''' Opens the office voucher list in a popup, handing it ListaOfiComp.
    ''' </summary>
    Private Sub BtnParametros_Click(sender As Object, e As RoutedEventArgs)
        Dim frm As New frmPopUpOficinaComp()
        frm.Lista = ListaOfiComp
        PeldenixVentana.Mostrar(frm, "Lista de Oficinas Con Comprobantes Contables Para Activos Fijos",
                        Me, 400, 750, False, False)
    End Sub

    ''' <summary>
    ''' Returns one line per office that lacks a voucher type or voucher id; an empty string means
    ''' every office is configured. VB string equality treats a Nothing TipoDP as "".
    ''' </summary>
    Private Function ValidarComprobanteOficinas() As String
        Dim mensaje = ""
        Dim contador = 0
        For Each oficom As ActivoOficinaComp In ListaOfiComp
            If oficom.TipoDP = "" Or oficom.SecCompDP = 0 Then
                mensaje += $"Oficina: {oficom.Sucursal} NO se ha Parametrizado Comprobante Contable para Depreciación, Amortización o Agotamiento... {vbLf} "
                contador += 1
            End If
        Next

        Return mensaje

    End Function

    ''' <summary>
    ''' Marks the grid as holding computed rows before recalculating, so a later save takes its
    ''' values from ListaCalActivos.
    ''' </summary>
    Private Sub BtnCalcular_Click(sender As Object, e As RoutedEventArgs)
        Dim mm = gridMeses.GetItemEnfocadoIndex + 1
        EsUltProC = "0"
        Calcular_Devaluacion(mm)
    End Sub

    ''' <summary>
    ''' Header mode (agregoValores False) fills ProcesoActual: a new run is numbered ultimoProceso +
    ''' 1, while a void keeps the given number and records the voiding user and time. Values mode
    ''' copies each row of the list selected by EsUltProC into ActivoProcVal, tagged with process
    ''' ultimoProceso + 1. The result is returned as Object, either the header or VaLoresProceso.
    ''' </summary>
    Private Function GetProceso(ByVal ultimoProceso As Integer, Optional ByVal SiAnula As Boolean = False, Optional ByVal agregoValores As Boolean = False)
        If Not (agregoValores) Then
            ' On a void, SecProc stays the voided process number, so GuardarProceso updates the
            ' existing record.
            If SiAnula Then
                ProcesoActual.SecProc = ultimoProceso
                ProcesoActual.anulado = True
                ProcesoActual.UsrAN = Parametros.UsuarioIngreso.Login
                ProcesoActual.FecAN = Date.Now
            Else
                ' GuardarProceso passes the highest existing number, so a month whose top process
                ' is 4 saves run 5.
                ProcesoActual.SecProc = ultimoProceso + 1
                ProcesoActual.anulado = False
            End If

            ' Mes comes from the focused months row and Fec from the working date, in both the
            ' new-run and the void case.
            ProcesoActual.Mes = gridMeses.GetItemEnfocadoIndex + 1
            ProcesoActual.Usr = Parametros.UsuarioIngreso.Login
            ProcesoActual.Fec = Parametros.FechaTrabajo
            ProcesoActual.Terminal = Parametros.UsuarioIngreso.Terminal
            Return ProcesoActual
        Else
            ' Rows are read late-bound through Object, so property names must match the row type
            ' chosen here, mirroring the bindings in CrearGrillaActivos.
            Dim lista As IEnumerable(Of Object)
            If EsUltProC = "0" Then
                lista = ListaCalActivos
            Else
                lista = ListaUltimosProcesoDep
            End If
            VaLoresProceso.Clear()
            For Each objeto As Object In lista
                Dim ProcesoValor As New ActivoProcVal
                ' EsUltProC is a String compared with an Integer here; VB converts it, so "1"
                ' selects the stored-row mapping.
                If EsUltProC = 1 Then
                    ProcesoValor.CodAct = objeto.CodAct
                    ProcesoValor.VrDevAcum = objeto.VrDevAcum
                    ProcesoValor.VrDevCal = objeto.VrDevCal
                Else
                    ProcesoValor.CodAct = objeto.Codigo
                    ProcesoValor.VrDevAcum = objeto.Devaluacion
                    ProcesoValor.VrDevCal = objeto.VrDepreCal
                End If
                ' Every value row gets the same process number as the header saved with
                ' ultimoProceso + 1.
                ProcesoValor.Proceso = ultimoProceso + 1
                ProcesoValor.FormaPV = objeto.FormaPV
                ProcesoValor.Sucursal = objeto.Sucursal
                ProcesoValor.VrHistorico = objeto.VrHistorico
                ProcesoValor.VrResidual = objeto.VrResidual
                ProcesoValor.VrAvaluo = objeto.VrAvaluo
                ProcesoValor.VidaUtilCal = objeto.VidaUtilCal

                VaLoresProceso.Add(ProcesoValor)

            Next
            Return VaLoresProceso
        End If
    End Function


    ''' <summary>
    ''' Returns the last day of the focused month in the working year as a short date string in the
    ''' current culture; callers turn it back into a date with CDate.
    ''' </summary>
    Private Function FechaActual() As String
        Dim MesActual As Integer
        MesActual = gridMeses.GetItemEnfocadoIndex + 1
        Dim Fecha As Date
        Fecha = Parametros.FechaTrabajo
        ' Day 0 of the next month is the last day of this one: month 2 in 2024 gives
        ' DateSerial(2024, 3, 0) = 29 Feb 2024, and month 12 gives DateSerial(Y, 13, 0) = 31 Dec
        ' Y.
        FechaActual = DateSerial(Fecha.Year, (MesActual + 1), 0).ToShortDateString
    End Function

    ''' <summary>
    ''' The print choices live in the button's context menu, which is opened here anchored to the
    ''' button.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        btnImprimir.ContextMenu.PlacementTarget = btnImprimir
        btnImprimir.ContextMenu.IsOpen = True
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Api"
    ''' <summary>
    ''' Loads the months of the working year into the grid. ocupadoCargando is cleared before
    ''' focusing row mes - 1, so that focus change runs GridMeses_EnfocaItem and loads the processes
    ''' of the working month. It returns True whatever the API result.
    ''' </summary>
    Private Async Function CargarMeses() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiActivos.GetMeses())
        If response.Item1.Resultado = ApiEstado.Ok Then
            gridMeses.Datos = response.Item2
            ocupadoCargando = False
            Me.gridMeses.SetItemEnfocado(mes - 1)
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Meses", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Fetches the assets to value for the month, using fchIngresa (the last day of that month when
    ''' called from Calcular_Devaluacion) as the cutoff. It returns the field, so a failed or empty
    ''' reply hands back the previous list.
    ''' </summary>
    Private Async Function Cargar_ActivosDev(ByVal mes As Integer, Optional fchIngresa As Date? = Nothing) As Task(Of List(Of CalculaActivoFijo))


        Dim response = Await Task.Run(Function() ApiActivos.GetCargarActivosDev(mes, fchIngresa))
        If response.Item1.Resultado = ApiEstado.Ok Then
            ' An empty reply leaves ListaCalActivos as it was.
            If response.Item2.Count > 0 Then
                Me.ListaCalActivos = response.Item2

            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Activos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return ListaCalActivos

    End Function

#End Region

    ''' <summary>
    ''' For each focused month after the initial load, shows the month name and year in upper case
    ''' and awaits the load of that month's processes behind a loading indicator.
    ''' </summary>
    Private Async Sub GridMeses_EnfocaItem(sender As Object, e As EventArgs)
        If Not (ocupadoCargando) Then
            Dim MesTraba = gridMeses.GetItemEnfocadoIndex + 1
            ' MonthName with False gives the full name, e.g. month 3 shows as MARZO - 2024 under a
            ' Spanish culture.
            lbMes_Año.Text = $"{MonthName(MesTraba, False)} - {Parametros.FechaTrabajo.Year}"
            lbMes_Año.Text = lbMes_Año.Text.ToUpper
            PeldenixCargando.SetText("Cargando Activos...", Me)
            Await CargarProcesos_Mes(MesTraba)

            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Takes the selected tab's Tag as opcion. While no process data is held, it loads the months,
    ''' which cascades into loading processes and values; otherwise it refilters the snapshot that
    ''' matches EsUltProC. Then it sets the grid title and the column titles for the chosen kind.
    ''' </summary>
    Private Async Sub TabOpcionesGrilla_SelectionChanged(sender As Object, e As DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs)
        If TabItemDepreciacion.IsSelected Then
            opcion = TabItemDepreciacion.Tag
        ElseIf TabItemAmortizacion.IsSelected Then
            opcion = TabItemAmortizacion.Tag
        Else
            opcion = TabItemAgotamiento.Tag
        End If

        ' The months are loaded only while both listaProcesos and ListaUltimosProcesoDep are
        ' empty.
        If listaProcesos.Count = 0 And ListaUltimosProcesoDep.Count = 0 Then
            PeldenixCargando.SetText("Cargando Meses...", Me)
            Await CargarMeses()
            PeldenixCargando.RemoveCargando(Me)
        Else
            If EsUltProC = "0" Then
                FiltarActivos(False)
            Else
                FiltarActivos(True)
            End If
        End If

        ' These titles are read by CrearGrillaActivos the next time the columns are rebuilt.
        Select Case opcion
            Case "1"
                Me.GridFunciones.Titulo = "Listado de Activos a los que se les efectúa Depreciación"
                nombreDep = "Depreciación Mes"
                nombreDepMes = "Dep. Acomulada"
            Case "2"
                Me.GridFunciones.Titulo = "Listado de Activos a los que se les efectúa Amortización"
                nombreDep = "Amortización Mes"
                nombreDepMes = "Amort. Acomulada"
            Case "3"
                Me.GridFunciones.Titulo = "Listado de Activos a los que se les efectúa Agotamiento"
                nombreDep = "Agotamiento Mes"
                nombreDepMes = "Agot. Acomulado"
        End Select

    End Sub

#Region "Api"

    ''' <summary>
    ''' Loads the processes of MesProceso and decides what the asset grid shows. If there is a saved
    ''' process, the highest SecProc is focused and its stored values are loaded, with EsUltProC set
    ''' to "1". If there is none, or the API fails, the month is computed fresh and EsUltProC is set
    ''' to "0". Exceptions are swallowed, and the method returns True.
    ''' </summary>
    Private Async Function CargarProcesos_Mes(ByVal MesProceso As Integer) As Task(Of Boolean)
        Try
            Dim response = Await Task.Run(Function() ApiActivos.GetProcesosActivos(MesProceso))
            Dim Proceso As New ActivoProcDev
            If response.Item1.Resultado = ApiEstado.Ok Then
                listaProcesos = response.Item2
                If listaProcesos.Count > 0 Then
                    ' The latest process is the one with the highest SecProc, whatever its voided
                    ' state.
                    Proceso = listaProcesos.OrderBy(Function(p) p.SecProc).ToList.Last
                    Dim index = listaProcesos.IndexOf(Proceso)
                    Me.GridProcesosEfectuados.Datos = listaProcesos
                    Me.GridProcesosEfectuados.SetItemEnfocado(index, 0)
                    Me.btnImprimir.IsEnabled = True
                Else
                    ' With no saved process, the month can be calculated and posted but not voided
                    ' or printed.
                    Me.GridProcesosEfectuados.Datos = Nothing
                    Me.btnCalcular.IsEnabled = True
                    Me.btnContabilizar.IsEnabled = True
                    Me.btnAnularProceso.IsEnabled = False
                    Me.btnImprimir.IsEnabled = False
                End If

            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando Activos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

            End If

            ' When no process was found, Proceso is still the new instance created above, so its
            ' SecProc is checked against 0 to choose a fresh calculation.
            If Proceso.SecProc = 0 Then
                Calcular_Devaluacion(MesProceso)
                EsUltProC = "0"
            Else
                Cargar_Historico_proceso_Devalua(Proceso.SecProc, Proceso.anulado)
                EsUltProC = "1"
            End If
        Catch ex As Exception

        End Try

        Return True
    End Function


    ''' <summary>
    ''' Values every asset of the month. It fetches the assets with the month's last day as cutoff,
    ''' runs VrDevaluacion on each one, and writes the charge and life back into the row. It then
    ''' totals the charges per FormaPV, snapshots the list as JSON and shows the cyan calculation
    ''' state. As an Async Sub it cannot be awaited, and exceptions stop it silently.
    ''' </summary>
    Private Async Sub Calcular_Devaluacion(ByVal MesProceso As Integer)
        Dim FechaComp As String
        Dim Fecha As Date
        Fecha = Parametros.FechaTrabajo
        ' Same last-day rule as FechaActual, but for the month passed in rather than the focused
        ' one.
        FechaComp = DateSerial(Fecha.Year, (MesProceso + 1), 0).ToShortDateString

        Dim VidaUtilCalculo As Integer = 0
        Dim VlDevTot As Decimal = 0
        Dim VlAmortTot As Decimal = 0
        Dim VlAgotTot As Decimal = 0
        Try
            PeldenixCargando.SetText("Cargando Activos...", Me)
            ' The loading indicator is removed only when the load returns normally.
            Await Cargar_ActivosDev(MesProceso, CDate(FechaComp))
            PeldenixCargando.RemoveCargando(Me)

            If ListaCalActivos.Count > 0 Then


                ' VidaUtilCalculo is reused across rows; VrDevaluacion resets it to 0 at the start
                ' of each call.
                For Each linea As CalculaActivoFijo In ListaCalActivos
                    Dim vrCalculo = VrDevaluacion(MesProceso, linea.FormaPV, linea.VrHistorico, linea.Devaluacion,
                                                  linea.FechaEntServicio, linea.VidaUtilAC, linea.VidaUtil,
                                                  linea.VrResidual,
                                                  VidaUtilCalculo)
                    linea.VrDepreCal = vrCalculo
                    linea.VidaUtilCal = VidaUtilCalculo
                    Select Case linea.FormaPV
                        Case 1 '// depreciacion
                            VlDevTot += vrCalculo

                        Case 2 '// Amortizaciones
                            VlAmortTot += vrCalculo
                        Case 3 '// Agotamiento
                            VlAgotTot += vrCalculo
                    End Select
                Next
                ' The snapshot is refreshed only when there are assets, so an empty month leaves
                ' the previous snapshot for FiltarActivos.
                ListaJsonCalculaActivos = JsonConvert.SerializeObject(ListaCalActivos)

            End If
            ' Totals per kind, formatted with two decimals; for example 1234.5 shows as $1,234.50
            ' with en-US separators.
            lbSumDeprecia.Text = Format(VlDevTot, "$#,##0.00")
            lbSumAmortiza.Text = Format(VlAmortTot, "$#,##0.00")
            lbSumAgota.Text = Format(VlAgotTot, "$#,##0.00")

            FiltarActivos()
            ' 2 matches no anulado branch, so only the notiene rule applies: cyan rows, calculate
            ' and post on, void off.
            ColorGrilla(2, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored values of process codigoproceso. It sums VrDevCal per FormaPV into the
    ''' labels, snapshots the rows for FiltarActivos(True), and colours the grid coral when the
    ''' process is voided or green when it is active.
    ''' </summary>
    Private Async Sub Cargar_Historico_proceso_Devalua(ByVal codigoproceso As Long, ByVal estaAnulado As Boolean)
        Dim VlDevTot As Decimal = 0
        Dim VlAmortTot As Decimal = 0
        Dim VlAgotTot As Decimal = 0

        Try
            Dim response = Await Task.Run(Function() ApiActivos.GetUltProcesoDep(CInt(codigoproceso)))
            If response.Item1.Resultado = ApiEstado.Ok Then
                ' The list is replaced even with an empty reply, but the snapshot below is
                ' refreshed only when rows came back.
                ListaUltimosProcesoDep = response.Item2
                If ListaUltimosProcesoDep.Count > 0 Then

                    For Each linea As ActivoProcVal In ListaUltimosProcesoDep

                        Select Case linea.FormaPV
                            Case 1 '// depreciacion
                                VlDevTot += linea.VrDevCal

                            Case 2 '// Amortizaciones
                                VlAmortTot += linea.VrDevCal
                            Case 3 '// Agotamiento
                                VlAgotTot += linea.VrDevCal
                        End Select

                    Next
                    ' FiltarActivos(True) reads this snapshot, not ListaUltimosProcesoDep
                    ' directly.
                    listaJsonUltProceso = JsonConvert.SerializeObject(ListaUltimosProcesoDep)
                End If
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error cargando ultimo", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            End If

            lbSumDeprecia.Text = Format(VlDevTot, "$#,##0.00")
            lbSumAmortiza.Text = Format(VlAmortTot, "$#,##0.00")
            lbSumAgota.Text = Format(VlAgotTot, "$#,##0.00")
            FiltarActivos(True)
            ' A voided process maps to 0 (recalculate only) and an active one to 1 (void only).
            ColorGrilla(IIf(estaAnulado, 0, 1))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the office voucher list once at startup. A failure shows a message and leaves the
    ''' previous list, and the method returns True either way.
    ''' </summary>
    Private Async Function CargarOficinasConComprobante() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiActivos.GetOficinasConComprobante())
        If response.Item1.Resultado = ApiEstado.Ok Then
            ListaOfiComp = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error Parametros", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the process header, then its value rows only if the header was saved. It returns
    ''' success and the base number ProcesoSeg, not the new run number, which is ProcesoSeg + 1. The
    ''' tuple's second item is a String, so the caller's + 1 relies on VB converting the numeric
    ''' text.
    ''' </summary>
    Private Async Function GuardarProceso() As Task(Of (Boolean, String))
        Dim boolResProceso As Boolean = False
        Dim ProcesoSeg As Integer = 0
        ' With no process in the month the base stays 0, so the first run is numbered 1.
        If listaProcesos.Count > 0 Then
            ' The base sequence is the highest non-zero SecProc of the month, whatever order the API
            ' returned the processes in. The new run is numbered one above it.
            ProcesoSeg = listaProcesos.Where(Function(proceso) proceso.SecProc <> 0).Select(Function(proceso) proceso.SecProc).Max
        End If

        ' Header mode: ProcesoActual gets SecProc = ProcesoSeg + 1 and the focused month.
        Dim ProcesoGuardar = GetProceso(ProcesoSeg)
        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim resultadoProc = Await Task.Run(Function() ApiActivos.GuardarProceso(ProcesoGuardar))
        PeldenixCargando.RemoveCargando(Me)
        If resultadoProc.Item1.Resultado = ApiEstado.ERROR Then
            PeldenixMensaje.Mostrar(resultadoProc.Item1.DetalleTexto(), "Error guardando el proceso.  Verifique el servidor y/o llame a soporte técnico", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        Else
            boolResProceso = True
        End If

        If boolResProceso Then
            'GUARDAR LOS VALORES DEL PROCESO RECORRER LISTA CALCULA ACTIVOS
            Dim ValoresGuardar = GetProceso(ProcesoSeg, , True)
            ' Values mode takes its rows from ListaCalActivos or ListaUltimosProcesoDep according
            ' to EsUltProC, all tagged ProcesoSeg + 1.
            PeldenixCargando.SetCargando(Me, "Guardando Valores...")
            Dim resultadoval = Await Task.Run(Function() ApiActivos.GuardarValorProceso(ValoresGuardar))
            PeldenixCargando.RemoveCargando(Me)

            ' GuardarValorProceso's result is read directly, not as a tuple like the other API
            ' calls.
            If resultadoval.Resultado = ApiEstado.ERROR Then
                PeldenixMensaje.Mostrar(resultadoval.DetalleTexto(), "Error guardando histórico del cálculo", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                boolResProceso = False
            Else
                boolResProceso = True
            End If
        End If


        ' The header can be saved while this still returns False, if the value rows fail.
        Return (boolResProceso, ProcesoSeg)

    End Function

    ''' <summary>
    ''' Links each saved accounting document to process Proc by its Secuencial. The result is True
    ''' when at least one link was not answered with Estado "ERROR"; it never goes back to False
    ''' once set.
    ''' </summary>
    Private Async Function GuardarDocProceso(ByVal Documento As List(Of Documento), ByVal Proc As Integer) As Task(Of Boolean)
        Dim estado As Boolean = False

        For Each linea As Documento In Documento
            DocProceso.Proceso = Proc
            DocProceso.Documento = linea.Secuencial
            Dim response = Await Task.Run(Function() ApiActivos.GuardarDocProceso(DocProceso))
            ' Success is tested on the Estado text here, not on Resultado as elsewhere.
            If response.Item1.Estado <> "ERROR" Then
                estado = True
            End If
        Next

        Return estado
    End Function

#End Region
    ''' <summary>
    ''' Posts the computed month. After checking the office vouchers and saving the process, it
    ''' builds one accounting document per office from ListaCalActivos for the current kind, saves
    ''' it with automatic numbering and links the returned documents to the new process number. It
    ''' returns True once the process is saved, even when posting fails, and returns False when
    ''' validation or saving fails.
    ''' </summary>
    Private Async Function Contabilizar_Depreciacion() As Task(Of Boolean)
        Dim Descripcion As String = ""
        Dim Detalle As String = ""
        Dim EstaContabilizado As Boolean = False
        Dim boolResProce As Boolean = False
        Dim terminoRegOn As Boolean = False
        Dim ProcesoSeg As Integer = 0
        '//Verificar si ya hay reparametrización
        Dim mensaje = ValidarComprobanteOficinas()
        ' Posting stops before anything is saved if any office lacks a voucher.
        If Not (String.IsNullOrWhiteSpace(mensaje)) Then
            PeldenixMensaje.Mostrar(mensaje, "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            Return False
        End If

        ' If saving the header or values fails, Exit Function returns the default False.
        Dim resp = Await GuardarProceso()
        If Not (resp.Item1) Then Exit Function
        ' The new run number is the base returned by GuardarProceso plus 1, matching the numbers
        ' GetProceso gave the header and values.
        ProcesoSeg = resp.Item2 + 1
        boolResProce = True
        Try
            ' One document per office, even for an office with no asset of this kind; such a
            ' document is sent with an empty Movimientos list.
            For Each oficina As ActivoOficinaComp In Me.ListaOfiComp


                Select Case Me.opcion
                    Case 1
                        Descripcion = $"Depreciación Mes {lbMes_Año.Text}. Oficina {oficina.NomSucursal}"
                    Case 2
                        Descripcion = $"Amortización Mes {lbMes_Año.Text}. Oficina {oficina.NomSucursal}"
                    Case 3
                        Descripcion = $"Agotamiento de activos Mes {lbMes_Año.Text}. Oficina {oficina.NomSucursal}"

                End Select

                DocumentoActual.Detalle = Descripcion

                ' The document is dated on the last day of the focused month.
                DocumentoActual.FechaDocumento = CDate(FechaActual())

                DocumentoActual.Oficina = oficina.Sucursal
                DocumentoActual.IdComprobante = oficina.SecCompDP
                DocumentoActual.TipoComprobante = oficina.TipoDP
                DocumentoActual.Tercero = Parametros.EmpresaIngreso.Nit
                DocumentoActual.Comentario = Descripcion
                DocumentoActual.ModoNIIF = 2
                ' A new list per office keeps earlier offices' movements out of this document.
                DocumentoActual.Movimientos = New List(Of Movimiento)
                DocumentoActual.Valor = 0

                ' Movements always come from ListaCalActivos, the last computed list, which holds
                ' its rows' VrDepreCal.
                If ListaCalActivos.Count > 0 Then
                    For Each linea As CalculaActivoFijo In ListaCalActivos
                        ' Each qualifying asset (a non-zero charge, FormaPV equal to opcion, and
                        ' the same office) gives two movements of the same amount, so the document
                        ' balances: pass 1 credits CtaPVal, pass 2 debits CtaGPVal with the
                        ' asset's cost center.
                        For GenDefec = 1 To 2
                            Dim MovCR As New Movimiento

                            '//Activos Ingresados
                            If linea.VrDepreCal <> 0 And linea.FormaPV = opcion Then

                                '//por cada sucursal
                                If linea.Sucursal = oficina.Sucursal Then
                                    '//Generar detalle..
                                    Select Case opcion
                                        Case 1
                                            Detalle = $"Depreciación Mes {lbMes_Año.Text}. Activo {linea.Codigo} - {linea.Nombre}"
                                        Case 2
                                            Detalle = $"Amortización Mes {lbMes_Año.Text}. Activo {linea.Codigo} - {linea.Nombre}"
                                        Case 3
                                            Detalle = $"Agotamiento de activos Mes {lbMes_Año.Text}. Activo {linea.Codigo} - {linea.Nombre} "
                                    End Select



                                    MovCR.Detalle = Detalle
                                    MovCR.Tercero = Parametros.EmpresaIngreso.Nit
                                    ' The amount is the month charge stored by
                                    ' Calcular_Devaluacion.
                                    MovCR.Valor = linea.VrDepreCal
                                    MovCR.CodigoActivoFijo = linea.Codigo

                                    ' Only the debit side carries the cost center.
                                    If GenDefec = 1 Then
                                        MovCR.NaturalezaDC = "C"
                                        MovCR.Cuenta = linea.CtaPVal
                                    Else
                                        MovCR.NaturalezaDC = "D"
                                        MovCR.CentroCosto = linea.Centrocosto
                                        MovCR.Cuenta = linea.CtaGPVal
                                    End If
                                    DocumentoActual.Movimientos.Add(MovCR)

                                    ' The document value is the sum of credits, rounded to 2
                                    ' decimals. Two assets charging 100.00 and 50.25 give four
                                    ' movements and a Valor of 150.25.
                                    DocumentoActual.Valor = Math.Round(DocumentoActual.Movimientos.Where(Function(p) p.NaturalezaDC = "C").Sum(Function(v) v.Valor), 2)

                                End If
                            End If
                        Next

                    Next
                End If


                ' NumeroDocumentoAutomatico asks the accounting API to assign the document number.
                Dim request As New RequestDocumento()
                request.Documento = DocumentoActual
                request.NumeroDocumentoAutomatico = True

                PeldenixCargando.SetCargando(Me, "Guardando Documento...")
                Dim respuestaguardarDoc = Await Task.Run(Function()
                                                             Return ApiContabilidad.GuardarDocumentoActivoFijo(request)
                                                         End Function)
                PeldenixCargando.RemoveCargando(Me)
                ' EstaContabilizado is overwritten for every office, so after the loop it reflects
                ' only the last office's save.
                If respuestaguardarDoc.Item1.Resultado = ApiEstado.Ok Then
                    EstaContabilizado = True
                    Dim resProcDoc = Await GuardarDocProceso(respuestaguardarDoc.Item2, ProcesoSeg)

                    If resProcDoc Then
                        terminoRegOn = True
                    End If

                Else
                    ' A failed office save does not undo the process or earlier documents.
                    EstaContabilizado = False
                End If
            Next

            ' A saved process whose last document failed still returns True, after an
            ' informational message.
            If boolResProce And EstaContabilizado = False Then
                PeldenixMensaje.Mostrar("Se Guardó el proceso pero los Registros NO Fueron Ingresados a Contabilidad", "INFORMACIÓN", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                Return boolResProce
            ElseIf EstaContabilizado Then
                PeldenixMensaje.Mostrar("Todos los Registros Fueron Ingresados a la Contabilidad", "INFORMACIÓN", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                Return EstaContabilizado

            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
        Return False

    End Function

#Region "Btn"

    ''' <summary>
    ''' Posts the focused month after a series of checks: the month is not already posted, the
    ''' company NIT exists as a third party, the month is the working date's month, and its last day
    ''' is after the accounting lock date. The user must also confirm. After a successful post the
    ''' months are reloaded, which refocuses the working month and reloads its processes.
    ''' </summary>
    Private Async Sub BtnContabilizar_Click(sender As Object, e As RoutedEventArgs)
        Dim Fecha = FechaActual()

        Dim VentaMesSelect As ActivoMeses = gridMeses.ItemSeleccionado
        Dim mm = gridMeses.GetItemEnfocadoIndex() + 1
        Try

            ' Estado True means the month has an active posted process; it must be voided before
            ' posting again.
            If VentaMesSelect.Estado Then
                PeldenixMensaje.Mostrar($"El mes de {VentaMesSelect.Mes} ya fue Calculado y Contabilizado. Para recalcular Debe Anular el Proceso anterior", "ERROR",
                                                         Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                Return
            End If

            ' This lookup runs synchronously on the UI thread.
            Dim ListaTerceros = ApiGeneral.GetTercero(Parametros.EmpresaIngreso.Nit)
            If ListaTerceros.Item2.Count = 0 Then
                PeldenixMensaje.Mostrar($"El Nit de la Empresa no esta en la lista de Terceros. Debe crearlo...", "ERROR",
                                               Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                Return

            End If
            ' Only the working date's month can be posted: with the working date in May and March
            ' focused, the last day of March has month 3, not 5, and posting is refused.
            If Not (Month(CDate(Fecha)) = Month(Parametros.FechaTrabajo)) Then
                PeldenixMensaje.Mostrar("El mes de proceso no coincide con la fecha de trabajo actual.  No se puede guardar el documento", "ERROR",
                                                         Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                Return
            End If

            ' The last day of the month must fall strictly after FechaBloqueoContabilidad; a month
            ' ending on the lock date is refused.
            If Not (CDate(Fecha) > Parametros.EmpresaIngreso.FechaBloqueoContabilidad) Then
                PeldenixMensaje.Mostrar("No puede ingresar el comprobante con esta fecha, porque ya esta cerrada y/o bloqueada la Contabilidad", "ERROR",
                                                         Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                Return
            End If

            If PeldenixMensaje.Mostrar($"¿Esta seguro de Contabilizar el cálculo de depreciación, amortización y agotamiento del mes?", "", Windows.MessageBoxButton.YesNo,
                   Windows.MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then

                ' The indicator is removed right after being set; the save steps inside
                ' Contabilizar_Depreciacion show their own.
                PeldenixCargando.SetCargando(Me, $"Contabilizando depreciacion del mes {lbMes_Año.Text}...")
                PeldenixCargando.RemoveCargando(Me)

                Dim response = Await Contabilizar_Depreciacion()

                If response Then

                    ' Reloading the months refreshes the Estado flags, so the month just posted
                    ' shows as done.
                    Await CargarMeses()

                Else
                    PeldenixMensaje.Mostrar("Se presentaron errores al contabilizar.  El proceso no termino...", "ERROR",
                                                     Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Voids the selected process if it is not already voided. The API call returns the documents
    ''' linked to it; the header is then saved again as voided, and each document is voided in
    ''' accounting, with failures collected into one message. The months are reloaded after a
    ''' successful void call, whether or not the header update worked.
    ''' </summary>
    Private Async Sub BtnAnularProceso_Click(sender As Object, e As RoutedEventArgs)
        'Actualizar los que estan en ese proceso a true
        Dim procesoSel As ActivoProcDev = GridProcesosEfectuados.ItemSeleccionado
        Dim mesPro = gridMeses.GetItemEnfocadoIndex() + 1
        Dim NoAnuladoDoc As String = ""
        ' An already voided process is ignored with no message.
        If Not (procesoSel.anulado) Then
            If PeldenixMensaje.Mostrar($"Desea Anular el Proceso Seleccionado?", "", Windows.MessageBoxButton.YesNo,
                Windows.MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then

                PeldenixCargando.SetCargando(Me, $"Anulando Proceso {procesoSel.SecProc}...")
                ' Item2 of the reply holds the ActivoProcDevDoc links of the process, used below
                ' to void its documents.
                Dim response = Await Task.Run(Function() ApiActivos.AnularProceso(procesoSel.SecProc))
                PeldenixCargando.RemoveCargando(Me)
                If response.Item1.Resultado = ApiEstado.Ok Then

                    ' GetProceso with SiAnula keeps the SecProc and stamps the voiding user and
                    ' time.
                    Dim procesoAnulado = GetProceso(procesoSel.SecProc, True)
                    Dim responseActualiza = Await Task.Run(Function() ApiActivos.GuardarProceso(procesoAnulado))
                    If responseActualiza.Item1.Resultado = ApiEstado.Ok Then

                        ' Documents are voided only after the header update succeeds; if it fails
                        ' they are left untouched.
                        If response.Item2.Count > 0 Then
                            For Each linea As ActivoProcDevDoc In response.Item2
                                Dim responseAnularDoc = Await Task.Run(Function() ApiContabilidad.AnularDocumento(linea.Documento))
                                If responseAnularDoc.Item1.Resultado = ApiEstado.ERROR Then
                                    NoAnuladoDoc += $"{responseAnularDoc.Item1.DetalleTexto()} Del Proceso {procesoSel.SecProc}"
                                End If
                            Next

                            If Not (String.IsNullOrWhiteSpace(NoAnuladoDoc)) Then
                                PeldenixMensaje.Mostrar($"{NoAnuladoDoc}", $"ERROR ANULANDO DOCUMENTO DEL PROCESO", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                            Else
                                PeldenixMensaje.Mostrar($"Documentos ANULADOS Correctamente, Proceso Anulado", "", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                            End If
                        Else
                            PeldenixMensaje.Mostrar($"Documento del Proceso Inexistente, Anulando Proceso...", "", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

                        End If

                    Else
                        PeldenixMensaje.Mostrar(responseActualiza.Item1.DetalleTexto(), $"Error Anulando el Proceso", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                    End If

                    ' Reloading the months clears the posted mark of the month, so it can be
                    ' recalculated.
                    Await CargarMeses()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Loads the documents of process Proceso into listaUltDocumentos. It returns True only when
    ''' the API succeeds and returns rows; otherwise it shows a message and leaves the list as it
    ''' was.
    ''' </summary>
    Private Async Function ConsultarUltimosComprobantes(ByVal Proceso As Integer) As Task(Of Boolean)
        Dim SiHay As Boolean = False
        Dim response = Await Task.Run(Function() ApiActivos.GetUltComprobante(Proceso))
        If response.Item1.Resultado = ApiEstado.Ok Then
            If response.Item2.Count > 0 Then
                listaUltDocumentos = response.Item2
                SiHay = True
            Else
                PeldenixMensaje.Mostrar($"Documento Inexistente", "", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), $"Error Docuentos del Ultimo Procesos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If

        Return SiHay

    End Function

    ''' <summary>
    ''' Lets the user pick one document of the latest process and opens the print form for it.
    ''' </summary>
    Private Async Sub BtnImprimeDoc_Click(sender As Object, e As RoutedEventArgs)
        ' The latest process is the one with the highest SecProc in listaProcesos, voided or not.
        Dim UltProceso = (listaProcesos.OrderBy(Function(p) p.SecProc)).ToList.Last

        If Await ConsultarUltimosComprobantes(UltProceso.SecProc) Then
            If listaUltDocumentos.Count > 0 Then
                Dim listaColumnas As New ListaColumnaGrilla
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Ofi", .Titulo = "Oficina"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Tipo", .Titulo = "Tipo"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "IdA", .Titulo = "ID"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Numero", .Titulo = "Numero"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "ModoNIIF", .Titulo = "Es"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Tercero", .Titulo = "Tercero"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Items", .Titulo = "Items"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Detalle", .Titulo = "Detalles", .AutoAncho = True})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Elaboro", .Titulo = "Elaboro"})
                listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Estado", .Titulo = "Estado"})

                Dim frm As New PeldenixBusqueda With {.Columnas = listaColumnas}
                frm.Datos = listaUltDocumentos
                ' The chooser returns Nothing when closed without a selection, and nothing is
                ' printed then.
                Dim elemento = PeldenixVentana.Mostrar(frm, $" Lista De Documentos Depreciados. Seleccione Para Imprimir.",
                                    Me, 300, 1050, False, False)

                ' The selected row's Doc_Secuencial identifies the document to print.
                If Not IsNothing(elemento) Then
                    Dim doc = CType(frm.ItemSeleccionado, ConsultaActivoComprobante)
                    Dim frmcont = New ZentaVo.frmComprobantePrint()
                    frmcont.SecuencialDocumento = doc.Doc_Secuencial
                    PeldenixVentana.Mostrar(frmcont, "Imprimir Documento Contable", Me)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Prints the stored values of the process currently loaded (ListaUltimosProcesoDep),
    ''' optionally grouped by office, after confirmation.
    ''' </summary>
    Private Async Sub BtnImprimeListaDevalua_Click(sender As Object, e As RoutedEventArgs)
        If PeldenixMensaje.Mostrar($"Desea Imprimir el ultimo registro Devaluado?", "", Windows.MessageBoxButton.YesNo,
              Windows.MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then
            Dim rpt As XtraReport
            ' The list, month label and grouping choice are read on the UI thread before Task.Run,
            ' since WPF controls cannot be read from a background thread.
            Dim ListaImprimir = ListaUltimosProcesoDep
            Dim MesProceso = lbMes_Año.Text
            Dim ImprimeAgrupando = chbImprimirAgrupadoOficina.IsChecked
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

            rpt = Await Task.Run(Function()
                                     Return ReportControllerActivos.ImprimirActivoDepreciado(Parametros.GetReportSesion(), ListaImprimir, MesProceso, ImprimeAgrupando)
                                 End Function)
            PeldenixCargando.RemoveCargando(Me)

            PeldenixRptVisualizar.PrevisualizarReporte(rpt)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs the one-time setup: images, month and process grid columns, then the office voucher
    ''' list, awaited behind a loading indicator.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can be raised again when the control is shown again; CargoForm keeps the setup
        ' from repeating.
        If Me.CargoForm Then Return

        CargarImagenesFormulario()
        CrearGrillaMeses()
        CrearGrillaProcesos()

        PeldenixCargando.SetCargando(Me, "Cargando Comprobantes Oficina...")
        Await CargarOficinasConComprobante()

        PeldenixCargando.RemoveCargando(Me)

        ' Method 1 is selected by default, so VrDevaluacion uses base / life until the user picks
        ' method 2.
        Me.rbtFormaCalcula1.IsChecked = True
        Me.CargoForm = True

    End Sub

End Class
