' Saves and removes rules of the company's retention matrix from the parameters form. Both paths
' first check edit permission, then call the accounting API on a background task. On success they
' clear the matrix editor and reload the matrix. On failure they show the API's detail text.
' Saving needs a positive retention type and excluding third-party attribute, while removal needs
' a selected rule and a Yes confirmation.
Imports DevExpress.Xpf.Charts
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports Microsoft.Win32
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports System.Net.Mail
Imports System.Windows


Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "Retenciones"

    Private Async Sub GuardarMatrizRetencion()
        If Not PuedeModificar Then
            PeldenixMensaje.Mostrar("No tiene permiso para modificar los datos de la empresa (2004)", "Permiso")
            Return
        End If

        ' Each validation failure returns before any API call and focuses the field to correct, so
        ' invalid rules never reach the service.
        Dim matriz = GetMatrizRetencion()
        If matriz.TipoRetencion <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione un tipo de retención", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbTipoRetencionMatriz.Enfocar()
            Return
        End If
        If matriz.Atributo <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione el atributo del tercero que lo excluye", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbAtributoMatriz.Enfocar()
            Return
        End If

        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim res = Await Task.Run(Function() ApiContabilidad.GuardarMatrizRetencion(matriz))
        ' The loading indicator is removed before the result is checked, so it is gone on both
        ' success and error.
        PeldenixCargando.RemoveCargando(Me)
        If res.Resultado = ApiEstado.OK Then
            LimpiarMatrizRetencion()
            Await CargarMatrizRetencion()
        Else
            PeldenixMensaje.Mostrar(res.DetalleTexto, "Error")
        End If
    End Sub

    Private Async Sub BtnQuitarMatrizRetencion_Click(sender As Object, e As RoutedEventArgs)
        If Not PuedeModificar Then
            PeldenixMensaje.Mostrar("No tiene permiso para modificar los datos de la empresa (2004)", "Permiso")
            Return
        End If

        ' A code of zero or less means no grid row is selected.
        If MatrizRetencionActual.Codigo <= 0 Then
            PeldenixMensaje.Mostrar("Seleccione en la grilla la regla que desea quitar", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        Dim r As MessageBoxResult = PeldenixMensaje.Mostrar("¿Desea quitar la regla de la matriz de retenciones?", "Mensaje", MessageBoxButton.YesNo)
        If r <> MessageBoxResult.Yes Then Return

        ' Only the first item of the returned tuple is read for status and error text, and a fixed
        ' removal reason is sent.
        Dim res = Await Task.Run(Function() ApiContabilidad.QuitarMatrizRetencion(MatrizRetencionActual.Codigo, "Eliminado desde Formulario"))
        If res.Item1.Resultado = ApiEstado.OK Then
            LimpiarMatrizRetencion()
            Await CargarMatrizRetencion()
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "Error")
            ' The editor is cleared even on failure, but the matrix is not reloaded.
            LimpiarMatrizRetencion()
        End If
    End Sub

#End Region


End Class
