Imports System.IO
Imports System.Reflection.Metadata
Imports System.Reflection.PortableExecutable
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit

' The shell's menu and permission data (VelraRo.Helper.GetMenusJson / GetPermisosJson). PeldenixModulo
' and the screens are WPF types that do not load under Mono, so the menus are read as JSON and a
' screen is looked up by name among the types of its DLL (metadata only), as
' PeldenixMenu.GetUserControl looks it up among the exported types.
Public Class MenusTests

    Private Shared Function Menus() As IEnumerable(Of JToken)
        Return JArray.Parse(VelraRo.Helper.GetMenusJson()).SelectMany(Function(m) m("ListaCategorias")).SelectMany(Function(c) c("ListaMenus"))
    End Function

    <Fact>
    Public Sub CadaModuloNombraSuDllYLasPantallasDeAlbeNorExisten()
        Dim modulos = JArray.Parse(VelraRo.Helper.GetMenusJson())
        Assert.Equal(15, modulos.Select(Function(m) CInt(m("Modulo"))).Distinct().Count())
        Dim general = modulos.Single(Function(m) CInt(m("Modulo")) = VelraRo.Modulos.General)
        Assert.Equal("AlbeNor.dll", CStr(general("NombreCompilado")))
        Dim tipos As HashSet(Of String)
        Using pe As New PEReader(File.OpenRead(GetType(AlbeNor.Helpers).Assembly.Location))
            Dim md = pe.GetMetadataReader()
            tipos = New HashSet(Of String)(md.TypeDefinitions.Select(Function(t) md.GetString(md.GetTypeDefinition(t).Name)))
        End Using
        For Each menu In general("ListaCategorias").SelectMany(Function(c) c("ListaMenus"))
            Assert.Contains(CStr(menu("Formulario")), tipos)
        Next
        Assert.All(modulos, Sub(m) Assert.EndsWith(".dll", CStr(m("NombreCompilado"))))
        Assert.Equal(4, Menus().Count(Function(m) CStr(m("Formulario")) = "frmCambioFecha" AndAlso m("Parametro") IsNot Nothing))
    End Sub

    <Fact>
    Public Sub CadaMenuTieneElPermisoQueLoHabilita()
        Dim permisos = JsonConvert.DeserializeObject(Of List(Of AlbeNor.PermisoSistema))(VelraRo.Helper.GetPermisosJson())
        ' The shell enables a menu when "Formulario|Parametro" equals a valid "Menu|Parametros".
        Dim claves = New HashSet(Of String)(permisos.Select(Function(p) $"{p.Menu}|{p.Parametros}"))
        For Each menu In Menus()
            Assert.Contains($"{menu("Formulario")}|{menu("Parametro")}", claves)
        Next
        Assert.Equal(2090, permisos.Single(Function(p) p.Menu = "frmTerceroReg" AndAlso p.Parametros Is Nothing).Numero)
        Assert.Equal(3099, permisos.Single(Function(p) p.Parametros = "CambioFechaTrabajo").Numero)
    End Sub
End Class
