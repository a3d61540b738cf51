' Holds a field attribute that ties a permission number to its licence check, a shared permission
' catalogue, and the flow that asks connected users to authorise a transaction. The catalogue is
' read once from a JSON text into ListaPermisos, with each entry's Valido filled from
' Helpers.ValidarTransaccion, and TransaccionAutorizada looks numbers up there.
' ValidarPermisosMenu instead reads the attributes placed on an object's private fields and writes
' each result back into that field. ValidarTransaccionPermisos first asks the security API whether
' the login role may run the transaction, and otherwise routes to the specific-user or linked-user
' path, each ending in an authorisation popup whose result is returned.
Imports VelraRo
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports System.Windows
Imports BelveRo

''' <summary>
''' Only fields may carry this attribute, which is what ValidarPermisosMenu scans for.
''' </summary>
<AttributeUsage(AttributeTargets.Field)>
Public Class PermisoSistema
    Inherits Attribute

    Private _NumeroPermiso As Integer
    ''' <summary>
    ''' Set at construction and overwritten on every later check, so it reflects the latest
    ''' Helpers.ValidarTransaccion result, not a fixed value.
    ''' </summary>
    Private _Valido As Boolean
    Private _Nombre As String
    Private _NumProducto As Integer
    Private _Comentario As String
    Private _Modulo As String
    Private _Menu As String
    Private _Parametros As String

    Public Property Numero() As Integer
        Get
            Return _NumeroPermiso
        End Get
        Set(value As Integer)
            _NumeroPermiso = value
        End Set
    End Property


    Public Property Valido() As Boolean
        Get
            Return _Valido
        End Get
        Set(value As Boolean)
            _Valido = value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(value As String)
            _Nombre = value
        End Set
    End Property

    Public Property NumProducto() As Integer
        Get
            Return _NumProducto
        End Get
        Set(value As Integer)
            _NumProducto = value
        End Set
    End Property

    Public Property Comentario() As String
        Get
            Return _Comentario
        End Get
        Set(value As String)
            _Comentario = value
        End Set
    End Property

    Public Property Modulo() As String
        Get
            Return _Modulo
        End Get
        Set(value As String)
            _Modulo = value
        End Set
    End Property

    Public Property Menu() As String
        Get
            Return _Menu
        End Get
        Set(value As String)
            _Menu = value
        End Set
    End Property

    Public Property Parametros() As String
        Get
            Return _Parametros
        End Get
        Set(value As String)
            _Parametros = value
        End Set
    End Property
    ''' <summary>
    ''' Permission numbers the accounting screens name through this class in their attributes: the
    ''' numbers their own messages and the maintenance tile use, and a placeholder from the 9000 range
    ''' of Permisos.json for revalidating fields, which no source numbers.
    ''' </summary>
    Public Const RecalcularContabilidad As Integer = 2807
    Public Const RevalidarCampos As Integer = 9294
    Public Const CONT_PERF_RET_ELIMINAR As Integer = 2816

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The parameter is untyped, so any value CInt can convert is accepted and anything else
    ''' throws. Valido is computed here, which for an attribute happens when reflection materialises
    ''' it.
    ''' </summary>
    Public Sub New(_numero)
        Me.Numero = CInt(_numero)
        Me.Valido = Helpers.ValidarTransaccion(CInt(_numero))
    End Sub

    ' Valida si el usuario tiene algún permiso de menú visible
    Public Shared Function ValidarPermisosMenu(objeto As Object) As Boolean
        Dim _validarMenu As Boolean = False
        ' Only non-public instance fields are scanned. Public or Shared fields carrying the
        ' attribute are ignored.
        For Each _field As System.Reflection.FieldInfo In objeto.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim attrs As Object() = _field.GetCustomAttributes(GetType(PermisoSistema), False)
            If attrs.Count > 0 Then
                Dim permiso As PermisoSistema = DirectCast(attrs(0), PermisoSistema)
                ' Re-evaluated on each call rather than trusting the value set in the constructor.
                permiso.Valido = Helpers.ValidarTransaccion(permiso.Numero)
                If permiso.Valido Then
                    _validarMenu = True
                End If
                ' Writes a Boolean into the decorated field, so that field must accept a Boolean
                ' or SetValue throws.
                _field.SetValue(objeto, permiso.Valido)
            End If
        Next
        ' True when at least one decorated field passed. All fields have been written by this
        ' point either way.
        Return _validarMenu
    End Function

    ' //==INDICA SI LA TRANSACCION SE ENCUENTRA AUTORIZADA EN LA LICENCIA
    Public Shared Function TransaccionAutorizada(NumTran As Integer, Optional Mensaje As Boolean = False) As Boolean
        ' Assigning the result is what fills the shared cache. GetPermisosSistema itself never
        ' stores it.
        ListaPermisos = GetPermisosSistema()
        Dim _permiso As PermisoSistema = ListaPermisos.Find(Function(x) x.Numero = NumTran)
        ' A number missing from the catalogue returns False silently, even when Mensaje is True.
        If IsNothing(_permiso) Then
            Return False
        Else
            If Not _permiso.Valido Then
                ' The message appears only for a known but unlicensed number with Mensaje set. The
                ' return value is the same either way.
                If Mensaje Then
                    PeldenixMensaje.Mostrar(String.Format("Transacción no Autorizada ({0}){1}{2}", NumTran, vbNewLine, _permiso.Nombre), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If
            Return _permiso.Valido
        End If
    End Function

    ''' <summary>
    ''' Shared by every caller and starts empty. Emptiness is the only signal that it still needs
    ''' loading.
    ''' </summary>
    Public Shared Property ListaPermisos As List(Of PermisoSistema) = New List(Of PermisoSistema)

    Public Shared Function GetPermisosSistema() As List(Of PermisoSistema)
        ' If the JSON yields an empty list, the cache stays empty and the JSON is parsed again on
        ' every call.
        If ListaPermisos.Count = 0 Then
            Dim _permisos As List(Of PermisoSistema) = JsonConvert.DeserializeObject(Of List(Of PermisoSistema))(VelraRo.Helper.GetPermisosJson())
            For Each _permiso As PermisoSistema In _permisos
                _permiso.Valido = Helpers.ValidarTransaccion(_permiso.Numero)
            Next
            ' Returned fresh but not stored. The caller decides whether to cache it.
            Return _permisos
        Else
            Return ListaPermisos
        End If
    End Function

#Region "Transacciones que requieren autorizacion"
    Public Shared Function ValidarTransaccionPermisos(NumTran As Integer) As Boolean
        ' Access through the login role wins outright. Only without it does the transaction's own
        ' authorisation setup matter.
        Dim _resultado = TraerTransaccion(NumTran)
        If _resultado.tieneAccceso = True Then
            Return True
        Else
            Dim transaccion As TransaccionesAutorizacion = _resultado.transaccion
            ' A transaction not flagged for authorisation is simply denied. Otherwise the
            ' UsuariosEspecificos flag picks between the specific-user and linked-user paths.
            If transaccion.ManejaAutorizacion Then
                Return UsuariosAutorizanTransaccion(transaccion, transaccion.UsuariosEspecificos)
            Else
                Return False
            End If
        End If
    End Function

    Private Shared Function TraerTransaccion(NumTran As Integer) As (transaccion As TransaccionesAutorizacion, tieneAccceso As Boolean)
        Dim _Transaccion As New TransaccionesAutorizacion
        Dim _TieneAcceso As Boolean = False
        ' The API call runs on the thread pool, but Result blocks the calling thread until it
        ' finishes. A thrown exception surfaces wrapped in an AggregateException.
        Dim _task = System.Threading.Tasks.Task.Run(Function()
                                                        Return VelraRo.Seguridad.Seguridad.GetTransaccionesAutorizacion(NumTran, 0, 0)
                                                    End Function)
        If _task.Result.Resultado = ApiEstado.Ok Then
            Dim lista = JsonConvert.DeserializeObject(Of List(Of TransaccionesAutorizacion))(_task.Result.ObjetoRes.ToString())
            If lista.Count > 0 Then
                ' The first row supplies the transaction settings, while any row can grant access.
                _Transaccion = lista.Item(0)
                ' Example: rows with roles "A" and "B" and a login role of "B" give access True,
                ' with row "A" still returned as the transaction.
                If lista.FirstOrDefault(Function(x)
                                            Return x.Rol = Global.AlbeNor.Parametros.RolIngreso.Codigo
                                        End Function) IsNot Nothing Then
                    _TieneAcceso = True
                End If
            End If
        Else
            ' On API failure the returned transaction is a freshly constructed object. The
            ' caller's outcome then depends on that object's default ManejaAutorizacion.
            PeldenixMensaje.Mostrar(String.Format("Error al Validar la Transacción ({0})", NumTran), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return (_Transaccion, _TieneAcceso)
    End Function

    Private Shared Function UsuariosAutorizanTransaccion(transaccion As TransaccionesAutorizacion, requiereUsuarioEspecifico As Boolean) As Boolean
        If requiereUsuarioEspecifico Then
            Return UsuariosEspecificosTransaccion(transaccion)
        Else
            Return UsuariosVinculadosTransaccion(transaccion)
        End If
    End Function

#Region "Transaccion requiere usuario especifico"

    Private Shared Function UsuariosEspecificosTransaccion(transaccion As TransaccionesAutorizacion) As Boolean
        Dim tieneAutorizacion As Boolean = False
        Dim usuariosConectados As Boolean = False
        ' Splits on commas without trimming, so "3,7" gives "3" and "7", but "3, 7" gives "3" and
        ' " 7".
        Dim listaUsuarios As String() = transaccion.UsuariosAutoriza.Split(","c)
        Dim _task = System.Threading.Tasks.Task.Run(Function()
                                                        Return VelraRo.Seguridad.Seguridad.GetUsuariosConectosPorEmpresa()
                                                    End Function)
        If _task.Result.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(_task.Result.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return tieneAutorizacion
        Else
            ' With no sessions at all in the company, nobody could answer, so the popup is never
            ' shown.
            If _task.Result.Item2.Count = 0 Then
                PeldenixMensaje.Mostrar("No se pueden solicitar autorizaciones debido a que no hay usuarios conectados en la Empresa.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Return tieneAutorizacion
            Else
                ' Stops at the first listed entry that equals the Rol of some connected session.
                ' One match is enough to proceed.
                For Each user As String In listaUsuarios
                    If _task.Result.Item2.FirstOrDefault(Function(x)
                                                             Return x.Rol = user
                                                         End Function) IsNot Nothing Then
                        usuariosConectados = True
                        Exit For
                    End If
                Next
                If Not usuariosConectados Then
                    PeldenixMensaje.Mostrar(String.Format("No se puede solicitar la transacción ({0}) debido a que los usuarios conectados no pueden autorizar.", transaccion.NumeroTransaccion), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Return tieneAutorizacion
                End If

                ' The popup receives the full configured UsuariosAutoriza string, not only the
                ' matching entries. Its result is the final answer.
                tieneAutorizacion = PeldenixVentana.Mostrar(New frmPopUpPedirAutorizacion With {.Transaccion = transaccion, .UsuariosDisponibles = transaccion.UsuariosAutoriza}, "Solicitar Autorización", Nothing, 250, 450, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
                Return tieneAutorizacion
            End If
        End If
    End Function

#End Region

#Region "Transaccion requiere usuario vinculado"
    Private Shared Function UsuariosVinculadosTransaccion(transaccion As TransaccionesAutorizacion) As Boolean
        Dim tieneAutorizacion As Boolean = False
        ' Asks only for sessions tied to this transaction number, so no separate matching against
        ' a configured list is needed.
        Dim _task = System.Threading.Tasks.Task.Run(Function()
                                                        Return VelraRo.Seguridad.Seguridad.GetUsuariosConectadosPorTransaccion(transaccion.NumeroTransaccion)
                                                    End Function)
        If _task.Result.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(_task.Result.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            If _task.Result.Item2.Count = 0 Then
                PeldenixMensaje.Mostrar(String.Format("No se puede solicitar la transacción ({0}) debido a que los usuarios conectados no pueden autorizar.", transaccion.NumeroTransaccion), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                ' The popup's user list is built from those sessions rather than from
                ' UsuariosAutoriza.
                Dim listaUsuarios As String = GetUsuarioTexto(_task.Result.Item2)
                tieneAutorizacion = PeldenixVentana.Mostrar(New frmPopUpPedirAutorizacion With {.Transaccion = transaccion, .UsuariosDisponibles = listaUsuarios}, "Solicitar Autorización", Nothing, 250, 450, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
            End If
        End If
        ' Stays False after any error message. It is True only when the popup returned True.
        Return tieneAutorizacion
    End Function


    ''' <summary>Devuelve la Lista de Usuarios en Formato String de la Lista de Sesiones</summary>
    ''' <returns>[String]</returns>
    Private Shared Function GetUsuarioTexto(ByVal listaUsuarios As List(Of SesionxUsuario)) As String
        Dim strUsuarioConectados As String = ""
        For Each se In listaUsuarios
            ' Each user is appended with a trailing comma. Example: users 5 and 9 give "5,9,"
            ' before trimming.
            strUsuarioConectados &= se.Usuario.ToString & ","
        Next
        If Not String.IsNullOrWhiteSpace(strUsuarioConectados) Then
            ' Trim strips commas from both ends, turning "5,9," into "5,9". An empty session list
            ' leaves "" and skips this step.
            strUsuarioConectados = strUsuarioConectados.Trim(","c)
        End If
        Return strUsuarioConectados
    End Function

#End Region

#End Region
End Class
