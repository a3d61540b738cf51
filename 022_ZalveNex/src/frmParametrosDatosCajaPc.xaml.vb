' Edits the cash register details for the logged-in user. On load, a record is fetched through
' HelpersFacturacion by login and its four fields are copied into the text controls. On save, the
' controls are copied back into that same record, all four fields are checked for blanks, the
' record is written as JSON to a per-login file, and it is then handed to PeldenixVentana.Cerrar.
' The InformacionCajaActual field is the one state shared by loading, reading back and saving.
Imports System.Security.Permissions
Imports System.Windows
Imports ZalvaBex
Imports AlbeNor
Public Class frmParametrosDatosCajaPc
    ''' <summary>
    ''' Replaced on load by whatever the helper returns, which may be Nothing.
    ''' </summary>
    Private InformacionCajaActual As New InformacionCajaDIAN

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        InformacionCajaActual = HelpersFacturacion.ObtieneInformacionCajaJson(Parametros.UsuarioIngreso.Login)
        SetInformacionCaja(InformacionCajaActual)
    End Sub

    Private Sub SetInformacionCaja(informacionCaja As InformacionCajaDIAN)
        If IsNothing(informacionCaja) Then
            Return
        End If
        ' Reads the shared field; on load this is the same object as the argument.
        txbPlacaCaja.ValordelControl = InformacionCajaActual.PlacaCaja
        txbUbicacionCaja.ValordelControl = InformacionCajaActual.UbicacionCaja
        txbCajero.ValordelControl = InformacionCajaActual.Cajero
        txbTipoCaja.ValordelControl = InformacionCajaActual.TipoCaja
    End Sub

    ''' <summary>
    ''' Mutates and returns the shared instance itself, not a copy; recreates it if loading left it
    ''' Nothing.
    ''' </summary>
    Private Function GetInformacionCaja() As InformacionCajaDIAN
        If IsNothing(InformacionCajaActual) Then
            InformacionCajaActual = New InformacionCajaDIAN
        End If
        InformacionCajaActual.PlacaCaja = txbPlacaCaja.ValordelControl
        InformacionCajaActual.UbicacionCaja = txbUbicacionCaja.ValordelControl
        InformacionCajaActual.Cajero = txbCajero.ValordelControl
        InformacionCajaActual.TipoCaja = txbTipoCaja.ValordelControl
        Return InformacionCajaActual
    End Function

    ''' <summary>
    ''' Returns True when something is missing. Every blank field is gathered into one message and
    ''' flagged, not just the first.
    ''' </summary>
    Private Function ValidarInformacionDatosCaja(informacionCaja As InformacionCajaDIAN) As Boolean
        Dim hayerror As Boolean = False
        Dim msgError As String = ""
        If String.IsNullOrWhiteSpace(informacionCaja.PlacaCaja) Then
            hayerror = True
            msgError &= "-La placa de la caja es obligatoria." & Environment.NewLine
            txbPlacaCaja.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(informacionCaja.UbicacionCaja) Then
            hayerror = True
            msgError &= "-La ubicación de la caja es obligatoria." & Environment.NewLine
            txbUbicacionCaja.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(informacionCaja.Cajero) Then
            hayerror = True
            msgError &= "-El cajero es obligatorio." & Environment.NewLine
            txbCajero.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(informacionCaja.TipoCaja) Then
            hayerror = True
            msgError &= "-El tipo de caja es obligatorio." & Environment.NewLine
            txbTipoCaja.TieneErrorControl = True
        End If

        If hayerror Then
            PeldenixMensaje.Mostrar(msgError, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return hayerror
    End Function

    Private Sub GuardaInformacionCajaJson(datosCaja As InformacionCajaDIAN)
        Try
            ' BaseDirectory normally ends with a path separator, so "Config" is appended without
            ' one.
            Dim path = $"{AppDomain.CurrentDomain.BaseDirectory}Config"
            If Not System.IO.Directory.Exists(path) Then
                System.IO.Directory.CreateDirectory(path)
            End If
            ' For example, login "cajero1" gives Config\cajero1_InformacionCaja.json.
            Dim pathFile = $"{path}\{Parametros.UsuarioIngreso.Login}_InformacionCaja.json"
            Dim fileIOPermission1 As FileIOPermission = New FileIOPermission(FileIOPermissionAccess.Read, path)
            fileIOPermission1.AddPathList(FileIOPermissionAccess.Read Or FileIOPermissionAccess.Write, pathFile)
            ' A failed permission demand is only logged; the write is still attempted.
            Try
                fileIOPermission1.Demand()
            Catch e1 As Exception
                Console.WriteLine(e1.Message)
            End Try
            System.IO.File.WriteAllText(pathFile, Newtonsoft.Json.JsonConvert.SerializeObject(datosCaja))

        Catch e2 As Exception

            ' The error is logged and rethrown so BtnGuardar_Click can show it to the user.
            Console.WriteLine("Exception: " & e2.Message)
            Throw
        End Try

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim datosCaja = GetInformacionCaja()
        Dim hayError = ValidarInformacionDatosCaja(datosCaja)
        If hayError = False Then
            InformacionCajaActual = GetInformacionCaja()
            Try

                ' If the write fails, the window stays open and the error is shown; otherwise a
                ' confirmation is shown, then the record goes to Cerrar.
                GuardaInformacionCajaJson(InformacionCajaActual)
                PeldenixMensaje.Mostrar("Datos Guardados Correctamente", "OK", MessageBoxButton.OK)
                PeldenixVentana.Cerrar(InformacionCajaActual, Me)
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

End Class
