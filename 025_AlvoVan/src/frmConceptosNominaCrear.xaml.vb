' A WPF user control for creating or editing a payroll concept stored in ConceptoActual, which the
' caller may preset before the control loads. On its first load it fills the concept picker from
' two static lists and loads the chart of accounts into the debit and credit pickers. It then
' shows either an existing concept or a preset code. Accept copies the control values back into
' ConceptoActual, saves them through ApiNomina off the UI thread, and on success notifies
' observers and closes. An ActualizarCuentas notification reloads the account pickers.
Imports System.Windows
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports RalteDex
Imports AlbeNor

''' <summary>
''' Interaction logic for frmConceptosNominaCrear.xaml
''' </summary>
Public Class frmConceptosNominaCrear
    Implements IObserver
    ''' <summary>
    ''' Holds the custom concepts first, followed by the standard ones, and feeds the concept
    ''' picker.
    ''' </summary>
    Private listaConceptos As New List(Of ConceptoNomina)
    Public Property ConceptoActual As New Nominaconceptos
    ''' <summary>
    ''' Set at the end of the first load, so later Loaded events do not rebuild the lists or
    ''' overwrite fields the user has edited.
    ''' </summary>
    Private cargoForm As Boolean

    Public Sub New()

        ' This call is required by the InitializeComponent method.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Writes into the existing ConceptoActual rather than a new object, so an edited concept keeps
    ''' its Id when saved. AumentaDisminuye changes only when a picker item is selected, and then
    ''' only DEVENGADOS sets it True. The creating user and date are restamped on every save, edits
    ''' included.
    ''' </summary>
    Private Function GetNominaConcepto() As Nominaconceptos

        ConceptoActual.CodigoDian = txbConceptos.ValordelControl

        ConceptoActual.Activo = cbxEstado.ValordelControl
        ConceptoActual.Nombre = txbNombre.ValordelControl
        Dim c As ConceptoNomina = CType(txbConceptos.ItemSeleccionado, ConceptoNomina)
        If Not IsNothing(c) Then
            If c.Tipo = "DEVENGADOS" Then
                ConceptoActual.AumentaDisminuye = True
            Else
                ConceptoActual.AumentaDisminuye = False
            End If

        End If

        ConceptoActual.UsuarioCrea = Parametros.UsuarioIngreso.Login
        ConceptoActual.FechaCrea = Date.Now

        ConceptoActual.CuentaDebito = txbCuentaDebito.ValordelControl
        ConceptoActual.CuentaCredito = txbCuentaCredito.ValordelControl


        Return ConceptoActual
    End Function

    ''' <summary>
    ''' Locks the code field so an existing concept's code cannot be changed.
    ''' </summary>
    Private Sub SetConcepto(ByVal concepto As Nominaconceptos)
        txbConceptos.ValordelControl = concepto.CodigoDian
        txbNombre.ValordelControl = concepto.Nombre
        cbxEstado.ValordelControl = concepto.Activo
        txbConceptos.SoloLectura = True
        txbCuentaDebito.ValordelControl = concepto.CuentaDebito
        txbCuentaCredito.ValordelControl = concepto.CuentaCredito

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Fills the name from the chosen concept only while the name is blank, so a name the user
    ''' typed is kept.
    ''' </summary>
    Private Sub txbConceptos_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim nombre = txbNombre.ValordelControl
        Dim concepto As ConceptoNomina = CType(txbConceptos.ItemSeleccionado, ConceptoNomina)
        If Not IsNothing(concepto) And String.IsNullOrWhiteSpace(nombre) Then
            txbNombre.ValordelControl = concepto.Nombre
        End If
    End Sub

    Private Async Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim resp As ApiResponse

        ' Reads the controls on the UI thread before the API call moves to a background task.
        ConceptoActual = GetNominaConcepto()
        SetCargando(Me, "Guardando...")
        resp = Await Task.Run(Function() ApiNomina.GuardarConceptoNomina(ConceptoActual))


        RemoveCargando(Me)
        ' On failure the window stays open with the entered data so the user can retry.
        If resp.Resultado = ApiEstado.OK Then

            Observable.Notify(TiposEventosObservables.ActualizarNominaConceptos)
            PeldenixMensaje.Mostrar("Concepto Registrado Correctamente", "Mensaje", MessageBoxButton.OK)
            PeldenixVentana.Cerrar(Nothing, Me)
        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Stop)
        End If

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Exit Sub
        End If

        ' The JSON round trip makes a fresh copy, so the AddRange below does not grow the static
        ' custom list.
        listaConceptos = JsonConvert.DeserializeObject(Of List(Of ConceptoNomina))(JsonConvert.SerializeObject(ConceptoNomina.ListaConceptoPersonalizadoNomina))
        listaConceptos.AddRange(ConceptoNomina.ListaConceptoNomina)
        txbConceptos.ListaDatos = listaConceptos

        SetCargando(Me, "Cargando Cuentas...")
        Await CargarCuentasContables()
        RemoveCargando(Me)

        ' An Id above 0 means an edit. Otherwise a preset code starts a new concept with that
        ' code, and with neither the code picker gets focus.
        If ConceptoActual.Id > 0 Then
            SetConcepto(ConceptoActual)
            txbNombre.Enfocar()
        ElseIf Not IsNothing(ConceptoActual) AndAlso Not String.IsNullOrWhiteSpace(ConceptoActual.CodigoDian) Then
            txbConceptos.ValordelControl = ConceptoActual.CodigoDian
            txbNombre.Enfocar()
        Else
            txbConceptos.Enfocar()
        End If

        ' New concepts default to active.
        If ConceptoActual.Id <= 0 Then cbxEstado.ValordelControl = True
        cargoForm = True
    End Sub

    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentasContables()
        End Select
    End Sub

    Public Async Function CargarCuentasContables() As Task(Of Boolean)
        Dim respuesta As ApiResponse
        Dim resultadoOperacion As (Resp As ApiResponse, listaPlanesdeCuentas As List(Of PlanDeCuentas))
        resultadoOperacion = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        respuesta = resultadoOperacion.Item1
        If respuesta.Resultado = ApiEstado.OK Then
            txbCuentaDebito.ListaDatos = resultadoOperacion.listaPlanesdeCuentas
            txbCuentaCredito.ListaDatos = resultadoOperacion.listaPlanesdeCuentas
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error Consultando Plan de Cuentas", MessageBoxButton.OK, MessageBoxImage.Stop)
        End If
        ' Returns True whether or not the query succeeded, and errors are reported only through
        ' the message box.
        Return True
    End Function
End Class
