' Lets the user edit an existing warehouse site (Sede), which must be assigned before the window
' loads. On load it fetches the municipality catalog on a background task, sets up the
' municipality selector and fills every input from Sede. Saving checks the required fields, builds
' a SedeGuardarFrontendRequest, adds the optional fields and sends it on a background task. A
' successful save closes through PeldenixVentana.Cerrar with True, and cancelling closes it with
' Nothing. Two flags guard the flow: inicializado makes the load run once, and ocupado blocks
' overlapping saves.
Imports System.Windows
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports BelneLio
Imports AlbeNor
Public Class frmEditarSede


    ''' <summary>
    ''' When this is Nothing, Init fails into its error message and Guardar_Click returns without
    ''' doing anything.
    ''' </summary>
    Public Property Sede As SedeAlmacen

    ''' <summary>
    ''' Loaded can fire more than once; this flag limits the catalog fetch and field filling to the
    ''' first time.
    ''' </summary>
    Private inicializado As Boolean
    ''' <summary>
    ''' True while a save request is in flight; Guardar_Click returns immediately while it is set.
    ''' </summary>
    Private ocupado As Boolean

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only value, for any campo, goes to req.LimpiarCampo instead of a
    ''' property. A non-blank value is stored untrimmed, and a campo not listed below is ignored.
    ''' </summary>
    Private Sub AplicarOpcional(req As SedeGuardarFrontendRequest, campo As String, valor As String)
        If String.IsNullOrWhiteSpace(valor) Then
            req.LimpiarCampo(campo)
            Return
        End If

        Select Case campo
            Case "Descripcion" : req.Descripcion = valor
            Case "CodigoGA" : req.CodigoGA = valor
            Case "CodigoExterno1" : req.CodigoExterno1 = valor
            Case "CodigoExterno2" : req.CodigoExterno2 = valor
        End Select
    End Sub

    Private Async Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded

        If inicializado Then Return
        inicializado = True

        Try
            PeldenixCargando.SetCargando(Me, "Cargando municipios...")
            Dim resultado = Await System.Threading.Tasks.Task.Run(
            Function() ApiGeneral.GetMunicipios("", "", "")
        )

            ' A request fails when no list came back, or when Item1 carries a non-blank Estado
            ' other than "OK". A list with a Nothing Item1 or a blank Estado is accepted.
            If (resultado.Item2 Is Nothing OrElse
            (resultado.Item1 IsNot Nothing AndAlso
             Not String.IsNullOrWhiteSpace(resultado.Item1.Estado) AndAlso
             resultado.Item1.Estado <> "OK")) Then
                Throw New ApplicationException()
            End If

            With cmbMunicipio
                .PropiedadMostrar = "NombreMunicipioCompleto"
                .PropiedadValor = "IdMunicipio"

                .ColumnasBusqueda = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "CodigoMunicipio", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto},
                New ColumnaGrilla With {.Dato = "NombreMunicipioCompleto", .Titulo = "Municipio", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
            }
            End With

            If Sede Is Nothing Then Throw New ApplicationException()

            Dim municipios As List(Of Municipios) = resultado.Item2.ToList()

            ' If the site's municipality is not in the catalog, a placeholder with its id goes
            ' first, so the later assignment of Sede.MunicipioId still has an item to match.
            If Not municipios.Any(Function(x) x.IdMunicipio = Sede.MunicipioId) Then
                municipios.Insert(0, New Municipios With {
                .IdMunicipio = Sede.MunicipioId,
                .CodigoMunicipio = "",
                .NombreMunicipio = "Municipio actual de la sede",
                .NombreDepartamento = "No disponible en el catálogo actual",
                .NombrePais = ""
            })
            End If

            cmbMunicipio.ListaDatos = municipios

            txtCodigo.ValordelControl = Sede.Codigo
            txtNombre.ValordelControl = Sede.Nombre
            txtDescripcion.ValordelControl = Sede.Descripcion
            cmbMunicipio.ValordelControl = Sede.MunicipioId
            txtDireccion.ValordelControl = Sede.Direccion
            txtCodigoGA.ValordelControl = Sede.CodigoGA
            txtCodigoExterno1.ValordelControl = Sede.CodigoExterno1
            txtCodigoExterno2.ValordelControl = Sede.CodigoExterno2
        Catch
            PeldenixMensaje.Mostrar("No fue posible inicializar la edición de la sede.", "Sede", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado OrElse Sede Is Nothing Then Return

        ' Nombre and dirección are trimmed before the required check, so whitespace-only input
        ' counts as empty; municipio is not trimmed.
        Dim nombre = Convert.ToString(txtNombre.ValordelControl).Trim()
        Dim direccion = Convert.ToString(txtDireccion.ValordelControl).Trim()
        Dim municipio = Convert.ToString(cmbMunicipio.ValordelControl)

        If nombre = "" OrElse direccion = "" OrElse municipio = "" Then
            PeldenixMensaje.Mostrar("Nombre, municipio y dirección son obligatorios.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim req As New SedeGuardarFrontendRequest With {
        .Id = Sede.Id.ToString(),
        .Nombre = nombre,
        .MunicipioId = municipio,
        .Direccion = direccion
    }

        AplicarOpcional(req, "Descripcion", Convert.ToString(txtDescripcion.ValordelControl))
        AplicarOpcional(req, "CodigoGA", Convert.ToString(txtCodigoGA.ValordelControl))
        AplicarOpcional(req, "CodigoExterno1", Convert.ToString(txtCodigoExterno1.ValordelControl))
        AplicarOpcional(req, "CodigoExterno2", Convert.ToString(txtCodigoExterno2.ValordelControl))


        ' These are set only after validation passes, so a rejected form leaves the button usable.
        ocupado = True
        btnGuardar.IsEnabled = False

        Try
            PeldenixCargando.SetCargando(Me, "Guardando sede...")

            Dim resp As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarSede(req))

            ' Only an exact "OK" counts as success. The error text comes from DetalleTexto, or a
            ' fixed text when there was no response.
            If resp Is Nothing OrElse resp.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(resp Is Nothing, "No hubo respuesta del servicio.", resp.DetalleTexto()), "Sede", MessageBoxImage.Error)
                ' Returning inside Try still runs Finally, which removes the loading overlay and
                ' re-enables saving.
                Return
            End If

            PeldenixNotificacion.Mostrar(resp.DetalleTexto(), "Sedes", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            ' Only this success path passes True to Cerrar.
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar la sede. Intente nuevamente.", "Sede", MessageBoxImage.Error)
        Finally
            ' The Finally block resets the overlay, flag and button on every outcome.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
