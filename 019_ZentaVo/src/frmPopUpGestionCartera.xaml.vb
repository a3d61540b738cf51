' Shows one customer's collection account and the collection follow-ups recorded against it,
' within a date range. On load, the customer's fields are copied from ClienteGestion into
' read-only boxes, and the grid is filled from ApiContabilidad. The account, branch, third party,
' document and instalment used for the query come from that same customer. The add and view
' buttons open frmPopUpCrearGestion with only the balances that share the customer's Tercero.
Imports System.Windows
Imports ElreNor
Imports AlbeNor

Class frmPopUpGestionCartera


    ''' <summary>
    ''' Must be set before the control loads, because llenarDatos and Consultar read its fields
    ''' directly.
    ''' </summary>
    Public Property ClienteGestion As SaldosDetalles
    ''' <summary>
    ''' Balances list that the add and view buttons filter by Tercero before passing it to the
    ''' follow-up window.
    ''' </summary>
    Public Property ListadoSaldos As List(Of SaldosDetalles)

    ''' <summary>
    ''' Both date boxes start at the working date, so the first query covers that period. The date
    ''' boxes are set before Consultar because it reads its range from them.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        TxbAñoDesde.ValordelControl = Parametros.FechaTrabajo
        TxbAñoHasta.ValordelControl = Parametros.FechaTrabajo
        CrearlistaColumnas()
        llenarDatos()
        Consultar()
    End Sub

    ''' <summary>
    ''' Builds the fixed columns first and then appends the columns GridGestiones already had, so
    ''' the fixed columns always come first in the grid.
    ''' </summary>
    Private Sub CrearlistaColumnas()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "FechaGestion", .Titulo = "Fecha Gestion", .TipoDato = TipoDatoGrilla.Fecha, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "TipoGestion", .Titulo = "Tipo Gestion", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "TipoCompromiso", .Titulo = "Tipo Compromiso", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "FechaCompromiso", .Titulo = "Fecha Compromiso", .TipoDato = TipoDatoGrilla.Fecha, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right})
        For Each col As ColumnaGrilla In GridGestiones.Columnas

            lista.Add(col)
        Next
        GridGestiones.Columnas = lista
    End Sub

    ''' <summary>
    ''' Fills the header boxes from ClienteGestion only; later changes to ClienteGestion are not
    ''' shown again.
    ''' </summary>
    Private Sub llenarDatos()
        TxbIdTercero.ValordelControl = ClienteGestion.Tercero
        txbNombre.ValordelControl = ClienteGestion.NombreTer
        TxbCorreo.ValordelControl = ClienteGestion.Correo
        TxbTelefonos.ValordelControl = ClienteGestion.TxtTelefonos
        TxbCorreo.ValordelControl = ClienteGestion.Correo
        TxbDocumento.ValordelControl = ClienteGestion.NumDoc
        txbCuota.ValordelControl = ClienteGestion.Cuota
        TxbFechaVence.ValordelControl = ClienteGestion.FechaVence
        TxbDias.ValordelControl = ClienteGestion.DiasMora
        TxbValor.ValordelControl = ClienteGestion.Saldo
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ClienteGestion) Then
            ' Only balances with the same Tercero as the current customer are handed on, so the
            ' new follow-up can only refer to that customer's documents.
            Dim ListadoSaldosC = ListadoSaldos.Where(Function(c) c.Tercero = ClienteGestion.Tercero).ToList
            Dim VtnInfo = New frmPopUpCrearGestion With {.ClienteNuevaGestion = ClienteGestion, .ListaSaldos = ListadoSaldosC}
            PeldenixVentana.Mostrar(VtnInfo, "Crear gestión de cartera sql", Me, 360, 400, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    ''' <summary>
    ''' All inputs are read on the UI thread before Task.Run, since the background call must not
    ''' touch controls. The result is a pair: Item1 holds the status and Item2 holds the rows.
    ''' </summary>
    Private Async Sub Consultar()
        Dim FechaDesde As Date = TxbAñoDesde.ValordelControl
        Dim FechaHasta As Date = TxbAñoHasta.ValordelControl
        Dim cuenta As String = ClienteGestion.Cuenta
        Dim Sucursal As Integer = ClienteGestion.Sucursal
        Dim tercero As Long = ClienteGestion.Tercero
        Dim numdoc As String = ClienteGestion.NumDoc
        Dim cuota As Integer = ClienteGestion.Cuota

        PeldenixCargando.SetCargando(Me, "Consultando Gestiones")
        Dim ConsultaGestiones = Await Task.Run(Function() ApiContabilidad.ConsultaGestionPorAño(FechaDesde, FechaHasta, cuenta, Sucursal, tercero, numdoc, cuota))
        PeldenixCargando.RemoveCargando(Me)
        ' On a non-OK status the grid keeps whatever rows it showed before.
        If ConsultaGestiones.Item1.Resultado = VelraRo.ApiEstado.OK Then
            GridGestiones.Datos = ConsultaGestiones.Item2
        Else
            PeldenixMensaje.Mostrar(ConsultaGestiones.Item1.DetalleTexto, "Error consultando Gestiones", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Consultar()
    End Sub

    Private Sub BtnVerGestion_Click(sender As Object, e As RoutedEventArgs)
        ' The clicked button's Tag carries its grid row. If the Tag is Nothing, nothing opens; if
        ' it holds another type, CType throws.
        Dim ClienteGestionActual = CType(sender.tag, GestionCartera)
        If Not IsNothing(ClienteGestionActual) Then
            Dim ListadoSaldosC As List(Of SaldosDetalles) = ListadoSaldos.Where(Function(c) c.Tercero = ClienteGestionActual.Tercero).ToList
            ' Passing ClienteGestionActual instead of ClienteNuevaGestion opens the same window on
            ' an existing follow-up.
            Dim VtnInfo = New frmPopUpCrearGestion With {.ClienteGestionActual = ClienteGestionActual, .ListaSaldos = ListadoSaldosC}
            PeldenixVentana.Mostrar(VtnInfo, "Gestión Cartera del Cliente", Me, 360, 400, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes this window and returns Nothing as its result.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
