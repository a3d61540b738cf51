Imports BelveRo

''' <summary>
''' What GetParametrosUsuario returns for a user: who it is and the companies, offices and roles it
''' may enter.
''' </summary>
Public Class ResponseParametros
    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Login As String
    Public Property Clave As String
    Public Property EsUsuarioCloud As Boolean
    Public Property Empresas As List(Of ResponseParamEmpresa)
    Public Property Modulos As List(Of Modulo)
End Class

''' <summary>
''' A company the user may enter. Codigo is the local code (text); in cloud mode the company is
''' identified by Numero and shown by CodigoName.
''' </summary>
Public Class ResponseParamEmpresa
    Public Property Codigo As String
    Public Property CodigoName As String
    Public Property Numero As Integer
    Public Property Guid As String
    Public Property Nombre As String
    Public Property Oficinas As List(Of ResponseParamOficina)
    Public Property ParametrosGenerales As New EmpresaParametrosGeneral
End Class

Public Class ResponseParamRol
    Public Property Codigo As Integer
    Public Property Nombre As String
End Class

''' <summary>
''' How a company controls the sales date: per company, from the server date or from the work
''' date.
''' </summary>
Public Class EmpresaParametrosGeneral
    Public Property CodigoEmpresa As Integer
    Public Property CtrlFecVentasEmpresa As Boolean
    Public Property CtrlFecVentasFecServ As Boolean
    Public Property CtrlFecVentasFecTrabajo As Boolean
End Class
