' Enumerations the controls of this library use and that were declared nowhere. Each one has the
' members that its consumer's own code handles (named beside it); callers use these members.

''' <summary>Kind of data of a PeldenixGrilla column (ColumnaGrilla.TipoDato picks the editor and the mask).
''' The order is the one in which 022 frmBuscarDocumentoAuxiliar, frmPerfilImpuesto and frmPopUpItemsSeleccionar
''' first gave their columns' kinds as numbers: 0 text, 1 number, 2 money, 3 check box, 4 date, 7 quantity.</summary>
Public Enum TipoDatoGrilla
    Texto
    Numero
    Moneda
    Booleano
    Fecha
    FechaHora
    Moneda4Decimales
    DecimalCondicionado
    Imagen
    Boton
    ''' <summary>A whole number: typed without decimals, shown as Numero.</summary>
    Entero
End Enum

''' <summary>Cell format of a column in the Excel template (ColumnaGrilla.FormatoEnExcel, frmImportarAsistente).</summary>
Public Enum FormatoColumna
    Texto
    Numero
    _decimal
    Fecha
    Booleano
End Enum

''' <summary>Kind of value of PeldenixBusq and PeldenixTexto (format, mask and validation).</summary>
Public Enum TipodeDato
    Cadena
    CadenaMayuscula
    Numeros
    NumerosConFormato
    NumerosCon_2_Decimales
    NumerosCon_4_Decimales
    Moneda
    MonedaConDecimales
    Fecha
    SiNo
End Enum

''' <summary>What an empty PeldenixTexto gives on leaving (FormaTextoVacio); unset, neither.</summary>
Public Enum FormaTextoVacio
    ''' <summary>Its value is Nothing.</summary>
    DevolverNull = 1
    ''' <summary>It keeps its empty text; a required one stands in error and shows MensajedeError.</summary>
    MensajeError
End Enum

''' <summary>Horizontal alignment of a control's text or title.</summary>
Public Enum AlinearTexto
    Izquierda
    Centro
    Derecha
    ''' <summary>The same alignments under their English names, as older screens write them.</summary>
    Left = Izquierda
    Center = Centro
    Right = Derecha
End Enum

''' <summary>Kind of search of PeldenixBusq; its name is shown next to "No Encontrado" (0 shows nothing).</summary>
Public Enum TipoBusqueda
    Local = 1
    BusquedaRapida
    Contiene
End Enum

''' <summary>What a PeldenixNotificacion toast is about: Cartera and Transaccion act on a click.</summary>
Public Enum TipoNotificacion
    NoAplica
    Transaccion
    Cartera
End Enum

''' <summary>Editor of a PeldenixVerticalGrid row.</summary>
Public Enum TipoEditorVerticalGrid
    TextEdit
    CheckEdit
    ButtonEdit
    SpinEdit
    ComboBox
    DateEdit
    MemoEdit
    LookUpEdit
    ListBox
    CalcEdit
    ColorEdit
End Enum

''' <summary>Place of a StepperItem in a StepperVerticalControl (draws the connecting lines).</summary>
Public Enum StepperPosition
    First
    Middle
    Last
End Enum

''' <summary>What frmOpcionesImportarTercero asks for: import new third parties or update fields of existing ones.</summary>
Public Enum TipoOpcionImportarTercero
    Importar
    ActualizarCampos
End Enum

''' <summary>Brand of a fingerprint reader (ControladorHuella, frmHuella).</summary>
Public Enum MarcaDispositivoHuella
    DigitalPersona
    SecuGen
End Enum

''' <summary>Icon of a PeldenixMensaje shown with OK alone (its values are those of MessageBoxImage).</summary>
Public Enum PeldenixMostrarMensajeBoton
    [Error] = MessageBoxImage.Error
End Enum

''' <summary>State a PeldenixVentana opens in (PeldenixVentana.Mostrar).</summary>
Public Enum EstadoInicialVentana
    Predeterminado = 0
End Enum

''' <summary>Title-bar actions a PeldenixVentana offers (PeldenixVentana.Mostrar).</summary>
Public Enum AccionesVentana
    Todas = 0
End Enum
