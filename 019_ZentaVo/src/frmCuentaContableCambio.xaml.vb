' A dialog asks the user to confirm, and supply data for, one change to how an accounting account
' is handled. The caller sets CuentaActual, TipoCambio and, for new sub-accounts,
' CuentaNuevaCodigo and CuentaNuevaNombre before the control loads. On load, the chosen change
' decides which inputs are shown, and lookup lists are fetched only for the visible ones. Aceptar
' gathers every input into a DatosCambioCuenta, checks the fields that change requires, and sends
' it to ApiContabilidad.AplicarCambioCuenta. On success the dialog closes with that object as its
' result; Cancelar closes with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

''' <summary>
''' Lógica de interacción para frmCuentaContableCambio.xaml
''' </summary>
Partial Public Class frmCuentaContableCambio
    Inherits UserControl

    ''' <summary>
    ''' The account being changed. UserControl_Loaded reads its Codigo and NombreCuenta, and
    ''' BtnAceptar_Click reads ManejaCentroCostos and passes the whole object on. It must be set
    ''' before the control loads, because it is dereferenced there without a check.
    ''' </summary>
    Public Property CuentaActual As PlanDeCuentas

    ''' <summary>
    ''' Selects the change the dialog handles. UserControl_Loaded uses it to lay out the form, and
    ''' BtnAceptar_Click uses it to choose the validation rules. Both Select blocks must list the
    ''' same cases, or a change could be shown but never validated, or the reverse.
    ''' </summary>
    Public Property TipoCambio As TipoCambioCuenta

    ''' <summary>
    ''' New account code, kept as text. It is shown only for SeAgreganAuxiliares, but
    ''' BtnAceptar_Click always converts it with CInt into DatosCambio.CuentaNuevaCodigo.
    ''' </summary>
    Public Property CuentaNuevaCodigo As String

    ''' <summary>
    ''' New account name. It prefills the SeAgreganAuxiliares field and is passed on unchanged in
    ''' DatosCambio.
    ''' </summary>
    Public Property CuentaNuevaNombre As String


    ''' <summary>
    ''' Passing Nothing as the result lets the caller tell a cancel from a successful change, which
    ''' passes the applied DatosCambioCuenta.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    ''' <summary>
    ''' Async Sub because it is a WPF event handler. The form is laid out synchronously first, and
    ''' the lookup lists are then filled one after another without blocking the UI thread.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Shows the account being changed in the header. It comes from CuentaActual, so that
        ' property must already be set.
        lbCodigoCuenta.Text = CuentaActual.Codigo
        lbNombreCuenta.Text = CuentaActual.NombreCuenta
        ' Every optional input is collapsed first, so each Case only has to reveal its own fields.
        ' A field left out of this list would stay visible for every change type.
        txbTercero.Visibility = Visibility.Collapsed
        txbCentroCosto.Visibility = Visibility.Collapsed
        txbTipoRetencion.Visibility = Visibility.Collapsed
        txbConceptoRetencion.Visibility = Visibility.Collapsed
        txbTipoIva.Visibility = Visibility.Collapsed
        txbDocumento.Visibility = Visibility.Collapsed
        txbCodigoCuentaNueva.Visibility = Visibility.Collapsed
        txbNombreCuentaNueva.Visibility = Visibility.Collapsed
        chbConfirmacion.Visibility = Visibility.Collapsed

        ' The checkbox has two meanings. In most cases it is a required confirmation. For
        ' SeMarcaParaManejoDeTerceros, SeMarcaParaManejodeDetallesCxP and SeMarcaParaManejodeDetallesCxC it is an option that BtnAceptar_Click
        ' copies into UsaTerceroDeDoc or UsaDatosDeDoc.
        Select Case TipoCambio

            ' Marking for third parties also shows the cost center. BtnAceptar_Click requires a
            ' cost center here only when CuentaActual.ManejaCentroCostos is true.
            Case TipoCambioCuenta.SeMarcaParaManejoDeTerceros

                lbTitulo.Text = "Asignar Terceros a Cuenta"
                lbTexto.Text = "
                                Ha decidido marcar la cuenta para que controle Terceros. 
                                Por lo cual debe indicar el Nit del Tercero al cual se Asignaran los Movimientos actuales de la Cuenta.
                                "
                txbTercero.Visibility = Visibility.Visible
                txbCentroCosto.Visibility = Visibility.Visible
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Utilizar Tercero del Documento para el movimiento de la Cuenta"

            ' Unmarking changes show no data fields, only the confirmation checkbox.
            ' BtnAceptar_Click blocks them until it is ticked.
            Case TipoCambioCuenta.SeDesmarcaTerceros
                lbTitulo.Text = "Quitar Terceros a Cuenta"
                lbTexto.Text = "
                                Esta Seguro que desea desmarcar la cuenta,para que no controle saldos de terceros. 
                                Si lo hace se borraran todos los saldos de terceros y los movimientos que tenga la cuenta se les quitara la identificación del tercero al cual correspondia. 
                                Marque el siguiente cuadro si esta seguro que desea quitar los terceros a la cuenta indicada y de Click en Aceptar.
                                "
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar los terceros a la Cuenta."

            ' No checkbox is shown here. The retention concept list stays empty until
            ' TxbTipoRetencion_SaleControl fills it after a retention type is chosen.
            Case TipoCambioCuenta.SeMarcaSoloLaRetencion

                lbTitulo.Text = "Asignar Terceros a Cuenta (Retencion)"
                lbTexto.Text = "
                                Ha decidido marcar la cuenta para que controle Retención en la Fuente.
                                Indique el Tipo de Retención asignado y el concepto predeterminado.
                                "
                txbCentroCosto.Visibility = Visibility.Visible
                txbTipoRetencion.Visibility = Visibility.Visible
                txbConceptoRetencion.Visibility = Visibility.Visible

            Case TipoCambioCuenta.SeDesmarcaRetencion

                lbTitulo.Text = "Quitar Control de Retención en la Fuente"
                lbTexto.Text = "Esta seguro que deasea desmarcar la cuenta, para que no controle Retención en la Fuente.
Si lo hace los movimientos que tenga la cuenta se les quitara concepto de retención que tenía asignado.
Marque el siguiente cuadro si esta seguro que desea quitar la retención en la Fuente a esta cuenta y de Click en Aceptar"
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar el Control de Retención en la Fuente."

            ' The new account's code and name are shown and prefilled from the properties the
            ' caller set.
            Case TipoCambioCuenta.SeAgreganAuxiliares

                lbTitulo.Text = "Agregar Auxiliares o SubAuxiliares"
                lbTexto.Text = "Esta seguro que desea agregar Auxiliares a la Cuenta Señalada.
Sí lo hace, los movimientos y los saldos de la cuenta actual pasaran a la nueva cuenta de nivel superior.
Marque el siguiente cuadro si esta seguro que desea Agregar nuevos auxiliares a la cuenta Mensionada."
                txbCodigoCuentaNueva.Visibility = Visibility.Visible
                txbNombreCuentaNueva.Visibility = Visibility.Visible
                chbConfirmacion.Visibility = Visibility.Visible
                txbCodigoCuentaNueva.ValordelControl = CuentaNuevaCodigo
                txbNombreCuentaNueva.ValordelControl = CuentaNuevaNombre
                lbCheck.Text = "Estoy Seguro. Deseo Agregar Auxiliares a esta Cuenta."

            Case TipoCambioCuenta.SeQuitanAuxiliares

                lbTitulo.Text = "Quitar Auxiliares a Cuenta"
                lbTexto.Text = "Esta seguro que desea quitarle los auxiliares o SubAuxiliares a esta cuenta.
Si lo hace todos los movimientos de los auxiliares o subAuxiliares pasan a formar parte de los movimientos de la cuenta a un nivel inferior a la actual.
Para que lo pueda hacer, todas la propiedades de la cuenta deben ser iguales.
(Terceros, Retenciones, CxC, CxP, Centro de Costos), marque el siguiente cuadro si esta seguro que desea quitar los Auxiliares o SubAuxiliares a la Cuenta."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar los Auxiliares a esta Cuenta."

            ' Only the IVA type field and the checkbox are shown. BtnAceptar_Click checks only
            ' TipoIva for this change.
            Case TipoCambioCuenta.SeMarcaParaManejoDeIVA

                lbTitulo.Text = "Marcar cuenta de Iva"
                lbTexto.Text = "Ha decidido marcar la cuenta para que controle saldos por Tipo de Iva.
Debe indicar un tipo de Iva,al cual se asignaran los saldos y movimientos actuales de la cuenta."
                txbTipoIva.Visibility = Visibility.Visible
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar los Auxiliares a esta Cuenta."

            Case TipoCambioCuenta.SeDesmarcaManejoDeIVA

                lbTitulo.Text = "Quitar Control de Tipos de Iva"
                lbTexto.Text = "Esta seguro que desea desmarcar la cuenta, para que no controle Iva en la Cuenta.
Si lo hace los movimientos que tenga la cuenta se les quitara el tipo de Iva que tenía asignado.
Marque el siguiente cuadro si esta seguro que desea quitar el tipo de iva a esta cuenta y de Click en Aceptar."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar el Control tipos de Iva."

            ' Only the cost center field is shown, with no checkbox, so BtnAceptar_Click requires
            ' just a nonzero cost center.
            Case TipoCambioCuenta.SeMarcaParaManejoDeCentroCostos

                lbTitulo.Text = "Asignar Centros de Costos a la Cuenta"
                lbTexto.Text = "Ha decidido marcar la cuenta para que controle saldos por Centro de Costos.
Debe indicar un centro de Costos, al cual se asignaran los saldos y movimientos actuales de la cuenta."
                txbCentroCosto.Visibility = Visibility.Visible

            Case TipoCambioCuenta.SeDesmarcaCentrodeCosto

                lbTitulo.Text = "Quitar Centro de Costos a la Cuenta"
                lbTexto.Text = "Esta seguro que desea desmarcar la cuenta, para que no controle saldos por Centro de Costos.
Si lo hace se borraran todos los saldos por centro de costos, y los movimientos que tenga la cuenta se les quitara el centro de costo que tenía asignado.
Marque el siguiente cuadro si esta seguro que desea quitar los centro de costos a la cuenta indicada y de Click en Aceptar."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar los centro de Costos a la Cuenta."

            ' Payable and receivable detail marking use the same layout: a document field plus the
            ' checkbox, which acts as the "use the document's data" option.
            Case TipoCambioCuenta.SeMarcaParaManejodeDetallesCxP

                lbTitulo.Text = "Asignar Detalles Por Pagar a Cuenta"
                lbTexto.Text = "Ha decidido marcar la cuenta para que controle saldos por documento.
Debe indicar un numero de Documento, al cual se asignaran los saldos y movimientos actuales de la cuenta."
                txbDocumento.Visibility = Visibility.Visible
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Utilizar Datos del documento para el movimiento de la cuenta"


            Case TipoCambioCuenta.SeMarcaParaManejodeDetallesCxC

                lbTitulo.Text = "Asignar Detalles Por Cobrar a Cuenta"
                lbTexto.Text = "Ha decidido marcar la cuenta para que controle saldos por documento.
Debe indicar un numero de Documento, al cual se asignaran los saldos y movimientos actuales de la cuenta."
                txbDocumento.Visibility = Visibility.Visible
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Utilizar Datos del documento para el movimiento de la cuenta"

            ' The two conversions between payable and receivable details need only confirmation.
            ' The text states that each one can be reversed by the opposite change.
            Case TipoCambioCuenta.SePasaDetallesCxPACxC

                lbTitulo.Text = "Pasar detalles por Pagar a por Cobrar"
                lbTexto.Text = "Esta seguro que desea pasar los detalles de esta cuenta a por COBRAR
Sí lo hace podra Revertir esta Acción Marcando Nuevamente la Cuenta como por PAGAR
Marque el siguiente cuadro si esta seguro que desea Cambiar el tipo de detalles de esta cuenta y de Click en Aceptar."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo Pasar detalles por PAGAR a por COBRAR."

            Case TipoCambioCuenta.SePasaDetallesCxCACxP

                lbTitulo.Text = "Pasar detalles por Cobrar a por Pagar"
                lbTexto.Text = "Esta seguro que desea pasar los detalles de esta cuenta a por PAGAR
Sí lo hace podra Revertir esta Acción Marcando Nuevamente la Cuenta como por COBRAR
Marque el siguiente cuadro si esta seguro que desea Cambiar el tipo de detalles de esta cuenta y de Click en Aceptar."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo Pasar detalles por COBRAR a por PAGAR."

            Case TipoCambioCuenta.SeDesmarcaDetallesCxP

                lbTitulo.Text = "Quitar Detalles por Pagar a Cuenta"
                lbTexto.Text = "Esta seguro que desea desmarcar la cuenta, para que no controle saldos de documento por Pagar.
Si lo hace se borraran todos los saldos por documento, y los movimientos que tenga la cuenta se les quitara el Documento por Pagar que tenía Asignado.
Marque el siguiente cuadro si esta seguro que desea quitar los Detalles a la cuenta indicada y de Click en Aceptar."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar los Detalles a la Cuenta."

            Case TipoCambioCuenta.SeDesmarcaDetallesCxC

                lbTitulo.Text = "Quitar Detalles por Cobrar a Cuenta"
                lbTexto.Text = "Esta seguro que desea desmarcar la cuenta, para que no controle saldos de documento por Cobrar.
Si lo hace se borraran todos los saldos por documento, y los movimientos que tenga la cuenta se les quitara el Documento por Cobrar que tenía Asignado.
Marque el siguiente cuadro si esta seguro que desea quitar los Detalles a la cuenta indicada y de Click en Aceptar."
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo quitar los Detalles a la Cuenta."

            ' The suffix C or D names the account's current nature, as the message text shows.
            ' Either change needs only confirmation.
            Case TipoCambioCuenta.SeCambiaNaturalezaC

                lbTitulo.Text = "Cambiar Naturaleza a la Cuenta"
                lbTexto.Text = "Esta seguro que desea Cambiar la Naturaleza de la Cuenta Actualmente la Naturaleza es 'Crédito'.
Pasara la Cuenta a ser de Naturaleza 'Debito'"
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo Cambiar la Naturaleza de la Cuenta."

            Case TipoCambioCuenta.SeCambiaNaturalezaD

                lbTitulo.Text = "Cambiar Naturaleza a la Cuenta"
                lbTexto.Text = "Esta seguro que desea Cambiar la Naturaleza de la Cuenta Actualmente la Naturaleza es 'Debito'.
Pasara la Cuenta a ser de Naturaleza 'Crédito'"
                chbConfirmacion.Visibility = Visibility.Visible
                lbCheck.Text = "Estoy Seguro. Deseo Cambiar la Naturaleza de la Cuenta."

        End Select

        ' The loading overlay is set after the Select, which decided which lists are needed.
        ' RemoveCargando at the end must run for the form to become usable again.
        PeldenixCargando.SetCargando(Me, "Cargando parametros...")

        ' Visibility set in the Select above is the only signal that a list is needed. Reordering
        ' these blocks before the Select would load nothing.
        If txbTercero.Visibility = Visibility.Visible Then
            ' The call runs on a worker thread. Item2 of its result is used as the control's list
            ' of choices.
            Dim ResultadoTerceros = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
            txbTercero.ListaDatos = ResultadoTerceros.Item2
        End If

        ' The cost center list is needed by several change types, and this single block covers all
        ' of them.
        If txbCentroCosto.Visibility = Visibility.Visible Then
            Dim ResultadoCostos = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))
            txbCentroCosto.ListaDatos = ResultadoCostos.Item2
        End If

        If txbTipoRetencion.Visibility = Visibility.Visible Then
            Dim ResultadoTipoRete = Await Task.Run(Function() ApiContabilidad.GetRetencionTipos(0, True))
            txbTipoRetencion.ListaDatos = ResultadoTipoRete.Item2
        End If

        ' The IVA type list comes from the billing API, not the accounting API used for the other
        ' lists.
        If txbTipoIva.Visibility = Visibility.Visible Then
            Dim ResultadoIvaTipo = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, True, Nothing))
            txbTipoIva.ListaDatos = ResultadoIvaTipo.Item2
        End If

        ' Reached only if none of the awaited calls above threw. An exception there would leave
        ' the overlay in place.
        PeldenixCargando.RemoveCargando(Me)

    End Sub

    ''' <summary>
    ''' Pressing Enter on the checkbox moves focus to Aceptar, so a keyboard user can confirm and
    ''' then accept without the mouse.
    ''' </summary>
    Private Sub chbConfirmacion_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)

        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnAceptar)
        End If

    End Sub

    ''' <summary>
    ''' Validation collects every message for the current change type into mensaje. The API is
    ''' called only when nothing was collected, and the dialog closes only when the API reports OK.
    ''' </summary>
    Private Async Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)

        ' Every input is read, visible or not. Only the Select below decides which values matter
        ' for the chosen change.
        Dim DatosCambio As New DatosCambioCuenta

        DatosCambio.Cuenta = CuentaActual
        DatosCambio.TipoCambio = TipoCambio
        ' A tercero of 0 is treated as "not given" by the SeMarcaParaManejoDeTerceros check.
        DatosCambio.Tercero = CLng(txbTercero.ValordelControl)
        DatosCambio.CuentaNuevaCodigo = CInt(CuentaNuevaCodigo)
        DatosCambio.CuentaNuevaNombre = CuentaNuevaNombre
        ' TryParse leaves 0 when the text is empty or not a number. For example, "" and "abc" both
        ' give 0 while "15" gives 15, so 0 means "not given" in the checks below.
        Dim CentroCosto As Integer
        Dim Cambio As Boolean = Integer.TryParse(txbCentroCosto.ValordelControl, CentroCosto)
        DatosCambio.CentroCosto = CentroCosto
        Dim TipoRetencion As Integer
        Cambio = Integer.TryParse(txbTipoRetencion.ValordelControl, TipoRetencion)
        DatosCambio.TipoRetencion = TipoRetencion
        Dim ConceptoRetencion As Integer
        Cambio = Integer.TryParse(txbConceptoRetencion.ValordelControl, ConceptoRetencion)
        DatosCambio.ConceptoRetencion = ConceptoRetencion
        Dim TipoIva As Integer
        Cambio = Integer.TryParse(txbTipoIva.ValordelControl, TipoIva)
        DatosCambio.TipoIva = TipoIva
        DatosCambio.Documento = Convert.ToString(txbDocumento.ValordelControl)
        ' A null IsChecked (indeterminate) leaves Confirma at whatever value a new
        ' DatosCambioCuenta gives it.
        If chbConfirmacion.IsChecked.HasValue Then DatosCambio.Confirma = chbConfirmacion.IsChecked.Value

        ' Messages are appended rather than shown at once. For example, SeMarcaSoloLaRetencion
        ' with both retention fields empty, on an account that uses cost centers, collects three
        ' lines in one message.
        Dim mensaje As String = ""

        Select Case TipoCambio

            Case TipoCambioCuenta.SeMarcaParaManejoDeTerceros

                If DatosCambio.Tercero = 0 Then
                    mensaje &= "-El nit es Obligatorio
"
                End If

                ' Here the checkbox is an option, not a gate, so an unticked box is valid and only
                ' sets UsaTerceroDeDoc to False.
                DatosCambio.UsaTerceroDeDoc = DatosCambio.Confirma

                ' The cost center becomes mandatory only when the account already handles cost
                ' centers. Otherwise a 0 is sent as is.
                If CuentaActual.ManejaCentroCostos Then
                    If DatosCambio.CentroCosto = 0 Then
                        mensaje &= "-El Centro de costos predeterminado es Obligatorio
"
                    End If
                End If

            Case TipoCambioCuenta.SeDesmarcaTerceros

                ' For the unmark and convert changes, the checkbox is the only requirement, and an
                ' unticked box blocks the call.
                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeMarcaSoloLaRetencion

                ' Both retention type and concept must be nonzero. The concept can only be picked
                ' once TxbTipoRetencion_SaleControl has loaded its list.
                If DatosCambio.TipoRetencion = 0 Then
                    mensaje &= "-El Tipo retencion es Obligatorio
"
                End If

                If DatosCambio.ConceptoRetencion = 0 Then
                    mensaje &= "-El Concepto de Retencion es Obligatorio
"
                End If

                If CuentaActual.ManejaCentroCostos Then
                    If DatosCambio.CentroCosto = 0 Then
                        mensaje &= "-El Centro de costos predeterminado es Obligatorio
"
                    End If
                End If


            Case TipoCambioCuenta.SeDesmarcaRetencion

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeAgreganAuxiliares

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeQuitanAuxiliares

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeMarcaParaManejoDeIVA

                ' Only a nonzero IVA type is required. The checkbox state is still copied into
                ' DatosCambio.Confirma above.
                If DatosCambio.TipoIva = 0 Then
                    mensaje &= "-El Tipo de iva es Obligatorio
"
                End If

            Case TipoCambioCuenta.SeDesmarcaManejoDeIVA

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If


            Case TipoCambioCuenta.SeMarcaParaManejoDeCentroCostos

                ' No checkbox is shown for this change, so a nonzero cost center is the only
                ' requirement.
                If DatosCambio.CentroCosto = 0 Then
                    mensaje &= "-El Centro de costos es obligatorio
"
                End If


            Case TipoCambioCuenta.SeDesmarcaCentrodeCosto

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeMarcaParaManejodeDetallesCxP

                ' As with SeMarcaParaManejoDeTerceros, the checkbox chooses whether the document's data is
                ' used. It does not block the change.
                DatosCambio.UsaDatosDeDoc = DatosCambio.Confirma

                ' A document made only of spaces counts as missing, since IsNullOrWhiteSpace
                ' rejects it as well as an empty string.
                If String.IsNullOrWhiteSpace(DatosCambio.Documento) Then
                    mensaje &= "-El nuevo documento es obligatorio
"
                End If

            ' Same rule as the payable case: the checkbox sets UsaDatosDeDoc and a nonblank
            ' document is required.
            Case TipoCambioCuenta.SeMarcaParaManejodeDetallesCxC

                DatosCambio.UsaDatosDeDoc = DatosCambio.Confirma

                If String.IsNullOrWhiteSpace(DatosCambio.Documento) Then
                    mensaje &= "-El nuevo documento es obligatorio
"
                End If

            ' Converting payable to receivable details, and the reverse below, needs only the
            ' ticked confirmation.
            Case TipoCambioCuenta.SePasaDetallesCxPACxC
                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SePasaDetallesCxCACxP

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeDesmarcaDetallesCxP

                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeDesmarcaDetallesCxC
                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            ' Both nature changes, from credit and from debit, share the same confirmation-only
            ' rule.
            Case TipoCambioCuenta.SeCambiaNaturalezaC
                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If

            Case TipoCambioCuenta.SeCambiaNaturalezaD
                If DatosCambio.Confirma = False Then
                    mensaje &= "Debe confirmar el cambio antes de continuar"
                End If


        End Select


        ' An empty mensaje means every check for this change passed. Change types missing from the
        ' Select above also arrive here with no checks at all.
        If String.IsNullOrWhiteSpace(mensaje) Then

            PeldenixCargando.SetCargando(Me, "Aplicando Cambio...")
            ' The change is applied on a worker thread while the overlay blocks the form. The
            ' overlay is removed before any message is shown.
            Dim Respuesta = Await Task.Run(Function() ApiContabilidad.AplicarCambioCuenta(DatosCambio))
            PeldenixCargando.RemoveCargando(Me)

            ' Only ApiEstado.OK counts as success. Any other result keeps the dialog open with the
            ' server's detail text.
            If Respuesta.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Cambio aplicado a la cuenta correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                ' The applied DatosCambioCuenta is returned as the dialog result, so the caller
                ' can refresh the account from it.
                PeldenixVentana.Cerrar(DatosCambio, Me)
            Else
                ' The dialog stays open on failure, so the user can correct the data and press
                ' Aceptar again.
                PeldenixMensaje.Mostrar(Respuesta.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else

            ' All collected validation messages are shown together, and the API is not called.
            PeldenixMensaje.Mostrar(mensaje, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the retention type field. It reloads the concept list for the chosen
    ''' type, because concepts are fetched per type.
    ''' </summary>
    Private Async Sub TxbTipoRetencion_SaleControl(sender As Object, e As EventArgs)

        Dim TipoRete As Integer = 0

        Integer.TryParse(txbTipoRetencion.ValordelControl, TipoRete)

        ' A blank or non-numeric entry parses to 0, so no request is made and the previous concept
        ' list is kept.
        If TipoRete > 0 Then

            ' The parsed retention type is the second argument. Item2 of the result replaces the
            ' concept field's choices.
            Dim ResultadoListaRete = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(0, TipoRete, 0, True, Nothing, True))
            txbConceptoRetencion.ListaDatos = ResultadoListaRete.Item2
        End If

    End Sub

End Class
