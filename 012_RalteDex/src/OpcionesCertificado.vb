Imports VelraRo

Public Class OpcionesCertificado
    ' Año gravable del certificado.
    Public Property AñoGravable As Integer

    ' Número de formulario con el que arranca la numeración. Por defecto 1.
    Public Property NumeroFormularioDesde As Integer = 1

    ' --- Datos del Agente Retenedor (empresa) ---
    Public Property EmpresaNit As String
    Public Property EmpresaDV As String
    Public Property EmpresaRazonSocial As String
    Public Property EmpresaPrimerApellido As String
    Public Property EmpresaSegundoApellido As String
    Public Property EmpresaPrimerNombre As String
    Public Property EmpresaOtrosNombres As String

    ' --- Datos informativos del certificado ---
    Public Property FechaExpedicion As Date = Date.Today
    Public Property LugarRetencion As String
    Public Property CodigoDepartamento As String
    Public Property CodigoMunicipio As String

    ' Quién firma como pagador o agente retenedor. Por defecto el gerente de la
    ' empresa activa.
    Public Property NombrePagador As String

    ' Por defecto las cifras se aproximan al millar.
    Public Property AproximarAlMil As Boolean = True

    ' Construye las opciones precargadas con los datos de la empresa y la
    ' oficina activas.
    Public Shared Function DesdeSesion(empresa As Empresa, oficina As Oficina, año As Integer) As OpcionesCertificado
        Dim opciones As New OpcionesCertificado With {
            .AñoGravable = año,
            .FechaExpedicion = Date.Today
        }

        ' Without a company, the company fields and NombrePagador stay Nothing.
        If empresa IsNot Nothing Then
            opciones.EmpresaNit = empresa.Nit.ToString()
            opciones.EmpresaDV = empresa.DigitoVerificacion.ToString()
            ' Only a TipoPersona of "N", ignoring case and surrounding spaces, splits the name;
            ' Nothing or any other value counts as a legal entity and fills EmpresaRazonSocial.
            If String.Equals((If(empresa.TipoPersona, "")).Trim(), "N", StringComparison.OrdinalIgnoreCase) Then
                ' Persona natural: el nombre se reparte en nombres y apellidos.
                RepartirNombre(If(empresa.Nombre, ""), opciones)
            Else
                opciones.EmpresaRazonSocial = (If(empresa.Nombre, "")).Trim()
            End If
            opciones.NombrePagador = (If(empresa.NombreGerente, "")).Trim()
        End If

        ' Only LugarRetencion is prefilled; CodigoDepartamento and CodigoMunicipio are never set
        ' here.
        If oficina IsNot Nothing Then
            opciones.LugarRetencion = (If(oficina.Ciudad, "")).Trim()
        End If

        Return opciones
    End Function

    Private Shared Sub RepartirNombre(nombre As String, opciones As OpcionesCertificado)
        ' Words map by position. "A B C D E" gives first name A, other names B, first surname C
        ' and second surname "D E". Fewer words leave the later fields Nothing.
        Dim partes = nombre.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If partes.Length > 0 Then opciones.EmpresaPrimerNombre = partes(0)
        If partes.Length > 1 Then opciones.EmpresaOtrosNombres = partes(1)
        If partes.Length > 2 Then opciones.EmpresaPrimerApellido = partes(2)
        If partes.Length > 3 Then opciones.EmpresaSegundoApellido = String.Join(" ", partes.Skip(3))
    End Sub
End Class
