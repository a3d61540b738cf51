Imports System.Globalization
Imports System.IO
Imports Microsoft.Win32

Partial Public Module Helper

    ''' <summary>
    ''' The menu data: a JSON list of PeldenixModulo, each with ListaCategorias and their ListaMenus
    ''' (Formulario = screen class, NombreCompilado = the module DLL that holds it). It is shipped
    ''' inside this assembly (Menus.json).
    ''' </summary>
    Public Function GetMenusJson() As String
        Return LeerRecurso("Menus.json")
    End Function

    ''' <summary>
    ''' The permission data: a JSON list of PermisoSistema (Numero = transaction of the session
    ''' that enables the menu whose Formulario|Parametro equals Menu|Parametros). Shipped inside
    ''' this assembly (Permisos.json).
    ''' </summary>
    Public Function GetPermisosJson() As String
        Return LeerRecurso("Permisos.json")
    End Function

    Private Function LeerRecurso(nombre As String) As String
        Dim ensamblado = GetType(Helper).Assembly
        Dim recurso = ensamblado.GetManifestResourceNames().First(Function(n) n.EndsWith("." & nombre))
        Using lector As New StreamReader(ensamblado.GetManifestResourceStream(recurso))
            Return lector.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Culture of the program: Colombian Spanish (decimal comma, "dd/MM/yyyy" dates), for this
    ''' thread and for the threads started later.
    ''' </summary>
    Public Sub SetCulture()
        Dim cultura As New CultureInfo("es-CO")
        cultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Threading.Thread.CurrentThread.CurrentCulture = cultura
        Threading.Thread.CurrentThread.CurrentUICulture = cultura
        CultureInfo.DefaultThreadCurrentCulture = cultura
        CultureInfo.DefaultThreadCurrentUICulture = cultura
    End Sub

    ''' <summary>
    ''' Puts the regional settings of the Windows user in the program's format (the same as
    ''' SetCulture), then applies SetCulture.
    ''' </summary>
    Public Sub SetSystemCulture()
        Using clave = Registry.CurrentUser.OpenSubKey("Control Panel\International", True)
            clave.SetValue("LocaleName", "es-CO")
            clave.SetValue("sShortDate", "dd/MM/yyyy")
            clave.SetValue("sDecimal", ",")
            clave.SetValue("sThousand", ".")
        End Using
        SetCulture()
    End Sub

End Module
