' Loads and saves office, third-party, currency and withholding data for a company-settings user
' control, fetching lists off the UI thread with Task.Run and assigning them to grids and pickers.
' Each save handler reads the form through GetOficina or GetDivisa and does nothing when that
' returns Nothing. Otherwise it shows a loading overlay around the save call, then clears the tab,
' reloads the list and notifies observers so that other views refresh. Load functions report API
' errors in a message box, and the save handlers are Async Sub, so callers cannot await them.
#Region "Imports"

Imports VelraRo
Imports VelraRo.Seguridad
Imports BelneLio
Imports ElreNor
Imports DevExpress.Mvvm.Native

Imports System.Windows
Imports System.Windows.Controls

#End Region

Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl
    Implements VelraRo.IObserver

#Region "METODOS DE CARGA DE DATOS"

#Region "OFICINAS"

    ''' <summary>
    ''' Returns False when the API returns no offices, leaving listaOficinasEmpresa and the grid
    ''' unchanged; the status in Item1 is not checked here.
    ''' </summary>
    Private Async Function CargarOficinasEmpresa() As Task(Of Boolean)
        Dim retorno As Boolean = True
        Dim ou = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, False, False, True))
        If ou.Item2.Count > 0 Then
            listaOficinasEmpresa = ou.Item2
            Me.gridOficinasEmpresa.Datos = listaOficinasEmpresa
        Else
            Return False
        End If

        Return retorno
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim retorno As Boolean = True
        Dim ter = Await Task.Run(Function() ApiGeneral.GetTercero())
        ' The function still returns True when the request fails; the failure is only shown to the
        ' user in a message box.
        If ter.Item1.Resultado = ApiEstado.OK Then
            txbResponsableOficina.ListaDatos = ter.Item2
        Else
            PeldenixMensaje.Mostrar(ter.Item1.DetalleTexto, "ERROR Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return retorno
    End Function

#End Region

#Region "MONEDAS"


#End Region

#Region "CUENTAS CONTABLES"


#End Region

#Region "TIPOS RETENCION MATRIZ"


#End Region

#End Region

#Region "METODOS DE GUARDAR"

#Region "OFICINAS"

    Private Async Sub GuardarOficina()
        Dim oficina = GetOficina()
        If Not IsNothing(oficina) Then

            PeldenixCargando.SetCargando(Me, "Guardando Oficina...")
            Dim Resultado = VelraRo.Seguridad.Seguridad.GuardarOficina(oficina)
            ' The overlay is removed before the result is checked, so it is gone in both the
            ' success branch and the error branch.
            PeldenixCargando.RemoveCargando(Me)
            If Resultado.Resultado = ApiEstado.OK Then

                PeldenixMensaje.Mostrar("Oficina guardada correctamente", "Ok")
                LimpiarTabOficinas()
                PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
                ' When the saved office is the one the session entered with, the token is renewed
                ' before reloading. A renewal failure is shown but does not stop the reload.
                If oficina.Codigo = Parametros.OficinaIngreso.Codigo Then
                    Dim RespToken = Await frmPrincipal.RenovarToken()
                    If RespToken.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(RespToken.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

                Await CargarOficinasEmpresa()
                PeldenixCargando.RemoveCargando(Me)
                ' Observers are notified only after the office list has been reloaded into the
                ' grid.
                Observable.Notify(TiposEventosObservables.ActualizarOficinas)
            Else
                PeldenixMensaje.Mostrar(Resultado.DetalleTexto, "Error")
            End If
        End If
    End Sub

#End Region

#Region "DIVISAS"

    Private Async Sub GuardarDivisa()

        Dim Divisa = GetDivisa()
        If Not IsNothing(Divisa) Then

            PeldenixCargando.SetCargando(Me, "Guardando Divisa...")
            Dim ResponseDivisas = ApiGeneral.GuardarDivisa(Divisa)
            PeldenixCargando.RemoveCargando(Me)
            If ResponseDivisas.Item1.Resultado = ApiEstado.OK Then
                LimpiarTabMoneda()

                PeldenixCargando.SetCargando(Me, "Cargando Divisas...")
                ' The shared ApiGeneral.ListaDivisas is replaced with an empty list before
                ' CargarDivisas runs, so the previous entries are discarded before the reload.
                ApiGeneral.ListaDivisas = New List(Of Divisa)
                Await CargarDivisas()

                ' Here observers are notified before the overlay is removed, which is the reverse
                ' of the order in GuardarOficina.
                Observable.Notify(TiposEventosObservables.ActualizarDivisas)
                PeldenixCargando.RemoveCargando(Me)
            Else
                PeldenixMensaje.Mostrar(ResponseDivisas.Item1.DetalleTexto, "Error")
            End If
        End If

    End Sub

#End Region

#Region "TIPOS RETENCION MATRIZ"

    ''' <summary>
    ''' Always returns True, like CargarTerceros; errors surface only as a message box, and the
    ''' picker keeps its previous items.
    ''' </summary>
    Private Async Function CargarTiposRetencionMatriz() As Task(Of Boolean)
        Dim retorno As Boolean = True
        Dim ter = Await Task.Run(Function() ApiContabilidad.GetRetencionTipos(0, True))
        If ter.Item1.Resultado = ApiEstado.OK Then
            txbTipoRetencionMatriz.ListaDatos = ter.Item2
        Else
            PeldenixMensaje.Mostrar(ter.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return retorno
    End Function

    Private Async Function CargarMatrizRetencion() As Task(Of Boolean)
        Dim retorno As Boolean = True
        Dim MatrizRetencion = Await Task.Run(Function() ApiContabilidad.GetMatrizRetencion(0))
        If MatrizRetencion.Item1.Resultado = ApiEstado.OK Then
            ' The whole Item2 result is bound straight to the grid, with no filtering.
            gridMatrizRetencion.Datos = MatrizRetencion.Item2
        Else
            PeldenixMensaje.Mostrar(MatrizRetencion.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return retorno
    End Function

#End Region

#End Region

End Class
