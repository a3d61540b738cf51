Imports Xunit

' The form sections TalriZo copies into the request (008-01 and 008-02 are tested through ApiContratacion).
Public Class SolicitudTests

    <Fact> ' 008-03
    Public Sub Secciones_CopianALaSolicitudConElMismoTipo()
        ' frmSolicitudContratacion copies each section field into the request member of the same name.
        Dim destino = GetType(SolicitudContratacionDTO)
        For Each seccion In {GetType(SolicitudGeneralDto), GetType(SolicitudNecesidadDto), GetType(SolicitudResponsablesDto), GetType(SolicitudPresupuestoDto)}
            For Each p In seccion.GetProperties()
                Dim d = destino.GetProperty(p.Name)
                If d IsNot Nothing Then Assert.Equal(p.PropertyType, d.PropertyType)
            Next
        Next
        Assert.NotNull(destino.GetProperty(NameOf(SolicitudNecesidadDto.ZonaMunicipio)))
        Assert.NotNull(destino.GetProperty(NameOf(SolicitudResponsablesDto.InterventorSupervisorSugerido)))
    End Sub
End Class
