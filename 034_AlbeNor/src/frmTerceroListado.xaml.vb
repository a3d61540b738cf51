' Lists third parties (Cliente records) in a grid and is the starting point for creating, editing,
' exporting and bulk-importing them. On the first Loaded event it builds the grid columns and
' icons, then loads the terceros and six lookup lists through Task.Run calls, and only then
' attaches to Observable. The lookup lists later supply the allowed codes for the import
' template's validated columns. Editing and creating open frmTerceroReg with the shared
' ListaTerceros list, while importing runs either the frmImportarAsistente wizard or the
' field-update popup. After a successful import or update, the form clears
' ApiGeneral.ListaTerceros, reloads the grid and raises ActualizarTerceros for other observers.
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio

Public Class frmTerceroListado
    Implements IObserver
    ''' <summary>
    ''' Cargos, areas and perfiles de retención are read only when ImportarTerceros builds its
    ''' template. At that point their codes are copied into ListaValidaTexto arrays, so a later
    ''' reload does not change a template that is already open.
    ''' </summary>
    Dim ListaCargos As New List(Of Cargo)
    Dim ListaAreas As New List(Of Area)
    Dim ListaPerfilesRetencion As New List(Of PerfilRetencion)
    ''' <summary>
    ''' Loaded can fire again each time the control re-enters the visual tree. This flag keeps grid
    ''' setup, the data load and Observable.Attach to the first time only. It becomes True as soon
    ''' as the first load starts.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' These three lists are refilled by both the initial load and btnBuscar_Click. Each Cargar
    ''' function swaps in a new list instance instead of changing the old one.
    ''' </summary>
    Dim ListaTiposIdentificacion As New List(Of Catalogo)
    Dim ListaSexo As New List(Of Catalogo)
    Dim ListaVendedores As New List(Of Vendedor)

    ''' <summary>
    ''' The same instance is handed to every frmTerceroReg opened from here, and CargarTerceros also
    ''' gives it to the grid. A reload replaces the field, so a child form opened earlier keeps the
    ''' old list.
    ''' </summary>
    Dim ListaTerceros As New List(Of Cliente)

    ''' <summary>
    ''' The icons load as relative pack URIs from the AlbeNor assembly, so the image files must stay
    ''' at these resource paths.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        btnCrear.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        btnExportar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        btnImportar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnBuscar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri($"/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Called once from UserControl_Loaded, before CargarTerceros assigns gridTerceros.Datos, so
    ''' the column set is in place when the rows arrive. Columns marked Visible = False are defined
    ''' but start hidden.
    ''' </summary>
    Private Sub CrearGrillaTablaCatalogo()
        Dim Lista As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "TipoPersona", .Titulo = "Tipo Persona", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right, .Visible = True},
            New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Right, .FormatoDato = "N0"},
            New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Email", .Titulo = "Correo", .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla With {.Dato = "Direccion", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla With {.Dato = "Barrio", .Titulo = "Barrio", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "Telefono1", .Titulo = "Telefono 1", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Telefono2", .Titulo = "Telefono 2", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right, .Visible = False},
            New ColumnaGrilla With {.Dato = "NumeroCelular", .Titulo = "Numero de Celular", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "TipoIdentificacion", .Titulo = "Tipo Identificación", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "TipoIdentificacionTxt", .Titulo = "Texto Identificación", .TipoDato = TipoDatoGrilla.Texto, .Visible = True},
            New ColumnaGrilla With {.Dato = "DigitoVerificacion", .Titulo = "Dígito Verificación", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "PrimerApellido", .Titulo = "Primer Apellido", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "SegundoApellido", .Titulo = "Segundo Apellido", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "PrimerNombre", .Titulo = "Primer Nombre", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "SegundoNombre", .Titulo = "Segundo Nombre", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "FechaNacimiento", .Titulo = "Fecha Nacimiento", .TipoDato = TipoDatoGrilla.Fecha, .Visible = False},
            New ColumnaGrilla With {.Dato = "Profesion", .Titulo = "Profesión", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "Actividad", .Titulo = "Actividad", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "EstadoCivil", .Titulo = "Estado Civil", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "FechaIngreso", .Titulo = "Fecha Ingreso", .TipoDato = TipoDatoGrilla.Fecha, .Visible = False},
            New ColumnaGrilla With {.Dato = "TipoEmpresa", .Titulo = "Tipo Empresa", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "RepresentanteLegal", .Titulo = "Representante Legal", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Right, .Visible = False},
            New ColumnaGrilla With {.Dato = "Calificacion", .Titulo = "Calificación", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "Retencion", .Titulo = "Retención", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "Municipio", .Titulo = "Municipio", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "EmpresaLab", .Titulo = "Empresa Laboral", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "TelEmpLab", .Titulo = "Teléfono Empresa", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right, .Visible = False},
            New ColumnaGrilla With {.Dato = "CargoEmpLab", .Titulo = "Cargo", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "WebPage", .Titulo = "Página Web", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "ActividadEconomica", .Titulo = "Actividad Económica", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "CodigoPostal", .Titulo = "Código Postal", .TipoDato = TipoDatoGrilla.Texto, .Visible = False},
            New ColumnaGrilla With {.Dato = "ClaseTercero", .Titulo = "Clase Tercero", .TipoDato = TipoDatoGrilla.Texto}
        }

        ' MostrarBotonColumnas is turned on for this grid because most columns below are defined
        ' but hidden.
        gridTerceros.MostrarBotonColumnas = True
        gridTerceros.Columnas = Lista
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridTerceros.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' The selected item must be a Cliente or Nothing, because DirectCast throws on any other type.
    ''' A cleared selection does nothing.
    ''' </summary>
    Private Sub GridTerceros_SeleccionaItem(sender As Object, e As EventArgs)
        Dim ItemSel As Cliente = DirectCast(gridTerceros.ItemSeleccionado, Cliente)
        If Not IsNothing(ItemSel) Then
            Dim frmEditaTercero As New frmTerceroReg
            ' The child form gets the identification number and the shared list, not the Cliente
            ' object itself.
            frmEditaTercero.DocumentoTercero = ItemSel.Identificacion
            frmEditaTercero.ListaTerceros = ListaTerceros
            ' btnLimpiar is disabled only when editing. btnCrear_Click leaves it enabled for a new
            ' record.
            frmEditaTercero.btnLimpiar.IsEnabled = False
            PeldenixVentana.Mostrar(frmEditaTercero, "Modificar Tercero", Me, 600, 870, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        End If
    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        ' The value returned by Mostrar is read as the user's import choice. Nothing skips both
        ' paths, and any other TipoOpcionImportarTercero value matches neither case and is
        ' ignored.
        Dim OpcionesImportarTercero = PeldenixVentana.Mostrar(New frmOpcionesImportarTercero, "Carga masiva de Terceros", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        If Not IsNothing(OpcionesImportarTercero) Then
            Select Case CType(OpcionesImportarTercero, TipoOpcionImportarTercero)
                Case TipoOpcionImportarTercero.Importar
                    ImportarTerceros()
                Case TipoOpcionImportarTercero.ActualizarCampos
                    AbrirActualizarCampos()
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Builds the Excel template definition for a bulk import and opens the wizard. The confirmed
    ''' rows come back through the ConfirmaImportacion event.
    ''' </summary>
    Private Sub ImportarTerceros()

        Dim frmImportaTercero As New frmImportarAsistente
        frmImportaTercero.NombreTipoObjeto = "Terceros"
        ' The handler is attached before Mostrar, so a confirmation raised while the wizard is
        ' shown reaches FrmImportar_ConfirmaImportacion.
        AddHandler frmImportaTercero.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion
        ' The ListaValidaTexto arrays are evaluated now from the current lookup lists. If a list
        ' is still empty because loading has not finished, that column is validated against an
        ' empty array. Vendedor, cargo, area and perfil codes are turned to strings, so vendor
        ' codes 3 and 12 become {"3", "12"}.
        Dim Lista As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "TipoIdentificacion", .Titulo = "Tipo Doc.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Seleccione el codigo del tipo de identificacion", .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .ListaValidaTexto = ListaTiposIdentificacion.Select(Function(v) v.Codigo).ToArray},
            New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Right, .FormatoDato = "N0", .Nota = "Digite el numero de identificacion del tercero sin espacion, puntos o comas."},
            New ColumnaGrilla With {.Dato = "DigitoVerificacion", .Titulo = "DV", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .Nota = "Digite el digito de verificacion del tercero."},
            New ColumnaGrilla With {.Dato = "TipoPersona", .Titulo = "Tipo Persona", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Seleccione el tipo de persona N = Natural o J = Juridica", .ListaValidaTexto = {"N", "J"}, .ValidarDatoEnExcel = True, .FormatoEnExcel = FormatoColumna.Texto},
            New ColumnaGrilla With {.Dato = "PrimerNombre", .Titulo = "Primer Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Nota = "Digite el primer nombre"},
            New ColumnaGrilla With {.Dato = "SegundoNombre", .Titulo = "Segundo Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Nota = "Digite el segundo nombre"},
            New ColumnaGrilla With {.Dato = "PrimerApellido", .Titulo = "Primer Apellido", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Nota = "Digite el primer apellido"},
            New ColumnaGrilla With {.Dato = "SegundoApellido", .Titulo = "Segundo Apellido", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .Nota = "Digite el segundo apellido"},
            New ColumnaGrilla With {.Dato = "NombreComercial", .Titulo = "Nombre Comercial", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Digite el nombre el comercial"},
            New ColumnaGrilla With {.Dato = "Genero", .Titulo = "Genero", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .ListaValidaTexto = ListaSexo.Select(Function(s) s.Codigo).ToArray, .Nota = "Seleccione el genero del tercero"},
            New ColumnaGrilla With {.Dato = "Direccion", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Digite la direccion del tercero"},
            New ColumnaGrilla With {.Dato = "Telefono1", .Titulo = "Telefono 1", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Digite un numero de telefono"},
            New ColumnaGrilla With {.Dato = "Telefono2", .Titulo = "Telefono 2", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Digite un numero de telefono"},
            New ColumnaGrilla With {.Dato = "NumeroCelular", .Titulo = "Numero de Celular", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Center, .Nota = "Digite un numero de celular"},
            New ColumnaGrilla With {.Dato = "Email", .Titulo = "Correo", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Digite el correo del tercero"},
            New ColumnaGrilla With {.Dato = "Barrio", .Titulo = "Barrio", .TipoDato = TipoDatoGrilla.Texto, .Nota = "Digite el barrio del tercero"},
            New ColumnaGrilla With {.Dato = "VendAsg", .Titulo = "Vendedor Asignado", .Nota = "Seleccione el codigo del vendedor", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .ListaValidaTexto = ListaVendedores.Select(Function(v) v.CodVendedor.ToString).ToArray},
            New ColumnaGrilla With {.Dato = "CargoTercero", .Titulo = "Cargo Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .ListaValidaTexto = ListaCargos.Select(Function(s) s.Id.ToString).ToArray, .Nota = "Seleccione el codigo del cargo que se le va a asignar al tercero"},
            New ColumnaGrilla With {.Dato = "AreaTercero", .Titulo = "Area Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .ListaValidaTexto = ListaAreas.Select(Function(s) s.Id.ToString).ToArray, .Nota = "Seleccione el codigo del area que se le va a asignar al tercero"},
            New ColumnaGrilla With {.Dato = "PerfilRetencion", .Titulo = "Perfil Retencion Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .ValidarDatoEnExcel = True, .ListaValidaTexto = ListaPerfilesRetencion.Select(Function(p) p.Codigo.ToString).ToArray, .Nota = "Opcional. Seleccione el codigo del Perfil de Retencion para Terceros"},
            New ColumnaGrilla With {.Dato = "ValorCupoCreditoCliente", .Titulo = "Cupo Credito Cliente", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .Nota = "Digite un numero de cupo de credito asignado para el tercero"},
            New ColumnaGrilla With {.Dato = "LugarExpedicionDocumento", .Titulo = "Lugar Exp. Documento", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Left, .Nota = "Digite el numero del lugar de expedicion del documento, Por ejemplo si el departamento es el codigo 18 y el municipio es el codigo 001, entonces el valor del campo seria 18001"},
            New ColumnaGrilla With {.Dato = "MunicipioNacimiento", .Titulo = "Municipio Nacimiento", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Left, .Nota = "Digite el numero del municipio nacimiento, Por ejemplo si el departamento es el codigo 18 y el municipio es el codigo 001, entonces el valor del campo seria 18001"},
            New ColumnaGrilla With {.Dato = "Municipio", .Titulo = "Municipio Residencia", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Left, .Nota = "Digite el numero del municipio, Por ejemplo si el departamento es el codigo 18 y el municipio es el codigo 001, entonces el valor del campo seria 18001"},
            New ColumnaGrilla With {.Dato = "CodigoPostal", .Titulo = "Codigo Postal", .TipoDato = TipoDatoGrilla.Texto, .FormatoEnExcel = FormatoColumna.Texto, .Alineacion = HorizontalAlignment.Left, .Nota = "Digite el codigo postas, por ejemplo 180001 para Florencia, Caqueta"},
            New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right}
            }
        ' ErrorValidacion is the last column. It is frozen on the right and left out of export, so
        ' it appears in the wizard grid but not in the exported template.
        frmImportaTercero.ListaColumnas = Lista
        PeldenixVentana.Mostrar(frmImportaTercero, "Importar Terceros", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it. The popup's result is only checked against Nothing,
    ''' and any non-Nothing value starts the reload.
    ''' </summary>
    Private Async Sub AbrirActualizarCampos()

        ' Abrir Ventana
        Dim FrmActualizaTerceros As New frmPopUpTerceroActualizaDatos
        Dim EspecificarActualizar = PeldenixVentana.Mostrar(FrmActualizaTerceros, "Actualizar Datos Tercero", Me, 550, 900, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

        If EspecificarActualizar IsNot Nothing Then
            ' The shared ApiGeneral.ListaTerceros is replaced with an empty list before this form
            ' reloads its own list through CargarTerceros.
            ApiGeneral.ListaTerceros = New List(Of Cliente)
            PeldenixCargando.SetCargando(Me, "Actualizando Terceros...")
            Await CargarTerceros()
            ' Notify happens after the reload has been awaited. This form's UpdateFromObservable
            ' has no case for ActualizarTerceros, so the notification does not start another
            ' reload here.
            Observable.Notify(TiposEventosObservables.ActualizarTerceros)
            PeldenixCargando.RemoveCargando(Me)
        End If



    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Unlike editing, no DocumentoTercero is set, and btnLimpiar keeps its default state.
    ''' </summary>
    Private Sub btnCrear_Click(sender As Object, e As RoutedEventArgs)
        Dim FrmCreaTercero As New frmTerceroReg
        FrmCreaTercero.ListaTerceros = ListaTerceros
        PeldenixVentana.Mostrar(FrmCreaTercero, "Crear Tercero", Me, 600, 870, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
    End Sub

    ''' <summary>
    ''' Runs when the wizard confirms its rows. The busy overlay goes on the wizard, not this list,
    ''' while the rows are sent off the UI thread.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        ' e.ListaDatos is converted into Cliente objects before the call, so the API receives
        ' typed records rather than the wizard's table.
        Dim ListaImportar = TableToClass.ToLIst(Of Cliente)(e.ListaDatos)
        Dim FrmImporta As frmImportarAsistente = DirectCast(sender, frmImportarAsistente)
        PeldenixCargando.SetCargando(FrmImporta, "Importando listado de Terceros")
        ' Task.Run keeps the window responsive during the import. The Await resumes on the UI
        ' thread, so the message boxes and window calls after it run there.
        Dim ResImportar = Await Task.Run(Function() ApiGeneral.SetImportarClientes(ListaImportar))
        ' The overlay is removed before the result is checked, so it comes off on success, on
        ' failure and when the result is Nothing. A Nothing result ends the handler silently.
        PeldenixCargando.RemoveCargando(FrmImporta)

        If Not IsNothing(ResImportar) Then
            If ResImportar.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos de Terceros importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                ' On success the wizard is closed first, and then this list shows its own overlay
                ' while it reloads and notifies, following the same sequence as
                ' AbrirActualizarCampos.
                PeldenixVentana.Cerrar(Nothing, FrmImporta)
                ApiGeneral.ListaTerceros = New List(Of Cliente)
                PeldenixCargando.SetCargando(Me, "Actualizando Terceros...")

                Await CargarTerceros()
                Observable.Notify(TiposEventosObservables.ActualizarTerceros)

                PeldenixCargando.RemoveCargando(Me)
            Else

                ' A hint line is appended to the response details before DetalleTexto builds the
                ' message, so the error box points the user back to the grid.
                ResImportar.Item1.Detalle.Add("Revise el listado de Terceros para ver el error")

                PeldenixMensaje.Mostrar(ResImportar.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                ' The Cliente list returned in Item2 is turned back into a table and reloaded into
                ' the wizard, which stays open so the user can correct rows and confirm again.
                FrmImporta.ActualizarDatosGrilla(TableToClass.ToDataTable(Of Cliente)(ResImportar.Item2))
            End If

        End If
    End Sub


    ''' <summary>
    ''' Reloads the terceros and three lookup lists in sequence under one overlay. Cargos, areas and
    ''' perfiles are refreshed only by the initial load and by observer events.
    ''' </summary>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
        Await CargarTerceros()
        Await CargarTipoIdentificacion()
        Await CargarGenero()
        Await CargarVendedores()
        PeldenixCargando.RemoveCargando(Me)
    End Sub


    ''' <summary>
    ''' The order matters: columns are defined before data arrives, each load is awaited in turn,
    ''' and the overlay is removed before Attach. If any awaited call throws, the overlay stays and
    ''' Attach is never reached.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            cargoForm = True
            ' Inicial form
            CrearGrillaTablaCatalogo()
            CargarImagenesBotones()

            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            Await CargarTerceros()
            Await CargarTipoIdentificacion()
            Await CargarGenero()
            Await CargarVendedores()
            Await CargarCargos()
            Await CargarAreas()
            Await CargarPerfilesRetencion()
            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)
        End If
    End Sub
    ''' <summary>
    ''' Async Sub called by Observable. Only these three event types trigger a reload, and each
    ''' refreshes just its own lookup list. Any other event, including ActualizarTerceros, is
    ''' ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCargosTercero
                Await CargarCargos()
            Case TiposEventosObservables.ActualizarAreaTercero
                Await CargarAreas()
            Case TiposEventosObservables.ActualizarPerfilRetencion
                Await CargarPerfilesRetencion()
        End Select

    End Sub

    ''' <summary>
    ''' On an OK response the field is replaced with the returned list. Otherwise the error details
    ''' are shown and the previous list, possibly still empty, stays in use.
    ''' </summary>
    Private Async Function CargarCargos() As Task
        Dim listRes As (ApiResponse, List(Of Cargo)) = Await Task.Run(Function() ApiGeneral.GetCargos(0, 0, 0, False))
        If listRes.Item1.Resultado = ApiEstado.OK Then
            ListaCargos = listRes.Item2
        Else
            PeldenixMensaje.Mostrar(listRes.Item1.DetalleTexto, "Error cargando Cargos", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Function
    Private Async Function CargarAreas() As Task
        ' Same pattern as CargarCargos: only an OK response replaces ListaAreas.
        Dim listRes As (ApiResponse, List(Of Area)) = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, False, Nothing))
        If listRes.Item1.Resultado = ApiEstado.OK Then
            ListaAreas = listRes.Item2
        Else
            PeldenixMensaje.Mostrar(listRes.Item1.DetalleTexto, "Error cargando Áreas", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Function
    ''' <summary>
    ''' Same pattern as CargarCargos, but the call goes to ApiContabilidad. The resulting codes feed
    ''' the optional PerfilRetencion column of the import template.
    ''' </summary>
    Private Async Function CargarPerfilesRetencion() As Task
        Dim listRes As (ApiResponse, List(Of PerfilRetencion)) = Await Task.Run(Function() ApiContabilidad.GetPerfilRetencion(0, True))

        If listRes.Item1.Resultado = ApiEstado.OK Then
            ListaPerfilesRetencion = listRes.Item2
        Else
            PeldenixMensaje.Mostrar(listRes.Item1.DetalleTexto, "Error cargando Perfiles de Retención", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
    End Function
    ''' <summary>
    ''' Item2 is assigned whatever the response status, and the function always returns True.
    ''' Callers await it but discard the Boolean.
    ''' </summary>
    Private Async Function CargarTipoIdentificacion() As Task(Of Boolean)
        Dim ListaRes As (ApiResponse, List(Of Catalogo)) = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_tipos_Documentos", True, Nothing, 0))

        ListaTiposIdentificacion = ListaRes.Item2
        Return True
    End Function
    ''' <summary>
    ''' Fills ListaSexo from the catalog request. Its Codigo values become the allowed entries of
    ''' the template's Genero column.
    ''' </summary>
    Private Async Function CargarGenero() As Task(Of Boolean)
        Dim ListaRes As (ApiResponse, List(Of Catalogo)) = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_sexo", True, Nothing, 0))

        ListaSexo = ListaRes.Item2
        Return True
    End Function
    ''' <summary>
    ''' The vendor codes become the allowed entries of the template's VendAsg column. As in the two
    ''' catalog loads, the result is True in every case.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        Dim ListaRes As (ApiResponse, List(Of Vendedor)) = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0L, 0, 0, False))


        ListaVendedores = ListaRes.Item2
        Return True
    End Function
    ''' <summary>
    ''' The field and the grid are given the same list instance, so both always show the same
    ''' records. On a failed response the error is shown, the previous list is kept and False is
    ''' returned.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)

        Dim ListaRes As (ApiResponse, List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing, TipoPersona.Todos))
        ' Checking for failure first means a failed call leaves both the field and the grid
        ' untouched.
        If ListaRes.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(ListaRes.Item1.DetalleTexto, "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        ListaTerceros = ListaRes.Item2
        gridTerceros.Datos = ListaRes.Item2
        Return True
    End Function
End Class
