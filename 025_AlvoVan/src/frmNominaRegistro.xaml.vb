' WPF user control for creating or editing a nómina record held in NominaActual. On load it
' fetches offices, cost centers and voucher types from the API one after another, behind a loading
' overlay. If the record already has an Id above zero, it also loads that record's account
' concepts and copies the record into the fields. Choosing an office limits the voucher list to
' that office and, when focus leaves the office field, proposes a name. Saving checks that a name
' is present, copies the fields back into NominaActual and sends it to the API, then reports the
' outcome in a message box.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Editors
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports RalteDex
Imports AlbeNor

Public Class frmNominaRegistro
    Inherits UserControl

    ''' <summary>
    ''' Callers may assign this before the control loads; an Id above zero makes UserControl_Loaded
    ''' treat it as an existing record.
    ''' </summary>
    Public Property NominaActual As NominaNomina = New NominaNomina

    Private listaConceptos As Object = ConceptoNomina.ListaConceptoNomina
    Private listaCuentasConceptos As List(Of NominaCuenta) = New List(Of NominaCuenta)
    ''' <summary>
    ''' Starts empty, so an office change before CargarTipoComprobante finishes gives the voucher
    ''' field an empty list.
    ''' </summary>
    Private listaComprobantes As List(Of Comprobante) = New List(Of Comprobante)

    ''' <summary>
    ''' The parameter shadows the property, so this writes whatever instance is passed, not
    ''' necessarily NominaActual.
    ''' </summary>
    Public Sub SetNomina(nominaActual As NominaNomina)
        txbOficina.ValordelControl = nominaActual.Oficina
        txbCentroCosto.ValordelControl = nominaActual.CentroCosto
        txbComprobante.ValordelControl = nominaActual.CodigoConTipo
        txbNombre.ValordelControl = nominaActual.Nombre
    End Sub

    Private Sub CargarComprobantesOficina()
        ' A blank office leaves the previous voucher list in place; otherwise, for example, office
        ' 3 keeps only vouchers whose Oficina is 3.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Dim IdOficina As Integer = txbOficina.ValordelControl
            txbComprobante.ListaDatos = listaComprobantes.Where(Function(c) c.Oficina = IdOficina).ToList()
        End If
    End Sub

    Private Sub TxbOficina_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        CargarComprobantesOficina()
    End Sub

    ''' <summary>
    ''' Runs only when a real Oficina item is selected, and replaces any name the user already
    ''' typed.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        Dim ofSeleccionada = CType(txbOficina.ItemSeleccionado, Oficina)
        If Not IsNothing(ofSeleccionada) Then
            Dim defInf As String = "Nomina de Oficina " & ofSeleccionada.Nombre
            txbNombre.ValordelControl = defInf
        End If
    End Sub

    Private Function GetNomina() As NominaNomina
        NominaActual.Nombre = txbNombre.ValordelControl
        NominaActual.Oficina = txbOficina.ValordelControl
        NominaActual.CentroCosto = txbCentroCosto.ValordelControl
        ' The typed voucher value is the fallback; a selected Comprobante overrides it and also
        ' supplies IdComprobante, which otherwise keeps its earlier value.
        NominaActual.TipoComprobante = txbComprobante.ValordelControl
        Dim itmSeleccionado = CType(txbComprobante.ItemSeleccionado, Comprobante)
        If Not IsNothing(itmSeleccionado) Then
            NominaActual.IdComprobante = itmSeleccionado.IdComprobante
            NominaActual.TipoComprobante = itmSeleccionado.TipoComprobante
        End If
        Return NominaActual
    End Function

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Item1 carries the API status and Item2 the data; the result is True even on failure, which
    ''' is only shown as a message.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim Valores = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0L, False))

        If Valores.Item1.Resultado = ApiEstado.OK Then
            Dim lista As List(Of Oficina) = Valores.Item2
            txbOficina.ListaDatos = lista
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Valores.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Public Async Function CargarCentroCosto() As Task(Of Boolean)
        Dim Valores = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        If Valores.Item1.Resultado = ApiEstado.OK Then
            Dim lista As List(Of CentroCosto) = Valores.Item2
            txbCentroCosto.ListaDatos = lista
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Valores.Item1.DetalleTexto, "Error Consultando Centros de Costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Public Async Function CargarTipoComprobante() As Task(Of Boolean)
        Dim Valores = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 0, False, False, Nothing))

        If Valores.Item1.Resultado = ApiEstado.OK Then
            ' Only stored here; it reaches the voucher field when CargarComprobantesOficina
            ' filters it by office.
            listaComprobantes = Valores.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Valores.Item1.DetalleTexto, "Error Consultando Tipos de Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function Guardar() As Task(Of Boolean)
        Dim Error1 = False

        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            Error1 = True
            txbNombre.TieneErrorControl = True
        End If

        ' A missing name flags the field and stops before any API call, still returning True.
        If Error1 Then Return True

        NominaActual = GetNomina()

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim resultado As ApiResponse = Await Task.Run(Function() ApiNomina.GuardarNomina(NominaActual))

        ' The overlay is removed before the result message so the dialog is not covered.
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Resultado = ApiEstado.OK Then
            AlbeNor.PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await Guardar()
    End Sub

    ''' <summary>
    ''' Lookups load in sequence, so voucher types are loaded before the record's fields are filled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()

        PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
        Await CargarCentroCosto()

        PeldenixCargando.SetText("Cargando Tipos de Comprobantes...", Me)
        Await CargarTipoComprobante()

        ' New records (Id of zero or less) skip loading concepts and leave the fields empty.
        If NominaActual.Id > 0 Then

            PeldenixCargando.SetText("Cargando Conceptos de la Nomina...", Me)
            Await CargarConceptos(NominaActual.Id)
            SetNomina(NominaActual)
        End If

        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Public Async Function CargarConceptos(IdNomina As Integer) As Task(Of Boolean)
        Dim Valores = Await Task.Run(Function() ApiNomina.GetCuentaConcepto(IdNomina))

        If Valores.Item1.Resultado = ApiEstado.OK Then
            ' On error the list keeps its previous contents; the failure is only reported by
            ' message.
            listaCuentasConceptos = Valores.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Valores.Item1.DetalleTexto, "Error Consultando Conceptos de la nomina", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
End Class
