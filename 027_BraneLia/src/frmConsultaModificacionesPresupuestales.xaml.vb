' Provides a search screen for budget documents of the working year, filtered by a date range and
' an optional document type, and opens the chosen document in a new tab. On the first Loaded event
' it sets the button icons, builds the grid columns with a sum of Valor, loads the document types
' in the background into the type selector, and then applies the default filters. A search checks
' both dates, calls the budget API off the UI thread and fills the grid, and the modify button is
' enabled only when rows come back. Opening a document, from the grid selection or the modify
' button, looks up its type in ListaTipoDocumentos, so documents whose type was not loaded cannot
' be opened.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports AlbeNor
Imports GarroRa

Public Class frmConsultaModificacionesPresupuestales

#Region "Variables"
    ''' <summary>
    ''' The default start is day 1 of the working date's month and year, so a working date on day 17
    ''' gives day 1 of that same month.
    ''' </summary>
    Private ReadOnly FechaDesdePorDefecto As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    'La fecha hasta será en base a la fecha de trabajo del usuarios con su hora puesta en cero (para que no sean los milisegundos siguientes y puedan omitir documentos del día)
    Private ReadOnly FechaHastaPorDefecto As Date = Parametros.FechaTrabajo.Date
    ''' <summary>
    ''' Base64 image given to the menu entry of each tab this screen opens.
    ''' </summary>
    Private Const IconoModificaDocumento As String = "iVBORw0KGgoAAAANSUhEUgAAADAAAAAwCAYAAABXAvmHAAAACXBIWXMAAAsTAAALEwEAmpwYAAAEt0lEQVR4nO2YT1ATVxzHfwLGOthOC / 1DdimH1raj1/akh1566LQDtocebKeFqb3Kn1HYRUkzHXC8KBJwWml2rTDDBb04eulBmAKiASF/3pMksE7YJ4fOSBaQWkFtX2cTkmaT3bAME5LM5DvzO2V/u5/vb9/vvd8GoKCCCtoRMb8uvM8I5CwrkmlGJAojkHVWkAkjytcqBfIN2GkJ5KL2O2b3sKLcw4ryc1Yk1DjkgNU5fxhySZVOUsYK5HZ6cBIPRiRrVpEchRyCnzILzyaYYC7PH8pdeIGssCK5zorkCiPKXoNr/DBIi3MOnhHI1aqf5dcSr2eccjUjkuXka7OylDaB7wM7LdLLY5xytU7OYF7Ax6SznOYhX+BVMSLpT8p7Cjuhg4PYwgpk1GBXuWIGXhUrkBvaRpYXYSfECKRzu/BM30I5K8qr2jcgT2Qcft8Z38eMU36RDF9+wS/BiXufm7qJnRap44TOydyeOXI7tkDDne6XO9wp8GXnZijUj1BonqbA4XFoQQfSwgukT+cwe1Ylyu9kBr4JlwHnG4WGMfqGI6h9sFOmRY0jFE5OUeBxNDi0Ajz61iw8G23gzszA292vAocngPNRqB+lFb880Dz49a4ghfoxGvk9ZiAS6F9ovf+FGXhWJGPqxpChyqOpaFWjBqy9Ia0BR/BPaBh7CDxKMhAxsQpAd6nwaoMbjBBT6pacWfi4gTH65sW55MaTI3N9KzoGHHqeagK3MpeC/dmF5zeicZyWdc5IOjPMsUge7+tLzrHYPCvWHpQD8DymcHKyv/I38qlOAz6tvEx+ADu1AIdeJOaUtPmo1eGhrDCfZXgOxQ8pVpTHUysq0wqHd2F3m3ctMa/oFKJWh5uyzpApeFdNLX/3SJ3sqvn+o63BH5/dAzy+rQvPY81swwgLHzACWdIamI9U2mLzanKLT/v+NyDIbvUENkKQJKnN09E54TpSR+/W1C1tzQSHeszAx02I8icbHyrRZXRpjr51bpLuStqNLDYftXZ7VYMj6SovSVKLJElUkqR1z5kLk6oJV02tyem0+f57wGG9HSTtVFnhDB1Qv3+ZXolau6bpSz9qq6/Gvnb3P2w3Ov9h773dRvd5MPN709zcHE2INXf7+Ql1OZkzwKOzOmv+qtnBrOJi8DOLzfs45R6tmO61+b5Mlxu+Bc2PhkufzPpdKBgM0lj4/f5T5uCjBqaTDqDHwPs0n4GGUs8ADksGje/aDD48BFSNxeG9f83O3HEHAgEaCARs5uEjBrCS9ODr24bn8Qqc8JQapS4OwekYfNzEUOlqwHujEbYsDq2nrP3twHPob2jC+81UPpxo4BZssfJxA5hoAbA3f+BV8fiaDkg15AW8Kg5/rQO0nGKCnykHDt80gH8Cx9G7sOPwquzDJcDjgD4Y9kZ6gsc3gUOruVX5RLWiwzrNvHnkBHxMPD4KPNIMY5vEZPaWjZFa0CHgsH8T8GfAo87Ih35Owcf01WDxxtsYBB7J0beCHkUqzuEO4H1p/z1YHH7Flj34bSocDr+95OfyE16Voii1y8vLNNFE3sCrGhgY8IRCIRo10ULDf5T+BPmkrq6uJdWEoijfKYpSlW2eggoqCHJP/wEwWq1rUMXx4QAAAABJRU5ErkJggg=="
    ''' <summary>
    ''' Filled only by CargarTipoDocumentos; if that load fails it stays empty, and every document
    ''' open then fails the type lookup.
    ''' </summary>
    Private ListaTipoDocumentos As New List(Of TipoDocumentoPresupuesto)
    ''' <summary>
    ''' Replaced rather than cleared on each search or reset, so the grid never keeps a reference to
    ''' a list that is being refilled.
    ''' </summary>
    Private ListaDocumentos As New List(Of DocumentoPresupuesto)
    ''' <summary>
    ''' cargoForm stops Loaded from running its setup again; estaConsultando blocks a second search
    ''' while one is still awaiting the API.
    ''' </summary>
    Private cargoForm, estaConsultando As Boolean
#End Region

#Region "Subs antes enlazar controles"

    Private Sub CargarImagenesFormulario()
        btnConsultar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnModificar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Aceptar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each column's Dato uses NameOf on a DocumentoPresupuesto property, so renaming a property
    ''' keeps the binding in step with the grid.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        'Columnas que se van a leer (LEABEL, CAMPO, ANCHO, TIPO DATO, ALINEACION)
        Dim columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.NumeroDocumentoVigencia), .Titulo = "Número", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.FechaDoc), .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .Ancho = 90, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.NombreTipoDocumento), .Titulo = "Tipo de Documento", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 220, .AlineacionHeader = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.Detalle), .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.SituacionFondos), .Titulo = "Sit. Fondos", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.Valor), .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 140, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(DocumentoPresupuesto.EstadoDocumento), .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center}
       }
        grillaDocumentos.Columnas = columnas
        'summaries que se van a mostrar
        Dim Summaries = New DevExpress.Xpf.Grid.GridSummaryItem() With {.FieldName = NameOf(DocumentoPresupuesto.Valor), .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = NameOf(DocumentoPresupuesto.Valor)}
        ' Adds one footer total that sums Valor and shows it under the Valor column in currency
        ' format with two decimals.
        grillaDocumentos.AgregarSumasTotalesAgrid(New List(Of DevExpress.Xpf.Grid.GridSummaryItem) From {Summaries})
    End Sub

#End Region

#Region "Captura de Teclas"

    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As System.Windows.Input.KeyEventArgs)
        'Si presionó enter, pasa el foco a la consulta
        If e.Key = Key.Enter Then
            ' Enter in the end date moves focus to the search button instead of running the search
            ' directly.
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

#End Region

#Region "Subs Controles"
    'Convierte un valor a fecha
    Private Shared Function LeerFecha(valor As Object) As Date?
        ' Returns a boxed Date unchanged and parses anything else from its text. A null or
        ' unparsable value gives Nothing, which ConsultarDocumentos reports as a missing date.
        If valor Is Nothing Then Return Nothing
        If TypeOf valor Is Date Then Return CType(valor, Date)
        Dim fecha As Date
        If Date.TryParse(valor.ToString(), fecha) Then Return fecha
        Return Nothing
    End Function

    ''' <summary>
    ''' Selecting an item in the grid and clicking the modify button both open the document through
    ''' the same method.
    ''' </summary>
    Private Sub GrillaDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        AbrirDocumentoSeleccionado()
    End Sub

    Private Sub BtnModificar_Click(sender As Object, e As RoutedEventArgs)
        AbrirDocumentoSeleccionado()
    End Sub

    Private Sub AbrirDocumentoSeleccionado()

        ' With no row selected the cast gives Nothing, and the user is asked to select a document.
        Dim documento = TryCast(grillaDocumentos.ItemSeleccionado, DocumentoPresupuesto)
        If documento Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione el documento que desea abrir.", "Sin Documento Seleccionado", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        ' The document's IDSysTipo is matched against the loaded types. A missing match means the
        ' type list lacks that ID, and opening stops with an error.
        Dim tipoDoc = ListaTipoDocumentos.FirstOrDefault(Function(t) t.IDTipoDoc = documento.IDSysTipo)
        If tipoDoc Is Nothing Then
            PeldenixMensaje.Mostrar($"El tipo de documento {documento.IDSysTipo} no está parametrizado, así que el documento no se puede abrir.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' The tab title joins the type's movement name and the document number, so a type named
        ' "X" and number 15 give "X No. 15".
        Dim titulotab = $"{tipoDoc.NombreTipoMov} No. {documento.NumeroDocumentoVigencia}"
        Dim frm As UserControl
        Dim formuuid As String
        ' The match is case-insensitive; only the transfer code opens frmTrasladoPresupuestal, and
        ' every other type opens frmModificacionesPresupuestales.
        If String.Equals(tipoDoc.CodigoTipoMov, CodigoTrasladoPresupuestal, StringComparison.OrdinalIgnoreCase) Then
            formuuid = NameOf(frmTrasladoPresupuestal)
            frm = New frmTrasladoPresupuestal With {.DocumentoACargar = documento}
        Else
            formuuid = NameOf(frmModificacionesPresupuestales)
            frm = New frmModificacionesPresupuestales With {.DocumentoACargar = documento}
        End If

        'Hack para que abra en tab de acuerdo al codigo de uuid del formulario
        Dim sMenu As New PeldenixMenu With {.Formulario = formuuid, .Titulo = titulotab, .Parametro = tipoDoc.CodigoTipoMov, .CodInstanciaActual = documento.IdDocumento.ToString, .Base64Icon = IconoModificaDocumento}

        ' The menu entry carries the form name, the movement code and the document ID as the
        ' current instance. The tab image is the entry's Icono resized to 20 by 20.
        frmPrincipal.AbrirFormularioEnTab(frm,
                                          titulotab,
                                          Helpers.CreateResizedImage(sMenu.Icono, 20, 20, 0),
                                          sMenu)
    End Sub

    ''' <summary>
    ''' Resets the filters and then puts focus back on the type selector, ready for a new search.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFiltros()
        txbTipoDocumento.Enfocar()
    End Sub

    ''' <summary>
    ''' Restores the default dates, clears the type and the grid, and disables modify, because no
    ''' row is available to open.
    ''' </summary>
    Private Sub LimpiarFiltros()
        txbTipoDocumento.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = FechaDesdePorDefecto
        txbFechaHasta.ValordelControl = FechaHastaPorDefecto
        ListaDocumentos = New List(Of DocumentoPresupuesto)
        grillaDocumentos.Datos = Nothing
        grillaDocumentos.Titulo = "Documentos"
        btnModificar.IsEnabled = False
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Cargue de Datos"

    ''' <summary>
    ''' The API call runs on a worker thread. Item1 holds the status and Item2 the list, and the
    ''' selector is filled only on an OK status.
    ''' </summary>
    Private Async Function CargarTipoDocumentos() As Task
        Dim response = Await Task.Run(Function() ApiPresupuesto.CargarTipoDocumentos(False))
        If response.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error Cargando Tipos de Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If
        ListaTipoDocumentos = response.Item2
        txbTipoDocumento.ListaDatos = ListaTipoDocumentos
    End Function

#End Region

#Region "Consulta"

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarDocumentos()
    End Sub

    Private Async Function ConsultarDocumentos() As Task
        ' Guards against re-entry: a click while a search is awaiting returns at once instead of
        ' starting a second request.
        If estaConsultando Then Exit Function
        Dim fechaDesde = LeerFecha(txbFechaDesde.ValordelControl)
        If Not fechaDesde.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha desde la cual desea consultar.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Exit Function
        End If
        Dim fechaHasta = LeerFecha(txbFechaHasta.ValordelControl)
        If Not fechaHasta.HasValue Then
            PeldenixMensaje.Mostrar("Debe indicar la fecha hasta la cual desea consultar.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaHasta.Enfocar()
            Exit Function
        End If
        ' Only the date parts are compared, so a start and end on the same day with different
        ' times are accepted.
        If fechaDesde.Value.Date > fechaHasta.Value.Date Then
            PeldenixMensaje.Mostrar("La fecha desde no puede ser mayor que la fecha hasta.", "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbFechaDesde.Enfocar()
            Exit Function
        End If

        Dim tipoDocumento = CType(txbTipoDocumento.ItemSeleccionado, TipoDocumentoPresupuesto)
        ' When no type is chosen, 0 is sent as the type ID, and the grid title stays "Documentos"
        ' without a type name.
        Dim IDSysTipo As Short = If(tipoDocumento Is Nothing, 0, tipoDocumento.IDTipoDoc)

        ' Set only after validation passes, so a failed validation never leaves the flag stuck on.
        estaConsultando = True
        Try
            'Limpia variables
            grillaDocumentos.Datos = Nothing
            ListaDocumentos = New List(Of DocumentoPresupuesto)
            btnModificar.IsEnabled = False

            PeldenixCargando.SetCargando(Me, "Consultando Documentos...")
            ' Both dates are passed without their time parts, and the call runs off the UI thread
            ' so the loading indicator stays responsive.
            Dim response = Await Task.Run(Function() ApiPresupuesto.GetDocumentosPresupuesto(fechaDesde.Value.Date, fechaHasta.Value.Date, IDSysTipo, 0, 0))
            ' The indicator is removed before any error message is shown; the Finally block
            ' removes it again for the exception path.
            PeldenixCargando.RemoveCargando(Me)
            If response.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error Consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Function
            End If
            ListaDocumentos = response.Item2
            grillaDocumentos.Datos = ListaDocumentos
            grillaDocumentos.Titulo = If(tipoDocumento Is Nothing, "Documentos", $"Documentos - {tipoDocumento.NombreTipoMov}")

            'Si no hay documentos:
            If ListaDocumentos.Count = 0 Then
                ' With no rows, modify stays disabled and focus returns to the type filter for
                ' another search.
                PeldenixMensaje.Mostrar("No hay documentos con los filtros seleccionados.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
                txbTipoDocumento.Enfocar()
                Exit Function
            End If

            'Si hay documentos habilita el botón modificar
            btnModificar.IsEnabled = True
            'Enfoca en la grilla
            grillaDocumentos.Focus()
            ' Focus goes to the first row, so the user can move through the results from the
            ' keyboard right away.
            grillaDocumentos.EnfocarPrimerItem()
        Catch ex As Exception
            ' Any exception, including one from the API call, is shown to the user, and the
            ' Finally block still resets the state.
            PeldenixMensaje.Mostrar($"Error consultando los documentos: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ' Cleared in every exit path, so a failed or empty search never blocks the next one.
            estaConsultando = False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Loaded can fire again each time the control is put back into the visual tree; the flag keeps
    ''' the setup and filter reset to the first time.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearColumnasGrilla()
        PeldenixCargando.SetCargando(Me, "Cargando Tipos de Documento...")
        ' The types must be loaded before the filters are reset and the user can search or open
        ' documents.
        Await CargarTipoDocumentos()
        PeldenixCargando.RemoveCargando(Me)
        lbTituloConsulta.Content = $"Consulta de Documentos Presupuestales - Vigencia {Parametros.FechaTrabajo.Year}"
        'Inicia los filtros
        LimpiarFiltros()
        ' Set only after setup completes, so an exception earlier in setup leaves the flag unset.
        cargoForm = True
        txbTipoDocumento.Enfocar()
    End Sub

End Class
