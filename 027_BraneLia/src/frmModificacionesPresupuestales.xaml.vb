' WPF user control for capturing, editing and printing budget documents of one document type. Each
' document holds a list of account movements and may be linked to an earlier document whose
' balance it uses up. On load it picks the type, from the side menu parameter or a selection
' popup, and checks the user's permissions. It then applies per-type tables of visible fields,
' required fields, allowed account class and affected type, and loads catalogs through the API on
' background tasks. Movements are edited in a lower panel and kept in DocumentoActual.Movimientos,
' which feeds both the grid and the remaining-balance box. Saving validates the header, copies the
' controls into DocumentoActual with GetDocumento, sends it, then clears the form and reloads the
' affectable documents, while a ten-second timer refreshes the next document number.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Holds all form state in private fields. The per-type tables are shared and read-only. The fields
''' describing the current type (ComprobanteActual, CamposVisibles, ObligatoriosActuales,
''' RelacionActual, TipoDocumentoAfecta) are set during load and then read by every validation and
''' display method.
''' </summary>
Public Class frmModificacionesPresupuestales
    Inherits System.Windows.Controls.UserControl

#Region "Campos"

    '---- Numero del item de documento ( De la grilla a confirmar )
    Private NumItem As Integer = 1
    ''' <summary>
    ''' True while the movement editor holds a row taken from the grid. AgregaMovimiento then
    ''' updates that row in place instead of appending it, and CalcularNumeroItemMov leaves the item
    ''' number untouched.
    ''' </summary>
    Private EditandoMovimiento As Boolean
    ''' <summary>
    ''' True once an existing document was loaded with CargarDocumento. It selects Modificar over
    ''' Registrar on save, adds the document's own value back to the available balance, shows the
    ''' number in the title and stops the next-number refresh.
    ''' </summary>
    Private EditandoDocumento As Boolean
    ''' <summary>
    ''' Type of the document being captured; Nothing until SeleccionarComprobante succeeds, and most
    ''' methods that read its name or code expect it to be set.
    ''' </summary>
    Private ComprobanteActual As TipoDocumentoPresupuesto
    ''' <summary>
    ''' Created by IniciarTimers when the Loaded handler completes and stopped by the Unloaded
    ''' handler.
    ''' </summary>
    Private TimerActualizaNumSiguiente As Windows.Threading.DispatcherTimer

    ''' <summary>
    ''' Type code passed by the side menu; when it has text, the type selection popup is skipped.
    ''' </summary>
    Private CodigoTipoMovMenu As String

    '---- Permisos del usuario sobre los documentos del tipo actual
    Private PuedeRegistrar As Boolean
    ''' <summary>
    ''' Each of these flags is filled by AplicarPermisos through TienePermiso without messages; the
    ''' click handlers check again with messages shown.
    ''' </summary>
    Private PuedeImprimir As Boolean
    Private PuedeModificar As Boolean
    Private PuedeVerHistorial As Boolean
    Private PuedeConsultar As Boolean

    '---- Comportamiento del formulario segun el tipo de documento actual
    Private CamposVisibles As CamposDocumento = CamposDocumento.Todos
    ''' <summary>
    ''' Ninguno as default means a type missing from ObligatoriosPorTipoDocumento requires none of
    ''' the optional header fields, just as CamposVisibles defaults to showing every field.
    ''' </summary>
    Private ObligatoriosActuales As ObligatoriosDocumento = ObligatoriosDocumento.Ninguno
    ''' <summary>
    ''' Filled by SeleccionarComprobante with every document type returned by the API;
    ''' ResolverRelacionAfecta searches it for the type to be affected.
    ''' </summary>
    Private TiposDocumento As New List(Of TipoDocumentoPresupuesto)
    ''' <summary>
    ''' TipoDocumentoAfecta and RelacionActual are set together by ResolverRelacionAfecta, so
    ''' whenever the type is not Nothing the relation is not Nothing either, which
    ''' CargarDocumentosAfectables relies on.
    ''' </summary>
    Private TipoDocumentoAfecta As TipoDocumentoPresupuesto
    Private RelacionActual As RelacionAfecta
    ''' <summary>
    ''' Documents of the affected type that may still be used, sorted by NumDocumento; replaced as a
    ''' whole by CargarDocumentosAfectables and searched by number or id in several places.
    ''' </summary>
    Private DocumentosAfectables As New List(Of DocumentoPresupuesto)
    ''' <summary>
    ''' The chosen affected document; its NumeroDocumentoVigencia is compared with the typed text to
    ''' tell whether the user changed the field.
    ''' </summary>
    Private DocumentoAfectaSeleccionado As DocumentoPresupuesto
    ''' <summary>
    ''' Both bounds are computed once, when the control is constructed, from the working date: the
    ''' first and last day of that year. They limit the document date and the queries for documents
    ''' of the same budget year.
    ''' </summary>
    Private ReadOnly FechaDesdeVigencia As New Date(Parametros.FechaTrabajo.Year, 1, 1)
    Private ReadOnly FechaHastaVigencia As New Date(Parametros.FechaTrabajo.Year, 12, 31)

#End Region

#Region "Clases de Formato"

    ''' <summary>
    ''' Each action maps to its own block of permission numbers in NumeroTransaccion; Consultar
    ''' takes the last block through the Case Else.
    ''' </summary>
    Private Enum AccionDocumento
        Registrar
        Imprimir
        Modificar
        VerHistorial
        Consultar
    End Enum

    '---- Campos del documento segun el tipo: Los no listados quedan ocultos
    <Flags>
    Private Enum CamposDocumento
        ''' <summary>
        ''' Values are distinct bits so they can be combined with Or and tested with UsaCampo; for
        ''' example Tercero Or DocumentoAfecta is 65, and 65 And 128 is 0, so Inversion is hidden.
        ''' </summary>
        Ninguno = 0
        Tercero = 1
        FechaVence = 2
        ProcesoContractual = 4
        NumContrato = 8
        NumTramite = 16
        NumTarea = 32
        DocumentoAfecta = 64
        Inversion = 128
        ''' <summary>
        ''' All bits set, so UsaCampo returns True for every field; it is the default and the value
        ''' kept for types not in CamposPorTipoDocumento.
        ''' </summary>
        Todos = -1
    End Enum

    '---- Campos que son obligatorios para el tipo de documento actual ( No definidos quedan opcionales )
    <Flags>
    Private Enum ObligatoriosDocumento
        ''' <summary>
        ''' Tested bit by bit through EsObligatorioCampo; several values are combined with Or in
        ''' ObligatoriosPorTipoDocumento.
        ''' </summary>
        Ninguno = 0
        Tercero = 1
        NumContrato = 4
        FechaVence = 8
        Detalle = 16
    End Enum

    '---- Campos del documento afecta ( Excluyentes )
    Private Class RelacionAfecta
        ''' <summary>
        ''' Code of the type that must be affected, matched ignoring case against CodigoTipoMov. Per
        ''' RelacionPorTipoDocumento, the chain runs SCDP, CDP, SRP, RP, OBP, OP and PGPT, each
        ''' affecting the previous one. The Reduce, Anula and Dev types point to the document they
        ''' act on.
        ''' </summary>
        Public Property CodigoTipoAfecta As String
        ''' <summary>
        ''' When True, a target may be affected by only one non-annulled document of the current
        ''' type, and CargarDocumentosAfectables removes targets already used. AnulaCDP and DevREC
        ''' set it.
        ''' </summary>
        Public Property EsUnoAUno As Boolean

    End Class

    '---- Combinacion de campos visibles por tipo de documento
    Private Shared ReadOnly CamposPorTipoDocumento As New Dictionary(Of String, CamposDocumento)(StringComparer.OrdinalIgnoreCase) From {
        {"LIQ", CamposDocumento.Inversion},
        {"AD", CamposDocumento.Inversion},
        {"RED", CamposDocumento.Inversion},
        {"REC", CamposDocumento.Tercero},
        {"DevREC", CamposDocumento.Tercero Or CamposDocumento.DocumentoAfecta},
        {"SCDP", CamposDocumento.NumTramite Or CamposDocumento.NumTarea Or CamposDocumento.Inversion},
        {"CDP", CamposDocumento.DocumentoAfecta Or CamposDocumento.Inversion},
        {"ReduceCDP", CamposDocumento.DocumentoAfecta},
        {"AnulaCDP", CamposDocumento.DocumentoAfecta},
        {"SRP", CamposDocumento.Tercero Or CamposDocumento.FechaVence Or CamposDocumento.ProcesoContractual Or CamposDocumento.NumContrato Or CamposDocumento.NumTramite Or CamposDocumento.NumTarea Or CamposDocumento.DocumentoAfecta Or CamposDocumento.Inversion},
        {"RP", CamposDocumento.Tercero Or CamposDocumento.ProcesoContractual Or CamposDocumento.NumContrato Or CamposDocumento.DocumentoAfecta Or CamposDocumento.Inversion},
        {"Reduce RP", CamposDocumento.DocumentoAfecta},
        {"OBP", CamposDocumento.Tercero Or CamposDocumento.DocumentoAfecta Or CamposDocumento.Inversion},
        {"OBPReduce", CamposDocumento.DocumentoAfecta},
        {"OP", CamposDocumento.Tercero Or CamposDocumento.FechaVence Or CamposDocumento.DocumentoAfecta},
        {"PGPT", CamposDocumento.DocumentoAfecta}
        }

    '---- Campos obligatorios por tipo de documento
    Private Shared ReadOnly ObligatoriosPorTipoDocumento As New Dictionary(Of String, ObligatoriosDocumento)(StringComparer.OrdinalIgnoreCase) From {
        {"LIQ", ObligatoriosDocumento.Ninguno},
        {"AD", ObligatoriosDocumento.Detalle},
        {"RED", ObligatoriosDocumento.Ninguno},
        {"REC", ObligatoriosDocumento.Tercero},
        {"DevREC", ObligatoriosDocumento.Tercero},
        {"SCDP", ObligatoriosDocumento.Detalle},
        {"CDP", ObligatoriosDocumento.Detalle},
        {"ReduceCDP", ObligatoriosDocumento.Detalle},
        {"AnulaCDP", ObligatoriosDocumento.Detalle},
        {"SRP", ObligatoriosDocumento.Tercero Or ObligatoriosDocumento.NumContrato Or ObligatoriosDocumento.FechaVence Or ObligatoriosDocumento.Detalle},
        {"RP", ObligatoriosDocumento.Tercero Or ObligatoriosDocumento.NumContrato},
        {"Reduce RP", ObligatoriosDocumento.Ninguno},
        {"OBP", ObligatoriosDocumento.Tercero},
        {"OBPReduce", ObligatoriosDocumento.Detalle},
        {"OP", ObligatoriosDocumento.Tercero Or ObligatoriosDocumento.FechaVence},
        {"PGPT", ObligatoriosDocumento.Ninguno}
        }

    '---- Rubro que debe tener el movimiento: 1 para ingresos, 2 para gastos ( Los no listados admiten cualquiera )
    Private Shared ReadOnly TipoRubroPorTipoDocumento As New Dictionary(Of String, Byte)(StringComparer.OrdinalIgnoreCase) From {
        {"REC", 1},
        {"DevREC", 1},
        {"SCDP", 2},
        {"CDP", 2},
        {"RP", 2},
        {"OBP", 2}
        }

    '---- Documento que debe afectar cada tipo: Los que no listados no afecta a nadie
    Private Shared ReadOnly RelacionPorTipoDocumento As New Dictionary(Of String, RelacionAfecta)(StringComparer.OrdinalIgnoreCase) From {
        {"CDP", New RelacionAfecta With {.CodigoTipoAfecta = "SCDP"}},
        {"SRP", New RelacionAfecta With {.CodigoTipoAfecta = "CDP"}},
        {"RP", New RelacionAfecta With {.CodigoTipoAfecta = "SRP"}},
        {"ReduceCDP", New RelacionAfecta With {.CodigoTipoAfecta = "CDP"}},
        {"AnulaCDP", New RelacionAfecta With {.CodigoTipoAfecta = "CDP", .EsUnoAUno = True}},
        {"OBP", New RelacionAfecta With {.CodigoTipoAfecta = "RP"}},
        {"Reduce RP", New RelacionAfecta With {.CodigoTipoAfecta = "RP"}},
        {"OBPReduce", New RelacionAfecta With {.CodigoTipoAfecta = "OBP"}},
        {"OP", New RelacionAfecta With {.CodigoTipoAfecta = "OBP"}},
        {"PGPT", New RelacionAfecta With {.CodigoTipoAfecta = "OP"}},
        {"DevREC", New RelacionAfecta With {.CodigoTipoAfecta = "REC", .EsUnoAUno = True}}
        }

#End Region

#Region "Properties"

    ''' <summary>
    ''' Document handed in before the control loads; when not Nothing, UserControl_Loaded opens it
    ''' in edit mode after all catalogs are in place.
    ''' </summary>
    Private _DocumentoACargar As DocumentoPresupuesto
    Public Property DocumentoACargar() As DocumentoPresupuesto
        Get
            Return Me._DocumentoACargar
        End Get
        Set
            Me._DocumentoACargar = Value
        End Set
    End Property
    ''' <summary>
    ''' Document being captured or edited. CargarDocumento and LimpiarFormulario replace it rather
    ''' than clear it, and its Movimientos list is the grid's data source.
    ''' </summary>
    Private _DocumentoActual As DocumentoPresupuesto
    Public Property DocumentoActual() As DocumentoPresupuesto
        Get
            Return Me._DocumentoActual
        End Get
        Set
            Me._DocumentoActual = Value
        End Set
    End Property

    ''' <summary>
    ''' Movement bound to the lower editor: a fresh object for new rows, or the very instance from
    ''' Movimientos when a grid row is being edited.
    ''' </summary>
    Private _MovimientoActual As MovimientoPresupuesto
    Public Property MovimientoActual() As MovimientoPresupuesto
        Get
            Return Me._MovimientoActual
        End Get
        Set
            Me._MovimientoActual = Value
        End Set

    End Property

#End Region

#Region "Variables Privadas"

    ' Flag que me indica que el formulario ya cargó
    Private cargoForm

#End Region

#Region "New"

    ''' <summary>
    ''' DocumentoActual starts as an empty document; the rest of the state is prepared in
    ''' UserControl_Loaded.
    ''' </summary>
    Public Sub New()

        '---- Inicio de variables
        Me.DocumentoActual = New DocumentoPresupuesto

        '---- Cargar pantalla de disenio
        InitializeComponent()

    End Sub

    Private Sub UserControl_Unloaded(sender As Object, e As RoutedEventArgs)

        ' Null-conditional because the timer only exists if the Loaded handler reached
        ' IniciarTimers.
        Me.TimerActualizaNumSiguiente?.Stop()

    End Sub

    Private Sub IniciarTimers()

        ' DispatcherTimer raises Tick on the UI thread, so the tick handler may update the label
        ' directly.
        Me.TimerActualizaNumSiguiente = New Windows.Threading.DispatcherTimer()
        AddHandler Me.TimerActualizaNumSiguiente.Tick, AddressOf Me.DispatcherTimer_Tick
        Me.TimerActualizaNumSiguiente.Interval = New TimeSpan(0, 0, 10) ' Cada Diez segundos
        Me.TimerActualizaNumSiguiente.Start()

    End Sub

    ''' <summary>
    ''' Icons come from pack URIs relative to the resources of the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        Me.btnVersiones.Icono = New BitmapImage(
            New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Historico_32x32.png", UriKind.Relative))
        Me.btnGuardar.Icono = New BitmapImage(
            New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.btnLimpiar.Icono = New BitmapImage(
            New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.btnImprimir.Icono = New BitmapImage(
            New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.btnSalir.Icono = New BitmapImage(
            New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearColumnasGrilla()

        ' Each Dato names a property of MovimientoPresupuesto shown in the grid; the grey Valor
        ' column is the one summed by AgregarTotalesGrid.
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "Item",
                .Titulo = "Item",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "CtaPto",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "FuentePto",
                .Titulo = "Fuente",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Area",
                .Titulo = "Area",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NombreArea",
                .Titulo = "Nombre del Area",
                .AutoAncho = True,
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Left
            },
            New ColumnaGrilla With {
                .Dato = "Valor",
                .Titulo = "Valor",
                .TipoDato = TipoDatoGrilla.Moneda,
                .Ancho = 150,
                .Alineacion = HorizontalAlignment.Right,
                .AlineacionHeader = HorizontalAlignment.Center,
                .ColorFondo = CType(New BrushConverter().ConvertFrom("#e3e3e3"), Brush)
            }
        }

        Me.GridDatosLiquidacion.Columnas = columnas

    End Sub

#End Region

#Region "Propiedades Utiles"

    ''' <summary>
    ''' With EditandoDocumento True, the header title gets " - No: " plus NumeroDocumentoVigencia;
    ''' while the type is still Nothing, the name part of both titles is empty.
    ''' </summary>
    Private Sub ActualizarTitulos()

        Dim nombreMov As String = If(Me.ComprobanteActual Is Nothing, "", Me.ComprobanteActual.NombreTipoMov)
        Dim sufijoDoc As String = If(Me.EditandoDocumento, $" - No: {Me.DocumentoActual.NumeroDocumentoVigencia}", "")
        Me.lbTituloDoc.Content = $"Datos del Documento - {nombreMov}{sufijoDoc}"
        Me.lbMovimiento.Content = $"Movimiento del Documento - {nombreMov}"

    End Sub

    ''' <summary>
    ''' Finds the permission number for an action on the current type. Each action owns a block of
    ''' 18 consecutive numbers, and the entry inside that block whose Parametros equals the type
    ''' code (ignoring case) is used. Returns 0 when there is no type or no such entry.
    ''' </summary>
    Private Function NumeroTransaccion(accion As AccionDocumento) As Integer

        If Me.ComprobanteActual Is Nothing Then Return 0

        Dim desde As Integer
        Dim hasta As Integer

        Select Case accion
            Case AccionDocumento.Registrar
                desde = 33010
                hasta = 33027
            Case AccionDocumento.Imprimir
                desde = 33028
                hasta = 33045
            Case AccionDocumento.Modificar
                desde = 33046
                hasta = 33063
            Case AccionDocumento.VerHistorial
                desde = 33064
                hasta = 33081
            Case Else
                desde = 33082
                hasta = 33099
        End Select

        ' Only the first matching entry from PermisoSistema.GetPermisosSistema counts.
        Dim acciones As PermisoSistema = (From p In PermisoSistema.GetPermisosSistema()
                                          Where p.Numero >= desde AndAlso
                                                p.Numero <= hasta AndAlso
                                                String.Equals(p.Parametros, Me.ComprobanteActual.CodigoTipoMov, StringComparison.OrdinalIgnoreCase)).
                                          FirstOrDefault()

        Return If(acciones Is Nothing, 0, acciones.Numero)

    End Function

    ''' <summary>
    ''' A zero number is refused before PermisoSistema is asked, so an unconfigured action is always
    ''' denied; mensaje controls whether the user is told why.
    ''' </summary>
    Private Function TienePermiso(accion As AccionDocumento, Optional mensaje As Boolean = False) As Boolean

        Dim transaccion As Integer = Me.NumeroTransaccion(accion)

        If transaccion = 0 Then
            If mensaje Then
                PeldenixMensaje.Mostrar($"No hay un permiso definido para esta accion sobre documentos de {Me.ComprobanteActual.NombreTipoMov}.",
                                     "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            Return False
        End If

        Return PermisoSistema.TransaccionAutorizada(transaccion, mensaje)

    End Function

    ' Aplica los permisos del tipo es decir si tiene permisos para los distintos tipos de documento presupeustales.
    Private Function AplicarPermisos() As Boolean

        ' All five actions are evaluated silently; the form stays open if at least one is granted.
        Me.PuedeRegistrar = Me.TienePermiso(AccionDocumento.Registrar)
        Me.PuedeImprimir = Me.TienePermiso(AccionDocumento.Imprimir)
        Me.PuedeModificar = Me.TienePermiso(AccionDocumento.Modificar)
        Me.PuedeVerHistorial = Me.TienePermiso(AccionDocumento.VerHistorial)
        Me.PuedeConsultar = Me.TienePermiso(AccionDocumento.Consultar)

        ' With nothing granted, the control closes itself and returns False, so UserControl_Loaded
        ' stops before loading catalogs or starting the timer.
        If Not (Me.PuedeRegistrar Or Me.PuedeImprimir Or Me.PuedeModificar Or Me.PuedeVerHistorial Or Me.PuedeConsultar) Then
            PeldenixMensaje.Mostrar($"No tiene permisos sobre los documentos de {Me.ComprobanteActual.NombreTipoMov}.",
                                 "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        ' Save is enabled if either path could be used; LimpiarFormulario and CargarDocumento
        ' later tie it to Registrar or Modificar alone.
        Me.btnGuardar.IsEnabled = Me.PuedeRegistrar Or Me.PuedeModificar
        Return True

    End Function

    ''' <summary>
    ''' True only if every bit of campo is set in CamposVisibles.
    ''' </summary>
    Private Function UsaCampo(campo As CamposDocumento) As Boolean

        Return ((Me.CamposVisibles And campo) = campo)

    End Function

    ''' <summary>
    ''' Same bit test as UsaCampo, against the required-field set of the current type.
    ''' </summary>
    Private Function EsObligatorioCampo(campo As ObligatoriosDocumento) As Boolean

        Return ((Me.ObligatoriosActuales And campo) = campo)

    End Function

    ''' <summary>
    ''' The affected-document block counts only when the type shows that field and
    ''' ResolverRelacionAfecta found the target type. If the table names a type the API did not
    ''' return, the block stays hidden.
    ''' </summary>
    Private Function UsaDocumentoAfecta() As Boolean

        Return Me.UsaCampo(CamposDocumento.DocumentoAfecta) AndAlso Me.TipoDocumentoAfecta IsNot Nothing

    End Function

    ''' <summary>
    ''' Focus goes to the affected-document number while it can still be chosen, and otherwise to
    ''' the executing unit.
    ''' </summary>
    Private Sub EnfocarPrimerCampo()

        If Me.UsaDocumentoAfecta AndAlso Not Me.txbNumDocPtoAfecta.SoloLectura Then
            Me.txbNumDocPtoAfecta.Enfocar()
            Return
        End If

        Me.txbUnidadEjecutora.Enfocar()

    End Sub

    '---- Rubro obligatorio para los movimientos del tipo actual
    Private Function TipoRubroExigido() As Byte?
        ' Returns the account class from TipoRubroPorTipoDocumento: 1 for REC and DevREC, and 2
        ' for SCDP, CDP, RP and OBP. It returns Nothing for every other type or when no type is
        ' set.
        If Me.ComprobanteActual Is Nothing Then Return Nothing

        Dim tipo As Byte
        If frmModificacionesPresupuestales.TipoRubroPorTipoDocumento.TryGetValue(Me.ComprobanteActual.CodigoTipoMov, tipo) Then Return tipo

        Return Nothing
    End Function

#End Region

#Region "Preparacion de la Interfaz"

    #Region "Logica visual segun tipo de documento"

    ''' <summary>
    ''' Hides a field together with its grid column. A collapsed control in a star column would
    ''' still take space, so the width drops to 0 and the remaining star columns share the row.
    ''' </summary>
    Private Shared Sub MostrarCampo(campo As UIElement, columna As ColumnDefinition, visible As Boolean)

        campo.Visibility = If(visible, Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        columna.Width = If(visible, New GridLength(1, GridUnitType.Star), New GridLength(0))

    End Sub

    ''' <summary>
    ''' Reads the per-type tables, matched ignoring case: CamposPorTipoDocumento for visible fields
    ''' and ObligatoriosPorTipoDocumento for required ones. For OP, Tercero, FechaVence and
    ''' DocumentoAfecta are shown, the contractual and investment blocks collapse, and Tercero and
    ''' FechaVence become required. Must run after ResolverRelacionAfecta, since UsaDocumentoAfecta
    ''' depends on TipoDocumentoAfecta.
    ''' </summary>
    Private Sub AplicarCamposDelTipo()

        '---- Campos visibles: Los del tipo actual, o todos si el tipo no esta listado
        Me.CamposVisibles = CamposDocumento.Todos

        Dim camposDefinidos As CamposDocumento
        If Me.ComprobanteActual IsNot Nothing AndAlso frmModificacionesPresupuestales.CamposPorTipoDocumento.TryGetValue(Me.ComprobanteActual.CodigoTipoMov, camposDefinidos) Then
            Me.CamposVisibles = camposDefinidos
        End If

        '---- Campos obligatorios del tipo actual
        Me.ObligatoriosActuales = ObligatoriosDocumento.Ninguno

        Dim obligatoriosDefinidos As ObligatoriosDocumento
        If Me.ComprobanteActual IsNot Nothing AndAlso frmModificacionesPresupuestales.ObligatoriosPorTipoDocumento.TryGetValue(Me.ComprobanteActual.CodigoTipoMov, obligatoriosDefinidos) Then
            Me.ObligatoriosActuales = obligatoriosDefinidos
        End If

        '---- Controles marcados como obligatorios
        Me.MarcarCamposObligatorios()

        ' Tercero sits in column 2 of the header grid.
        MostrarCampo(Me.txbTercero, Me.grdEncabezado.ColumnDefinitions(2), Me.UsaCampo(CamposDocumento.Tercero))

        ' The due date is only hidden; no column width is changed for it.
        Me.txbFechaVence.Visibility = If(Me.UsaCampo(CamposDocumento.FechaVence), Windows.Visibility.Visible, Windows.Visibility.Collapsed)

        ' Datos contractuales
        MostrarCampo(Me.txbProcesoContractual, Me.grdDatosContractuales.ColumnDefinitions(0), Me.UsaCampo(CamposDocumento.ProcesoContractual))
        MostrarCampo(Me.txbNumContrato, Me.grdDatosContractuales.ColumnDefinitions(1), Me.UsaCampo(CamposDocumento.NumContrato))
        MostrarCampo(Me.txbNumTramite, Me.grdDatosContractuales.ColumnDefinitions(2), Me.UsaCampo(CamposDocumento.NumTramite))
        MostrarCampo(Me.txbNumTarea, Me.grdDatosContractuales.ColumnDefinitions(3), Me.UsaCampo(CamposDocumento.NumTarea))

        ' The contractual grid collapses as a whole when none of its four fields is used, so no
        ' empty band is left.
        Dim hayDatosContractuales As Boolean = Me.UsaCampo(CamposDocumento.ProcesoContractual) OrElse
                                               Me.UsaCampo(CamposDocumento.NumContrato) OrElse
                                               Me.UsaCampo(CamposDocumento.NumTramite) OrElse
                                               Me.UsaCampo(CamposDocumento.NumTarea)
        Me.grdDatosContractuales.Visibility = If(hayDatosContractuales, Windows.Visibility.Visible, Windows.Visibility.Collapsed)

        ' Uses UsaDocumentoAfecta rather than the flag alone, so types whose target could not be
        ' resolved do not show the block.
        Me.grdDocAfecta.Visibility = If(Me.UsaDocumentoAfecta, Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        Me.grdInversion.Visibility = If(Me.UsaCampo(CamposDocumento.Inversion), Windows.Visibility.Visible, Windows.Visibility.Collapsed)

    End Sub

    #End Region

    #Region "Documento a afectar"

    ''' <summary>
    ''' Reset first so nothing from a previous type remains. For OBP the table gives RP, and the RP
    ''' entry from TiposDocumento becomes TipoDocumentoAfecta; its name is shown in
    ''' txbTipoDocAfecta.
    ''' </summary>
    Private Sub ResolverRelacionAfecta()

        Me.RelacionActual = Nothing
        Me.TipoDocumentoAfecta = Nothing

        If Me.ComprobanteActual Is Nothing Then Return

        Dim relacion As RelacionAfecta = Nothing
        If Not frmModificacionesPresupuestales.RelacionPorTipoDocumento.TryGetValue(Me.ComprobanteActual.CodigoTipoMov, relacion) Then Return

        Dim tipoAfecta As TipoDocumentoPresupuesto = (From t In Me.TiposDocumento
                                                      Where String.Equals(t.CodigoTipoMov, relacion.CodigoTipoAfecta, StringComparison.OrdinalIgnoreCase)).
                                                      FirstOrDefault()

        ' The relation names a type the API did not return: the user is warned and both fields
        ' stay Nothing, so the affected-document field is hidden and not validated.
        If tipoAfecta Is Nothing Then
            PeldenixMensaje.Mostrar($"El tipo de documento ""{relacion.CodigoTipoAfecta}"", que {Me.ComprobanteActual.NombreTipoMov} debe afectar, no esta parametrizado.",
                                 "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        Me.RelacionActual = relacion
        Me.TipoDocumentoAfecta = tipoAfecta

        Me.txbTipoDocAfecta.ValordelControl = tipoAfecta.NombreTipoMov

    End Sub

    ''' <summary>
    ''' Marks the controls as required from the current type. The affected document number is
    ''' required whenever it is used at all, independent of ObligatoriosPorTipoDocumento.
    ''' </summary>
    Private Sub MarcarCamposObligatorios()

        Me.txbTercero.EsObligatorio = Me.EsObligatorioCampo(ObligatoriosDocumento.Tercero)
        Me.txbNumContrato.EsObligatorio = Me.EsObligatorioCampo(ObligatoriosDocumento.NumContrato)
        Me.txbFechaVence.EsObligatorio = Me.EsObligatorioCampo(ObligatoriosDocumento.FechaVence)
        Me.txbDetalleDoc.EsObligatorio = Me.EsObligatorioCampo(ObligatoriosDocumento.Detalle)
        Me.txbNumDocPtoAfecta.EsObligatorio = Me.UsaDocumentoAfecta()

    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        ' The print permission is checked again at click time, with a message if denied.
        If Not Me.TienePermiso(AccionDocumento.Imprimir, True) Then Return
        '----- Lógica reporte

        Me.ImprimirDocumentoSeleccionado()

    End Sub

    Private Sub BtnVersiones_Click(sender As Object, e As RoutedEventArgs)

        ' History only exists for a saved document, so an IdDocumento of 0 or less does nothing.
        If Not Me.TienePermiso(AccionDocumento.VerHistorial, True) OrElse
           Me.DocumentoActual.IdDocumento <= 0 Then Return
        ' The popup receives the document id as text and its TipoObjeto; the title shows the type
        ' name and NumDocumento.
        PeldenixVentana.Mostrar(
            New frmPopUpHistoricoDocumento() With {
                .CodigoModifica = Me.DocumentoActual.IdDocumento.ToString(),
                .TipoObjeto = Me.DocumentoActual.TipoObjeto,
                .TituloDocumento = $"{Me.ComprobanteActual.NombreTipoMov} No. {Me.DocumentoActual.NumDocumento}"},
            "Versiones del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual, 85, 0, 0)

    End Sub

    ''' <summary>
    ''' Fills every header control from a stored document and switches to edit mode.
    ''' EditandoDocumento is set before the grid and balance are refreshed, so
    ''' SaldoDisponibleParaEsteDocumento already adds the document's own value back. The affected
    ''' document is then locked and cannot change while the document is being modified.
    ''' </summary>
    Private Sub CargarDocumento(documento As DocumentoPresupuesto)

        Me.DocumentoActual = documento
        ' An empty list is supplied so the grid, the item counter and the sums can run on a
        ' document with no movements.
        If Me.DocumentoActual.Movimientos Is Nothing Then Me.DocumentoActual.Movimientos = New List(Of MovimientoPresupuesto)

        '---- Encabezado
        Me.EditandoDocumento = True

        Me.txbOficina.ValordelControl = documento.Oficina
        Me.txbUnidadEjecutora.ValordelControl = documento.UnidadID
        ' ValorOpcional turns 0 into Nothing so the optional numeric fields show empty instead of
        ' 0.
        Me.txbTercero.ValordelControl = ValorOpcional(documento.Tercero)

        Me.cbxSituacionFondos.ValordelControl = documento.SituacionFondos
        Me.txbFechaDocumento.ValordelControl = documento.FechaDoc
        Me.txbFechaVence.ValordelControl = documento.FechaVence

        Me.txbProcesoContractual.ValordelControl = documento.ProcesoContractual
        Me.txbNumContrato.ValordelControl = documento.NumContrato
        Me.txbNumTramite.ValordelControl = ValorOpcional(documento.NumTramite)
        Me.txbNumTarea.ValordelControl = ValorOpcional(documento.NumTarea)

        '---- Documento que afecta
        Me.MostrarDocumentoAfectaDelDocumento(documento)

        '---- Detalle
        Me.txbDetalleDoc.ValordelControl = documento.Detalle
        Me.txbComentarioDoc.ValordelControl = documento.Comentario

        '---- Grilla y saldo
        Me.MostrarMovimientosEnGrid()
        ' Resets the movement editor and sets the next item number from the loaded movements.
        Me.LimpiarFormularioMovimientos()

        Me.ActualizarTitulos()

        '---- Documento fijo durante todo el proceso de modificacion
        Me.BloquearDocumentoAfecta(True)

        ' In edit mode, saving depends only on the Modificar permission.
        Me.btnGuardar.IsEnabled = Me.PuedeModificar
        Me.EnfocarPrimerCampo()

    End Sub

    ''' <summary>
    ''' Shows the affected document of a stored document and sets DocumentoAfectaSeleccionado so the
    ''' balance and the save use it. IdDocumentoAfecta 0 means the document affects nothing, and the
    ''' selection stays Nothing.
    ''' </summary>
    Private Sub MostrarDocumentoAfectaDelDocumento(documento As DocumentoPresupuesto)

        Me.DocumentoAfectaSeleccionado = Nothing
        Me.txbNumDocPtoAfecta.ValordelControl = documento.NumeroDocAfectaVigencia
        Me.txbVigenciaDocAfecta.ValordelControl = ValorOpcional(documento.VigenciaDocAfecta)

        If documento.IdDocumentoAfecta = 0 Then Return

        ' The entry from the loaded affectable list is preferred, since it carries the current
        ' SaldoDisponible.
        Dim afectable As DocumentoPresupuesto = (From d In Me.DocumentosAfectables
                                                 Where d.IdDocumento = documento.IdDocumentoAfecta).
                                                 FirstOrDefault()

        '---- Si aun no esta cargada la lista de afectables, uso un referente minimo
        If afectable Is Nothing Then
            ' Stub built from the stored fields when the target is not in the list, for example
            ' because its balance is fully used. Math.Max keeps the year at least 1, so a vigencia
            ' of 0 does not throw in the Date constructor. GetDocumento later reads FechaDoc.Year
            ' back as the vigencia. SaldoDisponible is not assigned in this stub.
            afectable = New DocumentoPresupuesto With {
                .IdDocumento = documento.IdDocumentoAfecta,
                .IDSysTipo = documento.IDSysTipoAfecta,
                .NumDocumento = documento.NumDocPtoAfecta,
                .NumeroDocumentoVigencia = documento.NumeroDocAfectaVigencia,
                .FechaDoc = New Date(Math.Max(CInt(documento.VigenciaDocAfecta), 1), 1, 1)
                }
        End If

        Me.DocumentoAfectaSeleccionado = afectable

    End Sub

    #End Region

#End Region

#Region "Logica visual segun el tipo"

    ''' <summary>
    ''' 0 gives Nothing, and 12 gives 12 boxed as Long.
    ''' </summary>
    Private Shared Function ValorOpcional(valor As Long) As Object
        Return If(valor = 0, CObj(Nothing), valor)
    End Function

    ''' <summary>
    ''' Nothing stays Nothing instead of becoming an empty string.
    ''' </summary>
    Private Shared Function TextoDe(valor As Object) As String
        Return If(valor Is Nothing, Nothing, valor.ToString())
    End Function

    ''' <summary>
    ''' Goes through TextoDe, so a control without a value is passed on as Nothing rather than
    ''' failing on ToString.
    ''' </summary>
    Private Shared Function EnteroDe(valor As Object) As Integer
        Return TextoDe(valor).ToInteger()
    End Function

#End Region

#Region "Busqueda del documento a afectar"

    ''' <summary>
    ''' Opens the search popup with F5 or the Right arrow. Enter opens it only when the field is
    ''' required and empty, so Enter after typing a number keeps its normal behaviour. Ignored while
    ''' the field is locked in edit mode.
    ''' </summary>
    Private Sub TxbNumDocPtoAfecta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)

        If Me.txbNumDocPtoAfecta.SoloLectura Then Return

        Dim abrirBusqueda As Boolean = (e.Key = Input.Key.F5) OrElse (e.Key = Input.Key.Right)
        If Not abrirBusqueda AndAlso e.Key = Input.Key.Enter Then
            '---- Enter solo abre la busqueda si el documento es obligatorio para el tipo
            '     Y el usuario dio enter sin haber digitado un numero ( Los enter para metodo abreviado siempre llevan uno )
            abrirBusqueda = Me.txbNumDocPtoAfecta.EsObligatorio AndAlso
                            String.IsNullOrWhiteSpace(TextoDe(Me.txbNumDocPtoAfecta.ValordelControl))
        End If

        If Not abrirBusqueda Then Return

        ' Marks the key handled so the control does not also process it.
        e.Handled = True
        Me.BuscarDocumentoAfecta()

    End Sub

    ''' <summary>
    ''' An empty list means nothing can be affected, so the user is told instead of getting an empty
    ''' search.
    ''' </summary>
    Private Sub BuscarDocumentoAfecta()

        If Me.TipoDocumentoAfecta Is Nothing Then Return

        If Me.DocumentosAfectables.Count = 0 Then
            PeldenixMensaje.Mostrar($"No hay documentos de {Me.TipoDocumentoAfecta.NombreTipoMov} disponibles para afectar en la vigencia {Parametros.FechaTrabajo.Year}.",
                                 "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        ' The popup is limited to the target type and working year. IdsPermitidos restricts it to
        ' the ids already filtered by CargarDocumentosAfectables, so annulled, exhausted or
        ' already used targets cannot be picked.
        Dim consulta As New frmPopUpConsultaDocumentos() With {
            .IDSysTipo = Me.TipoDocumentoAfecta.IDTipoDoc,
            .NombreTipoDocumento = Me.TipoDocumentoAfecta.NombreTipoMov,
            .FechaDesde = Me.FechaDesdeVigencia,
            .FechaHasta = Me.FechaHastaVigencia,
            .IdsPermitidos = New HashSet(Of Long)(From d In Me.DocumentosAfectables Select d.IdDocumento)
            }

        PeldenixVentana.Mostrar(consulta, $"Seleccione el {Me.TipoDocumentoAfecta.NombreTipoMov} que Afecta", Me,
                             0, 0, False, False, 0, SizeToContent.Manual, 80, 0, 0)

        ' Read right after Mostrar returns; Nothing keeps the current selection unchanged.
        Dim seleccionado As DocumentoPresupuesto = consulta.DocumentoSeleccionado

        If Not seleccionado Is Nothing Then Me.AsignarDocumentoAfecta(seleccionado)

    End Sub

    ''' <summary>
    ''' Leaving the field resolves what was typed into a document.
    ''' </summary>
    Private Sub TxbNumDocPtoAfecta_SaleControl(sender As Object, e As EventArgs)

        Me.ResolverDocumentoAfectaDigitado()

    End Sub

    ' Resuelve el documento afecta digitado entre los documentos disponibles para afectar.
    Private Sub ResolverDocumentoAfectaDigitado()

        ' There is nothing to resolve without a target type, and a locked field keeps the stored
        ' selection.
        If Me.TipoDocumentoAfecta Is Nothing OrElse Me.txbNumDocPtoAfecta.SoloLectura Then Return

        Dim textoDigitado As String = TextoDe(Me.txbNumDocPtoAfecta.ValordelControl)
        Dim textoActual As String = If(Me.DocumentoAfectaSeleccionado Is Nothing,
                                            "", Me.DocumentoAfectaSeleccionado.NumeroDocumentoVigencia)

        ' Unchanged text, such as leaving the field after AsignarDocumentoAfecta wrote it, keeps
        ' the current selection.
        If String.Equals(textoDigitado, textoActual, StringComparison.OrdinalIgnoreCase) Then Return

        ' Erasing the number clears the selection, its year and the balance.
        If String.IsNullOrWhiteSpace(textoDigitado) Then
            Me.LimpiarDocumentoAfecta()
            Return
        End If

        Dim afectable As DocumentoPresupuesto = Me.BuscarAfectablePorNumero(textoDigitado)

        If afectable Is Nothing Then
            '---- Digito un numero que invalida el ya elegido: limpia el documento afecta y marca el error
            Me.DocumentoAfectaSeleccionado = Nothing
            Me.txbVigenciaDocAfecta.ValordelControl = Nothing
            ' The balance box is refreshed so it no longer shows the old target's balance; the
            ' typed text stays in the field with the error mark.
            Me.MostrarSaldoDocumentoAfecta()
            Me.txbNumDocPtoAfecta.ErrorControl($"No existe un {Me.TipoDocumentoAfecta.NombreTipoMov} ""{textoDigitado.Trim()}"" disponible para afectar.")
            Return
        End If

        Me.AsignarDocumentoAfecta(afectable)

    End Sub

    ''' <summary>
    ''' Tries an exact match on the year-number text first, ignoring case and surrounding spaces,
    ''' then falls back to the plain number. For " 15 ", the text is trimmed to "15"; if no
    ''' NumeroDocumentoVigencia equals it, it is read as 15 and the first document with NumDocumento
    ''' 15 is returned.
    ''' </summary>
    Private Function BuscarAfectablePorNumero(texto As String) As DocumentoPresupuesto

        Dim numNormalizado As String = texto.Trim()

        Dim porVigenciaYnumero = (From d In Me.DocumentosAfectables
                                  Where String.Equals(d.NumeroDocumentoVigencia, numNormalizado, StringComparison.OrdinalIgnoreCase)).
                                  FirstOrDefault()
        If Not porVigenciaYnumero Is Nothing Then Return porVigenciaYnumero

        Dim numeroDigitado As Integer = numNormalizado.ToInteger()
        ' Zero or a negative result cannot be a document number, so Nothing is returned.
        If numeroDigitado <= 0 Then Return Nothing

        Return (From d In Me.DocumentosAfectables
                Where d.NumDocumento = numeroDigitado).
                FirstOrDefault()

    End Function

    ''' <summary>
    ''' Single place that sets a valid selection. It writes the number and the year from FechaDoc,
    ''' clears the error mark and recomputes the remaining balance.
    ''' </summary>
    Private Sub AsignarDocumentoAfecta(documento As DocumentoPresupuesto)

        Me.DocumentoAfectaSeleccionado = documento
        Me.txbNumDocPtoAfecta.ValordelControl = documento.NumeroDocumentoVigencia
        Me.txbVigenciaDocAfecta.ValordelControl = documento.FechaDoc.Year
        Me.txbNumDocPtoAfecta.TieneErrorControl = False
        Me.MostrarSaldoDocumentoAfecta()

    End Sub

    ''' <summary>
    ''' Used both when the field is emptied and by LimpiarFormulario; the balance box goes empty
    ''' because the selection is Nothing.
    ''' </summary>
    Private Sub LimpiarDocumentoAfecta()

        Me.DocumentoAfectaSeleccionado = Nothing
        Me.txbNumDocPtoAfecta.ValordelControl = Nothing
        Me.txbVigenciaDocAfecta.ValordelControl = Nothing
        Me.MostrarSaldoDocumentoAfecta()

    End Sub

    ''' <summary>
    ''' Locked in edit mode and unlocked for a new document. A locked field is skipped by the key
    ''' handler, the lost-focus resolver and EnfocarPrimerCampo.
    ''' </summary>
    Private Sub BloquearDocumentoAfecta(bloquear As Boolean)

        Me.txbNumDocPtoAfecta.SoloLectura = bloquear

    End Sub

#End Region

#Region "Botones de Acciones"

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Me.LimpiarFormulario()

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

#End Region

#Region "Movimientos"

    ''' <summary>
    ''' Copies a grid row into the editor and keeps a reference to that same object in
    ''' MovimientoActual, so confirming edits the row in place.
    ''' </summary>
    Private Sub EditarMovimientoSeleccionado()

        Dim seleccionado As MovimientoPresupuesto = TryCast(GridDatosLiquidacion.ItemSeleccionado, MovimientoPresupuesto)
        If seleccionado Is Nothing Then Return

        Me.MovimientoActual = seleccionado
        Me.EditandoMovimiento = True

        ' The item number comes from the row, and CalcularNumeroItemMov does not overwrite it
        ' while EditandoMovimiento is True.
        Me.txbItem.ValordelControl = seleccionado.Item
        Me.txbCuenta.ValordelControl = seleccionado.CtaPto
        Me.txbFuente.ValordelControl = seleccionado.FuentePto
        Me.txbArea.ValordelControl = ValorOpcional(seleccionado.Area)
        Me.txbPrograma.ValordelControl = seleccionado.Programa
        Me.txbProducto.ValordelControl = seleccionado.Producto
        Me.txbProyecto.ValordelControl = seleccionado.Proyecto
        Me.txbBPIN.ValordelControl = seleccionado.BPIN
        Me.txbValor.ValordelControl = seleccionado.Valor

        Me.txbCuenta.Enfocar()

    End Sub

    ''' <summary>
    ''' The button is disabled while AgregaMovimiento runs and enabled again afterwards, whatever
    ''' the outcome of validation.
    ''' </summary>
    Private Sub BtnConfirmarMovimiento_Click(sender As Object, e As RoutedEventArgs)

        Me.btnConfirmarMovimiento.IsEnabled = False
        Me.AgregaMovimiento()

        Me.btnConfirmarMovimiento.IsEnabled = True

    End Sub

    Private Sub TxbValor_PresionaTecla(sender As Object, e As Input.KeyEventArgs)

    End Sub

    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As RoutedEventArgs)

        Me.LimpiarFormularioMovimientos()

    End Sub

    ''' <summary>
    ''' New rows get the number after the existing ones: with 3 movements the item is 4. Nothing is
    ''' recomputed while a row is being edited.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()

        If Me.EditandoMovimiento Then Exit Sub
        Me.NumItem = Me.DocumentoActual.Movimientos.Count + 1
        Me.txbItem.ValordelControl = Me.NumItem

    End Sub

    ''' <summary>
    ''' Validates, then fills MovimientoActual from the editor. A new row is appended to
    ''' DocumentoActual.Movimientos; an edited row is already in that list and is only changed.
    ''' Afterwards the grid, the remaining balance and the editor are refreshed.
    ''' </summary>
    Private Sub AgregaMovimiento()

        ' After load, MovimientoActual stays Nothing until the editor is first reset, so one is
        ' created here.
        If IsNothing(Me.MovimientoActual) Then
            Me.MovimientoActual = New MovimientoPresupuesto()
        End If

        Dim faltantes As List(Of String) = Me.ValidarMovimiento
        If Not faltantes.Count = 0 Then
            Me.MostrarFaltantes("No se puede agregar el movimiento", faltantes)
            Me.txbCuenta.Enfocar()
            Return

        End If

        ' The casts run only after ValidarMovimiento returned no missing items, which requires an
        ' account and an area to be selected.
        Dim cuentaSeleccionada As CuentaPto = CType(Me.txbCuenta.ItemSeleccionado, CuentaPto)

        Me.MovimientoActual.CtaPto = cuentaSeleccionada.CodCtaPto
        Me.MovimientoActual.FuentePto = Me.txbFuente.ValordelControl
        Me.MovimientoActual.Item = Me.txbItem.ValordelControl

        Dim areaSeleccioanda As Area = CType(Me.txbArea.ItemSeleccionado, Area)
        Me.MovimientoActual.Area = areaSeleccioanda.Id
        Me.MovimientoActual.NombreArea = areaSeleccioanda.Nombre

        Me.MovimientoActual.Programa = TextoDe(Me.txbPrograma.ValordelControl)
        Me.MovimientoActual.Producto = TextoDe(Me.txbProducto.ValordelControl)
        Me.MovimientoActual.Proyecto = TextoDe(Me.txbProyecto.ValordelControl)
        Me.MovimientoActual.BPIN = TextoDe(Me.txbBPIN.ValordelControl)

        ' A value that does not parse leaves 0; ValidarMovimiento has already required a positive
        ' value.
        Dim valor As Decimal = 0D

        Decimal.TryParse(CType(Me.txbValor.ValordelControl, String), valor)
        Me.MovimientoActual.ValorD = 0
        Me.MovimientoActual.ValorC = 0

        ' The amount goes to ValorD for income-class accounts and to ValorC otherwise; 500 on an
        ' income account gives ValorD 500 and ValorC 0. Both are zeroed first, so moving an edited
        ' row to another account class leaves no old amount behind.
        If cuentaSeleccionada.CodTipoPT = TipoPresupuestoIngresos Then
            Me.MovimientoActual.ValorD = valor
        Else
            Me.MovimientoActual.ValorC = valor
        End If

        ' Only new rows are appended; an edited row is already in the list and would appear twice.
        If Not Me.EditandoMovimiento Then Me.DocumentoActual.Movimientos.Add(Me.MovimientoActual)
        Me.MostrarMovimientosEnGrid()
        Me.LimpiarFormularioMovimientos()
        Me.txbCuenta.Enfocar()

    End Sub

    ''' <summary>
    ''' Selecting a row in the grid loads it into the movement editor.
    ''' </summary>
    Private Sub GridDatosLiquidacion_SeleccionaItem(sender As Object, e As EventArgs)

        Me.EditarMovimientoSeleccionado()

    End Sub

#End Region

#Region "Validaciones"

    ''' <summary>
    ''' Copies the header controls into DocumentoActual right before saving; Actualizado follows
    ''' EditandoDocumento. It runs only after ValidarDocumento returned no missing items.
    ''' </summary>
    Private Sub GetDocumento()

        Me.DocumentoActual.Oficina = Me.txbOficina.ValordelControl.ToByte()
        Me.DocumentoActual.IDSysTipo = Me.ComprobanteActual.IDTipoDoc
        Me.DocumentoActual.UnidadID = Me.txbUnidadEjecutora.ValordelControl.ToShort()
        Me.DocumentoActual.Tercero = TextoDe(Me.txbTercero.ValordelControl).ToLong()
        Me.DocumentoActual.SituacionFondos = CStr(Me.cbxSituacionFondos.ValordelControl)
        Me.DocumentoActual.Anulado = False
        Me.DocumentoActual.Estado = True
        Me.DocumentoActual.Actualizado = Me.EditandoDocumento

        Me.DocumentoActual.FechaDoc = CDate(Me.txbFechaDocumento.ValordelControl)
        Me.DocumentoActual.FechaVence = CDate(Me.txbFechaVence.ValordelControl)
        Me.DocumentoActual.ProcesoContractual = TextoDe(Me.txbProcesoContractual.ValordelControl)
        Me.DocumentoActual.NumContrato = TextoDe(Me.txbNumContrato.ValordelControl)
        Me.DocumentoActual.NumTramite = EnteroDe(Me.txbNumTramite.ValordelControl)
        Me.DocumentoActual.NumTarea = EnteroDe(Me.txbNumTarea.ValordelControl)

        ' Without a selection, all four affected fields get zero, so a document not linked to
        ' anything stores no leftover link.
        If Me.DocumentoAfectaSeleccionado Is Nothing Then
            Me.DocumentoActual.IDSysTipoAfecta = 0
            Me.DocumentoActual.IdDocumentoAfecta = 0
            Me.DocumentoActual.NumDocPtoAfecta = 0
            Me.DocumentoActual.VigenciaDocAfecta = 0
        Else
            Me.DocumentoActual.IDSysTipoAfecta = Me.TipoDocumentoAfecta.IDTipoDoc
            Me.DocumentoActual.IdDocumentoAfecta = Me.DocumentoAfectaSeleccionado.IdDocumento
            Me.DocumentoActual.NumDocPtoAfecta = Me.DocumentoAfectaSeleccionado.NumDocumento
            ' The affected year comes from the target's FechaDoc, which for the stub in
            ' MostrarDocumentoAfectaDelDocumento is January 1 of the stored year.
            Me.DocumentoActual.VigenciaDocAfecta = CShort(Me.DocumentoAfectaSeleccionado.FechaDoc.Year)
        End If

        Me.DocumentoActual.Detalle = CStr(Me.txbDetalleDoc.ValordelControl)
        Me.DocumentoActual.Comentario = CStr(Me.txbComentarioDoc.ValordelControl)

        '---- La afectacion recae en cada movimiento: Se actualiza desde el encabezado por si se modifico
        For Each movimiento As MovimientoPresupuesto In Me.DocumentoActual.Movimientos
            movimiento.IDSysTipoAfecta = Me.DocumentoActual.IDSysTipoAfecta
            movimiento.IdDocumentoAfecta = Me.DocumentoActual.IdDocumentoAfecta
            movimiento.NumDocPtoAfecta = Me.DocumentoActual.NumDocPtoAfecta
            movimiento.VigenciaDocAfecta = Me.DocumentoActual.VigenciaDocAfecta
        Next

        ' The document total is the sum of the movements' Valor; SaldoDisponibleParaEsteDocumento
        ' adds this stored total back in edit mode.
        Me.DocumentoActual.Valor = (From s In Me.DocumentoActual.Movimientos
                                   Select s.Valor).
                                   Sum()

    End Sub

    ''' <summary>
    ''' Checks all header data at once and returns one line per problem, marking each failing
    ''' control, so the user sees every gap in a single message. An empty list means the document
    ''' can be saved.
    ''' </summary>
    Private Function ValidarDocumento() As List(Of String)

        Dim faltantes As New List(Of String)

        If IsNothing(Me.txbOficina.ItemSeleccionado) Then
            Me.txbOficina.TieneErrorControl = True
            faltantes.Add("Oficina")
        End If

        If IsNothing(Me.txbUnidadEjecutora.ItemSeleccionado) Then
            Me.txbUnidadEjecutora.TieneErrorControl = True
            faltantes.Add("Unidad Ejecutora")
        End If

        If Me.EsObligatorioCampo(ObligatoriosDocumento.Tercero) AndAlso IsNothing(Me.txbTercero.ItemSeleccionado) Then
            Me.txbTercero.TieneErrorControl = True
            faltantes.Add("Tercero")
        End If

        If String.IsNullOrWhiteSpace(CStr(Me.cbxSituacionFondos.ValordelControl)) Then
            Me.cbxSituacionFondos.TieneErrorControl = True
            faltantes.Add("Situación de Fondos")
        End If

        ' The date must fall between January 1 and December 31 of the working year, both included.
        Dim fechaDoc As Date? = FechaDe(Me.txbFechaDocumento.ValordelControl)

        If Not fechaDoc.HasValue Then
            Me.txbFechaDocumento.TieneErrorControl = True
            faltantes.Add("Fecha del Documento")

        ElseIf fechaDoc.Value < Me.FechaDesdeVigencia OrElse fechaDoc.Value > Me.FechaHastaVigencia Then
            Me.txbFechaDocumento.TieneErrorControl = True
            faltantes.Add($"Fecha del Documento: debe estar dentro de la vigencia {Parametros.FechaTrabajo.Year}")

        End If

        ' A required, empty due date is reported as missing. Otherwise, when shown and filled, it
        ' may not be earlier than the document date: a document dated day 10 with a due date of
        ' day 5 of the same month fails.
        Dim fechaVence As Date? = FechaDe(Me.txbFechaVence.ValordelControl)
        If Me.EsObligatorioCampo(ObligatoriosDocumento.FechaVence) AndAlso Not fechaVence.HasValue Then
            Me.txbFechaVence.TieneErrorControl = True
            faltantes.Add("Fecha de Vencimiento")

        ElseIf Me.UsaCampo(CamposDocumento.FechaVence) AndAlso fechaVence.HasValue AndAlso
               fechaDoc.HasValue AndAlso fechaVence.Value < fechaDoc.Value Then

            Me.txbFechaVence.TieneErrorControl = True
            faltantes.Add("Fecha de Vencimiento: no puede ser anterior a la del documento")
        End If

        If Me.EsObligatorioCampo(ObligatoriosDocumento.NumContrato) AndAlso
           String.IsNullOrWhiteSpace(TextoDe(Me.txbNumContrato.ValordelControl)) Then

            Me.txbNumContrato.TieneErrorControl = True
            faltantes.Add("Número del Contrato")
        End If

        ' Runs only when the block is used; it includes the balance check for the whole document.
        If Me.UsaDocumentoAfecta Then
            faltantes.AddRange(Me.ValidarDocumentoAfecta())
        End If

        If Me.EsObligatorioCampo(ObligatoriosDocumento.Detalle) AndAlso
           String.IsNullOrWhiteSpace(TextoDe(Me.txbDetalleDoc.ValordelControl)) Then

            Me.txbDetalleDoc.TieneErrorControl = True
            faltantes.Add("Detalle")
        End If

        ' A document needs at least one movement, whatever its type.
        If Me.DocumentoActual.Movimientos.Count = 0 Then
            faltantes.Add("El documento debe tener al menos un movimiento")
        End If

        Return faltantes

    End Function

    ''' <summary>
    ''' Validates the affected document in three steps: the target type must exist, the typed number
    ''' must resolve to an available document, and the movement total must not exceed its available
    ''' balance.
    ''' </summary>
    Private Function ValidarDocumentoAfecta() As List(Of String)

        Dim faltantes As New List(Of String)

        If Me.TipoDocumentoAfecta Is Nothing Then
            '---- Sin doc. a afectar no hay tipos o el especifico: Falta la parametrizacion
            faltantes.Add($"No hay definido qué tipo de documento afecta un {Me.ComprobanteActual.NombreTipoMov}")
            Return faltantes
        End If

        ' Resolves the typed text again, so a number typed but not yet handled by the lost-focus
        ' handler is taken into account.
        Me.ResolverDocumentoAfectaDigitado()

        If Me.DocumentoAfectaSeleccionado Is Nothing Then
            Me.txbNumDocPtoAfecta.TieneErrorControl = True
            faltantes.Add($"Número del {Me.TipoDocumentoAfecta.NombreTipoMov} que Afecta")
            Return faltantes
        End If

        ' With 500 available on a new document, movements of 300 and 250 total 550, which exceeds
        ' 500 and blocks the save.
        Dim saldoDisponible As Decimal = Me.SaldoDisponibleParaEsteDocumento()
        Dim total As Decimal = (From m In Me.DocumentoActual.Movimientos Select m.Valor).Sum()

        If total > saldoDisponible Then
            Me.txbNumDocPtoAfecta.TieneErrorControl = True
            faltantes.Add($"El total del documento ({total:c2}) excede el saldo disponible del " &
                          $"{Me.TipoDocumentoAfecta.NombreTipoMov} No. {Me.DocumentoAfectaSeleccionado.NumeroDocumentoVigencia} ({saldoDisponible:c2})")
        End If

        Return faltantes

    End Function

    '---- Documento sin cargo: Su saldo completo; en edicion, las sumas del propio queda disponibles
    Private Function SaldoDisponibleParaEsteDocumento() As Decimal

        ' In edit mode, the document's stored Valor already reduced the target's SaldoDisponible,
        ' so it is added back: a balance of 1000 and a stored value of 300 give 1300. Requires
        ' DocumentoAfectaSeleccionado not to be Nothing.
        Dim saldo As Decimal = Me.DocumentoAfectaSeleccionado.SaldoDisponible
        If Me.EditandoDocumento Then saldo += Me.DocumentoActual.Valor

        Return saldo

    End Function

    '---- Nuevo saldo del documento a afectar, con los movimientos actuales aplicados: si queda negativo se marca el error
    Private Sub MostrarSaldoDocumentoAfecta()

        ' No target means no balance to show.
        If Me.DocumentoAfectaSeleccionado Is Nothing Then
            Me.txbSaldoDocAfecta.ValordelControl = Nothing
            Return
        End If

        ' 1300 available minus movements of 1200 shows 100, while movements of 1400 show -200 and
        ' mark the box in error. Called whenever the selection or the movements change.
        Dim saldo As Decimal = Me.SaldoDisponibleParaEsteDocumento() - (From m In Me.DocumentoActual.Movimientos Select m.Valor).Sum()

        Me.txbSaldoDocAfecta.ValordelControl = saldo
        Me.txbSaldoDocAfecta.TieneErrorControl = saldo < 0D

    End Sub

    ''' <summary>
    ''' Checks the movement editor and returns one line per problem, marking each failing control;
    ''' an empty list lets AgregaMovimiento proceed.
    ''' </summary>
    Private Function ValidarMovimiento() As List(Of String)

        Dim faltantes As New List(Of String)

        Dim cuenta As CuentaPto = CType(Me.txbCuenta.ItemSeleccionado, CuentaPto)
        If cuenta Is Nothing Then
            Me.txbCuenta.TieneErrorControl = True
            faltantes.Add("Rubro Presupuestal")
        End If

        Dim fuente As String = TextoDe(Me.txbFuente.ValordelControl)
        If IsNothing(Me.txbFuente.ItemSeleccionado) Then
            Me.txbFuente.TieneErrorControl = True
            faltantes.Add("Fuente de Financiación")
        End If

        Dim areaSeleccionada As Area = CType(Me.txbArea.ItemSeleccionado, Area)
        If areaSeleccionada Is Nothing Then
            Me.txbArea.TieneErrorControl = True
            faltantes.Add("Área")
        End If

        Dim valor As Decimal = 0D
        ' Text that does not parse leaves 0, which then fails the positive-value check.
        Decimal.TryParse(TextoDe(Me.txbValor.ValordelControl), valor)
        If valor <= 0D Then
            Me.txbValor.TieneErrorControl = True
            faltantes.Add("El Valor debe ser mayor que cero")
        End If

        ' The repeated-row check needs account, source and area, so it runs only when all three
        ' are present.
        If Not cuenta Is Nothing AndAlso Not areaSeleccionada Is Nothing AndAlso Not String.IsNullOrWhiteSpace(fuente) AndAlso Me.ExisteMovimientoRepetido(cuenta.CodCtaPto, fuente, areaSeleccionada.Id) Then
            Me.txbCuenta.TieneErrorControl = True
            faltantes.Add($"El rubro {cuenta.CodCtaPto} ya está en el documento con la misma fuente y área")
        End If

        Return faltantes

    End Function

    ''' <summary>
    ''' True when another row already has the same account, the same source (both compared ignoring
    ''' case) and the same area. The row being edited is skipped by reference, so confirming it
    ''' unchanged does not clash with itself.
    ''' </summary>
    Private Function ExisteMovimientoRepetido(codigoCuenta As String, codigoFuente As String, codigoArea As Integer) As Boolean

        Return Me.DocumentoActual.Movimientos.Any(Function(m) Not ReferenceEquals(m, Me.MovimientoActual) AndAlso
                                                              String.Equals(m.CtaPto, codigoCuenta, StringComparison.OrdinalIgnoreCase) AndAlso
                                                              String.Equals(m.FuentePto, codigoFuente, StringComparison.OrdinalIgnoreCase) AndAlso
                                                              m.Area = codigoArea)

    End Function

    ''' <summary>
    ''' Turns a control value into a date or Nothing: Nothing, unparseable text and Date.MinValue
    ''' all count as no date.
    ''' </summary>
    Private Shared Function FechaDe(valor As Object) As Date?

        If valor Is Nothing Then Return Nothing

        Dim resultado As Date
        If Not Date.TryParse(valor.ToString(), resultado) Then Return Nothing
        If resultado = Date.MinValue Then Return Nothing

        Return resultado

    End Function

    ''' <summary>
    ''' The title "No se puede agregar el movimiento" with items Área and Valor gives the title, a
    ''' blank line and two bulleted lines.
    ''' </summary>
    Private Sub MostrarFaltantes(titulo As String, faltantes As List(Of String))

        Dim lista As String = String.Join(Environment.NewLine, faltantes.Select(Function(f) $"   •  {f}"))
        PeldenixMensaje.Mostrar($"{titulo}:{Environment.NewLine}{Environment.NewLine}{lista}",
                             "Datos Incompletos", MessageBoxButton.OK, MessageBoxImage.Warning)

    End Sub

#End Region

#Region "Funciones Privadas"

    ''' <summary>
    ''' Rebinds the grid to the document's list and refreshes it, then recomputes the remaining
    ''' balance because the total may have changed.
    ''' </summary>
    Private Sub MostrarMovimientosEnGrid()

        Me.GridDatosLiquidacion.Datos = Me.DocumentoActual.Movimientos
        Me.GridDatosLiquidacion.RefrescarDatos()
        Me.MostrarSaldoDocumentoAfecta()

    End Sub

    ''' <summary>
    ''' Ends any row edit by creating a new MovimientoActual. EditandoMovimiento must be False
    ''' before CalcularNumeroItemMov runs, or the item number would not be recomputed.
    ''' </summary>
    Private Sub LimpiarFormularioMovimientos()

        Me.EditandoMovimiento = False
        Me.MovimientoActual = New MovimientoPresupuesto

        Me.txbCuenta.ValordelControl = CType(Nothing, String)
        Me.txbFuente.ValordelControl = CType(Nothing, String)
        Me.txbArea.ValordelControl = CType(Nothing, String)
        Me.txbPrograma.ValordelControl = Nothing
        Me.txbProducto.ValordelControl = Nothing
        Me.txbProyecto.ValordelControl = Nothing
        Me.txbBPIN.ValordelControl = Nothing
        Me.txbValor.ValordelControl = 0D
        Me.txbCuenta.Enfocar()
        Me.CalcularNumeroItemMov()

    End Sub

    ''' <summary>
    ''' Starts a new document of the same type: a new DocumentoActual with edit mode off, header
    ''' fields and affected document cleared and unlocked, and dates reset to the working date. Save
    ''' is tied to the Registrar permission. Office, executing unit and the type itself are kept.
    ''' </summary>
    Private Sub LimpiarFormulario()

        Me.DocumentoActual = New DocumentoPresupuesto
        Me.EditandoDocumento = False

        Me.btnVersiones.Visibility = Windows.Visibility.Collapsed
        Me.txbTercero.ValordelControl = Nothing
        Me.txbDetalleDoc.ValordelControl = Nothing
        Me.txbComentarioDoc.ValordelControl = Nothing
        Me.txbProcesoContractual.ValordelControl = Nothing
        Me.txbNumContrato.ValordelControl = Nothing
        Me.txbNumTramite.ValordelControl = Nothing
        Me.txbNumTarea.ValordelControl = Nothing
        Me.LimpiarDocumentoAfecta()
        Me.BloquearDocumentoAfecta(False)
        Me.cbxSituacionFondos.SelectedIndex = 0
        ' LimpiarFormularioMovimientos does not rebind the grid, so it stays empty until the first
        ' movement calls MostrarMovimientosEnGrid.
        Me.GridDatosLiquidacion.Datos = Nothing
        Me.btnImprimir.IsEnabled = False
        Me.btnGuardar.IsEnabled = Me.PuedeRegistrar
        ' FechasPredeterminadas sets both the document date and the due date to the working date.
        Me.FechasPredeterminadas()
        Me.LimpiarFormularioMovimientos()
        Me.ActualizarTitulos()
        Me.EnfocarPrimerCampo()

    End Sub

    ' Fechas con las que inicia el formulario.
    Private Sub FechasPredeterminadas()

        '---- Predeterminadas: Fecha de la transaccion  (Control) 
        Me.txbFechaDocumento.ValordelControl = Parametros.FechaTrabajo

        '---- Predeterminadas: Fecha de la transaccion  (Control) 
        Me.txbFechaVence.ValordelControl = Parametros.FechaTrabajo

    End Sub

    ''' <summary>
    ''' Adds a currency-formatted sum of the Valor column to the grid footer; done once during load.
    ''' </summary>
    Private Sub AgregarTotalesGrid()

        Dim listaResumenes As New List(Of GridSummaryItem)

        listaResumenes.Add(New GridSummaryItem With {.FieldName = "Valor", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Valor"})

        GridDatosLiquidacion.AgregarSumasTotalesAgrid(listaResumenes)

    End Sub

#End Region

#Region "Impresion"

    ''' <summary>
    ''' Keeps the Async Sub ImprimirDocumentoSeleccionado from starting again while a report is
    ''' still being built.
    ''' </summary>
    Private estaImprimiendo As Boolean = False

    '---- Busca y muestra el reporte del documento presupuestal
    Private Async Sub ImprimirDocumentoSeleccionado()

        ' Prints the current document from its movements: the report is built on a background task
        ' with the session report info, then previewed. The flag is reset in Finally, so an error
        ' does not block later prints.
        If Me.estaImprimiendo Then Return

        Dim documento As DocumentoPresupuesto = Me.DocumentoActual
        If documento Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione el documento que desea imprimir.",
                                 "Sin Documento Seleccionado", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        ' A missing movement list is treated as empty.
        Dim movimientos As List(Of MovimientoPresupuesto) = If(documento.Movimientos, New List(Of MovimientoPresupuesto)())
        If movimientos.Count = 0 Then
            PeldenixMensaje.Mostrar("El documento no tiene movimientos para imprimir.",
                                 "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        Me.estaImprimiendo = True

        Try
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")

            '----- Llamada generica de impresion de documentos
            Dim reporte As XtraReport = Await Task.Run(
                Function() ReportControllerPresupuesto.GetRptDocumentoPresupuesto(
                        documento,
                        movimientos,
                        CType(Parametros.GetReportSesion(), ReportSesionInfo)))

            ' The loading overlay is removed before the preview opens; Finally removes it again on
            ' the error path.
            PeldenixCargando.RemoveCargando(Me)

            Dim titulo As String = $"Reporte de {Me.ComprobanteActual.NombreTipoMov}"
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, titulo, True, False)

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error imprimiendo el documento presupuestal: {ex.Message}",
                                 "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        Finally
            PeldenixCargando.RemoveCargando(Me)
            Me.estaImprimiendo = False

        End Try

    End Sub

#End Region

#Region "Load"

    ''' <summary>
    ''' Runs the full start-up once, guarded by cargoForm, and order matters. The type must be
    ''' chosen before permissions and the relation resolved before the per-type fields, and accounts
    ''' load after the type because they are filtered by its account class. Affectable documents
    ''' load before a passed-in document is opened, so its target is found with its real balance.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            Dim menuObjeto As Object = Helpers.GetTagPeldenixMenu(Me)
            If Not IsNothing(menuObjeto) Then
                ' Late-bound read of the menu's Parametro; when it is empty, the user picks the
                ' type in a popup.
                CodigoTipoMovMenu = menuObjeto.Parametro ' Lee el parametro que llega desde el panel lateral
            End If

            '----- Carga Las imagenes
            Me.CargarImagenesFormulario()

            '---- Creacion de Las columnas dinamicamente
            Me.CrearColumnasGrilla()

            '---- Aplicar los res peciectivos totales al grid
            Me.AgregarTotalesGrid()

            ' If no type is chosen or no permission is granted, the control has already closed
            ' itself and the method returns, so the timer is not started.
            If Not Await Me.SeleccionarComprobante() OrElse Not Me.AplicarPermisos() Then Return

            Me.ResolverRelacionAfecta()

            Me.AplicarCamposDelTipo()

            PeldenixCargando.SetCargando(Me, "Cargando Oficina")
            Await Me.CargarOficinas()

            PeldenixCargando.SetText("Cargando Unidades Ejecutoras", Me)
            Await Me.CargarUnidadesEjecutoras()

            PeldenixCargando.SetText("Cargando Fuentes Presupuestales", Me)
            Await Me.CargarFuentesPresupuestales()

            PeldenixCargando.SetText("Cargando Cuentas Presupuestales", Me)
            Await Me.CargarCuentasPresupuestales()

            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await Me.CargarTerceros()

            PeldenixCargando.SetText("Cargando Areas", Me)
            Await Me.CargarAreas()

            ' Only types that affect another document load the affectable list.
            If Not Me.TipoDocumentoAfecta Is Nothing Then
                PeldenixCargando.SetText($"Cargando Documentos de {Me.TipoDocumentoAfecta.NombreTipoMov}", Me)
                Await Me.CargarDocumentosAfectables()
            End If

            PeldenixCargando.RemoveCargando(Me)

            Me.FechasPredeterminadas()

            Me.cbxSituacionFondos.SelectedIndex = 0
            Me.CalcularNumeroItemMov()
            ' Set before a passed-in document is opened, so later Loaded events skip the start-up.
            Me.cargoForm = True
            If Not Me.DocumentoACargar Is Nothing Then
                Await Me.CargarDocumentoDeLaConsulta()
            End If

            ' When a passed-in document was opened, EditandoDocumento is now True and this call
            ' returns at once.
            Await Me.CargarNumeroDocumentoSiguiente()

            Me.EnfocarPrimerCampo()

        End If

        Me.IniciarTimers()
    End Sub

#End Region

#Region "CargarControles"

    ''' <summary>
    ''' Every ten seconds, the next number shown for a new document is refreshed.
    ''' </summary>
    Private Async Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)

        Await Me.CargarNumeroDocumentoSiguiente()

    End Sub

    ''' <summary>
    ''' Shows the number the next new document of this type will get, and leaves the label as is in
    ''' edit mode. Only a successful response updates it; errors are ignored. Number 42 is shown as
    ''' "- No: " followed by the working year, a dash and 00042.
    ''' </summary>
    Private Async Function CargarNumeroDocumentoSiguiente() As Task
        If Me.EditandoDocumento Then Return

        Dim resultado As (resultado As ApiResponse, numeroDocumento As Integer) = Await Task.Run(
                Function() ApiPresupuesto.GetNumeroDocumentoSiguiente(
                    Me.ComprobanteActual.IDTipoDoc))

        If resultado.resultado.Resultado = ApiEstado.Ok Then
            Me.lbNumDocActual.Content = $"- No: {Parametros.FechaTrabajo.Year}-{resultado.numeroDocumento:00000}"
        End If

    End Function

    ''' <summary>
    ''' Loads all document types and sets ComprobanteActual. With a menu parameter, the type is
    ''' matched by code ignoring case; otherwise a search popup lists the types. An API error, an
    ''' unknown code or closing the popup closes the control and returns False.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")

        Dim resultado As (ApiResponse As ApiResponse, tipoDocumentos As List(Of TipoDocumentoPresupuesto)) =
                (Await Task.Run(Function() ApiPresupuesto.CargarTipoDocumentos(True)))

        PeldenixCargando.RemoveCargando(Me)

        If resultado.ApiResponse.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(resultado.ApiResponse.DetalleTexto(), "Error Cargando Tipos de Documento",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        Dim tiposDocumentos As List(Of TipoDocumentoPresupuesto) = resultado.tipoDocumentos
        Me.TiposDocumento = tiposDocumentos

        If Not String.IsNullOrWhiteSpace(Me.CodigoTipoMovMenu) Then

            Dim comprobanteOrigen As TipoDocumentoPresupuesto = (From tipoDoc In tiposDocumentos
                                                                 Where String.Equals(tipoDoc.CodigoTipoMov, Me.CodigoTipoMovMenu, StringComparison.OrdinalIgnoreCase)).FirstOrDefault()

            If IsNothing(comprobanteOrigen) Then
                PeldenixMensaje.Mostrar($"El tipo de documento presupuestal ""{Me.CodigoTipoMovMenu}"" no esta parametrizado.", "ERROR",
                                     MessageBoxButton.OK, MessageBoxImage.Error)
                PeldenixVentana.Cerrar(Nothing, Me)
                Return False
            End If

            Me.ComprobanteActual = comprobanteOrigen
            Me.ActualizarTitulos()
            Return True
        End If
        Dim camposGrilla As ListaColumnaGrilla = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "IDTipoDoc", .Titulo = "Id", .Visible = False},
            New ColumnaGrilla With {.Dato = "CodigoTipoMov", .Titulo = "Código"},
            New ColumnaGrilla With {.Dato = "NombreTipoMov", .Titulo = "Descripción.", .AutoAncho = True}
            }
        Dim busquedaTipoMovimiento As New PeldenixBusqueda With {.Datos = tiposDocumentos, .Columnas = camposGrilla}

        ' A Nothing result from the popup means the user closed it without choosing.
        If IsNothing(PeldenixVentana.Mostrar(busquedaTipoMovimiento, "Seleccione el Tipo de Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual, 60, 0, 0)) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If
        Me.ComprobanteActual = CType(busquedaTipoMovimiento.ItemSeleccionado, TipoDocumentoPresupuesto)
        Me.ActualizarTitulos()
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds DocumentosAfectables from the non-annulled documents of the target type in the
    ''' working year that still have balance. The list is reset first, so after an API error it
    ''' stays empty and nothing can be picked.
    ''' </summary>
    Private Async Function CargarDocumentosAfectables() As Task

        Me.DocumentosAfectables = New List(Of DocumentoPresupuesto)

        '---- Sin doc. a afectar no hay que cargar nada
        If Me.TipoDocumentoAfecta Is Nothing Then Return

        Dim retornoDocumentos As (ApiResponse As ApiResponse, extracto As List(Of DocumentoPresupuesto)) =
                    Await Task.Run(Function() ApiPresupuesto.GetDocumentosPresupuesto(Me.FechaDesdeVigencia, Me.FechaHastaVigencia, Me.TipoDocumentoAfecta.IDTipoDoc, 0, 0))

        If retornoDocumentos.ApiResponse.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(retornoDocumentos.ApiResponse.DetalleTexto(),
                                 $"Error Cargando Documentos de {Me.TipoDocumentoAfecta.NombreTipoMov}",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        '---- Solo los que tienen saldo vigente que afectar y no estan anulados ( Se afectan desde la vigencia actual )
        Dim disponibles As List(Of DocumentoPresupuesto) = (
                From d In retornoDocumentos.extracto
                Where Not d.Anulado AndAlso d.SaldoDisponible > 0D).
                ToList()

        ' For one-to-one relations, targets already used by a non-annulled document of the current
        ' type are removed, though the edited document keeps its own target. An AnulaCDP already
        ' affecting CDP 7 hides CDP 7 from new cancellations. If this second query fails, no
        ' target is removed.
        If Me.RelacionActual.EsUnoAUno Then
            '---- 1..1: El mismo documento no puede afectarse dos veces del mismo tipo de documento
            Dim yaAfectados As (ApiResponse As ApiResponse, extracto As List(Of DocumentoPresupuesto)) =
                    Await Task.Run(Function() ApiPresupuesto.GetDocumentosPresupuesto(Me.FechaDesdeVigencia, Me.FechaHastaVigencia, Me.ComprobanteActual.IDTipoDoc, 0, 0))

            If yaAfectados.ApiResponse.Resultado = ApiEstado.Ok Then
                Dim yaUsados As New HashSet(Of Long)(From d As DocumentoPresupuesto In yaAfectados.extracto
                                                     Where Not d.Anulado AndAlso Not d.IdDocumento = Me.DocumentoActual.IdDocumento
                                                     Select d.IdDocumentoAfecta)

                disponibles = (From d In disponibles
                               Where Not yaUsados.Contains(d.IdDocumento)).
                               ToList()

            End If

        End If

        ' Sorted by NumDocumento; BuscarAfectablePorNumero takes the first match in this order.
        Me.DocumentosAfectables = (From d In disponibles
                                   Order By d.NumDocumento).
                                  ToList()

    End Function

    ''' <summary>
    ''' Opens DocumentoACargar only if the user may consult this type. It then shows the history
    ''' button when versions exist and enables printing per the Imprimir permission.
    ''' </summary>
    Private Async Function CargarDocumentoDeLaConsulta() As Task

        If Not Me.TienePermiso(AccionDocumento.Consultar, True) Then Return

        Me.CargarDocumento(Me.DocumentoACargar)
        Await Me.ActualizarBotonVersiones()
        Me.btnImprimir.IsEnabled = PuedeImprimir

    End Function

    ''' <summary>
    ''' The history button is hidden first. It is shown only when the permission is granted, a saved
    ''' document is open and the API returns at least one version.
    ''' </summary>
    Private Async Function ActualizarBotonVersiones() As Task

        Me.btnVersiones.Visibility = Windows.Visibility.Collapsed
        If Not Me.PuedeVerHistorial OrElse Not Me.EditandoDocumento OrElse
           Me.DocumentoActual.IdDocumento <= 0 Then Return

        Dim codigoDocumento As String = Me.DocumentoActual.IdDocumento.ToString()
        Dim tipoObjeto As Integer = CInt(Me.DocumentoActual.TipoObjeto)

        Dim retornoVersiones As (ApiResponse As ApiResponse, extracto As List(Of AuditoriaObjeto)) =
                Await Task.Run(
                    Function()
                        Return ApiGeneral.GetHistorioObjetos(
                                tipoObjeto,
                                codigoDocumento,
                                False)
                    End Function)

        If retornoVersiones.ApiResponse.Resultado = ApiEstado.Ok Then
            If retornoVersiones.extracto.Count > 0 Then Me.btnVersiones.Visibility = Windows.Visibility.Visible
        End If

    End Function

    ''' <summary>
    ''' On success the office list is loaded and the login office is preselected.
    ''' </summary>
    Private Async Function CargarOficinas() As Task
        Dim resultadoOficina As (ApiResponse As ApiResponse, oficinas As List(Of Oficina)) =
                (Await Task.Run(Function() ApiGeneral.GetOficinas(0, Nothing, 0, Nothing)))

        If resultadoOficina.Item1.Resultado = ApiEstado.Ok Then
            Me.txbOficina.ListaDatos = resultadoOficina.Item2
            Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        Else
            PeldenixMensaje.Mostrar(resultadoOficina.Item1.DetalleTexto(), "Error Cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' When exactly one executing unit exists, it is preselected.
    ''' </summary>
    Private Async Function CargarUnidadesEjecutoras() As Task
        Dim resultadoUnidadEjecutora As (ApiResponse As ApiResponse, UnidadEjecutoras As List(Of UnidadEjecutora)) =
                (Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras()))

        If resultadoUnidadEjecutora.Item1.Resultado = ApiEstado.Ok Then
            Me.txbUnidadEjecutora.ListaDatos = resultadoUnidadEjecutora.Item2
            If resultadoUnidadEjecutora.Item2.Count = 1 Then
                Me.txbUnidadEjecutora.ValordelControl = resultadoUnidadEjecutora.Item2(0).UnidadID
            End If
        Else
            PeldenixMensaje.Mostrar(resultadoUnidadEjecutora.Item1.DetalleTexto(), "Error Cargando Unidad Ejecutora", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    Private Async Function CargarTerceros() As Task
        Dim resultadoTerceros As (ApiResponse As ApiResponse, Clientes As List(Of Cliente)) =
                (Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Todos)))

        If resultadoTerceros.Item1.Resultado = ApiEstado.Ok Then
            Me.txbTercero.ListaDatos = resultadoTerceros.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoTerceros.Item1.DetalleTexto(), "Error Cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    Private Async Function CargarFuentesPresupuestales() As Task
        Dim resultadoFuentes As (ApiResponse As ApiResponse, Fuentes As List(Of FuentesF)) =
                (Await Task.Run(Function() Seguridad.Seguridad.GetCatalogoFuentesEmpresa()))

        If resultadoFuentes.Item1.Resultado = ApiEstado.Ok Then
            Me.txbFuente.ListaDatos = resultadoFuentes.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoFuentes.Item1.DetalleTexto(), "Error Cargando Fuentes Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    ''' <summary>
    ''' Loads accounts and, when the type requires an account class, keeps only that class: class 1
    ''' for REC, class 2 for CDP. If nothing remains the user is warned, but the empty list is still
    ''' assigned, so no account can be chosen.
    ''' </summary>
    Private Async Function CargarCuentasPresupuestales() As Task
        Dim resultadoRubros As (ApiResponse As ApiResponse, Cuentas As List(Of CuentaPto)) =
                (Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False)))

        If resultadoRubros.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(resultadoRubros.Item1.DetalleTexto(), "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        Dim cuentas As List(Of CuentaPto) = resultadoRubros.Item2

        '---- Solo las cuentas del tipo que requiere el documento
        Dim tipoRubro As Byte? = Me.TipoRubroExigido()
        If tipoRubro.HasValue Then
            cuentas = (From c In cuentas
                       Where c.CodTipoPT = tipoRubro.Value).
                      ToList()

            If cuentas.Count = 0 Then
                Dim descripcion As String = If(tipoRubro.Value = 1, "ingreso", "gasto")
                PeldenixMensaje.Mostrar($"No hay rubros de {descripcion} en el catálogo, que son los únicos que admite {Me.ComprobanteActual.NombreTipoMov}.",
                                     "Sin Rubros Disponibles", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If
        End If

        Me.txbCuenta.ListaDatos = cuentas

    End Function

    ''' <summary>
    ''' Areas feed txbArea; the Area selected there provides Id and Nombre for each movement.
    ''' </summary>
    Private Async Function CargarAreas() As Task
        Dim resultadoAreas As (ApiResponse As ApiResponse, Areas As List(Of Area)) =
                (Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, False, Nothing)))

        If resultadoAreas.Item1.Resultado = ApiEstado.Ok Then
            Me.txbArea.ListaDatos = resultadoAreas.Item2
        Else
            PeldenixMensaje.Mostrar(resultadoAreas.Item1.DetalleTexto(), "Error Cargando Areas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

#End Region

#Region "Guardar"

    ''' <summary>
    ''' Saves the document in order: checks the Registrar or Modificar permission, validates, copies
    ''' the controls with GetDocumento and sends it on a background task. On success the form is
    ''' cleared and the affectable list reloaded, since the save changes the targets' balances. On
    ''' failure the entered data remains for correction.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Try
            '-- Todos los faltantes del documento: datos base, documento afecta y movimientos por cuenta/fuente/area
            Dim accion As AccionDocumento = If(Me.EditandoDocumento, AccionDocumento.Modificar, AccionDocumento.Registrar)
            ' Permission is checked first, so nothing is validated or sent without it.
            If Not Me.TienePermiso(accion, True) Then Return

            Dim faltantes As List(Of String) = Me.ValidarDocumento()
            If faltantes.Count > 0 Then
                Me.MostrarFaltantes($"Faltan datos obligatorios del documento de {Me.ComprobanteActual.NombreTipoMov}", faltantes)
                Me.EnfocarPrimerCampo()
                Return
            End If

            Me.GetDocumento()

            Newtonsoft.Json.JsonConvert.SerializeObject(Me.DocumentoActual)

            PeldenixCargando.SetCargando(Me, "Guardando Documento...")

            Dim resultado As ApiResponse =
                Await Task.Run(Function() ApiPresupuesto.SetDocumentoPresupuesto(Me.DocumentoActual, False))

            PeldenixCargando.RemoveCargando(Me)

            If resultado.Resultado = ApiEstado.Ok Then
                If Me.EditandoDocumento Then
                    PeldenixMensaje.Mostrar("Documento Modificado Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                    Await Me.ActualizarBotonVersiones()
                Else
                    PeldenixMensaje.Mostrar("Documento Guardado Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
                End If

                ' Siempre limpia el formulario
                Me.LimpiarFormulario()

                ' Actualizan los documentos aptos para afectar
                If Not Me.TipoDocumentoAfecta Is Nothing Then
                    PeldenixCargando.SetCargando(Me, $"Cargando Documentos de {Me.TipoDocumentoAfecta.NombreTipoMov}")
                    Await Me.CargarDocumentosAfectables()
                    PeldenixCargando.RemoveCargando(Me)
                End If
            Else
                '---- Error de guardado: El documento queda intacto
                PeldenixMensaje.Mostrar(resultado.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Catch ex As Exception

            PeldenixMensaje.Mostrar($"Error guardando documento: {ex.Message}",
                                 "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        Finally
            ' Removes the overlay on every path, including an exception thrown while saving or
            ' reloading.
            PeldenixCargando.RemoveCargando(Me)

        End Try

    End Sub

#End Region

End Class
