' A WPF user control that edits a budget account. Depending on CreaAuxiliar, it either edits
' CuentaPadre's own data or creates a new auxiliary account one level below it. On load it copies
' the parent's code and name into the text boxes and, when a Cuenta was supplied, fetches that
' account by its code. Leaving the auxiliary code box looks up the parent code plus "." plus the
' typed code; a match replaces CuentaPadre. Saving validates, builds the account with GetCuenta,
' sends it to the API on a background task and closes the window, returning that account.
Imports System.Windows
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports AlbeNor

Public Class frmCuentaAsignaAuxiliar

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Propiedades"

    Public Property CuentaPadre As ResPtoCtas
    Public Property Cuenta As CuentaPto
    ''' <summary>
    ''' When True, the control composes a child code one level deeper. When False, it keeps the
    ''' parent's code, level and type, and locks the code box.
    ''' </summary>
    Public Property CreaAuxiliar As Boolean = False

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Does nothing when CuentaPadre is null. It is called again after a lookup replaces
    ''' CuentaPadre, so the boxes show the found account.
    ''' </summary>
    Private Sub CargarCuenta()

        If CuentaPadre IsNot Nothing Then
            txbCuentaPadre.ValordelControl = CuentaPadre.CodCtaPto
            txbNombre.ValordelControl = CuentaPadre.NomCtaPto

            If CreaAuxiliar Then
                Dim NivelCtaPto = CuentaPadre.NivelCtaPto + 1
                Dim CodTipoPT = CuentaPadre.CodTipoPT
                ' The code is limited to 3 characters only for level 5 of an income budget or
                ' level 6 of an expense budget. For example, an income parent at level 4 gives
                ' level 5, so MaxLength becomes 3. Other levels keep the box's existing MaxLength.
                If (NivelCtaPto = 5 AndAlso CodTipoPT = TipoPresupuestoIngresos) OrElse (NivelCtaPto = 6 AndAlso CodTipoPT = TipoPresupuestoGastos) Then
                    txbCuentaAuxiliar.MaxLength = 3
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reuses the supplied Cuenta or creates one, then overwrites its keys from CuentaPadre.
    ''' CuentaPadre must not be null; ValidarControles checks this before btnGuardar_Click calls
    ''' here.
    ''' </summary>
    Private Function GetCuenta() As CuentaPto
        If Cuenta Is Nothing Then
            Cuenta = New CuentaPto
        End If

        Cuenta.CodResPto = CuentaPadre.CodResPto
        Cuenta.CodTipoPT = CuentaPadre.CodTipoPT
        Cuenta.CodTipoCatPT = CuentaPadre.CodTipoCatPT

        ' For example, parent "2.1" and auxiliary "005" give "2.1.005". This value is used only
        ' when CreaAuxiliar is True.
        Dim codigoCompleto As String = $"{txbCuentaPadre.ValordelControl}.{txbCuentaAuxiliar.ValordelControl}"

        Cuenta.CodCtaPto = If(CreaAuxiliar, codigoCompleto, CuentaPadre.CodCtaPto)
        Cuenta.NivelCtaPto = If(CreaAuxiliar, CuentaPadre.NivelCtaPto + 1, CuentaPadre.NivelCtaPto)
        Cuenta.TipoCtaPto = If(CreaAuxiliar, "C", CuentaPadre.TipoCtaPto)
        Cuenta.NomCtaPto = txbNombre.ValordelControl
        ' With CreaAuxiliar True this is always True; otherwise the parent's flag is kept.
        Cuenta.EsAuxiliar = If(CreaAuxiliar, CreaAuxiliar, CuentaPadre.EsAuxiliar)
        Return Cuenta
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a warning and focuses the
    ''' offending box. The code checks apply only when creating an auxiliary; the name is always
    ''' required.
    ''' </summary>
    Private Function ValidarControles() As Boolean
        If CuentaPadre Is Nothing Then

            MessageBox.Show(
                "No se ha definido una cuenta padre.",
                "Validación",
                MessageBoxButton.OK,
                MessageBoxImage.Warning
            )

            Return False
        End If

        Dim codigoAuxiliar As String = txbCuentaAuxiliar.ValordelControl
        Dim nombreCuenta As String = txbNombre.ValordelControl
        If CreaAuxiliar Then

            If String.IsNullOrWhiteSpace(codigoAuxiliar) Then

                MessageBox.Show(
                    "Debe ingresar el código de la cuenta auxiliar.",
                    "Validación",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning
                )

                txbCuentaAuxiliar.Enfocar()
                Return False

            End If

            ' The full code already uses "." to join the parent and auxiliary parts.
            If codigoAuxiliar.Contains(".") Then

                MessageBox.Show(
                    "El código auxiliar no debe contener puntos.",
                    "Validación",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning
                )

                txbCuentaAuxiliar.Enfocar()
                Return False

            End If

        End If

        If String.IsNullOrWhiteSpace(nombreCuenta) Then

            MessageBox.Show(
                "Debe ingresar el nombre de la cuenta.",
                "Validación",
                MessageBoxButton.OK,
                MessageBoxImage.Warning
            )

            txbNombre.Enfocar()
            Return False

        End If

        Return True

    End Function

#End Region

#Region "Eventos"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarCuenta()
        If Not CreaAuxiliar Then
            txbNombre.Enfocar()
            txbCuentaAuxiliar.SoloLectura = True
        End If
        txbCuentaAuxiliar.Enfocar()

        ' The lookup runs only for a supplied account, using that account's own code.
        If IsNothing(Cuenta) Then Return


        Await CargarCuentaPorCodigo(Cuenta.CodCtaPto)

    End Sub

    Private Async Sub txbCuentaAuxiliar_SaleControl(sender As Object, e As EventArgs)
        Dim CtaCompleta As String
        Dim ClaAut As String = txbCuentaAuxiliar.ValordelControl

        ' An empty code skips the lookup entirely.
        If String.IsNullOrWhiteSpace(ClaAut) Then Return


        CtaCompleta = $"{txbCuentaPadre.ValordelControl}.{txbCuentaAuxiliar.ValordelControl}"
        Await CargarCuentaPorCodigo(CtaCompleta)

    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        If Not ValidarControles() Then Return
        Try

            Dim Cuenta = GetCuenta()
            PeldenixCargando.SetCargando(Me, "Guardando Cuenta...")
            ' The API call runs off the UI thread. On a non-OK result the control simply stays
            ' open.
            Dim Response = Await Task.Run(Function() ApiPresupuesto.SetCuentaPresupuesto(Cuenta, Nothing))

            PeldenixCargando.RemoveCargando(Me)
            If Response.Resultado <> ApiEstado.OK Then
                Return
            End If
            PeldenixMensaje.Mostrar("Cuenta guardada correctamente.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Returns the saved account to the caller, while btnSalir_Click closes with Nothing.
            PeldenixVentana.Cerrar(Cuenta, Me)

        Catch ex As Exception
            ' The overlay is removed here too, because the removal after the await is skipped when
            ' an exception is thrown.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"Error al guardar la cuenta: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try


    End Sub

#End Region

#Region "Metodos Asincronos"

    ''' <summary>
    ''' Searches within the parent's budget, budget type and catalog type. The API returns a tuple
    ''' of the response and the account, which may be Nothing when none matches.
    ''' </summary>
    Private Async Function CargarCuentaPorCodigo(codigo As String) As Task

        Dim Response As ApiResponse
        Dim OctaPto As CuentaPto
        Try
            PeldenixCargando.SetCargando(Me, "Cargando Cuenta...")

            Dim Catalogo = Await Task.Run(Function()
                                              Return ApiPresupuesto.GetCuentaPtoPorCodigo(CuentaPadre.CodResPto, CuentaPadre.CodTipoPT, CuentaPadre.CodTipoCatPT, codigo)
                                          End Function)

            Response = Catalogo.Item1
            OctaPto = Catalogo.Item2

            PeldenixCargando.RemoveCargando(Me)
            If Response.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar($"Error: {Response.DetalleTexto()}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Else

                If Not IsNothing(OctaPto) Then
                    ' A found account becomes the new CuentaPadre and the form is refilled from
                    ' it. The code box is then cleared and locked.
                    CuentaPadre = OctaPto.ConvertirACatalogo(CuentaPadre)
                    CargarCuenta()
                    txbCuentaAuxiliar.SoloLectura = True
                    txbCuentaAuxiliar.ValordelControl = ""
                End If

            End If

        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"Error: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ' Focus always ends on the name with its text selected, whether or not the lookup
        ' succeeded.
        txbNombre.Enfocar()
        txbNombre.SeleccionarTodoTexto()

    End Function

#End Region

End Class
