' Looks up third parties (terceros) and loads them into the registration form. When an
' identification field loses focus, the record is fetched through ApiGeneral on a worker task,
' copied into TerceroActual, shown through SetCliente, and both identification fields are locked.
' The search button opens a picker over a cached ListaTerceros and writes the chosen
' identification back into the field for that person type. The shared field ultimoTerceroBuscado
' keeps the same identification from being fetched twice in a row.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports SolvoTra
Imports PeldenixOffline

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver
    Implements IFormularioDinamico


    'Input events
    Private Async Sub TxbNumeroIdentificacion_SaleControl(sender As Object, e As EventArgs)
        ' The natural or juridical radio button decides which identification box is read; the
        ' juridical path first runs VerificaEntidadPublica.
        Dim txtIdentificacion As PeldenixTexto
        If rbnNatural.IsChecked Then
            txtIdentificacion = txbNumeroIdentificacion
        Else
            VerificaEntidadPublica()
            txtIdentificacion = txbNumeroIdentificacionJuridica
        End If

        Dim identificacion = txtIdentificacion.ValordelControl

        Dim tipoIdentificacionValue = 0
        If rbnNatural.IsChecked Then
            Integer.TryParse(txbTipoIdentificacion.ValordelControl, tipoIdentificacionValue)
        Else
            Integer.TryParse(txbTipoIdentificacionJuridica.ValordelControl, tipoIdentificacionValue)
        End If

        ' Skips the lookup when the value is blank, zero, or equal to the last identification
        ' already loaded.
        If Not String.IsNullOrWhiteSpace(identificacion) AndAlso identificacion <> 0 AndAlso Not identificacion = ultimoTerceroBuscado Then

            Dim response = Await Task.Run(Function() ApiGeneral.GetTercero(identificacion, Nothing))

            If response.Item1.Resultado = ApiEstado.Ok Then

                'Si encontró el tercero por identificacion, Cargar la entidad
                If response.Item2.Count > 0 Then
                    ' The form is cleared before the new record is written, so no fields from an
                    ' earlier tercero remain.
                    LimpiarFormulario()
                    btnImprimir.IsEnabled = True
                    btnHuella.IsEnabled = True

                    ' The JSON round trip builds a new BelneLio.Cliente from the first
                    ' match, whatever type the API list holds.
                    TerceroActual = (JsonConvert.DeserializeObject(Of BelneLio.Cliente)(JsonConvert.SerializeObject(response.Item2(0))))
                    txtIdentificacion.SoloLectura = True
                    ' Waits half a second on a worker task, so the UI thread stays responsive
                    ' before SetCliente fills the controls.
                    Await Task.Run(Sub() Thread.Sleep(500))
                    SetCliente(TerceroActual)

                    ' Remembering this identification makes a later exit from the field with the
                    ' same value skip the API call.
                    ultimoTerceroBuscado = response.Item2(0).Identificacion

                    ' A second query for the same identification controls the delete button: a
                    ' non-empty result shows it, and an empty list collapses it.
                    Dim resultadoBusquedaDos = Await Task.Run(Function() ApiGeneral.GetTercero(ultimoTerceroBuscado, Nothing))

                    If resultadoBusquedaDos.Item1.Resultado = ApiEstado.Ok Then
                        If resultadoBusquedaDos.Item2.Count > 0 Then
                            btnEliminar.Visibility = Visibility.Visible
                        Else
                            btnEliminar.Visibility = Visibility.Collapsed
                        End If
                    Else
                        PeldenixMensaje.Mostrar(resultadoBusquedaDos.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                    txbNumeroIdentificacion.SoloLectura = True
                    txbNumeroIdentificacionJuridica.SoloLectura = True
                    txbPrimerNombre.Enfocar()

                Else
                    ' With no match, the form gets a blank Cliente, and resetting to 0 lets the
                    ' next exit search again.
                    TerceroActual = New BelneLio.Cliente
                    ultimoTerceroBuscado = 0

                End If
            End If
        End If

        ' The DV requirement depends only on the parsed type code; for example, text "31" makes it
        ' required, and unparsable text leaves 0, so it stays optional.
        If tipoIdentificacionValue = 31 Then
            'Tipo de identificacion 31: el DV es obligatorio
            If rbnNatural.IsChecked Then
                txbDv.EsObligatorio = True
            Else
                txbDv.EsObligatorio = True
            End If
        Else
            If rbnNatural.IsChecked Then
                txbDv.EsObligatorio = False
            Else
                txbDv.EsObligatorio = False
            End If
        End If
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await BuscarTercero()
    End Sub

    ''' <summary>
    ''' Fetches the full tercero list only while the cache is empty, then opens the picker prefilled
    ''' with the current identification; it returns True on every path.
    ''' </summary>
    Private Async Function BuscarTercero() As Task(Of Boolean)
        If ListaTerceros.Count = 0 Then
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            Dim response = Await Task.Run(Function() ApiGeneral.GetTercero(0))
            PeldenixCargando.RemoveCargando(Me)

            ListaTerceros = response.Item2
        End If

        Dim columnas As ListaColumnaGrilla = Helpers.GetColumnasTercero()

        Dim identificacion As String = ""

        If rbnNatural.IsChecked Then
            identificacion = txbNumeroIdentificacion.ValordelControl
        ElseIf rbnJuridica.IsChecked Then
            identificacion = txbNumeroIdentificacionJuridica.ValordelControl
        End If

        Dim resultado = PeldenixBusqueda.AbrirBusqueda(ListaTerceros, columnas, identificacion, "Buscar Tercero",, "Identificacion")

        If Not IsNothing(resultado) Then
            Dim strIdentificaion As String = resultado.ToString

            ' First needs the selected identification to be present in the cached list.
            Dim terceroEncontrado As BelneLio.Cliente = ListaTerceros.First(Function(x) x.Identificacion = strIdentificaion)

            ' The radio button is switched first, and after a 100 ms pause the identification is
            ' written and focused; TipoPersona values other than N or J leave the form unchanged.
            If terceroEncontrado.TipoPersona = "N" Then
                'Cargar Naturales
                rbnNatural.IsChecked = True
                Await Task.Run(Sub() Thread.Sleep(100))
                txbNumeroIdentificacion.ValordelControl = strIdentificaion
                txbNumeroIdentificacion.Enfocar()

            ElseIf terceroEncontrado.TipoPersona = "J" Then
                'Cargar Juridicas
                rbnJuridica.IsChecked = True
                Await Task.Run(Sub() Thread.Sleep(100))
                txbNumeroIdentificacionJuridica.ValordelControl = strIdentificaion
                txbNumeroIdentificacionJuridica.Enfocar()

            End If

        End If

        Return True

    End Function


    Private Async Sub BtnBuscarEntidad_Click(sender As Object, e As RoutedEventArgs)
        Await BuscarEntidadPublica()
    End Sub

    ''' <summary>
    ''' On success it replaces ListaEntidadesPublicas; on failure it shows the API detail and keeps
    ''' the previous list. It returns True either way.
    ''' </summary>
    Private Async Function CargarEntidadesPublicas() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiGeneral.GetEntidadPublica())

        If response.Item1.Resultado = ApiEstado.Ok Then
            ListaEntidadesPublicas = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
