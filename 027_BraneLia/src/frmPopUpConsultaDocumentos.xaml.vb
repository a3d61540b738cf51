Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports GarroRa
Imports AlbeNor

''' <summary>
''' Pop-up that lists budget documents of type IDSysTipo within a date range and hands back the one
''' the user picks. The caller sets IDSysTipo, NombreTipoDocumento and, if needed, the dates and
''' IdsPermitidos before the control loads, because they are copied into the inputs only once.
''' </summary>
Public Class frmPopUpConsultaDocumentos


#Region "Atributos y Propiedades"

    ''' <summary>
    ''' Identificador en el maestro de tipos de documento de presupuesto a consultar.
    ''' Debe ser provisto por el formulario invocador antes de cargar este control.
    ''' </summary>
    Public Property IDSysTipo As Short

    ''' <summary>
    ''' Descripción del tipo de documento (para mostrar en el header del popup).
    ''' </summary>
    Public Property NombreTipoDocumento As String

    ''' <summary>
    ''' Fecha desde por defecto, se carga el primer día del mes corriente.
    ''' </summary>
    Public Property FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)

    ''' <summary>
    ''' Fecha hasta por defecto, se carga el día corriente.
    ''' </summary>
    Public Property FechaHasta As Date = Parametros.FechaTrabajo

    ''' <summary>
    ''' Si el formulario invocador indica una lista de IDs, solo se mostrarán los documentos
    ''' cuyo IDDocumento pertenece a la misma. Si se deja en Nothing, se muestran todos.
    ''' </summary>
    Public Property IdsPermitidos As HashSet(Of Long)

    ''' <summary>
    ''' Documento de presupuesto seleccionado por el usuario.
    ''' </summary>
    Public Property DocumentoSeleccionado As DocumentoPresupuesto

    ''' <summary>
    ''' Lista con los documentos consultados en la última llamada al API,
    ''' filtrados por <see cref="IdsPermitidos"/>.
    ''' </summary>
    Private ListaDocumentos As New List(Of DocumentoPresupuesto)

    ''' <summary>
    ''' Centinela para evitar correr el evento cargar mas de una vez.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Centinela para deshabilitar mientras se esta consultando y no deje pasar hasta que termine.
    ''' </summary>
    Private estaConsultando As Boolean

#End Region

    ''' <summary>
    ''' Evento que se ejecuta cuando se carga el control, cargar valores.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire again when the control is re-added to the visual tree. The guard keeps
        ' the columns from being rebuilt and keeps any dates the user typed from being
        ' overwritten.
        If Not cargoForm Then
            CrearColumnasGrilla()
            CargarImagenesFormulario()

            ' These properties are read only here. Changing them after the first load does not
            ' reach the inputs, and the query reads the text boxes, not the properties.
            txbTipoDocumento.ValordelControl = NombreTipoDocumento
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            cargoForm = True

            txbFechaDesde.Enfocar()

        End If
    End Sub

#Region "Métodos Privados"

    ''' <summary>
    ''' Crea las columnas de la grilla de documentos de presupuesto.
    ''' </summary>
    Private Sub CrearColumnasGrilla()

        Dim LC As New ListaColumnaGrilla

        LC.Add(New ColumnaGrilla() With {
               .Dato = "NumeroDocumentoVigencia",
               .Titulo = "Numero Documento",
               .TipoDato = TipoDatoGrilla.Texto,
               .Ancho = 80,
               .Alineacion = HorizontalAlignment.Center,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "FechaDoc",
               .Titulo = "Fecha",
               .TipoDato = TipoDatoGrilla.Fecha,
               .Ancho = 90,
               .Alineacion = HorizontalAlignment.Center,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "Detalle",
               .Titulo = "Detalle",
               .TipoDato = TipoDatoGrilla.Texto,
               .AutoAncho = True,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "NombreTercero",
               .Titulo = "Tercero",
               .TipoDato = TipoDatoGrilla.Texto,
               .Ancho = 200,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "SituacionFondos",
               .Titulo = "Sit. Fondos",
               .TipoDato = TipoDatoGrilla.Texto,
               .Ancho = 80,
               .Alineacion = HorizontalAlignment.Center,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "Valor",
               .Titulo = "Valor",
               .TipoDato = TipoDatoGrilla.Moneda,
               .Ancho = 140,
               .Alineacion = HorizontalAlignment.Right,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "ValorAfectado",
               .Titulo = "Afectado",
               .TipoDato = TipoDatoGrilla.Moneda,
               .Ancho = 140,
               .Alineacion = HorizontalAlignment.Right,
               .AlineacionHeader = HorizontalAlignment.Center
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "SaldoDisponible",
               .Titulo = "Saldo",
               .TipoDato = TipoDatoGrilla.Moneda,
               .Ancho = 140,
               .Alineacion = HorizontalAlignment.Right,
               .AlineacionHeader = HorizontalAlignment.Center,
               .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")
               })
        LC.Add(New ColumnaGrilla() With {
               .Dato = "EstadoDocumento",
               .Titulo = "Estado",
               .TipoDato = TipoDatoGrilla.Texto,
               .Ancho = 90,
               .Alineacion = HorizontalAlignment.Center,
               .AlineacionHeader = HorizontalAlignment.Center
               })

        grillaDocumentos.Columnas = LC

        ' FieldName and ShowInColumn must match the column whose Dato is "Valor", so rename them
        ' together. "{0:c2}" formats the total as currency in the current culture with two
        ' decimals.
        Dim gsi As New GridSummaryItem With
            {
                .FieldName = "Valor",
                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = "Valor"
            }
        grillaDocumentos.AgregarSumasTotalesAgrid(New List(Of GridSummaryItem) From {gsi})

    End Sub

    ''' <summary>
    ''' Se cargan las imagenes que son propiedad del formulario
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnAceptar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Aceptar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

#End Region

#Region "Manejo Eventos"

    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    ''' <summary>
    ''' Convierte un valor genérico (Object) proveniente de un PeldenixTexto a Date?.
    ''' Si el valor es vacío, no es una fecha válida o no puede parsearse, retorna Nothing.
    ''' </summary>
    Private Shared Function LeerFecha(valor As Object) As Date?
        If valor Is Nothing Then Return Nothing
        ' A Date is returned as is. Anything else goes through TryParse, which uses the current
        ' culture, so "03/04" may read as March or April depending on the machine.
        If TypeOf valor Is Date Then Return CDate(valor)

        Dim parseada As Date
        If Date.TryParse(valor.ToString(), parseada) Then Return parseada

        Return Nothing
    End Function

    ''' <summary>
    ''' Se setea el documento seleccionado y se cierra el popup.
    ''' </summary>
    Private Sub GrillaDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        ConfirmarSeleccion()
    End Sub

    ''' <summary>
    ''' Se setea el documento seleccionado y se cierra el popup.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ConfirmarSeleccion()
    End Sub

    ''' <summary>
    ''' Se valida que haya un documento seleccionado, se setea el documento
    ''' seleccionado y se cierra el popup retornando su IDDocumento.
    ''' </summary>
    Private Sub ConfirmarSeleccion()
        ' TryCast yields Nothing both when no row is selected and when the selected item is not a
        ' DocumentoPresupuesto, and both cases show the same message.
        Dim doc = TryCast(grillaDocumentos.ItemSeleccionado, DocumentoPresupuesto)
        If doc Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione el documento que desea cargar.",
                                    "Sin Documento Seleccionado", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        ' The property is set before closing so the caller can read the full document, while
        ' Cerrar only carries its IdDocumento.
        DocumentoSeleccionado = doc
        AlbeNor.PeldenixVentana.Cerrar(doc.IdDocumento, Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' This clears any earlier pick, so a caller reading DocumentoSeleccionado after a cancel
        ' gets Nothing.
        DocumentoSeleccionado = Nothing

        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Consulta de Documentos"
    ''' <summary>
    ''' Se llama al método Consultar del API. Obtenemos la lista de documentos y los cargamos
    ''' en la grilla.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    ''' <summary>
    ''' Se leen los filtros del formulario, se llama al API y se pobla la grilla con los resultados,
    ''' filtrando por <see cref="IdsPermitidos"/> si la lista no es Nothing.
    ''' </summary>
    Private Async Function ConsultarDocumentos() As Task

        'Se esta consultando
        If estaConsultando Then Exit Function

        'Leemos y validamos los filtros de fecha.
        Dim fechaDesde = LeerFecha(txbFechaDesde.ValordelControl)
        If Not fechaDesde.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha desde la cual desea consultar.",
                                    "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Exit Function
        End If

        Dim fechaHasta = LeerFecha(txbFechaHasta.ValordelControl)
        If Not fechaHasta.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha hasta la cual desea consultar.",
                                    "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaHasta.Enfocar()
            Exit Function
        End If

        ' Only the date parts are compared, so the same day with different times passes, for
        ' example 5 Mar 10:00 against 5 Mar 08:00.
        If fechaDesde.Value.Date > fechaHasta.Value.Date Then
            PeldenixMensaje.Mostrar("La fecha desde no puede ser mayor que la fecha hasta.",
                                     "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Exit Function
        End If

        ' The flag is raised only after validation, so a failed check never leaves it stuck. It is
        ' set on the UI thread before the first Await, so a second click during the call exits
        ' early.
        estaConsultando = True

        Try
            ' The grid and list are cleared first so that after an error or an empty result no
            ' stale row from an earlier query can be accepted.
            grillaDocumentos.Datos = Nothing
            ListaDocumentos = New List(Of DocumentoPresupuesto)

            PeldenixCargando.SetCargando(Me, "Consultando Documentos...")

            ' The call runs off the UI thread so the loading overlay can paint. Time parts are
            ' dropped from both dates.
            Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetDocumentosPresupuesto(
                                               fechaDesde.Value.Date, fechaHasta.Value.Date, IDSysTipo, 0, 0))

            ' The overlay is removed before any message box is shown. Finally repeats the removal
            ' for the exception path.
            PeldenixCargando.RemoveCargando(Me)

            If resultado.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(),
                                     "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Function
            End If

            ListaDocumentos = resultado.Item2

            ' Nothing means no filter. An empty set filters out everything and leads to the "no
            ' documents" message. For example, API IDs 5, 7 and 9 with allowed IDs {7, 12} leave
            ' only 7.
            If IdsPermitidos IsNot Nothing Then
                ListaDocumentos = ListaDocumentos.Where(Function(d) IdsPermitidos.Contains(d.IdDocumento)).ToList()
            End If

            grillaDocumentos.Datos = ListaDocumentos
            grillaDocumentos.Titulo = $"Documentos - {NombreTipoDocumento}"

            ' The title is updated even when the list is empty. Focus then returns to the start
            ' date so the filters can be changed.
            If ListaDocumentos.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay documentos con los filtros seleccionados.",
                                     "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
                txbFechaDesde.Enfocar()
                Exit Function
            End If

            grillaDocumentos.Focus()
            ' Focusing the first row lets the user pick with the keyboard right after the query.
            grillaDocumentos.EnfocarPrimerItem()

        Catch ex As Exception
            PeldenixMensaje.Mostrar(String.Format("Error consultando los documentos: {0}", ex.Message),
                                 "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaConsultando = False
        End Try

    End Function

#End Region

End Class
