' Loads the lookup data for the document popup and works out the customer or supplier withholdings
' for the current document. CargarFormasPago fills the payment method box, filtered by the sales
' and purchase flags. CargarConceptosDescuento stores the charge and deduction concepts in
' ListaConceptosDescuentos and the concept box. CalcularRetenciones depends on that list, so the
' concepts must be loaded before withholdings are calculated. Each function returns True once it
' finishes and reports failures through PeldenixMensaje.
Imports System.Windows
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl

    Private Async Function CalcularRetenciones() As Task(Of Boolean)
        Try
            'Retenciones del cliente
            Dim ListCargoDeduccionesConceptoRet As New List(Of CargoDeduccionesConcepto)
            Dim tipoCargoDescuento As Short
            ' Only sales ("VE", type 1) and purchase ("CO", type 0) documents get withholdings.
            ' Any other type returns at once without changes.
            Select Case DocumentoActual.TipoDocumento
                Case "VE"
                    tipoCargoDescuento = 1
                Case "CO"
                    tipoCargoDescuento = 0
                Case Else
                    Return True
            End Select
            If DocumentoActual.TipoDocumento = "CO" OrElse DocumentoActual.TipoDocumento = "VE" Then
                ' Keeps only the loaded concepts whose Tipo matches the document. A withholding is
                ' added later only if its code appears in this subset.
                ListCargoDeduccionesConceptoRet = ListaConceptosDescuentos.Where(Function(x) x.Tipo = If(DocumentoActual.TipoDocumento = "CO", 0, 1)).ToList
            End If
            ' The third party is needed for its IVA responsibility and its identity data. If it is
            ' not found, nothing is calculated.
            Dim tercero As Cliente = ApiGeneral.GetTercero(DocumentoActual.Tercero, Nothing, Nothing).Item2.FirstOrDefault
            If IsNothing(tercero) Then Return True
            Dim ConceptosRetencion = Await Task.Run(Function() ApiFacturacion.GetConceptoRetencionPersonalizada(0))
            If ConceptosRetencion.Item2.Count <= 0 Then Return True
            Dim retencionesClienteLista = Await Task.Run(Function() ApiGeneral.GetRetencionCliente(DocumentoActual.Tercero, 0))
            If retencionesClienteLista.Item1.Resultado = ApiEstado.OK Then
                Dim retenClientes = retencionesClienteLista.Item2
                ' Each withholding assigned to the third party for this direction is paired with
                ' every personalised concept in the same group, so one assignment can add several
                ' deductions.
                For Each reteC In retenClientes.Where(Function(x) x.Tipo = tipoCargoDescuento).ToList
                    For Each concepto In ConceptosRetencion.Item2.Where(Function(x) x.Grupo = reteC.Concepto).ToList
                        Dim valorBase As Decimal = 0D
                        Dim valorRetencion As Decimal = 0D
                        Dim vlrIVA As Decimal = DocumentoActual.ValorIva
                        Dim vlrDocumento As Decimal = DocumentoActual.Valor
                        ' When TipoImpuesto is 2 and the third party is IVA responsible, both the
                        ' minimum test and the base use the document's IVA. Otherwise they use the
                        ' document value. For example, with BaseMinima 500 and ValorIva 300, the
                        ' withholding stays 0 and is skipped.
                        Dim aplicaRet As Boolean = If(reteC.TipoImpuesto = 2 And tercero.ResponsableIVA, concepto.BaseMinima <= vlrIVA, concepto.BaseMinima <= vlrDocumento)
                        If aplicaRet Then
                            valorBase = If(reteC.TipoImpuesto = 2 And tercero.ResponsableIVA, vlrIVA, vlrDocumento)
                            ' The amount is the base times the percentage, then rounded. For
                            ' example, 1,000,000 at 2.5 gives 25,000 before rounding.
                            valorRetencion = RedondearUseCase.RedondearValores(valorBase * (concepto.Porcentaje / 100), 0, 1)
                        End If
                        If valorRetencion > 0 Then
                            ' A match in ListaOtrosDescuentos with a type beginning "RE" and the
                            ' same code means the withholding is already present. It is not added
                            ' a second time.
                            Dim descuentoArancel = ListaOtrosDescuentos.Where(Function(x) x.Tipo Like "RE*" AndAlso x.Codigo = concepto.Codigo).FirstOrDefault
                            Dim ListRet As List(Of CargoDeduccionesConcepto) = ListCargoDeduccionesConceptoRet.Where(Function(x) x.Codigo = concepto.Codigo).ToList
                            ' Skipping here moves on to the next concept, so remaining
                            ' withholdings are still added.
                            If ListRet.Count <= 0 Then
                                Continue For
                            Else
                                If Not IsNothing(descuentoArancel) Then
                                    Continue For
                                End If
                            End If
                            AgregarDesctos(concepto.Codigo, concepto.Nombre, valorBase, reteC.ConceptoProductos, tercero.Identificacion, DocumentoActual.FechaDocumento, 0, tercero.NombreTercero, concepto.NomConcepto, valorRetencion)
                        End If
                    Next
                Next
            Else
                ' A failed lookup is only reported. The function still returns True.
                PeldenixMensaje.Mostrar($"No se pudo calcular la retenciones del tercero {retencionesClienteLista.Item1.DetalleTexto()}")
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error calculando las retenciones del tercero: {ex.Message}")
        End Try
        Return True
    End Function


    Private Async Function CargarFormasPago() As Task(Of Boolean)
        ' A flag that is off leaves its value as Nothing rather than False in the call to
        ' GetFormaPago.
        Dim esV As Nullable(Of Boolean)
        Dim esC As Nullable(Of Boolean)
        If esVentas Then
            esV = True
        End If
        If esCompras Then
            esC = True
        End If
        Dim respFP = Await Task.Run(Function() ApiFacturacion.GetFormaPago(Nothing, Nothing, esV, esC))
        If respFP.Item1.Resultado = ApiEstado.OK Then
            txbMedioPago.ListaDatos = respFP.Item2
        Else
            PeldenixMensaje.Mostrar(respFP.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarConceptosDescuento() As Task(Of Boolean)
        Dim tipoConcepto As String = "D"
        ' "NA" documents ask for concepts of type "E". Every other document type asks for type
        ' "D".
        If DocumentoActual.TipoDocumento = "NA" Then tipoConcepto = "E"
        Dim respC = Await Task.Run(Function() ApiFacturacion.GetCargosDeduccionesConcepto(Tipo:=tipoConcepto))
        If respC.Item1.Resultado = ApiEstado.OK Then
            ' This list is kept for CalcularRetenciones as well as for the box. If the load fails,
            ' the previous list is left unchanged.
            ListaConceptosDescuentos = respC.Item2
            txbConceptoDescuento.ListaDatos = ListaConceptosDescuentos
        Else
            PeldenixMensaje.Mostrar(respC.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
