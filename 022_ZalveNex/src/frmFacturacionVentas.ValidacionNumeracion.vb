Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver

    ' Client of the document-number checks and of the movement calculation, which reads this screen.
    Private ReadOnly lCliente As New ClienteFacturacion(Me)

    ''' <summary>
    ''' When the number is invalid, focus returns to it so the user must correct it.
    ''' </summary>
    Private Async Sub TxbNumero_SaleControl(sender As Object, e As EventArgs)
        Dim removerError As Boolean = Await ValidarSecuencialYNumeroComprobante()
        If removerError = False Then
            txbNumero.Enfocar()
        Else
            Return
        End If
    End Sub
    Private Async Function ValidarSecuencialUnico(secComp As String) As Task(Of Boolean)

        Dim removerError As Boolean = False

        Dim int As Integer = 0
        Dim aSerializar As Boolean = Integer.TryParse(secComp, int)

        ' Zero, negative or unparsable input never reaches the server and is rejected here.
        If int > 0 Then

            Dim resp As ApiResponse = Await Task.Run(Function() lCliente.ValidarNumeroDocumento(TipoDoc,
                                                                                            New DatosNumeroComprobante(secComp, txbComp.ValordelControl, txbPrefijo.ValordelControl, SesionVentas.Sesion)))

            If resp.Resultado = ApiEstado.OK Then
                removerError = True
            Else
                PeldenixMensaje.Mostrar(resp.DetalleTexto, "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                removerError = False
            End If

        Else
            PeldenixMensaje.Mostrar("El secuencial ingresado: '" + secComp + "', no es un numero valido.", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
            removerError = False
        End If

        ' On any failure the field gets the next server sequence and all its text is selected.
        ' Clearing editoSecDocumento skips later checks until the user edits the number again.
        If removerError = False Then

            Dim resSecuencial = Await Task.Run(Function() lCliente.GetSecuencial(TipoDoc, txbComp.ValordelControl, txbPrefijo.ValordelControl, SesionVentas.Sesion))

            If resSecuencial.Item1.Resultado = ApiEstado.OK Then
                txbNumero.ValordelControl = resSecuencial.Item2
                txbNumero.SeleccionarTodoTexto()
                editoSecDocumento = False
            End If

        End If

        Return removerError
    End Function

    Private Async Sub ValidaNumeroUnico(tercero As Long, numComprobante As String)

        Dim resValidacion As ApiResponse = Await Task.Run(Function() lCliente.ValidaNumeroUnicoTercero(tercero, numComprobante, TipoDoc, SesionVentas.Sesion))

        If resValidacion.Resultado = ApiEstado.ERROR Then

            PeldenixMensaje.Mostrar(resValidacion.DetalleTexto, "Advertencia", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

    End Sub

    ''' <summary>
    ''' Valida el numero de comprobante con respecto al tercero. Un Documento puede tener un mismo prefijo y un mismo consecutivo con diferentes numeros de comprobante
    ''' siempre y cuando su tercero sea diferente. Es decir que no pueden haber prefijo y consecutivo iguales para un mismo numero de comprobante y un mismo tercero al 
    ''' mismo tiempo. Ej: FV1 EXITOSO; no puede existir FV1 para un mismo tercero mas de una vez en la misma tabla.
    ''' </summary>
    ''' <param name="prefijo">Prefijo que se va a guardar</param>
    ''' <param name="numComprobante">Numero de Comprobante que se va a guardar</param>
    Private Async Function ValidaPrefijoUnico(prefijo As String, numComprobante As String) As Task(Of Boolean)
        ' An empty prefix or number fails without a message.
        If String.IsNullOrEmpty(prefijo) Or String.IsNullOrEmpty(numComprobante) Then Return False

        Dim resValidacion As ApiResponse = Await Task.Run(Function() lCliente.ValidaPrefijoNumeroUnicoTercero(prefijo, numComprobante, TipoDoc, SesionVentas.Sesion.cKeyEmpresa))
        If resValidacion.Resultado = ApiEstado.OK Then
            Return True
        Else
            PeldenixMensaje.Mostrar(resValidacion.DetalleTexto, "", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return False
    End Function

    Private Async Function ValidarSecuencialYNumeroComprobante() As Task(Of Boolean)
        ' Returning Nothing from a Boolean function yields False, so a call made while a check is
        ' still running counts as invalid and refocuses the number field.
        If validandoNumero = True Then Return Nothing
        ' This guard lets only one check run at a time while the awaited server calls are pending.
        validandoNumero = True

        Dim numTercero As String = txbTercero.ValordelControl
        Dim prefijo As Object = txbComp.ValordelControl
        Dim numComprobante As Object = txbNumero.ValordelControl

        Dim seValida As Boolean

        ' "CO" always passes and only warns about a duplicate. "DS" also checks that the prefix is
        ' unique. Other types check the sequence only when the user edited it.
        If TipoDoc = "CO" Then
            seValida = True
            If Not String.IsNullOrWhiteSpace(numTercero) And Not String.IsNullOrWhiteSpace(numComprobante) Then
                ' This call is not awaited, so its warning does not change seValida.
                ValidaNumeroUnico(numTercero, numComprobante)
            End If
        ElseIf TipoDoc = "DS" Then
            Dim resValSec As Boolean

            ' A failed sequence check skips the prefix check and leaves seValida False.
            If editoSecDocumento Then
                resValSec = Await ValidarSecuencialUnico(numComprobante)
            Else
                resValSec = True
            End If
            If resValSec Then
                seValida = Await ValidaPrefijoUnico(prefijo, numComprobante)
            End If
        Else

            If editoSecDocumento Then
                seValida = Await ValidarSecuencialUnico(numComprobante)
            Else
                seValida = True
            End If

        End If
        validandoNumero = False
        Return seValida

    End Function
    Private Async Function CalcularListaMovimientos(movimientos As List(Of MovimientoInventario)) As Task

        ' The current grid rows are sent with the new movements so the server calculates against
        ' them.
        Dim movimientosGrid As List(Of MovimientoInventario) = gridMovimientos.Datos
        Dim Tercero As Tercero = GetTerceroSeleccionado()

        If Not IsNothing(Tercero) Then

            PeldenixCargando.SetCargando(Me, "Cargando Items...")
            Dim respuesta = Await Task.Run(Function() lCliente.CalcularMovimientos(movimientos, movimientosGrid, Tercero, SesionVentas.Sesion))

            ' The loading indicator is cleared before the result is checked, so it goes away on
            ' both success and failure.
            PeldenixCargando.RemoveCargando(Me)

            If respuesta.Item1.Resultado = ApiEstado.OK Then

                MostrarEnGridMovimientosImportados(respuesta.Item2.ListaMovimientosCalculados)

                ' Errors are shown after the calculated rows are displayed, so rows that did
                ' calculate still appear.
                If respuesta.Item2.ListaErrores.Count > 0 Then
                    MostrarVentanaErrores(respuesta.Item2.ListaErrores)
                End If

            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Calculando Lista de Movimientos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            PeldenixMensaje.Mostrar("Debe seleccionar un tercero", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' ApiFacturacion's calls, and CalcularMovimientos: the party's movements calculated against the grid rows,
    ''' handed on to CalcularListaMovimientosInventario with the screen's date, office, document type and
    ''' inventory parameters. The company of the session is the token's.
    ''' </summary>
    Private Class ClienteFacturacion
        Inherits ApiFacturacion
        Private ReadOnly Formulario As frmFacturacionVentas

        Public Sub New(formulario As frmFacturacionVentas)
            Me.Formulario = formulario
        End Sub

        Public Function CalcularMovimientos(movimientos As List(Of MovimientoInventario), movimientosGrid As List(Of MovimientoInventario), Tercero As Tercero, Sesion As SesionFacturacion) As (Response As ApiResponse, respuestaCalculo As RespuestaCalculoMovimientos)
            Return CalcularListaMovimientosInventario(Tercero.Identificacion, Formulario.txbFechaDocumento.ValordelControl, Parametros.OficinaIngreso.Codigo, movimientos, movimientosGrid, Formulario.TipoDoc, Parametros.ParametrosInventario, Tercero:=Tercero)
        End Function
    End Class
End Class

''' <summary>
''' The login the sales screen checks document numbers for.
''' </summary>
Friend Module SesionVentas
    Public ReadOnly Property Sesion As SesionFacturacion
        Get
            Return New SesionFacturacion With {.cKeyEmpresa = Parametros.EmpresaGuid}
        End Get
    End Property
End Module
