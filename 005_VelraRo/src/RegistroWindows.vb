Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32

''' <summary>
''' Settings of this client in the current user's registry (under Mono, its registry emulation in
''' ~/.mono/registry): HKCU\Software\Peldenix\[CanalAplicacion\]Seccion, one string value per
''' setting. A missing value reads as "" (or the default given for a Boolean).
''' </summary>
Public NotInheritable Class RegistroWindows

    ''' <summary>
    ''' Every section path starts here under HKEY_CURRENT_USER. Changing this text makes every
    ''' getter read from a new, empty location, so values saved earlier read as "" or as their
    ''' Boolean default.
    ''' </summary>
    Private Const Raiz As String = "Software\Peldenix"

    ''' <summary>
    ''' All members are Shared, so the class is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Channel the client runs in; once set, every section is kept under it.
    ''' </summary>
    Public Shared Property CanalAplicacion As String

    ''' <summary>
    ''' Builds the key path for a section. With CanalAplicacion "Prueba" and seccion "Inicio" it
    ''' gives "Software\Peldenix\Prueba\Inicio". With comun True, or with a blank channel, it gives
    ''' "Software\Peldenix\Inicio". Both cases therefore point at the same key when no channel is
    ''' set.
    ''' </summary>
    Private Shared Function Ruta(seccion As String, Optional comun As Boolean = False) As String
        If comun OrElse String.IsNullOrWhiteSpace(CanalAplicacion) Then Return $"{Raiz}\{seccion}"
        Return $"{Raiz}\{CanalAplicacion}\{seccion}"
    End Function

    ''' <summary>
    ''' The calling property's name arrives through CallerMemberName and becomes the value name.
    ''' Renaming a property therefore moves its setting to a new value and loses the old one. The
    ''' key is opened read-only, so reading never creates it, and a missing key or value both come
    ''' back as "".
    ''' </summary>
    Private Shared Function Leer(seccion As String, <CallerMemberName> Optional nombre As String = Nothing) As String
        Using clave = Registry.CurrentUser.OpenSubKey(Ruta(seccion))
            Return If(clave?.GetValue(nombre)?.ToString(), "")
        End Using
    End Function

    ''' <summary>
    ''' nombre is passed on to Leer explicitly. Without that, CallerMemberName inside Leer would be
    ''' "LeerSiNo" rather than the property's name. Boolean.TryParse accepts "True" or "False" in
    ''' any casing. Anything else, including "" from a missing value, yields porDefecto.
    ''' </summary>
    Private Shared Function LeerSiNo(seccion As String, porDefecto As Boolean, <CallerMemberName> Optional nombre As String = Nothing) As Boolean
        Dim valor As Boolean
        Return If(Boolean.TryParse(Leer(seccion, nombre), valor), valor, porDefecto)
    End Function

    ''' <summary>
    ''' CreateSubKey creates any missing part of the path and opens it writable. Every value is
    ''' stored as a string. The invariant culture keeps numbers and Booleans in one fixed form
    ''' whatever culture the thread runs under: 1500 is saved as "1500" and True as "True", which
    ''' LeerSiNo parses back. A Nothing value is saved as "".
    ''' </summary>
    Private Shared Sub Escribir(seccion As String, valor As Object, <CallerMemberName> Optional nombre As String = Nothing)
        Using clave = Registry.CurrentUser.CreateSubKey(Ruta(seccion))
            clave.SetValue(nombre, If(Convert.ToString(valor, CultureInfo.InvariantCulture), ""))
        End Using
    End Sub

    ''' <summary>
    ''' Deletes the section with all its values and subkeys. If the section does not exist, the
    ''' False argument makes this do nothing instead of throwing.
    ''' </summary>
    Private Shared Sub Borrar(seccion As String, Optional comun As Boolean = False)
        Registry.CurrentUser.DeleteSubKeyTree(Ruta(seccion, comun), False)
    End Sub

    ''' <summary>
    ''' Connection and workstation options of the login and options screens.
    ''' </summary>
    Public NotInheritable Class Inicio
        ''' <summary>
        ''' The section name, which is also the last segment of the key path that Ruta builds.
        ''' </summary>
        Private Const S As String = "Inicio"

        Public Shared Property ApiServidor As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' SQL instance as "servidor\instancia".
        ''' </summary>
        Public Shared Property Servidor As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property UsuarioIngresa As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property FechaUltimo_Ingreso As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Empresa_Ingreso As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Oficina_Ingreso As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Rol_Ingreso As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Ruta_Informes As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Ruta_Ejectuables As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Puerto_Pos As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Nombre_Pos As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' Reads False until a value has been saved.
        ''' </summary>
        Public Shared Property Imprime_Logo As Boolean
            Get
                Return LeerSiNo(S, False)
            End Get
            Set(value As Boolean)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' Stored as invariant text by Escribir and turned back into a number by
        ''' Extensions.ToInteger.
        ''' </summary>
        Public Shared Property Establecimiento_Predeterminado As Integer
            Get
                Return Extensions.ToInteger(Leer(S))
            End Get
            Set(value As Integer)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property ArcLog As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property ImpMatrixPunto As Boolean
            Get
                Return LeerSiNo(S, False)
            End Get
            Set(value As Boolean)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' Window zoom in percent, as text.
        ''' </summary>
        Public Shared Property FactorAumentoVentanas As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' Defaults to True, so help stays on until the user saves False.
        ''' </summary>
        Public Shared Property MostrarAyudas As Boolean
            Get
                Return LeerSiNo(S, True)
            End Get
            Set(value As Boolean)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' Menu panel layout: "1", "2" (tabs) or "3"; "" until chosen.
        ''' </summary>
        Public Shared Property TipoPanelMenus As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        ''' <summary>
        ''' Also defaults to True when nothing is stored.
        ''' </summary>
        Public Shared Property UsarAnimaciones As Boolean
            Get
                Return LeerSiNo(S, True)
            End Get
            Set(value As Boolean)
                Escribir(S, value)
            End Set
        End Property

        ''' <summary>
        ''' With a channel set, copies into the channel's section the values it lacks from the common
        ''' section used before channels existed. Without a channel or a common section it does
        ''' nothing.
        ''' </summary>
        Public Shared Sub MigrarDesdeSeccionComun()
            ' Without a channel, the common and channel paths are the same key, so there is
            ' nothing to copy from.
            If String.IsNullOrWhiteSpace(CanalAplicacion) Then Return
            ' Opened read-only. When the common section is missing, the method returns before any
            ' channel key is created.
            Using comun = Registry.CurrentUser.OpenSubKey(Ruta(S, True))
                If comun Is Nothing Then Return
                Using canal = Registry.CurrentUser.CreateSubKey(Ruta(S))
                    ' Only names the channel section lacks are copied, so values already set for
                    ' the channel win. For example, if the common section holds ApiServidor and
                    ' Servidor and the channel section holds Servidor, only ApiServidor is copied.
                    For Each nombre In comun.GetValueNames().Except(canal.GetValueNames())
                        ' The value is copied as it stands. Escribir only writes strings, so the
                        ' copy stays a string too.
                        canal.SetValue(nombre, comun.GetValue(nombre))
                    Next
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Saved session for the automatic login (credentials included).
    ''' </summary>
    Public NotInheritable Class IngresoAutomatico
        ''' <summary>
        ''' Keeps the automatic-login values apart from Inicio, so Limpiar can delete them as one
        ''' key.
        ''' </summary>
        Private Const S As String = "IngresoAutomatico"

        ''' <summary>
        ''' Reads False when the section is missing, which is the state Limpiar leaves behind.
        ''' </summary>
        Public Shared Property Activo As Boolean
            Get
                Return LeerSiNo(S, False)
            End Get
            Set(value As Boolean)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Usuario As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Clave As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Empresa As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Oficina As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Rol As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property Servidor As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
        Public Shared Property ApiServidor As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property

        ''' <summary>
        ''' Forgets the saved session: Activo reads False and the credentials are gone.
        ''' </summary>
        Public Shared Sub Limpiar()
            ' Removes the section under the current channel, or the common one if no channel is
            ' set. Afterwards every string property here reads "".
            Borrar(S)
        End Sub

        ''' <summary>
        ''' With a channel set, removes the session saved in the common section before channels
        ''' existed.
        ''' </summary>
        Public Shared Sub BorrarDatosAnteriores()
            ' The guard matters because, without a channel, the common path is the live section,
            ' and deleting it would erase the session in use.
            If Not String.IsNullOrWhiteSpace(CanalAplicacion) Then Borrar(S, True)
        End Sub
    End Class

    ''' <summary>
    ''' Inventory settings, stored under their own "Inventario" section.
    ''' </summary>
    Public NotInheritable Class Inventario
        Private Const S As String = "Inventario"

        ''' <summary>
        ''' Port of the label printer, e.g. "LPT1:".
        ''' </summary>
        Public Shared Property PuertoImpEtiquetas As String
            Get
                Return Leer(S)
            End Get
            Set(value As String)
                Escribir(S, value)
            End Set
        End Property
    End Class

End Class
