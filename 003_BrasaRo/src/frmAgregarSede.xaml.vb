' Code-behind for a WPF window that creates a sede. On load it fetches the municipios on a
' background thread and binds them to the municipio combo. On save it checks the required fields,
' builds a request, calls the save service off the UI thread and reports the outcome. The window
' closes with True after a successful save and with Nothing on cancel. The two flags stop the load
' from running twice and stop overlapping saves.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Media
Imports TordeVan
Imports BelneLio
Imports AlbeNor

Public Class frmAgregarSede
    ''' <summary>
    ''' Makes the Loaded handler load data only once, even if Loaded fires again.
    ''' </summary>
    Private inicializado As Boolean
    ''' <summary>
    ''' Set while a save is running, so repeated clicks return at once.
    ''' </summary>
    Private ocupado As Boolean

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If inicializado Then Return
        inicializado = True

        Try
            PeldenixCargando.SetCargando(Me, "Cargando municipios...")
            ' The await resumes on the UI thread, so the control assignments below can run
            ' directly.
            Dim resp = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))

            ' Fails when no list comes back, or when a status is present, not blank and not "OK".
            ' A list with a blank status is accepted. The Throw sends both cases to the single
            ' error message.
            If resp.Item2 Is Nothing OrElse (resp.Item1 IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(resp.Item1.Estado) AndAlso resp.Item1.Estado <> "OK") Then
                Throw New ApplicationException()
            End If

            cmbMunicipio.PropiedadMostrar = "NombreMunicipioCompleto"
            ' IdMunicipio is the value that Guardar_Click reads from the combo and sends as
            ' MunicipioId.
            cmbMunicipio.PropiedadValor = "IdMunicipio"
            cmbMunicipio.ColumnasBusqueda = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "CodigoMunicipio", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto},
                New ColumnaGrilla With {.Dato = "NombreMunicipioCompleto", .Titulo = "Municipio", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
            }
            cmbMunicipio.ListaDatos = resp.Item2
        Catch
            PeldenixMensaje.Mostrar("No fue posible cargar los municipios. Intente nuevamente.", "Municipios", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado Then Return

        ' Convert.ToString gives an empty string for Nothing, so Trim does not fail and blank
        ' input ends up as "".
        Dim codigo As String = Convert.ToString(txtCodigo.ValordelControl).Trim()
        Dim nombre As String = Convert.ToString(txtNombre.ValordelControl).Trim()
        Dim direccion As String = Convert.ToString(txtDireccion.ValordelControl).Trim()
        Dim municipio As String = Convert.ToString(cmbMunicipio.ValordelControl)

        ' Validation runs before ocupado is set, so a rejected attempt leaves the button enabled.
        If codigo = "" OrElse nombre = "" OrElse direccion = "" OrElse municipio = "" Then
            PeldenixMensaje.Mostrar("Código, nombre, municipio y dirección son obligatorios.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim request As New SedeGuardarFrontendRequest() With {
            .Codigo = codigo,
            .Nombre = nombre,
            .Descripcion = Convert.ToString(txtDescripcion.ValordelControl),
            .MunicipioId = municipio,
            .Direccion = direccion,
            .CodigoGA = Convert.ToString(txtCodigoGA.ValordelControl),
            .CodigoExterno1 = Convert.ToString(txtCodigoExterno1.ValordelControl),
            .CodigoExterno2 = Convert.ToString(txtCodigoExterno2.ValordelControl)
        }

        ocupado = True
        btnGuardar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Guardando sede...")
            Dim resp = Await Task.Run(Function() ApiAlmacen.GuardarSede(request))

            ' A non-OK result shows the service's detail text. The Finally block still clears the
            ' spinner and re-enables the button.
            If resp Is Nothing OrElse resp.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(resp Is Nothing, "No hubo respuesta del servicio.", resp.DetalleTexto()), "Sede", MessageBoxImage.Error)
                Return
            End If

            PeldenixNotificacion.Mostrar(resp.DetalleTexto(), "Sedes", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar la sede. Intente nuevamente.", "Sede", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ' Reset in Finally so that every outcome allows a retry.
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
