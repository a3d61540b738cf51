' Combines a voucher-type field and a voucher-number field into one lookup control whose value is
' the text "type-number". On load it fetches voucher types and then vouchers from ApiContabilidad,
' filters the number field's list by the chosen type and office, and shows either the type name or
' the voucher description in Descripcion. Leaving the type field with an unknown code opens a
' search dialog, and choosing a voucher writes its type back into the type field. The control
' registers with Observable so database-change events reload the lists, and changing
' TipoComprobante after load starts a guarded reload.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports DevExpress.Xpf.Editors
Imports VelraRo
Imports ElreNor

Partial Public Class PeldenixBusqComprobante
	Implements VelraRo.IObserver

	''' <summary>
	''' When True, CargarTipoComprobantes drops every type whose NumeroFormato is 1 through 5 before
	''' storing the list.
	''' </summary>
	Public Property ModoFacturacion As Boolean = False
	''' <summary>
	''' Codigo de la oficina donde se ingresa el comprobante
	''' </summary>
	Public Property OficinaControl As Integer
	Public Property NumeroFormato As Integer

	''' <summary>
	''' Together with RecargaPendiente, this lets CargarDatosComprobante run one load at a time and
	''' still pick up a request that arrives during a load.
	''' </summary>
	Dim ConsultandoTipoComprobantes As Boolean

	Dim RecargaPendiente As Boolean

	''' <summary>
	''' Stays False until UserControl_Loaded finishes, so TipoComprobante changes made before then
	''' do not start a second load.
	''' </summary>
	Dim ControlCargado As Boolean
	Dim ListaTipoComprobante As List(Of ComprobanteTipo) = New List(Of ComprobanteTipo)
	Dim ListaComprobante As List(Of Comprobante) = New List(Of Comprobante)
	Public Event CambioValor(sender As Object, e As EditValueChangedEventArgs)
	Public Event SaleControl(sender As Object, e As EventArgs)
	Public Event PresionaTecla(sender As Object, e As KeyEventArgs)
	''' <summary>
	'''Establece y devuelve el Valor del Control.
	'''</summary>
	<Category("PeldenixPropiedades"), Description("Establece y Devuelve el Valor del Texto Digitado")>
	Public Property ValordelControl() As Object
		Get
			' The getter rebuilds the value from both child fields on every read, so the cached
			' field only mirrors the last result.
			_ValordelControl = GetValorControl()
			Return _ValordelControl
		End Get
		Set(ByVal value As Object)
			_ValordelControl = value
			SetValorControl(_ValordelControl)
		End Set
	End Property
	Dim _ValordelControl As Object
	<Category("PeldenixPropiedades"), Description("Establece y Devuelve el Valor del Texto Digitado")>
	Public Property TipoComprobante() As String
		Get
			Return _tipoComprobante
		End Get
		Set(ByVal value As String)
			' Only a real change after load reloads; before load, UserControl_Loaded already
			' queries with the current value as the filter.
			If _tipoComprobante <> value Then
				_tipoComprobante = value
				If ControlCargado Then
					CargarDatosComprobante()
				End If
			End If
		End Set
	End Property
	Dim _tipoComprobante As String

	<Category("PeldenixPropiedades"), Description("Devuelve el Valor del Texto Digitado en el control de Tipo Comprobante")>
	Public ReadOnly Property ValorTipoComprobante() As Object
		Get
			Return txbTipoComprobante.ValordelControl
		End Get
	End Property
	<Category("PeldenixPropiedades"), Description("Devuelve el Valor del Texto Digitado en el control del Numero Comprobante")>
	Public ReadOnly Property ValorNumeroComprobante() As Object
		Get
			Return txbNumeroComprobante.ValordelControl
		End Get
	End Property

	<Category("PeldenixPropiedades")>
	Public Property EsObligatorio As Boolean

	<Category("PeldenixPropiedades"), Description("Devuelve y Establece el Borde en ROJO si tiene Error el Control")>
	Public Property TieneErrorControl() As Boolean
		Get
			Return _TieneError
		End Get
		Set(ByVal value As Boolean)
			_TieneError = value
		End Set
	End Property
	Dim _TieneError As Boolean


	Public ReadOnly Property ItemSeleccionado As Object
		Get
			Return txbNumeroComprobante.ItemSeleccionado
		End Get
	End Property

	<Category("PeldenixPropiedades")>
	Public Property SoloLectura As Boolean
		Get
			Return _SoloLectura
		End Get
		Set(value As Boolean)
			_SoloLectura = value
			txbTipoComprobante.SoloLectura = _SoloLectura
			txbNumeroComprobante.SoloLectura = _SoloLectura
		End Set
	End Property
	Private _SoloLectura As Boolean

	<Category("PeldenixPropiedades"), Description("Texto de la etiqueta del comprobante")>
	Public Property TextoLabel As String
		Get
			Return _TextoLabel
		End Get
		Set(value As String)
			_TextoLabel = value
			txbTipoComprobante.Titulo = _TextoLabel
		End Set
	End Property
	Dim _TextoLabel As String = "Comprobante:"
	''' <summary>
	''' Saca los valores de tipo de comprobante y numero del comprobante.
	''' </summary>
	Public Function GetValorControl() As Object
		Dim t = txbTipoComprobante.ValordelControl
		' With type "FV" and number "123" the result is "FV-123"; with an empty number it is just
		' "FV".
		Dim n = If(Not String.IsNullOrWhiteSpace(txbNumeroComprobante.ValordelControl), "-" + txbNumeroComprobante.ValordelControl, "")
		Return t + n
	End Function
	''' <summary>
	''' Establece el combo con un valor externo
	''' </summary>
	Public Sub SetValorControl(ByVal valor As Object)
		Try
			' Splits on every dash, so "FV-12-3" yields type "FV" and number "12", and the rest is
			' dropped. A Nothing value throws on ToString and ends in the catch, which clears both
			' fields.
			Dim valores() = valor.ToString.Split("-")
			If valores.Length >= 2 Then
				txbTipoComprobante.ValordelControl = valores(0)
				txbNumeroComprobante.ValordelControl = valores(1)
			ElseIf valores.Length = 1 Then
				txbTipoComprobante.ValordelControl = valores(0)
				txbNumeroComprobante.ValordelControl = ""
			End If
		Catch ex As Exception
			txbTipoComprobante.ValordelControl = ""
			txbNumeroComprobante.ValordelControl = ""
		End Try
	End Sub
	''' <summary>
	''' Enfoca el control para poder ingresar datos
	''' </summary>
	Public Sub Enfocar()
		txbTipoComprobante.Enfocar()
	End Sub
#Region "Control de Tipo Comprobante"
	Private Sub txbTipoComprobante_CambioTexto(sender As Object, e As EditValueChangedEventArgs)
		Dim codTipo As String = txbTipoComprobante.ValordelControl
		Dim existeTipo = ObtenerTipoComprobante(codTipo)

		' An unknown or partial code clears the number, the description and the number list, so
		' vouchers of the previous type cannot stay selectable.
		If IsNothing(existeTipo) Then ' Se está cambiando el tipo de comprobante
			txbNumeroComprobante.ValordelControl = Nothing
			Descripcion.Text = Nothing
			txbNumeroComprobante.ListaDatos = Nothing
			Exit Sub
		End If
		VerificarDatosComprobantes()
	End Sub

	Private Sub txbTipoComprobante_PresionaTecla(sender As Object, e As KeyEventArgs)
		' F5 and the right arrow both open the type search.
		If e.Key = Key.F5 Or e.Key = Key.Right Then
			AbrirBusquedaTipoComprobante()
		End If
	End Sub

	Private Sub txbTipoComprobante_SaleControl(sender As Object, e As EventArgs)
		VerificarDatosComprobantes()
	End Sub
	''' <summary>
	''' Método principal que evalua el estado de los datos y consulta o deja limpio
	''' </summary>
	Private Sub VerificarDatosComprobantes()
		If IsNothing(txbTipoComprobante) OrElse IsNothing(txbNumeroComprobante) OrElse IsNothing(Descripcion) Then Exit Sub
		Dim codTipo As String = txbTipoComprobante.ValordelControl
		Dim salir As Boolean = False
		' With an empty type, only the description is cleared and the number field is left as it
		' is.
		If String.IsNullOrWhiteSpace(codTipo) Then
			Descripcion.Text = ""
			salir = True
		End If
		If salir = False Then
			Dim existeTipo = ObtenerTipoComprobante(codTipo)
			' An unknown code gets one chance through the search dialog. If it is still unknown
			' afterwards, the type field is cleared.
			If IsNothing(existeTipo) Then
				AbrirBusquedaTipoComprobante()
				codTipo = txbTipoComprobante.ValordelControl
			End If
			existeTipo = ObtenerTipoComprobante(codTipo)
			If IsNothing(existeTipo) Then
				txbTipoComprobante.ValordelControl = Nothing
				Exit Sub
			Else
				' The type name is only a fallback. Once the list is reloaded and a voucher is
				' selected, its own description replaces it.
				If IsNothing(txbNumeroComprobante.ItemSeleccionado) Then
					Descripcion.Text = existeTipo.Nombre
				End If
				CargarComprobantes(codTipo, OficinaControl)

				If Not IsNothing(txbNumeroComprobante.ItemSeleccionado) Then
					Dim comp = CType(txbNumeroComprobante.ItemSeleccionado, Comprobante)
					Descripcion.Text = comp.DescripcionComprobante
				End If
			End If
		End If
	End Sub

	Private Sub AbrirBusquedaTipoComprobante()
		Dim colTipo As New ListaColumnaGrilla From {
			  New ColumnaGrilla With {.Dato = "Codigo"},
		 New ColumnaGrilla With {.Dato = "Nombre", .AutoAncho = True}
	  }

		' The search lists the Codigo and Nombre columns and returns the chosen Codigo. Only a
		' result that is not Nothing replaces the typed text.
		Dim vt = PeldenixBusqueda.AbrirBusqueda(ListaTipoComprobante, colTipo, txbTipoComprobante.ValordelControl, "Buscar Tipo Comprobante", Nothing, "Codigo", False, 1)
		If Not IsNothing(vt) Then
			txbTipoComprobante.ValordelControl = vt
		End If
	End Sub
#End Region

#Region "Control de Numero Comprobante"
	Private Sub txbNumeroComprobante_SaleControl(sender As Object, e As EventArgs)
		' Free text that matches no item in the number list is discarded on exit, before
		' SaleControl is forwarded to the owner.
		If IsNothing(txbNumeroComprobante.ItemSeleccionado) Then
			txbNumeroComprobante.ValordelControl = Nothing
		End If
		RaiseEvent SaleControl(Me, e)
	End Sub

	Private Sub txbNumeroComprobante_PresionaTecla(sender As Object, e As KeyEventArgs)
		RaiseEvent PresionaTecla(Me, e)
	End Sub

	Private Sub txbNumeroComprobante_CambioValor(sender As Object, e As EditValueChangedEventArgs)

		Dim tipoComprobante As Comprobante
		Dim tipo As ComprobanteTipo
		' Selecting a voucher writes its type into the type field, which in turn raises that
		' field's change handler.
		If Not IsNothing(txbNumeroComprobante.ItemSeleccionado) Then
			tipoComprobante = CType(txbNumeroComprobante.ItemSeleccionado, Comprobante)
			txbTipoComprobante.ValordelControl = tipoComprobante.TipoComprobante
			Descripcion.Text = tipoComprobante.DescripcionComprobante
		Else
			If Not String.IsNullOrWhiteSpace(txbTipoComprobante.ValordelControl) Then
				' The match ignores case, so a typed "fv" is rewritten to the stored code "FV" and
				' shows that type's name.
				tipo = ListaTipoComprobante.FirstOrDefault(Function(x) x.Codigo.ToUpper = txbTipoComprobante.ValordelControl.ToUpper)
				If Not IsNothing(tipo) Then
					txbTipoComprobante.ValordelControl = tipo.Codigo
					Descripcion.Text = If(Not IsNothing(tipo), tipo.Nombre, "")
				Else
					Descripcion.Text = ""
				End If
			Else
				Descripcion.Text = ""
			End If
		End If
		RaiseEvent CambioValor(Me, e)
	End Sub

	Private Function ObtenerTipoComprobante(ByVal tipo As String) As ComprobanteTipo
		' Returns Nothing for a blank code or an empty list. Otherwise it returns the first type
		' whose Codigo matches, ignoring case.
		If String.IsNullOrWhiteSpace(tipo) Then Return Nothing
		If IsNothing(ListaTipoComprobante) OrElse ListaTipoComprobante.Count = 0 Then Return Nothing
		Return ListaTipoComprobante.FirstOrDefault(Function(x) x.Codigo.ToUpper() = tipo.ToUpper())
	End Function
#End Region

	Private Sub CargarComprobantes(ByVal TipoComprobante As String, Oficina As Integer)
		' With no vouchers loaded, the number field gets no list at all, so any earlier type's
		' list does not linger.
		If ListaComprobante.Count = 0 Then
			txbNumeroComprobante.ListaDatos = Nothing
			Exit Sub
		End If
		' An office above zero also filters by office. For example, Oficina 3 and type "fv" keep
		' only vouchers of type FV in office 3, while 0 keeps every office.
		Dim lista As List(Of Comprobante) = If(Oficina > 0, ListaComprobante.Where(Function(c) c.TipoComprobante.ToUpper = TipoComprobante.ToUpper And c.Oficina = Oficina).ToList, ListaComprobante.Where(Function(c) c.TipoComprobante.ToUpper = TipoComprobante.ToUpper).ToList)
		txbNumeroComprobante.ListaDatos = lista

	End Sub
	''' <summary>
	''' Types load before vouchers. ControlCargado is set last, so property changes made earlier
	''' do not start a second load. If anything throws, the error is shown and the control
	''' is marked loaded but not attached to the observable.
	''' </summary>
	Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
		Try
			Await CargarTipoComprobantes()
			Await CargarListaComprobantes()
			txbTipoComprobante.EsObligatorio = _EsObligatorio
			txbNumeroComprobante.EsObligatorio = _EsObligatorio
			' A zero office falls back to the login office, so CargarComprobantes always filters
			' by an office after load.
			OficinaControl = If(OficinaControl = 0, Parametros.OficinaIngreso.Codigo, OficinaControl)

			Observable.Attach(Me)
			ControlCargado = True
		Catch ex As Exception
			ControlCargado = True
			PeldenixMensaje.Mostrar(ex.Message, "Error consultando los tipos de comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub
	''' <summary>
	''' Este control revisa cuando hay eventos nuevos en la base de datos y propaga esos cambios en el formulario.
	''' </summary>
	Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
		' A type refresh only replaces the type list. A voucher refresh also re-runs
		' VerificarDatosComprobantes, so the number list and description match the new data.
		If tipoEvento = TiposEventosObservables.ActualizarTiposComprobante Then
			Await CargarTipoComprobantes()
		ElseIf tipoEvento = TiposEventosObservables.ActualizarComprobantes Then
			Await CargarListaComprobantes()
			VerificarDatosComprobantes()
		End If

	End Sub


	''' <summary>
	''' Carga información de los tipos de comprobante para este control
	''' </summary>
	Private Async Function CargarTipoComprobantes() As Task
		' The call runs on a worker thread, and the result is applied after the await.
		' TipoComprobante and NumeroFormato act as query filters.
		Dim Response = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipos(Me.TipoComprobante, Nothing, NumeroFormato, True))

		' On a response that is not Ok, nothing is assigned, so the previous type list stays in
		' use.
		If Response.Item1.Resultado = ApiEstado.Ok Then
			Dim lista = Response.Item2

			If ModoFacturacion Then

				lista = lista.Where(Function(t) Not {1, 2, 3, 4, 5}.Contains(t.NumeroFormato)).Select(Function(t) t).ToList
			End If

			If Response.Item1.Resultado = ApiEstado.Ok Then
				Me.ListaTipoComprobante = lista
			Else
				PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto(), "Error consultando los tipos de comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
			End If


		End If
	End Function
	''' <summary>
	''' Carga la lista de Comprobantes desde la base de datos
	''' </summary>
	Private Async Function CargarListaComprobantes() As Task
		Dim Response = Await Task.Run(Function() ApiContabilidad.GetComprobante(Me.TipoComprobante, 0, 0, Nothing, 0, False, False, Nothing))
		' A failed query leaves an empty list, so CargarComprobantes then clears the number
		' field's data.
		If Response.Item1.Resultado = ApiEstado.Ok Then
			ListaComprobante = Response.Item2
		Else
			ListaComprobante = New List(Of Comprobante)
		End If

	End Function
	''' <summary>
	''' Carga el tipo de comprobante. Se utiliza con TipoComprobante
	''' </summary>
	Private Async Sub CargarDatosComprobante()
		' A call made during a load only sets the flag. The running load sees it after both awaits
		' and repeats them with the latest TipoComprobante.
		If ConsultandoTipoComprobantes Then
			RecargaPendiente = True
			Exit Sub
		End If
		ConsultandoTipoComprobantes = True
		Try

LblRecargaTipo: RecargaPendiente = False
			Await CargarTipoComprobantes()
			Await CargarListaComprobantes()
			If RecargaPendiente Then
				GoTo LblRecargaTipo
			End If
			' Verification runs once, after the last reload, so the number list is built from the
			' final data.
			VerificarDatosComprobantes()
		Catch ex As Exception
			PeldenixMensaje.Mostrar(ex.Message, "Error consultando los comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			' Cleared in Finally, so an exception does not block later reloads.
			ConsultandoTipoComprobantes = False
		End Try
	End Sub
End Class
