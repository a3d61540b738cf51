Option Strict On
Option Explicit On
Option Compare Binary

''' <summary>
''' Fila complementaria para el Certificado de Ingresos y Retenciones (Forma 220).
''' Cada fila representa los valores ANUALES de las casillas del formulario oficial
''' para un empleado dado en un año gravable.
''' </summary>
Public Class NominaCertificado220

    ''' <summary>
    ''' Identificador único de la constancia complementaria
    ''' </summary>
    Public Property Id As Integer

    ''' <summary>
    ''' Año gravable del formulario
    ''' </summary>
    Public Property AnoGravable As Integer

    ''' <summary>
    ''' Identificador del empleado
    ''' </summary>
    Public Property Empleado As Long

    ''' <summary>
    ''' Casilla F4: Pagos por salarios
    ''' </summary>
    Public Property PagosSalarios As Decimal

    ''' <summary>
    ''' Casilla F5: Pagos por concepto de bonos y otras sumas como ingresos laborales gravables
    ''' </summary>
    Public Property PagosBonos As Decimal

    ''' <summary>
    ''' No box label is given here. It is still copied by name when its name appears in
    ''' CasillasEditables.
    ''' </summary>
    Public Property ExcesoAlimentacion As Decimal

    ''' <summary>
    ''' Casilla F7: Pagos por honorarios
    ''' </summary>
    Public Property PagosHonorarios As Decimal

    ''' <summary>
    ''' Casilla F8: Pagos por servicios
    ''' </summary>
    Public Property PagosServicios As Decimal

    ''' <summary>
    ''' Casilla F9: Pagos por comisiones
    ''' </summary>
    Public Property PagosComisiones As Decimal

    ''' <summary>
    ''' Casilla F10: Pagos por prestaciones sociales diferentes de cesantías e intereses de cesantías
    ''' </summary>
    Public Property PagosPrestacionesSociales As Decimal

    ''' <summary>
    ''' Casilla F11: Pagos por viáticos
    ''' </summary>
    Public Property PagosViaticos As Decimal

    ''' <summary>
    ''' Casilla F12: Pagos por gastos de representación
    ''' </summary>
    Public Property PagosGastosRepresentacion As Decimal

    ''' <summary>
    ''' Casilla F13: Pagos por compensaciones por trabajo asociado cooperativo
    ''' </summary>
    Public Property PagosCompensacionesCooperativo As Decimal

    ''' <summary>
    ''' Casilla F14: Otros pagos
    ''' </summary>
    Public Property OtrosPagos As Decimal

    ''' <summary>
    ''' Casilla F15: Cesantías e intereses de cesantías efectivamente pagados por el empleador durante el año gravable
    ''' </summary>
    Public Property CesantiasPagadas As Decimal

    ''' <summary>
    ''' Casilla F16: Cesantías e intereses de cesantías del régimen tradicional
    ''' </summary>
    Public Property CesantiasRegimenTradicional As Decimal

    ''' <summary>
    ''' Casilla F17: Cesantías e intereses de cesantías de los regímenes anualizado y modalidad tres
    ''' </summary>
    Public Property CesantiasConsignadas As Decimal

    ''' <summary>
    ''' Casilla F18: Pensiones de jubilación, invalidez o sobrevivencia
    ''' </summary>
    Public Property Pensiones As Decimal

    ''' <summary>
    ''' Casilla F19: Apoyos para educación pagados por el empleador a favor del trabajador o empleado
    ''' </summary>
    Public Property ApoyosEducativos As Decimal

    ''' <summary>
    ''' Casilla F20: Aportes obligatorios por salud a cargo del trabajador o empleado y Aportes voluntarios al régimen contributivo de salud a cargo tanto del empleador como del trabajador o empleado
    ''' </summary>
    Public Property AportesSalud As Decimal

    ''' <summary>
    ''' Casilla F21: Aportes obligatorios a fondo de pensiones y solidaridad pensional a cargo del trabajador o empleado
    ''' </summary>
    Public Property AportesPension As Decimal

    ''' <summary>
    ''' Casilla F22: Cotizaciones a fondos de pensiones exentas tipo RAIS
    ''' </summary>
    Public Property CotizacionesRais As Decimal

    ''' <summary>
    ''' Casilla F23: Aportes voluntarios en el fondo de pensiones por el trabajador o empleado
    ''' </summary>
    Public Property AportesPensionVoluntaria As Decimal

    ''' <summary>
    ''' Casilla F24: Aportes a cuenta AFC
    ''' </summary>
    Public Property AportesAfc As Decimal

    ''' <summary>
    ''' Casilla F25: Valor de la cotización de aportes AVC
    ''' </summary>
    Public Property AportesAvc As Decimal

    ''' <summary>
    ''' Casilla F26: Ingreso laboral promedio
    ''' </summary>
    Public Property IngresoLaboralPromedio As Decimal

    ''' <summary>
    ''' Casilla F27: Valor de retención en la fuente que le practicó al trabajador o empleado
    ''' </summary>
    Public Property RetencionFuente As Decimal

    ''' <summary>
    ''' Número de formulario
    ''' </summary>
    Public Property NumeroFormulario As String

    ''' <summary>
    ''' Usuario que originó el ajuste
    ''' </summary>
    Public Property UsuarioAjusta As String

    ''' <summary>
    ''' Fecha en la que se hizo el ajuste
    ''' </summary>
    Public Property FechaAjusta As DateTime

    ''' <summary>
    ''' Aplica las casillas editables de este ajuste sobre un certificado cargado
    ''' y lo marca como ajustado.
    ''' </summary>
    ''' <param name="certificado">Certificado a ajustar (modificado in-place)</param>
    Public Sub AplicarSobre(certificado As CertificadoIngresosRetenciones)

        ' A null certificate returns with nothing changed. No flags, user or date are set.
        If certificado Is Nothing Then
            Return
        End If

        ' Aplicar cada casilla editable desde el ajuste sobre el certificado
        For Each oCasilla As CertificadoIngresosRetenciones.CasillaEditable In CertificadoIngresosRetenciones.CasillasEditables
            ' Only boxes listed in CasillasEditables are copied. If a listed name has no matching
            ' property in this class, LeerCasilla returns 0 and the certificate box is overwritten
            ' with 0.
            certificado.EscribirCasilla(oCasilla.Propiedad, Me.LeerCasilla(oCasilla.Propiedad))
        Next

        ' Sobrescribir número de formulario si trajo uno explícito
        If Not String.IsNullOrWhiteSpace(Me.NumeroFormulario) Then
            certificado.NumeroFormulario = Me.NumeroFormulario
        End If

        ' The adjustment stamp comes from this row's UsuarioAjusta and FechaAjusta, not from the
        ' current session.
        certificado.Ajustado = True
        certificado.Guardado = True
        certificado.UsuarioAjusta = Me.UsuarioAjusta
        certificado.FechaAjusta = Me.FechaAjusta

    End Sub

    ''' <summary>
    ''' Construye una constancia complementaria precargada con los valores del
    ''' certificado como punto de partida para el ajuste.
    ''' </summary>
    ''' <param name="certificado">Certificado base sobre el que se pre-puebla</param>
    ''' <param name="año">Año gravable objetivo</param>
    ''' <param name="usuario">Usuario que origina el ajuste</param>
    Public Shared Function DesdeCertificado(certificado As CertificadoIngresosRetenciones, año As Integer, usuario As String) As NominaCertificado220

        ' The certificate must not be Nothing, because its members are read with no check.
        Dim oAjuste As New NominaCertificado220()

        oAjuste.AnoGravable = año
        oAjuste.Empleado = certificado.EmpleadoIdentificacion
        ' Null values become empty strings. An empty number later leaves the certificate's number
        ' untouched when AplicarSobre runs.
        oAjuste.NumeroFormulario = If(certificado.NumeroFormulario, "")
        oAjuste.UsuarioAjusta = If(usuario, "")
        ' Today carries a midnight time, so the time of day is not kept.
        oAjuste.FechaAjusta = DateTime.Today

        ' Pre-poblar cada casilla editable con lo que trajo el certificado
        For Each oCasilla As CertificadoIngresosRetenciones.CasillaEditable In CertificadoIngresosRetenciones.CasillasEditables
            ' This uses the same box list as AplicarSobre. Applying an unedited row back therefore
            ' writes the same values to those boxes.
            oAjuste.EscribirCasilla(oCasilla.Propiedad, certificado.LeerCasilla(oCasilla.Propiedad))
        Next

        Return oAjuste

    End Function

    ''' <summary>
    ''' Lee el valor de una casilla del certificado por nombre de propiedad
    ''' </summary>
    ''' <param name="propiedad">Nombre de la propiedad del modelo (p.ej. "PagosSalarios")</param>
    Public Function LeerCasilla(propiedad As String) As Decimal
        ' The lookup matches the exact, case-sensitive name of a public instance property. An
        ' unknown name returns 0 instead of throwing.
        Dim propInfo As System.Reflection.PropertyInfo = Me.GetType().GetProperty(propiedad)
        If propInfo Is Nothing Then Return 0D
        ' A property holding Nothing converts to 0. A non-numeric value, such as an arbitrary
        ' NumeroFormulario, throws.
        Return Convert.ToDecimal(propInfo.GetValue(Me, Nothing))
    End Function

    ''' <summary>
    ''' Escribe el valor de una casilla del certificado por nombre de propiedad
    ''' </summary>
    ''' <param name="propiedad">Nombre de la propiedad del modelo</param>
    ''' <param name="valor">Valor a asignar</param>
    Public Sub EscribirCasilla(propiedad As String, valor As Decimal)
        Dim propInfo As System.Reflection.PropertyInfo = Me.GetType().GetProperty(propiedad)
        ' Unknown or read-only names are ignored without error. Passing a Decimal to a property of
        ' another type makes SetValue throw.
        If propInfo IsNot Nothing AndAlso propInfo.CanWrite Then
            propInfo.SetValue(Me, valor, Nothing)
        End If
    End Sub

End Class
