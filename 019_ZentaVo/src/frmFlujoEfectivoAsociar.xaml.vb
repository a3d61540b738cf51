' Lets the user link ledger accounts to cash-flow concepts, as the debit concept or the credit
' concept, or send zero for both. The first Loaded event sets the button icons and builds the
' columns of both grids, then loads concepts and accounts from ApiContabilidad on background
' threads. Each association button reads the selected row of each grid, sends the account code
' with a debit and a credit concept code, and on success reloads the accounts so their code
' columns show the change. The cargoForm flag keeps this setup from running twice.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmFlujoEfectivoAsociar
    ''' <summary>
    ''' Set to True only after the first full load finishes, because WPF can raise Loaded again when
    ''' the control is put back into the visual tree.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs into the AlbeNor assembly, so these icons must be built as resources
        ' of that assembly.
        ImgBtnAsociarDebitos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/TarjetaDebito_32x32.png", UriKind.Relative))
        ImgBtnAsociarCreditos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/TarjetaCredito_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnDesmarcar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Remover_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Binds each column with NameOf, so renaming a FlujoEfectivoConcepto property fails at compile
    ''' time instead of leaving a blank column.
    ''' </summary>
    Private Sub CrearGrillaConceptos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(FlujoEfectivoConcepto.FE_TipoAC),
            .Titulo = "Tipo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
       .Dato = NameOf(FlujoEfectivoConcepto.Tipo),
       .Titulo = "Actividad",
       .TipoDato = TipoDatoGrilla.Texto,
       .AlineacionHeader = HorizontalAlignment.Center
   })
        columnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(FlujoEfectivoConcepto.FE_Codigo),
            .Titulo = "Codigo",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(FlujoEfectivoConcepto.FE_Detalle),
            .Titulo = "Detalle",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        gridConceptos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Binds each column by a plain string, which must match a PlanDeCuentas property name exactly,
    ''' because the compiler does not check it.
    ''' </summary>
    Private Sub CrearGrillaCuentas()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Codigo",
            .Titulo = "Cuenta",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreCuenta",
            .Titulo = "Nombre",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .AutoAncho = True
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "Disponible",
            .Titulo = "Disponible",
            .TipoDato = TipoDatoGrilla.Booleano,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        ' The debit and credit code columns show the values that Asociar sends to the API.
        columnas.Add(New ColumnaGrilla With {
            .Dato = "CodFEDB",
            .Titulo = "Cod DB",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NomConDB",
            .Titulo = "Concepto Débitos",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "CodFECR",
            .Titulo = "Cod CR",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center,
            .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NomConCR",
            .Titulo = "Concepto Créditos",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center
        })

        gridCuentas.Columnas = columnas
    End Sub

    Private Sub BtnAsociarDebitos_Click(sender As Object, e As RoutedEventArgs)
        Asociar("DEBITO")
    End Sub

    Private Sub BtnAsociarCreditos_Click(sender As Object, e As RoutedEventArgs)
        Asociar("CREDITO")
    End Sub

    ''' <summary>
    ''' Passes no type, so Asociar sends zero for both codes and needs only an account selected, not
    ''' a concept.
    ''' </summary>
    Private Sub BtnDesmarcar_Click(sender As Object, e As RoutedEventArgs)
        Asociar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Each load is awaited before the next starts, so accounts are refreshed before concepts.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarCuentas()
        Await CargarConceptos()
    End Sub

    ''' <summary>
    ''' The concept indicator is removed before CargarCuentas sets its own. cargoForm still becomes
    ''' True when a load shows an error, because neither loader reports failure to this method.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaCuentas()
            CrearGrillaConceptos()
            PeldenixCargando.SetCargando(Me, "Cargando Conceptos...")
            Await CargarConceptos()
            PeldenixCargando.RemoveCargando(Me)
            Await CargarCuentas()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Always returns True, even after an API error, so callers await it only to order the steps.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Plan de Cuentas...")
        ' Task.Run keeps the API call off the UI thread. The Await resumes on the UI context,
        ' where the grid is updated.
        Dim resultado As (ApiResponse, List(Of PlanDeCuentas)) = Await Task.Run(Function() ApiContabilidad.GetCuentasFlujoEfectivo(0))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' An empty list is replaced with Nothing, so the grid is cleared instead of bound to
            ' zero rows.
            If resultado.Item2.Count > 0 Then
                gridCuentas.Datos = resultado.Item2
            Else
                gridCuentas.Datos = Nothing
            End If
        Else
            ' On error the grid keeps whatever data it showed before.
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Listado de Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets no loading indicator of its own. When called from BtnConsultar_Click it runs without
    ''' one.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim resultado As (ApiResponse, List(Of FlujoEfectivoConcepto)) = Await Task.Run(Function() ApiContabilidad.GetFlujoEfectivoConceptos(0))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2.Count > 0 Then
                gridConceptos.Datos = resultado.Item2
            Else
                gridConceptos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub Asociar(Optional tipoAsociacion As String = Nothing)
        Dim cuenta As PlanDeCuentas = CType(gridCuentas.ItemSeleccionado, PlanDeCuentas)
        Dim concepto As FlujoEfectivoConcepto = CType(gridConceptos.ItemSeleccionado, FlujoEfectivoConcepto)
        If cuenta Is Nothing Then Exit Sub
        ' A debit or credit link needs a selected concept. A call with no type goes on with only
        ' an account selected.
        If tipoAsociacion IsNot Nothing AndAlso concepto Is Nothing Then Exit Sub
        Dim codigoDebito As Integer = 0
        Dim codigoCredito As Integer = 0
        ' With a concept whose FE_Codigo is 5, "DEBITO" sends (account, 5, 0) and "CREDITO" sends
        ' (account, 0, 5). With no type it sends (account, 0, 0). Each call sets both codes, so
        ' linking one side sends zero for the other.
        If tipoAsociacion = "DEBITO" Then
            codigoDebito = concepto.FE_Codigo
        ElseIf tipoAsociacion = "CREDITO" Then
            codigoCredito = concepto.FE_Codigo
        End If
        PeldenixCargando.SetCargando(Me, "Asociando a Cuenta...")
        Dim respuesta As ApiResponse = Await Task.Run(Function() ApiContabilidad.ModificarCuentaFlujoEfectivo(cuenta.Codigo, codigoDebito, codigoCredito))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Resultado = ApiEstado.OK Then
            ' Only the accounts are reloaded, since the concept list does not change. On error the
            ' grid keeps its old data.
            Await CargarCuentas()
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error Asociando Cuenta al Concepto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
End Class
