' A WPF user control for the need section of a hiring request, with six text fields that can be
' filled from a SolicitudContratacion, read back as a SolicitudNecesidadDto, cleared or validated.
' On its first load it fetches the municipality list and hands it to three of the fields. After
' that, it copies SolicitudEditar into the fields if that property was set before loading.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports PeldeFen
Imports AlbeNor

Public Class UCNecesidad
    Inherits UserControl

    ''' <summary>
    ''' Makes the Loaded handler run its work once, since WPF can raise Loaded again when the
    ''' control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean
    Public Property SolicitudEditar As SolicitudContratacion

    Public Sub CargarDatos(solicitud As SolicitudContratacion)
        ' A null request leaves the fields as they were.
        If solicitud Is Nothing Then Return


        txtObjeto.ValordelControl = solicitud.Objeto
        txtJustificacion.ValordelControl = solicitud.Justificacion
        txtAlcance.ValordelControl = solicitud.Alcance
        txtLugarEjecucion.ValordelControl = solicitud.LugarEjecucion
        txtLugarEntrega.ValordelControl = solicitud.LugarEntrega
        txtZonaMunicipio.ValordelControl = solicitud.ZonaMunicipio


    End Sub
    Public Function Validar() As ResultadoValidacion
        Dim resultado As New ResultadoValidacion

        resultado.EsValido = True


        If String.IsNullOrWhiteSpace(txtObjeto.ValordelControl) Then
            resultado.EsValido = False
            resultado.Mensajes.Add("Debe completar el objeto de la necesidad de la solicitud.")
            Helpers.MarcarError(txtObjeto)
        End If


        ' Focus moves to txtObjeto whether or not it failed.
        Helpers.EnfocarControlAsync(txtObjeto)

        Return resultado
    End Function
    Public Function ObtenerDatos() As SolicitudNecesidadDto


        Return New SolicitudNecesidadDto With {
            .Objeto = txtObjeto.ValordelControl,
            .Justificacion = txtJustificacion.ValordelControl,
            .Alcance = txtAlcance.ValordelControl,
            .LugarEjecucion = txtLugarEjecucion.ValordelControl,
            .LugarEntrega = txtLugarEntrega.ValordelControl,
            .ZonaMunicipio = txtZonaMunicipio.ValordelControl
        }
    End Function
    Public Sub Limpiar()
        txtObjeto.ValordelControl = Nothing
        txtJustificacion.ValordelControl = Nothing
        txtAlcance.ValordelControl = Nothing
        txtLugarEjecucion.ValordelControl = Nothing
        txtLugarEntrega.ValordelControl = Nothing
        txtZonaMunicipio.ValordelControl = Nothing
    End Sub
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            Try
                PeldenixCargando.SetCargando(Me, "Cargando Municipios...")
                Await CargarMunicipios()
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Municipios", MessageBoxButton.OK, MessageBoxImage.Error)
            Finally
                ' Because this is in Finally, the spinner is removed and the edit data copied even
                ' when the municipality load throws; cargoForm is also set then, so a failed load
                ' is not retried.
                PeldenixCargando.RemoveCargando(Me)

                If Not SolicitudEditar Is Nothing Then
                    CargarDatos(SolicitudEditar)
                End If


                cargoForm = True
            End Try
        End If
    End Sub
    Private Async Function CargarMunicipios() As Task
        ' The call runs on a thread-pool thread, and after the Await the list assignments resume
        ' on the UI thread.
        Dim resultadoMunicipios = Await Task.Run(Function() BelneLio.ApiGeneral.GetMunicipios("", "", ""))
        ' On a non-Ok status the lists stay unset and the detail is shown without throwing, so the
        ' Loaded handler's Catch is not reached.
        If resultadoMunicipios.Item1.Resultado = ApiEstado.Ok Then
            txtLugarEjecucion.ListaDatos = resultadoMunicipios.Item2
            txtLugarEntrega.ListaDatos = resultadoMunicipios.Item2
            txtZonaMunicipio.ListaDatos = resultadoMunicipios.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoMunicipios.Item1.DetalleTexto, "Error Cargando Municipios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
End Class
