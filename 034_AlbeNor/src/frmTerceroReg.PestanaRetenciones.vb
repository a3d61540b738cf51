' Event handlers and helpers for several tabs of the third-party registration control: picking and
' de-duplicating related parties, editing one withholding entry held in TerceroRetencionActual,
' multi-selecting fiscal responsibility and economic activity codes, toggling employee fields, and
' the IFormularioDinamico members. On the withholding tab, choosing a tax type filters both
' concept pickers. GetRetencionTercero then copies the editors into TerceroRetencionActual before
' GuardarRetencionTercero runs, and selecting a grid row runs the reverse path through
' SetTerceroRetencion. Because that object is shared, editing after a grid selection writes into
' the selected entry unless LimpiarRetencionTercero has replaced it first.
Imports DevExpress.Mvvm.Native
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports SolvoTra
Imports System.ComponentModel.Design
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports DevExpress.Xpf.Editors.Settings
Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl
    Implements IObserver, IFormularioDinamico

#Region "EventosGrillaRelacionTerceros"
    ''' <summary>
    ''' Keeps the selected relation in TerceroRelacionActual and loads it into the relation editors.
    ''' An empty selection changes nothing.
    ''' </summary>
    Private Sub GridRelacionTerceros_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridRelacionTerceros.ItemSeleccionado) Then
            TerceroRelacionActual = gridRelacionTerceros.ItemSeleccionado
            SetTerceroRelacion(TerceroRelacionActual)
        End If
    End Sub

#End Region
#Region "TabRelacionTerceros"
    Private Sub TxbTerceroRelaciona_SaleControl(sender As Object, e As EventArgs)
        Dim IdentRelacion As String = txbTerceroRelaciona.ValordelControl

        ' An empty or whitespace identification skips the duplicate check, so leaving the field
        ' blank never prompts.
        If Not String.IsNullOrWhiteSpace(IdentRelacion) Then
            ' A relation counts as a duplicate when another entry has the same TerceroRelacionIdentificacion
            ' value.
            Dim ClienteRelaciondb = ListaRelacionCliente.Where(Function(x) x.TerceroRelacionIdentificacion = IdentRelacion)

            If ClienteRelaciondb.Count > 0 Then
                Dim res = PeldenixMensaje.Mostrar($"La relacion con el tercero {IdentRelacion}, ya esta agregada. Desea modificarla?",
                             "ERROR", MessageBoxButton.YesNo, MessageBoxImage.Error)

                ' Yes loads the first matching relation into the editors so it can be edited. No
                ' clears the relation editors, which discards the identification just typed.
                If res = MessageBoxResult.Yes Then
                    SetTerceroRelacion(ClienteRelaciondb(0))
                Else
                    LimpiarTerceroRelacion()
                End If


            End If
        End If

    End Sub

    Private Sub txbVendedor_SaleControl(sender As Object, e As EventArgs)
        ' When the permission check fails and the third party has an assigned seller (VendAsg >
        ' 0), the seller field is forced back to that seller, so the user cannot change it.
        If Not IsNothing(TerceroActual) AndAlso Not PermisoSistema.TransaccionAutorizada(2251, True) And TerceroActual.VendAsg > 0 Then
            txbVendedor.ValordelControl = TerceroActual.VendAsg
        End If
    End Sub

    Private Sub BtnLimpiarRelacionTercero_Click(sender As Object, e As RoutedEventArgs)
        LimpiarTerceroRelacion()
    End Sub
#End Region
#Region "TabRetencionesTerceros"
    ''' <summary>
    ''' Writes the editor values into the shared TerceroRetencionActual and returns that same
    ''' instance, not a copy. A failed TryParse stores 0, so a blank concept becomes 0. Aplica comes
    ''' from the selected tax type rather than the checkbox: an Aplica of 0 gives False, and any
    ''' other value gives True. With no type selected, Aplica keeps its previous value.
    ''' </summary>
    Private Function GetRetencionTercero() As ClientesRetencion

        TerceroRetencionActual.Tercero = TerceroActual.Identificacion
        Integer.TryParse(txbTipoImpuestoTercero.ValordelControl, TerceroRetencionActual.TipoImpuesto)
        Integer.TryParse(txbConceptoRetencion.ValordelControl, TerceroRetencionActual.ConceptoProductos)
        Integer.TryParse(txbConceptoRetencionS.ValordelControl, TerceroRetencionActual.ConceptoServicios)

        Dim itemSel = txbTipoImpuestoTercero.ItemSeleccionado
        If Not IsNothing(itemSel) Then
            Dim retTipo As RetencionTipos = itemSel
            TerceroRetencionActual.Aplica = Not retTipo.Aplica = 0
        End If

        Return TerceroRetencionActual

    End Function

    ''' <summary>
    ''' Loads an existing entry and locks the tax type and the checkbox, so only the two concepts
    ''' stay editable. LimpiarRetencionTercero is what unlocks them again.
    ''' </summary>
    Private Sub SetTerceroRetencion(tercerRetencion As ClientesRetencion)
        TerceroRetencionActual = tercerRetencion

        txbTipoImpuestoTercero.ValordelControl = tercerRetencion.TipoImpuesto
        txbConceptoRetencion.ValordelControl = tercerRetencion.ConceptoProductos
        txbConceptoRetencionS.ValordelControl = tercerRetencion.ConceptoServicios
        chbRetieneAplica.IsChecked = tercerRetencion.Aplica

        txbTipoImpuestoTercero.SoloLectura = True
        chbRetieneAplica.IsEnabled = False

    End Sub

    ''' <summary>
    ''' Each column's Dato names a property on the bound retention items, for example
    ''' TipoImpuestoTexto or AplicaTexto. The grid's context menu gets one action, "Quitar", which
    ''' deletes the selected row.
    ''' </summary>
    Private Sub CrearGrillaGridRetencionesTercero()
        Dim ListaColumnas As New ListaColumnaGrilla()
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "TipoImpuesto", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "TipoImpuestoTexto", .Titulo = "Nombre Retencion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "ConceptoProductos", .Titulo = "CP", .TipoDato = TipoDatoGrilla.Texto})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "NombreConceptoProductos", .Titulo = "Concepto Productos", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "ConceptoServicios", .Titulo = "CS", .TipoDato = TipoDatoGrilla.Texto})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "NombreConceptoServicios", .Titulo = "Concepto Servicios", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "AplicaTexto", .Titulo = "Aplica", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        gridRetencionesCliente.Columnas = ListaColumnas

        Dim itemMenuQuitarRetencionTercero As New DevExpress.Xpf.Bars.BarButtonItem
        itemMenuQuitarRetencionTercero.Content = "Quitar"
        ' This is a relative pack URI, so the icon must be a resource in the AlbeNor assembly.
        itemMenuQuitarRetencionTercero.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler itemMenuQuitarRetencionTercero.ItemClick, AddressOf MenuQuitarRetencionTercero_ItemClick
        gridRetencionesCliente.AccionesMenu.Add(itemMenuQuitarRetencionTercero)
    End Sub

    Private Sub MenuQuitarRetencionTercero_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ' Nothing happens without a selected row. Deletion runs only after the user answers Yes.
        Dim RetencionEliminar As ClientesRetencion = gridRetencionesCliente.ItemSeleccionado
        If Not IsNothing(RetencionEliminar) Then
            Dim resultado As MessageBoxResult = PeldenixMensaje.Mostrar("Desea eliminar el registro de la retencion del tercero?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information)
            If resultado = MessageBoxResult.Yes Then
                EliminarRetencionTercero(RetencionEliminar)
            End If
        End If
    End Sub

    Private Sub txbTipoImpuestoTercero_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim retTipo As RetencionTipos = txbTipoImpuestoTercero.ItemSeleccionado

        If Not IsNothing(retTipo) Then
            ' Both concept pickers get the same list, filtered to the concepts whose TipoR
            ' matches the selected type's Codigo.
            Dim con As List(Of RetencionConceptos) = ListaConceptosRetencion.Where(Function(x) x.TipoR = retTipo.Codigo).ToList()
            txbConceptoRetencion.ListaDatos = con
            txbConceptoRetencionS.ListaDatos = con

            Dim tipo_movimiento As String
            ' A type whose Aplica is 0 labels the concepts as purchases ("Compras"), and any other
            ' value labels them as sales ("Ventas"). This matches how GetRetencionTercero derives
            ' Aplica.
            If retTipo.Aplica = 0 Then
                tipo_movimiento = "Compras"
            Else
                tipo_movimiento = "Ventas"
            End If
            lbConceptoReteProducto.Text = $"Concepto de retención para Productos ({tipo_movimiento})"
            lbConceptoReteServicio.Text = $"Concepto de retención para Servicios ({tipo_movimiento})"
        Else
            ' Clearing the type empties both concept lists and restores the labels without a
            ' movement suffix.
            txbConceptoRetencion.ListaDatos = Nothing
            txbConceptoRetencionS.ListaDatos = Nothing
            lbConceptoReteProducto.Text = $"Concepto de retención para Productos"
            lbConceptoReteServicio.Text = $"Concepto de retención para Servicios"
        End If

    End Sub

    Private Sub LimpiarRetencionTercero()
        ' A new instance is needed here, otherwise the next GetRetencionTercero would overwrite
        ' the entry last loaded from the grid.
        TerceroRetencionActual = New ClientesRetencion

        txbTipoImpuestoTercero.ValordelControl = Nothing
        txbConceptoRetencion.ValordelControl = Nothing
        txbConceptoRetencionS.ValordelControl = Nothing
        txbConceptoRetencion.ListaDatos = Nothing
        txbConceptoRetencionS.ListaDatos = Nothing
        chbRetieneAplica.IsChecked = False

        ' Undoes the locks set by SetTerceroRetencion so that a new type can be chosen.
        txbTipoImpuestoTercero.SoloLectura = False
        chbRetieneAplica.IsEnabled = True

    End Sub

    Private Sub btnAgregarRetencion_Click(sender As Object, e As RoutedEventArgs)
        ' Requires a loaded third party with a positive Identificacion, because that value becomes
        ' the entry's Tercero key.
        If Not IsNothing(TerceroActual) AndAlso TerceroActual.Identificacion > 0 Then
            Dim RetencionInsert As ClientesRetencion = GetRetencionTercero()
            GuardarRetencionTercero(RetencionInsert)
        End If
    End Sub

    Private Sub chbRetieneAplica_Checked(sender As Object, e As RoutedEventArgs)
        If chbRetieneAplica.IsChecked.Value Then
            chbRetieneAplica.Content = "Retenciones que me aplican"
        Else
            chbRetieneAplica.Content = "Retenciones que yo aplico"
        End If
    End Sub

    Private Sub gridRetencionesCliente_SeleccionaItem(sender As Object, e As EventArgs)
        ' The grid item is converted into a ClientesRetencion through JsonCastObject before
        ' loading. Focus then goes to the product concept, since the type is locked.
        Dim TerceroRetencion As ClientesRetencion = VelraRo.Helper.JsonCastObject(Of ClientesRetencion)(gridRetencionesCliente.ItemSeleccionado)
        If Not IsNothing(TerceroRetencion) Then
            TerceroRetencionActual = TerceroRetencion
            SetTerceroRetencion(TerceroRetencion)
            txbConceptoRetencion.Enfocar()
        End If
    End Sub

    Private Sub btnLimpiarRetencion_Click(sender As Object, e As RoutedEventArgs)
        LimpiarRetencionTercero()
        txbTipoImpuestoTercero.Enfocar()
    End Sub

    Private Sub chbRetieneAplica_KeyDown(sender As Object, e As KeyEventArgs)
        ' Keyboard flow: Enter moves on to the add button asynchronously, and Escape steps back to
        ' the services concept.
        If e.Key = Key.Enter Then
            e.Handled = True
            Helpers.EnfocarControlAsync(Me.btnAgregarRetencion)
        ElseIf e.Key = Key.Escape Then
            e.Handled = True
            Me.txbConceptoRetencionS.Enfocar()
        End If
    End Sub

    Private Sub btnAgregarRetencion_KeyDown(sender As Object, e As KeyEventArgs)
        ' Escape steps back from the add button to the checkbox, completing the reverse navigation
        ' chain.
        If e.Key = Key.Escape Then
            e.Handled = True
            Me.chbRetieneAplica.Focus()
        End If
    End Sub

#End Region

#Region "TabsfiguraTributaria"
    Private Sub txbResponsaFiscales_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Right arrow or F5 opens the multi-select search. The field stores codes separated by
        ' semicolons, so "A;B" becomes the preselected list ["A","B"] matched on Codigo. The
        ' search result replaces the field value.
        If e.Key = Key.Right OrElse e.Key = Key.F5 Then
            Dim ColumnasRespFiscales As ListaColumnaGrilla = GetColumnasGridBusqueda()
            Dim stringRespaFiscales As String = txbResponsaFiscales.ValordelControl
            Dim valoresAsignados As List(Of String) = If(Not String.IsNullOrWhiteSpace(stringRespaFiscales), stringRespaFiscales.Split(";").ToList, Nothing)
            Dim seleccionados = PeldenixBusquedaMultiple.AbrirBusqueda(ListaResponsabilidadesDian, ColumnasRespFiscales, Nothing, "Responsabilidades DIAN",
                                                                    Nothing, "Codigo", False, valoresAsignados)
            txbResponsaFiscales.ValordelControl = seleccionados
        End If

    End Sub

    ''' <summary>
    ''' A fresh column set shared by both multi-select searches: Codigo, plus Valor shown as the
    ''' description.
    ''' </summary>
    Private Function GetColumnasGridBusqueda() As ListaColumnaGrilla
        Return New ListaColumnaGrilla() From {
            New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
        }
    End Function

    Private Sub txbActividadEconomica_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Right OrElse e.Key = Key.F5 Then
            Dim ColumnasRespFiscales As ListaColumnaGrilla = GetColumnasGridBusqueda()
            Dim stringActEconomica As String = txbActividadEconomica.ValordelControl
            Dim valoresAsignados As List(Of String) = If(Not String.IsNullOrWhiteSpace(stringActEconomica), stringActEconomica.Split(";").ToList, Nothing)
            Dim seleccionados = PeldenixBusquedaMultiple.AbrirBusqueda(ListaActividadEconomica, ColumnasRespFiscales, Nothing, "Actividad Económica",
                                                                    Nothing, "Codigo", False, valoresAsignados)
            txbActividadEconomica.ValordelControl = seleccionados
        End If
    End Sub

    Private Sub chxEmpleado_Checked(sender As Object, e As RoutedEventArgs)
        Dim isChecked As Boolean? = chxEmpleado.IsChecked

        ' Unchecking makes the employee fields read-only. Checking makes them editable.
        dtpFechaVinculacionEmpleado.SoloLectura = Not isChecked
        txbZonaVentas.SoloLectura = Not isChecked
        txbCargoTercero.SoloLectura = Not isChecked
        txbAreaTercero.SoloLectura = Not isChecked

        ' When unchecked, zone, position and area are reset to 0, while the bonding date keeps its
        ' value.
        If Not isChecked Then
            txbZonaVentas.ValordelControl = 0
            txbCargoTercero.ValordelControl = 0
            txbAreaTercero.ValordelControl = 0

        End If

    End Sub

#End Region

#Region "ControlesCliente"
    Public Sub Inicializar(contexto As Object, NombrePaso As String) Implements IFormularioDinamico.Inicializar
        ' Only a JObject context is used. It is converted to Cliente and loaded through
        ' SetCliente. A null or any other type leaves the form unchanged.
        If contexto IsNot Nothing Then
            Dim jObj = TryCast(contexto, JObject)
            If jObj IsNot Nothing Then
                Dim tercero = jObj.ToObject(Of Cliente)()
                SetCliente(tercero)
            End If
        End If
    End Sub

    Public Function EsValido() As Boolean Implements IFormularioDinamico.EsValido

        ' No validation is done here, so the host always treats the form as valid.
        Return True
    End Function

    Public Sub Limpiar() Implements IFormularioDinamico.Limpiar
    End Sub

    Public Function ObtenerDatos() As Object Implements IFormularioDinamico.ObtenerDatos
        ' Returns the Cliente that GetCliente builds from the current editor values.
        Return GetCliente()
    End Function

    Public Sub DeshabilitarControles() Implements IFormularioDinamico.DeshabilitarControles
        ' Hides the control's own save, fingerprint, reload and exit buttons, and moves the
        ' remaining actions panel to the top.
        btnGuardar.Visibility = Visibility.Collapsed
        btnHuella.Visibility = Visibility.Collapsed
        btnRecargarTerceros.Visibility = Visibility.Collapsed
        btnSalir.Visibility = Visibility.Collapsed

        StackPanelAccionesFormulario.VerticalAlignment = VerticalAlignment.Top
    End Sub

    Public Sub ModoLectura() Implements IFormularioDinamico.ModoLectura
    End Sub

#End Region


End Class
