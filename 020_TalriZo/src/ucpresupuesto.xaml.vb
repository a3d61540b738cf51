' A WPF user control that holds the budget section of a contracting request: year, CDP document
' id, budget line and estimated value. On its first successful load it fills the budget-line combo
' from the API off the UI thread. It then copies SolicitudEditar into the fields if that was set
' beforehand. Validar checks the estimate, ObtenerDatos reads the fields into a
' SolicitudPresupuestoDto, and ActualizarTotales shows the estimate minus an items total.
Imports System.Windows
Imports VelraRo
Imports PeldeFen
Imports GarroRa
Imports AlbeNor

Public Class UCPresupuesto
    Public Property SolicitudEditar As SolicitudContratacionDTO
    Dim cargoForm As Boolean
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire again when the control re-enters the visual tree; this guard stops a
        ' second load from overwriting the user's edits via CargarDatos.
        If cargoForm Then Exit Sub
        Try
            txtVigencia.ValordelControl = Parametros.FechaTrabajo.Year

            ' Cargar rubros de forma asíncrona para no bloquear la UI
            PeldenixCargando.SetCargando(Me, "Cargando cuentas presupuestales...")
            Await CargarRubros()

            ' SolicitudEditar is only read here, so it must be set before the control loads.
            If Not SolicitudEditar Is Nothing Then
                CargarDatos(SolicitudEditar)
            End If
            ' Set only after a complete load, so a failed load is retried on a later Loaded.
            cargoForm = True
        Catch ex As Exception
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error cargando rubros", MessageBoxButton.OK, MessageBoxImage.Hand)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub
    Private Async Function CargarRubros() As Task
        ' The API call runs on the thread pool; after the Await, execution returns to the UI
        ' thread, so setting the combo's list is allowed.
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            cmbRubro.ListaDatos = resultado.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error cargando rubros", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Function
    Public Function Validar() As ResultadoValidacion
        Dim resultado As New ResultadoValidacion With {
            .EsValido = True
        }

        Dim valorEstimado As Decimal = 0
        ' Empty or non-numeric text leaves valorEstimado at 0, which then fails the check below.
        Decimal.TryParse(txtValorEstimado.ValordelControl, valorEstimado)

        If valorEstimado <= 0 Then
            resultado.EsValido = False
            resultado.Mensajes.Add("El valor estimado debe ser mayor a cero.")
            txtValorEstimado.TieneErrorControl = True
        End If

        Return resultado
    End Function
    Public Function ObtenerDatos() As SolicitudPresupuestoDto
        Dim valorEstimado As Decimal = 0
        Decimal.TryParse(txtValorEstimado.ValordelControl, valorEstimado)

        Dim idCDP As Integer = 0
        Integer.TryParse(txtDocumentoCDP.ValordelControl, idCDP)

        Dim rubro As CuentaPto = cmbRubro.ItemSeleccionado
        ' Vigencia uses Integer.Parse, so non-numeric year text throws here, while the CDP id and
        ' estimate fall back to 0.
        Return New SolicitudPresupuestoDto With {
            .IdDocumentoCDP = idCDP,
            .RubroPresupuestalId = If(rubro Is Nothing, Nothing, rubro.Id),
            .CodigoRubroPresupuestal = If(rubro Is Nothing, Nothing, rubro.CodCtaPto),
            .Vigencia = Integer.Parse(txtVigencia.ValordelControl),
            .ValorEstimado = valorEstimado
        }
    End Function
    Public Sub CargarDatos(solicitud As SolicitudContratacionDTO)
        If solicitud Is Nothing Then Exit Sub
        txtDocumentoCDP.ValordelControl = solicitud.IdDocumentoCDP
        txtVigencia.ValordelControl = solicitud.Vigencia
        txtValorEstimado.ValordelControl = solicitud.ValorEstimado
        cmbRubro.ValordelControl = solicitud.CodigoRubropresupuestal
    End Sub
    Public Sub ActualizarTotales(totalItems As Decimal)
        txtTotalItems.ValordelControl = totalItems

        Dim valorEstimado As Decimal = 0
        Decimal.TryParse(txtValorEstimado.ValordelControl, valorEstimado)

        ' For example, an estimate of 1000 and items totalling 1200 display a difference of -200.
        Dim diferencia = valorEstimado - totalItems
        txtDiferencia.ValordelControl = diferencia
    End Sub

    Public Sub Limpiar()
        txtDocumentoCDP.ValordelControl = ""
        txtVigencia.ValordelControl = Parametros.FechaTrabajo.Year
        txtValorEstimado.ValordelControl = ""
        txtTotalItems.ValordelControl = ""
        txtDiferencia.ValordelControl = 0D
        cmbRubro.ValordelControl = ""
    End Sub
End Class
