' Keeps each company's shortcut entries in one JSON file beside the application, shared by all
' companies. Leer and LeerEmpresa read leniently and give an empty list on any error. Guardar and
' Restablecer read through LeerParaEscribir, so an unreadable file makes them return False rather
' than overwrite it with only part of the entries. Every write replaces the whole file.
' EsMismoMenu matches a menu against a stored entry.
Imports System.IO
Imports Newtonsoft.Json

Public Class AccesosDirectosUsuario

    ''' <summary>
    ''' Applied both when saving, to the incoming menus, and when reading, to one company's entries.
    ''' </summary>
    Public Const MaximoAccesos As Integer = 11

    Private Shared ReadOnly Archivo As String =
        Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccesosDirectos.json")

    Public Shared Function Leer() As List(Of AccesoDirectoUsuario)
        Try
            If File.Exists(Archivo) Then
                Dim lista = JsonConvert.DeserializeObject(Of List(Of AccesoDirectoUsuario))(
                    File.ReadAllText(Archivo))
                ' A file holding JSON null deserializes to Nothing and ends in the empty list
                ' below, as does any read or parse error caught here.
                If lista IsNot Nothing Then Return lista
            End If
        Catch ex As Exception

        End Try

        Return New List(Of AccesoDirectoUsuario)()
    End Function

    ''' <summary>
    ''' Same as Leer, but read or parse errors are thrown to the caller.
    ''' </summary>
    Private Shared Function LeerParaEscribir() As List(Of AccesoDirectoUsuario)
        If File.Exists(Archivo) Then
            Dim lista = JsonConvert.DeserializeObject(Of List(Of AccesoDirectoUsuario))(
                File.ReadAllText(Archivo))
            If lista IsNot Nothing Then Return lista
        End If

        Return New List(Of AccesoDirectoUsuario)()
    End Function

    Public Shared Function LeerEmpresa(
        codigoEmpresa As Integer) As List(Of AccesoDirectoUsuario)

        ' Orden sets the order. For a company with stored Orden values 0 to 10, the result comes
        ' back in that order whatever their position in the file.
        Return Leer().
            Where(Function(a) a.CodigoEmpresa = codigoEmpresa).
            OrderBy(Function(a) a.Orden).
            Take(MaximoAccesos).
            ToList()
    End Function

    Public Shared Function Guardar(
        codigoEmpresa As Integer,
        menus As List(Of PeldenixMenu)) As Boolean
        Try
            ' Entries of other companies are kept, and this company's entries are replaced as a
            ' whole.
            Dim actuales = LeerParaEscribir().
                Where(Function(a) a.CodigoEmpresa <> codigoEmpresa).
                ToList()

            Dim propios As New List(Of AccesoDirectoUsuario)()
            Dim orden = 0

            ' Orden restarts at 0 on each save, so it is the position in menus. With 13 menus,
            ' only the first 11 are kept, with Orden 0 to 10.
            For Each menu In menus.Take(MaximoAccesos)
                propios.Add(New AccesoDirectoUsuario() With {
                    .CodigoEmpresa = codigoEmpresa,
                    .Formulario = menu.Formulario,
                    .Parametro = menu.Parametro,
                    .NombreModulo = If(menu.Modulo Is Nothing, Nothing, menu.Modulo.Nombre),
                    .Titulo = menu.Titulo,
                    .Orden = orden
                })

                orden += 1
            Next

            Escribir(actuales.Concat(propios).ToList())
            Return True
        Catch ex As Exception
            ' If the failure happens while reading, nothing is written.
            Return False
        End Try
    End Function

    Public Shared Function Restablecer(codigoEmpresa As Integer) As Boolean
        Try
            Escribir(LeerParaEscribir().Where(Function(a) a.CodigoEmpresa <> codigoEmpresa).ToList())
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Sub Escribir(accesos As List(Of AccesoDirectoUsuario))
        ' An empty list deletes the file instead of writing an empty array, and Leer then returns
        ' an empty list because the file is gone.
        If accesos.Count = 0 Then
            If File.Exists(Archivo) Then File.Delete(Archivo)
            Return
        End If

        File.WriteAllText(
            Archivo,
            JsonConvert.SerializeObject(accesos, Formatting.Indented))
    End Sub

    Public Shared Function EsMismoMenu(
        menu As PeldenixMenu,
        acceso As AccesoDirectoUsuario) As Boolean
        If menu Is Nothing OrElse acceso Is Nothing Then Return False

        ' A Nothing Parametro counts as empty, so Nothing and "" match. Case is ignored. Company,
        ' title and module are not compared.
        Return String.Equals(menu.Formulario, acceso.Formulario, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(If(menu.Parametro, String.Empty), If(acceso.Parametro, String.Empty), StringComparison.OrdinalIgnoreCase)
    End Function

End Class
