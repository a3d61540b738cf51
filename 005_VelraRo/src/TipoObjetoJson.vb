''' <summary>
''' Budget document kinds numbered from 1, so 0 matches no member, including an unset field's
''' default. Each later member adds one, ending with TrasladoEntreUnidadesEjecutoras at 18.
''' </summary>
Public Enum TipoObjetoJson
    PresupuestoInicial = 1
    AdiciónPresupuestal
    ReducciónPresupuestal
    TrasladoPresupuestal
    RecaudoIngresos
    DevoluciónRecaudoIngresos
    SolicitudCertificadoDisponibilidad
    CertificadoDisponibilidad
    ReducciónCertificadoDisponibilidad
    AnulaCertificadoDisponibilidad
    SolicitudRegistroPresupuestal
    RegistroPresupuestal
    ReducciónRegistroPresupuestal
    RegistroObligaciónPresupuestal
    ReducciónRegistroObligacionPresupuestal
    OrdenPago
    PagoPresupuestal
    TrasladoEntreUnidadesEjecutoras
End Enum
