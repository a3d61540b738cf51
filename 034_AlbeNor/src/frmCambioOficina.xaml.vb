' Dialog for switching the session to another office of the same company. On load it builds the
' office grid, picks the field the company box matches on, and then looks up the session's company
' among the login parameters. When that lookup succeeds, the company, office and role boxes are
' filled with the current session, and the company's other offices are offered as choices.
' Clicking a grid row fills the new-office box. Continue returns the chosen office object, and
' Cancel returns Nothing. If the company can't be located, or loading throws, an error is shown
' and the dialog closes.
Imports System.Windows.Controls

Public Class frmCambioOficina
    Public Property OficinaActual As New VelraRo.Oficina
    Private EmpresaSesion As VelraRo.ResponseParamEmpresa

    Private Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        CrearGrillaOficinas()
        ConfigurarBusquedaEmpresa()
        ' SetSesionActual depends on EmpresaSesion, which CargarDatosOficinas assigns, so it only
        ' runs after a successful load.
        If CargarDatosOficinas() Then
            SetSesionActual()
            txbOficinaNueva.Enfocar()
        End If
    End Sub

    Private Sub ConfigurarBusquedaEmpresa()
        If VelraRo.Helper.CloudModoActivo Then
            ' In cloud mode the box matches on CodigoName, which is the value IdentificadorEmpresa
            ' writes into it.
            txbEmpresa.PropiedadValor = "CodigoName"
        End If
    End Sub

    Private Sub CrearGrillaOficinas()
        Dim cols As New ListaColumnaGrilla
        cols.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        cols.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        grillaOficinas.Columnas = cols
    End Sub

    Private Function CargarDatosOficinas() As Boolean
        Try
            EmpresaSesion = BuscarEmpresaSesion()
            If IsNothing(EmpresaSesion) Then
                AbandonarPorEmpresaNoUbicada()
                Return False
            End If

            ' A null office list counts as empty, so loading still succeeds but offers no offices
            ' to switch to and leaves the role box without data.
            Dim oficinasEmpresa = If(EmpresaSesion.Oficinas, New List(Of VelraRo.ResponseParamOficina))

            txbEmpresa.ListaDatos = Parametros.ParametrosIngreso.Empresas
            txbOficina.ListaDatos = oficinasEmpresa

            If oficinasEmpresa.Count = 0 Then
                Return True
            End If

            ' The current office is excluded from the choices; for example, with offices 1, 2 and
            ' 3 and current office 2, the grid and the box offer only 1 and 3.
            Dim oficinasDisponiblesCambio = oficinasEmpresa.Where(Function(o) o.Codigo <> Parametros.OficinaIngreso.Codigo).ToList()

            txbOficinaNueva.ListaDatos = oficinasDisponiblesCambio
            grillaOficinas.Datos = oficinasDisponiblesCambio

            Dim oficinaActualEnEmpresa = oficinasEmpresa.FirstOrDefault(Function(o) o.Codigo = Parametros.OficinaIngreso.Codigo)
            If Not IsNothing(oficinaActualEnEmpresa) Then
                txbRol.ListaDatos = oficinaActualEnEmpresa.Roles
            End If

            Return True
        Catch ex As Exception
            ' Any exception during loading gets the same company-not-found message and closes the
            ' dialog.
            AbandonarPorEmpresaNoUbicada()
            Return False
        End Try
    End Function

    Private Sub AbandonarPorEmpresaNoUbicada()
        PeldenixMensaje.Mostrar("La empresa actual no se encontro en el listado disponible", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Tries the GUID from the session token first, then the login company's GUID, compared
    ''' case-insensitively. If neither matches, it compares the company number from the token, or
    ''' the login company's code, through NumeroEmpresa. It returns Nothing when the parameters or
    ''' the company list are missing or empty.
    ''' </summary>
    Private Function BuscarEmpresaSesion() As VelraRo.ResponseParamEmpresa
        If IsNothing(Parametros.ParametrosIngreso) OrElse IsNothing(Parametros.ParametrosIngreso.Empresas) Then Return Nothing

        Dim empresas = Parametros.ParametrosIngreso.Empresas
        If empresas.Count = 0 Then Return Nothing

        Dim guidSesion As String = If(IsNothing(Parametros.DatosSesionToken), Nothing, Parametros.DatosSesionToken.GuidEmpresa)
        If String.IsNullOrWhiteSpace(guidSesion) Then
            guidSesion = Parametros.EmpresaIngreso.Guid
        End If

        If Not String.IsNullOrWhiteSpace(guidSesion) Then
            Dim empresaPorGuid = empresas.FirstOrDefault(Function(em) String.Equals(em.Guid, guidSesion, StringComparison.OrdinalIgnoreCase))
            If Not IsNothing(empresaPorGuid) Then Return empresaPorGuid
        End If

        Dim numEmpresaSesion = If(IsNothing(Parametros.DatosSesionToken), Parametros.EmpresaIngreso.Codigo, Parametros.DatosSesionToken.Empresa)
        Return empresas.FirstOrDefault(Function(em) NumeroEmpresa(em) = numEmpresaSesion)
    End Function

    Private Function NumeroEmpresa(empresa As VelraRo.ResponseParamEmpresa) As Integer
        If VelraRo.Helper.CloudModoActivo Then
            Return empresa.Numero
        Else
            ' A non-numeric Codigo such as "A1" fails to parse and yields 0, so that company can
            ' only match a session number of 0.
            Dim numero As Integer
            Integer.TryParse(empresa.Codigo, numero)
            Return numero
        End If
    End Function

    Private Function IdentificadorEmpresa(empresa As VelraRo.ResponseParamEmpresa) As String
        If VelraRo.Helper.CloudModoActivo Then
            Return empresa.CodigoName
        Else
            Return empresa.Codigo
        End If
    End Function

    Private Sub SetSesionActual()
        txbEmpresa.ValordelControl = IdentificadorEmpresa(EmpresaSesion)
        ' The boxes hold strings, so the office and role codes are converted with CStr.
        txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
        txbRol.ValordelControl = CStr(Parametros.RolIngreso.Codigo)
    End Sub

    Private Sub GrillaOficinas_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(grillaOficinas.ItemSeleccionado) Then
            Dim oficinaSeleccionada As VelraRo.ResponseParamOficina = grillaOficinas.ItemSeleccionado
            ' Continue reads txbOficinaNueva.ItemSeleccionado, and this code resolves there
            ' because the grid and the box are fed the same filtered list.
            txbOficinaNueva.ValordelControl = CStr(oficinaSeleccionada.Codigo)
        End If
    End Sub

    Private Sub BtnContinuar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If Not IsNothing(txbOficinaNueva.ItemSeleccionado) Then
            ' The dialog result is the office object taken from the box's list, not just its code.
            PeldenixVentana.Cerrar(txbOficinaNueva.ItemSeleccionado, Me)
        Else
            PeldenixMensaje.Mostrar("La Oficina nueva es obligatoria", "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
