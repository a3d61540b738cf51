' Lets the user view and edit the application's startup and connection settings held in
' RegistroWindows.Inicio and RegistroWindows.IngresoAutomatico, using a vertical editor grid. On
' load, SetConfiguraciones builds one editor definition per setting, seeded with the stored value,
' and hands them to gridConfiguraciones. Button editors call SetRutasSistema, SetInstancias or
' SetApiUrl with the row's field name; each writes the chosen value back into that row with
' SetValor. Saving reads every row with GetValor, assigns it to the stored setting, and then
' rebuilds the grid. The NombreCampo strings are the only link between building and saving, so
' both sides must use the same names.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Forms
Imports VelraRo

Partial Public Class frmOpcionesConexion
    Inherits System.Windows.Controls.UserControl


    ''' <summary>
    ''' The whole grid is rebuilt on every Loaded event, so each time it shows the values currently
    ''' stored rather than any earlier unsaved edits.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        SetConfiguraciones()
    End Sub

    Private Sub SetConfiguraciones()

        ' ValorInicial reads the stored settings when this runs, and so does
        ' Helpers.ObtenerImpresoras. That is why calling this again after a save refreshes both
        ' the values and the printer list. Each NombreCampo must match the key that
        ' GuardarConfiguraciones passes to GetValor.
        Dim editorDefinitions = New ObjectModel.ObservableCollection(Of EditorGridDefinition) From {
            New EditorGridDefinition With {
            .NombreCampo = "ApiServidor",
            .TipoEditor = TipoEditorVerticalGrid.ButtonEdit,
            .ValorInicial = RegistroWindows.Inicio.ApiServidor,
            .OnButtonClickSimple = AddressOf SetApiUrl
        },
            New EditorGridDefinition With {
            .NombreCampo = "Servidor",
            .TipoEditor = TipoEditorVerticalGrid.ButtonEdit,
            .ValorInicial = RegistroWindows.Inicio.Servidor,
            .OnButtonClickSimple = AddressOf SetInstancias
        },
            New EditorGridDefinition With {
            .NombreCampo = "UsuarioIngresa",
            .TipoEditor = TipoEditorVerticalGrid.TextEdit,
            .ValorInicial = RegistroWindows.Inicio.UsuarioIngresa
        },
            New EditorGridDefinition With {
            .NombreCampo = "FechaUltimoIngreso",
            .TipoEditor = TipoEditorVerticalGrid.DateEdit,
            .Formato = "dd/MM/yyyy",
            .ValorInicial = RegistroWindows.Inicio.FechaUltimo_Ingreso
        },
            New EditorGridDefinition With {
            .NombreCampo = "EmpresaIngreso",
            .TipoEditor = TipoEditorVerticalGrid.SpinEdit,
            .Formato = "N0",
            .ValorInicial = RegistroWindows.Inicio.Empresa_Ingreso
        },
            New EditorGridDefinition With {
            .NombreCampo = "RutaInformes",
            .TipoEditor = TipoEditorVerticalGrid.ButtonEdit,
            .TipoBusqueda = 1,
            .ValorInicial = RegistroWindows.Inicio.Ruta_Informes,
            .OnButtonClickSimple = AddressOf SetRutasSistema
        },
            New EditorGridDefinition With {
            .NombreCampo = "RutaEjecutables",
            .TipoEditor = TipoEditorVerticalGrid.ButtonEdit,
            .TipoBusqueda = 1,
            .ValorInicial = RegistroWindows.Inicio.Ruta_Ejectuables,
            .OnButtonClickSimple = AddressOf SetRutasSistema
        },
            New EditorGridDefinition With {
            .NombreCampo = "OficinaIngreso",
            .TipoEditor = TipoEditorVerticalGrid.SpinEdit,
            .Formato = "N0",
            .ValorInicial = RegistroWindows.Inicio.Oficina_Ingreso
        },
            New EditorGridDefinition With {
            .NombreCampo = "IngresoAutomatico",
            .TipoEditor = TipoEditorVerticalGrid.CheckEdit,
            .ValorInicial = RegistroWindows.IngresoAutomatico.Activo
        },
            New EditorGridDefinition With {
            .NombreCampo = "PuertoPos",
            .TipoEditor = TipoEditorVerticalGrid.ComboBox,
            .DataSource = New List(Of String) From {"LPT1:", "LPT2:", "LPT3:", "LPT4:"},
            .ValorInicial = RegistroWindows.Inicio.Puerto_Pos
        },
            New EditorGridDefinition With {
            .NombreCampo = "NombrePos",
            .TipoEditor = TipoEditorVerticalGrid.ComboBox,
            .DataSource = Helpers.ObtenerImpresoras(),
            .ValorInicial = RegistroWindows.Inicio.Nombre_Pos
        },
            New EditorGridDefinition With {
            .NombreCampo = "ImprimeLogo",
            .TipoEditor = TipoEditorVerticalGrid.CheckEdit,
            .ValorInicial = RegistroWindows.Inicio.Imprime_Logo
        },
            New EditorGridDefinition With {
            .NombreCampo = "EstablecimientoPredeterminado",
            .TipoEditor = TipoEditorVerticalGrid.SpinEdit,
            .MinValue = 0,
            .MaxValue = 9999,
            .Formato = "N0",
            .ValorInicial = RegistroWindows.Inicio.Establecimiento_Predeterminado
        },
            New EditorGridDefinition With {
            .NombreCampo = "ArcLog",
            .TipoEditor = TipoEditorVerticalGrid.ButtonEdit,
            .ValorInicial = RegistroWindows.Inicio.ArcLog,
            .OnButtonClickSimple = AddressOf SetRutasSistema
        },
            New EditorGridDefinition With {
            .NombreCampo = "ImpMatrixPunto",
            .TipoEditor = TipoEditorVerticalGrid.CheckEdit,
            .ValorInicial = RegistroWindows.Inicio.ImpMatrixPunto
        },
            New EditorGridDefinition With {
            .NombreCampo = "FactorAumentoVentanas",
            .TipoEditor = TipoEditorVerticalGrid.SpinEdit,
            .MinValue = 0,
            .MaxValue = 100,
            .Formato = "N0",
            .ValorInicial = RegistroWindows.Inicio.FactorAumentoVentanas
        },
            New EditorGridDefinition With {
            .NombreCampo = "MostrarAyudas",
            .TipoEditor = TipoEditorVerticalGrid.CheckEdit,
            .ValorInicial = RegistroWindows.Inicio.MostrarAyudas
        },
            New EditorGridDefinition With {
            .NombreCampo = "TipoPanelMenus",
            .TipoEditor = TipoEditorVerticalGrid.ComboBox,
            .ValueMember = "Codigo",
            .DisplayMember = "Nombre",
            .DataSource = ListaPanelesMenus(),
            .ValorInicial = RegistroWindows.Inicio.TipoPanelMenus
        },
            New EditorGridDefinition With {
            .NombreCampo = "UsarAnimaciones",
            .TipoEditor = TipoEditorVerticalGrid.CheckEdit,
            .ValorInicial = RegistroWindows.Inicio.UsarAnimaciones
        }
        }

        ' The grid receives the definitions together with the ConfiguracionSistema type. Every
        ' later SetValor and GetValor call refers to rows by the NombreCampo values given here.
        gridConfiguraciones.Configurar(editorDefinitions, GetType(ConfiguracionSistema))

    End Sub

    ''' <summary>
    ''' This handler is shared by RutaInformes, RutaEjecutables and ArcLog. The campo argument tells
    ''' it which row receives the chosen folder. Cancelling the dialog leaves the row unchanged, and
    ''' the Using block disposes the dialog either way.
    ''' </summary>
    Private Sub SetRutasSistema(campo As String)
        Using f As New FolderBrowserDialog
            If f.ShowDialog = DialogResult.OK Then
                gridConfiguraciones.SetValor(campo, f.SelectedPath)
            End If
        End Using
    End Sub

    Private Sub SetInstancias(campo As String)

        ' Mostrar opens the instance list in a window owned by this control and returns what that
        ' window produced. A Nothing result, such as closing without a choice, leaves the Servidor
        ' row as it was; any other result is stored as its text.
        Dim instancia = PeldenixVentana.Mostrar(New frmConexionInstancias, "Lista de Servidores", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        If Not IsNothing(instancia) Then gridConfiguraciones.SetValor(campo, instancia.ToString)

    End Sub

    Private Sub SetApiUrl(campo As String)

        ' This is the same list form as in SetInstancias, but with ServidorWeb set to True. The
        ' returned value goes into the ApiServidor row as text.
        Dim urlApi = PeldenixVentana.Mostrar(New frmConexionInstancias With {.ServidorWeb = True}, "Lista de Servidores WEB", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        If Not IsNothing(urlApi) Then gridConfiguraciones.SetValor(campo, urlApi.ToString)

    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' GuardarConfiguraciones shows its own message for failures during the assignments. Any
        ' exception that still escapes it is caught here without any message.
        Try
            GuardarConfiguraciones()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The assignments run one after another, and nothing is undone if one fails. If the sixth
    ''' assignment throws, the first five are already stored and the rest keep their old values,
    ''' which is why the message says not all settings were saved. Whether or not it fails, the grid
    ''' is then rebuilt from the stored values, so edits that were not saved disappear from view.
    ''' </summary>
    Private Sub GuardarConfiguraciones()
        Try

            RegistroWindows.Inicio.ApiServidor = gridConfiguraciones.GetValor(Of String)("ApiServidor")
            RegistroWindows.Inicio.Servidor = gridConfiguraciones.GetValor(Of String)("Servidor")
            RegistroWindows.Inicio.UsuarioIngresa = gridConfiguraciones.GetValor(Of String)("UsuarioIngresa")
            ' The DateEdit row is read back as a Date, so the "dd/MM/yyyy" format only affects how
            ' the date is shown, not how it is stored.
            RegistroWindows.Inicio.FechaUltimo_Ingreso = gridConfiguraciones.GetValor(Of Date)("FechaUltimoIngreso")
            ' EmpresaIngreso is edited in a numeric spin editor but read here as a String before
            ' it is assigned.
            RegistroWindows.Inicio.Empresa_Ingreso = gridConfiguraciones.GetValor(Of String)("EmpresaIngreso")
            RegistroWindows.Inicio.Ruta_Informes = gridConfiguraciones.GetValor(Of String)("RutaInformes")
            RegistroWindows.Inicio.Ruta_Ejectuables = gridConfiguraciones.GetValor(Of String)("RutaEjecutables")
            RegistroWindows.Inicio.Oficina_Ingreso = gridConfiguraciones.GetValor(Of String)("OficinaIngreso")
            ' A checked box sets Activo to True. An unchecked box calls Limpiar instead of just
            ' setting Activo to False.
            If gridConfiguraciones.GetValor(Of Boolean)("IngresoAutomatico") Then
                RegistroWindows.IngresoAutomatico.Activo = True
            Else
                RegistroWindows.IngresoAutomatico.Limpiar()
            End If

            RegistroWindows.Inicio.Puerto_Pos = gridConfiguraciones.GetValor(Of String)("PuertoPos")
            RegistroWindows.Inicio.Nombre_Pos = gridConfiguraciones.GetValor(Of String)("NombrePos")
            RegistroWindows.Inicio.Imprime_Logo = gridConfiguraciones.GetValor(Of Boolean)("ImprimeLogo")
            ' The spin editor limits this value to the range 0 to 9999, and it is read as an
            ' Integer.
            RegistroWindows.Inicio.Establecimiento_Predeterminado = gridConfiguraciones.GetValor(Of Integer)("EstablecimientoPredeterminado")
            RegistroWindows.Inicio.ArcLog = gridConfiguraciones.GetValor(Of String)("ArcLog")
            RegistroWindows.Inicio.ImpMatrixPunto = gridConfiguraciones.GetValor(Of Boolean)("ImpMatrixPunto")
            ' The value is read as a Decimal, and the spin editor limits it to the range 0 to 100.
            RegistroWindows.Inicio.FactorAumentoVentanas = gridConfiguraciones.GetValor(Of Decimal)("FactorAumentoVentanas")
            RegistroWindows.Inicio.MostrarAyudas = gridConfiguraciones.GetValor(Of Boolean)("MostrarAyudas")
            ' Because ValueMember is "Codigo", the code is stored here rather than the display
            ' name. For example, choosing "Panel Horizontal" stores "2".
            RegistroWindows.Inicio.TipoPanelMenus = gridConfiguraciones.GetValor(Of String)("TipoPanelMenus")
            ' This value is read as text and converted with CBool. "True" and "False", or numeric
            ' text such as "1", convert. Any other text throws, and the exception reaches the
            ' Catch below.
            RegistroWindows.Inicio.UsarAnimaciones = CBool(gridConfiguraciones.GetValor(Of String)("UsarAnimaciones"))

        Catch ex As Exception
            System.Windows.MessageBox.Show("No se pudieron guardar todas las configuraciones: " & ex.Message, "Opciones de conexión", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' This rebuild runs even after a failure, so the grid shows exactly what was stored.
        SetConfiguraciones()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' The window closes with Nothing as its result, so unsaved grid edits are not returned to
        ' whoever opened it.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    ''' <summary>
    ''' The codes are strings so that they match the String read for TipoPanelMenus in
    ''' GuardarConfiguraciones. Nombre is the text shown in the combo box.
    ''' </summary>
    Private Function ListaPanelesMenus() As List(Of CodigoNombreTipo)

        Return New List(Of CodigoNombreTipo) From {
            New CodigoNombreTipo With {.Codigo = "1", .Nombre = "Panel Estandar"},
            New CodigoNombreTipo With {.Codigo = "2", .Nombre = "Panel Horizontal"},
            New CodigoNombreTipo With {.Codigo = "3", .Nombre = "Panel Superior"}
        }

    End Function

End Class
