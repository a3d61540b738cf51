' Runs the balance-status query for the grid and sets the grid's title and cut-off subtitle.
' BtnConsultar_Click awaits Consultar and then calls ConsultaFechaCorte. Consultar takes its
' filters from the form's controls when OpcionesConsulta is Nothing, and otherwise from fixed
' values built on OpcionesConsulta. It maps TipoCP to a portfolio letter and picks one of four
' ConsultaCP argument sets by TipoForm. It then calls FiltrarLista and Calcular.
' ConsultaFechaCorte fetches the last-document date on a background task before it writes the grid
' headings.
Imports DevExpress.Office.Utils
Imports PrireNor
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
Imports System.Threading
Imports System.Windows

Partial Public Class frmCuentaCPEstadoCartera
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Reads the month before the await, so later changes to the combo don't affect this run. When
    ''' the API result is not OK it exits early, and the title and subtitle keep their previous
    ''' text.
    ''' </summary>
    Private Async Sub ConsultaFechaCorte()
        Dim Mes As Integer
        Mes = cbxMesCorte.ValordelControl

        ' Task.Run keeps the API call off the UI thread, and Await returns to the WPF context so
        ' the grid properties below are set on the UI thread.
        Dim Respuesta = Await System.Threading.Tasks.Task.Run(Function() ElreNor.ApiContabilidad.GetFechaUltimoDocumento())

        If Respuesta.Item1.Resultado <> ApiEstado.OK Then
            Exit Sub
        End If

        ' Kept in a field so other members of the partial class can read it after this call.
        fechaUltDocumento = Respuesta.Item2


        gridEstadoCartera.Titulo = String.Format("Cuentas por {0}", Me.TipoCP)
        gridEstadoCartera.SubTituloColorLetra = System.Windows.Media.Brushes.DarkRed

        ' Not binds looser than =, so this reads as Mes <> 13 And Mes <> 0. For example, Mes = 3
        ' shows FECHA DE CORTE with FechaCorte(3) as a long date, while 0 or 13 clears the
        ' subtitle.
        If Not Mes = 13 And Not Mes = 0 Then
            gridEstadoCartera.SubTitulo = String.Format("FECHA DE CORTE: {0}", Me.FechaCorte(Mes).ToLongDateString)
        Else
            gridEstadoCartera.SubTitulo = ""
        End If


    End Sub
    ''' <summary>
    ''' Refreshes the grid first. It queries again only when the query is driven by the form's own
    ''' controls. It does not refresh the cut-off subtitle.
    ''' </summary>
    Private Async Sub ChbCalculaMora_Checked(sender As Object, e As RoutedEventArgs)
        gridEstadoCartera.RefrescarDatos()
        If IsNothing(OpcionesConsulta) Then
            Await Consultar()
        End If
    End Sub

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
        ConsultaFechaCorte()
    End Sub

    ''' <summary>
    ''' Gathers filters, validates them, runs one ConsultaCP variant, then filters and calculates.
    ''' It returns True on every path, including when validation fails.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)

        Dim ErrorControl As Boolean = False
        Dim NitDesde As String = ""
        Dim NitHasta As String = ""
        Dim CodCuentaDesde As String = ""
        Dim CodCuentaHasta As String = ""
        Dim TipoCartera As String = ""

        Dim CodigoOficina As Integer = 0
        Dim MesSaldo As Integer = 0
        Dim FechaSaldo As String = ""

        Dim NitActual As String = ""

        Dim VerComentario As Boolean = False

        Dim MunicipioDeudor As String = ""
        Dim ZonaDeudor As String = ""

        Dim CodigoVendedorDesde As Integer
        Dim CodigoVendedorHasta As Integer

        Dim SaldoActual As Boolean
        Dim AunCorte As Boolean
        Dim CualquierFecha As Boolean

        Dim IncluirDescripcionDocumento As Boolean
        Dim IncluirDireccion As Boolean
        Dim MostrarCuota As Boolean
        Dim calcularMora As Boolean


        Dim vendedorTercero As Boolean
        Dim soloVencida As Boolean
        Dim rangoEdades As Boolean
        Dim CambiarValor As Boolean

        If IsNothing(OpcionesConsulta) Then

            ' Only the month and date error flags are cleared here. Each check below sets a flag
            ' and ErrorControl, so all invalid fields get marked before the method stops.
            cbxMesCorte.TieneErrorControl = False
            txbFecha.TieneErrorControl = False

            NitActual = txbNit.ValordelControl

            SaldoActual = rbnSaldoActual.IsChecked
            AunCorte = rbnAunCorte.IsChecked
            CualquierFecha = rbnCualquierFecha.IsChecked

            IncluirDescripcionDocumento = chbIncluirDescripcion.IsChecked
            IncluirDireccion = chbIncluirDireccion.IsChecked
            MostrarCuota = chbMostrarCuotaYEstab.IsChecked
            calcularMora = chbCalculaMora.IsChecked

            vendedorTercero = rbtVendedorTercero.IsChecked
            soloVencida = chbSoloCarteraVencida.IsChecked
            rangoEdades = chbRangosEdades.IsChecked

            If (Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl)) Then
                CodigoOficina = txbOficina.ValordelControl
            End If

            If (TipoForm = "general" Or TipoForm = "vendedor" Or TipoForm = "municipio") Then
                NitDesde = txbNitDesde.ValordelControl
                NitHasta = txbNitHasta.ValordelControl
                CodCuentaDesde = txbCuentaDesde.ValordelControl
                CodCuentaHasta = txbCuentaHasta.ValordelControl

                MunicipioDeudor = txbMunicipioDeudor.ValordelControl
                ZonaDeudor = txbZonaDeudor.ValordelControl

                If (String.IsNullOrWhiteSpace(CodCuentaDesde)) Then
                    txbCuentaDesde.TieneErrorControl = True
                    ErrorControl = True
                End If

                If (String.IsNullOrWhiteSpace(CodCuentaHasta)) Then
                    txbCuentaHasta.TieneErrorControl = True
                    ErrorControl = True
                End If

                ' A blank NIT range widens to "1" through "999999999999". Blank vendor codes stay
                ' at the Integer default of 0.
                If (String.IsNullOrWhiteSpace(NitDesde)) Then
                    NitDesde = "1"
                End If
                If (String.IsNullOrWhiteSpace(NitHasta)) Then
                    NitHasta = "999999999999"
                End If

                If (Not String.IsNullOrWhiteSpace(txbVendedorDesde.ValordelControl)) Then
                    CodigoVendedorDesde = txbVendedorDesde.ValordelControl
                End If

                If (Not String.IsNullOrWhiteSpace(txbVendedorHasta.ValordelControl)) Then
                    CodigoVendedorHasta = txbVendedorHasta.ValordelControl
                End If

            End If

            If (TipoForm = "estado") Then
                If (String.IsNullOrWhiteSpace(NitActual)) Then
                    txbNit.TieneErrorControl = True
                    ErrorControl = True
                End If
            End If

            If (AunCorte) Then
                If (IsNothing(cbxMesCorte.SelectedItem)) Then
                    cbxMesCorte.TieneErrorControl = True
                    ErrorControl = True
                Else
                    MesSaldo = cbxMesCorte.ValordelControl
                End If

            End If

            If (CualquierFecha) Then
                If (String.IsNullOrWhiteSpace(txbFecha.ValordelControl)) Then
                    txbFecha.TieneErrorControl = True
                    ErrorControl = True
                Else
                    ' CDate parses and ToShortDateString formats with the current culture. The
                    ' OpcionesConsulta branch uses a fixed dd/MM/yyyy pattern instead.
                    FechaSaldo = CDate(txbFecha.ValordelControl).ToShortDateString
                End If
            End If

        Else
            ' A positive Tercero narrows the range to that one value. For example, Tercero = 800
            ' gives "800" to "800". Otherwise the range runs from "0" to "999999999999".
            If (OpcionesConsulta.Tercero > 0) Then
                NitDesde = OpcionesConsulta.Tercero
                NitHasta = OpcionesConsulta.Tercero
            Else
                NitDesde = "0"
                NitHasta = "999999999999"
            End If

            ' This path always queries in any-date mode, using OpcionesConsulta.FechaHasta with
            ' month 0 and a single account for both ends of the range.
            SaldoActual = False
            AunCorte = False
            CualquierFecha = True
            CambiarValor = False

            MesSaldo = 0

            CodigoOficina = OpcionesConsulta.Oficina

            CodCuentaDesde = OpcionesConsulta.CuentaActual.Codigo
            CodCuentaHasta = OpcionesConsulta.CuentaActual.Codigo

            FechaSaldo = OpcionesConsulta.FechaHasta.ToString("dd/MM/yyyy")

            VerComentario = False
            MostrarCuota = True
            IncluirDescripcionDocumento = False
            IncluirDireccion = False

        End If

        ' Any TipoCP other than "cobrar" or "pagar" leaves TipoCartera empty.
        If (TipoCP = "cobrar") Then
            TipoCartera = "C"
        Else
            If (TipoCP = "pagar") Then
                TipoCartera = "P"
            End If
        End If

        ' Stops before any query, leaving the marked controls flagged.
        If (ErrorControl) Then
            Return True
        End If

        ' For "estado", NitActual is used for both NIT bounds and the account range is empty.
        ' "estado" and "general" pass True as the 21st argument. "vendedor" and "municipio" pass
        ' calcularMora there, so the mora checkbox only affects those two. Only "vendedor" sets
        ' the vendor flag and codes, and only "municipio" sets the municipality, zone and
        ' age-range arguments.
        If TipoForm = "estado" Then
            Await ConsultaCP(TipoCartera, NitActual, NitActual, "", "", CodigoOficina, SaldoActual, IncluirDescripcionDocumento, VerComentario, IncluirDireccion, AunCorte, MostrarCuota, CualquierFecha, MesSaldo, FechaSaldo, False, 0, 0, False, False, True, False, False, "", "")
        Else
            If TipoForm = "general" Then
                Await ConsultaCP(TipoCartera, NitDesde, NitHasta, CodCuentaDesde, CodCuentaHasta, CodigoOficina, SaldoActual, IncluirDescripcionDocumento, VerComentario, IncluirDireccion, AunCorte, MostrarCuota, CualquierFecha, MesSaldo, FechaSaldo, False, 0, 0, False, False, True, False, False, "", "")
            Else
                If TipoForm = "vendedor" Then
                    Await ConsultaCP(TipoCartera, NitDesde, NitHasta, CodCuentaDesde, CodCuentaHasta, CodigoOficina, SaldoActual, IncluirDescripcionDocumento, VerComentario, IncluirDireccion, AunCorte, MostrarCuota, CualquierFecha, MesSaldo, FechaSaldo, True, CodigoVendedorDesde, CodigoVendedorHasta, vendedorTercero, soloVencida, calcularMora, False, False, "", "")
                Else
                    If TipoForm = "municipio" Then
                        Await ConsultaCP(TipoCartera, NitDesde, NitHasta, CodCuentaDesde, CodCuentaHasta, CodigoOficina, SaldoActual, IncluirDescripcionDocumento, VerComentario, IncluirDireccion, AunCorte, MostrarCuota, CualquierFecha, MesSaldo, FechaSaldo, False, 0, 0, False, soloVencida, calcularMora, True, rangoEdades, MunicipioDeudor, ZonaDeudor)
                    End If
                End If
            End If
        End If

        ' Runs after the awaited query finishes, even when TipoForm matched none of the four cases
        ' and no query ran.
        FiltrarLista()
        Calcular()

        Return True

    End Function


End Class
