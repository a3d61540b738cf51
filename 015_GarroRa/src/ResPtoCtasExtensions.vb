''' <summary>
''' Copies the same eight budget-account fields between ResPtoCtas and CuentaPto in both directions.
''' ToCuentaPto builds a new CuentaPto, while ConvertirACatalogo overwrites an existing ResPtoCtas,
''' so any of its other members keep their values.
''' </summary>
Public Module ResPtoCtasExtensions

    ''' <summary>
    ''' A Nothing cuentaPadre throws NullReferenceException on the first field read, because no
    ''' object is created around it.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToCuentaPto(ByVal cuentaPadre As ResPtoCtas) As CuentaPto
        Return New CuentaPto() With {
            .CodResPto = cuentaPadre.CodResPto,
            .CodTipoPT = cuentaPadre.CodTipoPT,
            .CodTipoCatPT = cuentaPadre.CodTipoCatPT,
            .CodCtaPto = cuentaPadre.CodCtaPto,
            .NivelCtaPto = cuentaPadre.NivelCtaPto,
            .TipoCtaPto = cuentaPadre.TipoCtaPto,
            .NomCtaPto = cuentaPadre.NomCtaPto,
            .EsAuxiliar = cuentaPadre.EsAuxiliar
        }
    End Function

    ''' <summary>
    ''' Mutates cuentaActual in place; the caller's instance changes even if the result is ignored.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ConvertirACatalogo(ByVal cuentaPresupuesto As CuentaPto, ByVal cuentaActual As ResPtoCtas) As ResPtoCtas
        cuentaActual.CodResPto = cuentaPresupuesto.CodResPto
        cuentaActual.CodTipoPT = cuentaPresupuesto.CodTipoPT
        cuentaActual.CodTipoCatPT = cuentaPresupuesto.CodTipoCatPT
        cuentaActual.CodCtaPto = cuentaPresupuesto.CodCtaPto
        cuentaActual.NivelCtaPto = cuentaPresupuesto.NivelCtaPto
        cuentaActual.TipoCtaPto = cuentaPresupuesto.TipoCtaPto
        cuentaActual.NomCtaPto = cuentaPresupuesto.NomCtaPto
        cuentaActual.EsAuxiliar = cuentaPresupuesto.EsAuxiliar
        ' Returns the same instance that was passed in, not a copy.
        Return cuentaActual
    End Function

End Module
