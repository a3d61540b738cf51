Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio

Public Class frmInformacionBaseDatos
    ''' <summary>
    ''' Enables the free-space button from the result of a permission check against a fixed
    ''' transaction code. This sets only IsEnabled; whether the button is shown is decided
    ''' separately in ItemEnfocado, so the button can be visible yet disabled.
    ''' </summary>
    Private Sub ValidarTransacciones()
        Me.btnLiberarEspacio.IsEnabled = Helpers.ValidarTransaccion(1068)
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Each icon is loaded as a relative pack URI from the AlbeNor assembly's embedded
        ' resources, so the paths must match the build's resource folders.
        Me.imgBtnVerTablas.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Estructura_32x32.png", UriKind.Relative))
        Me.imgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        Me.imgBtnLiberarEspacio.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Compacto_32x32.png", UriKind.Relative))
        Me.imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrilla()

        ' Each Dato value names the InformacionBD property that fills the column. The three size
        ' columns are shown as right-aligned text rather than numbers.
        Dim _ListaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "NombreBD", .Titulo = "Nombre", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla With {.Dato = "PesoGB_MDF", .Titulo = "MDF GB", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "PesoGB_LOG", .Titulo = "LOG GB", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "PesoTotal_GB", .Titulo = "Peso Total GB", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right}
        }

        Me.GridBaseDatos.Columnas = _ListaColumnas

    End Sub

    Private Sub BtnCompactar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Selecting a row in the grid and pressing the view-tables button both go through
    ''' AbrirVentana, so the two paths behave the same.
    ''' </summary>
    Private Sub GridBaseDatos_SeleccionaItem(sender As Object, e As EventArgs)
        Me.AbrirVentana()
    End Sub

    Private Sub BtnVerTablas_Click(sender As Object, e As RoutedEventArgs)
        Me.AbrirVentana()
    End Sub

    Public Sub AbrirVentana()
        ' When no row is selected, bd is Nothing and no window opens.
        Dim bd As InformacionBD = CType(Me.GridBaseDatos.ItemSeleccionado, InformacionBD)

        If Not IsNothing(bd) Then
            Dim _frmTablas As New frmPopUpTablasBD
            _frmTablas.BaseDatos = bd.NombreBD
            ' The popup receives only the database name. It opens with fixed size arguments and
            ' this control as its owner.
            PeldenixVentana.Mostrar(_frmTablas, "Información de las Tablas", Me, 450, 700, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        End If

    End Sub

    Private Sub GridBaseDatos_EnfocaItem(sender As Object, e As EventArgs)
        ItemEnfocado()
    End Sub

    ''' <summary>
    ''' Decides whether the free-space button is shown for the focused row. The button is collapsed
    ''' first, so it stays collapsed when there is no row or the name is shorter than 8 characters.
    ''' </summary>
    Private Sub ItemEnfocado()
        Dim bd As InformacionBD = CType(Me.GridBaseDatos.ItemSeleccionado, InformacionBD)
        Me.btnLiberarEspacio.Visibility = Visibility.Collapsed

        If Not IsNothing(bd) Then
            Dim _bdNombre As String = bd.NombreBD
            ' The text from index 4 onward must parse as an Integer. For example, "ABCD1234"
            ' leaves "1234" and shows the button, while "MAESTRO1" leaves "TRO1" and keeps it
            ' collapsed.
            If _bdNombre.Length >= 8 Then
                Dim _codigoEmpresa As String = _bdNombre.Substring(4)
                Dim _empresaValida As Integer

                If Integer.TryParse(_codigoEmpresa, _empresaValida) Then
                    Me.btnLiberarEspacio.Visibility = Visibility.Visible
                Else
                    Me.btnLiberarEspacio.Visibility = Visibility.Collapsed
                End If
            End If

        End If

    End Sub

    Private Async Sub BtnLiberarEspacio_Click(sender As Object, e As RoutedEventArgs)

        ' The selected row is read once at the click, so a later change of selection does not
        ' change which database is processed.
        Dim _baseDatos As InformacionBD = DirectCast(Me.GridBaseDatos.ItemSeleccionado, InformacionBD)
        If IsNothing(_baseDatos) Then Exit Sub

        ' With a debugger attached, the email code step is skipped and space is freed right away.
        If Debugger.IsAttached Then
            Await LiberarEspacioBaseDatos(_baseDatos)
        Else
            If PeldenixMensaje.Mostrar("Se ha enviado un código de verificación a Peldenix Sistemas Corporativos. Por favor contacte al departamento de soporte para obtener el código e ingréselo en la siguiente ventana. ¿Necesita ayuda? Contacte a soporte técnico.", "Validacion", MessageBoxButton.OKCancel, MessageBoxImage.Information) = System.Windows.MessageBoxResult.OK Then
                ' The code is generated locally, sent by email, and then handed to the
                ' verification window as the accepted value.
                Dim _codigoVerificacion As Integer = Helpers.GenerarCodigo()

                '-----------------Enviamos el codigo al correo-----------------
                PeldenixCargando.SetCargando(Me, "Enviando codigo de verificacion...")
                ' The email subject names the company code from Parametros.EmpresaIngreso, not the
                ' selected database.
                Dim _resultadoEnvio As ApiResponse = Await Helpers.EnviarCorreoCodigo(_codigoVerificacion, $"Liberar espacio de la Base de Datos de la Empresa: '{Parametros.EmpresaIngreso.Codigo}'")
                PeldenixCargando.RemoveCargando(Me)

                If _resultadoEnvio.Resultado = ApiEstado.OK Then

                    Dim _resultadoIngreso As Object = PeldenixVentana.Mostrar(New frmCodigoVerificacion With {.CodigoVerificacionValida = _codigoVerificacion}, "Codigo Verficiacion", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)

                    If IsNothing(_resultadoIngreso) Then
                        PeldenixMensaje.Mostrar("No fue posible validar el codigo")
                    ElseIf _resultadoIngreso.ToString = _codigoVerificacion Then
                        Await LiberarEspacioBaseDatos(_baseDatos)
                    End If
                Else

                    PeldenixMensaje.Mostrar(_resultadoEnvio.DetalleTexto, "Error al enviar el codigo de verificacion", MessageBoxButton.OK, MessageBoxImage.Error)

                End If

            End If
        End If


    End Sub

    Private Async Function LiberarEspacioBaseDatos(baseDatos As InformacionBD) As Task

        PeldenixCargando.SetCargando(Me, $"Liberando espacio de Base de Datos {baseDatos.NombreBD}")
        ' Task.Run keeps the API call off the UI thread. After the Await, execution resumes on the
        ' UI thread, so the overlay and message boxes can be updated there.
        Dim _resultado As ApiResponse = Await Task.Run(Function() ApiGeneral.LiberarEspacioBaseDatos(baseDatos.NombreBD))
        PeldenixCargando.RemoveCargando(Me)

        If _resultado.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Espacio liberado Correctamente", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            ' After a successful call, the list is reloaded so the grid shows the new sizes. This
            ' reload shows no loading overlay of its own.
            Await Me.CargarBasesDeDatos()
        Else
            PeldenixMensaje.Mostrar(_resultado.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' The images and grid columns are set up before loading, so the rows arrive into a grid that
    ''' already has its columns.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        Me.CargarImagenesFormulario()
        Me.CrearColumnasGrilla()
        PeldenixCargando.SetCargando(Me, "Cargando información de Bases de datos")

        Await Me.CargarBasesDeDatos()

        PeldenixCargando.RemoveCargando(Me)

        ' The button is hidden after loading. ItemEnfocado then immediately replaces Hidden with
        ' Collapsed or Visible, depending on the selected row.
        Me.btnLiberarEspacio.Visibility = Visibility.Hidden


        Me.ItemEnfocado()
        Me.ValidarTransacciones()
    End Sub

    Private Async Function CargarBasesDeDatos() As Task

        ' The API returns a tuple: Item1 carries the status and Item2 carries the rows.
        Dim _resultado As (ApiResponse, List(Of InformacionBD)) = Await Task.Run(Function() ApiGeneral.GetInformacionBD())

        ' On failure, the grid keeps its previous rows and only the error text is shown.
        If _resultado.Item1.Resultado = ApiEstado.OK Then
            Me.GridBaseDatos.Datos = Nothing
            Me.GridBaseDatos.Datos = _resultado.Item2
            Me.GridBaseDatos.RefrescarDatos()
        Else
            PeldenixMensaje.Mostrar(_resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' This shares the loader used at startup and wraps it in the same loading overlay.
    ''' </summary>
    Private Async Sub BtnActualizar_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Cargando información de Bases de datos")
        Await Me.CargarBasesDeDatos()
        PeldenixCargando.RemoveCargando(Me)

    End Sub

End Class
