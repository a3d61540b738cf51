Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Timers
Imports System.Windows
Imports System.Windows.Media.Media3D
Imports System.Windows.Controls
Imports System.Windows.Threading
Imports VelraRo
Imports VelraRo.Observable

Public Module LiberadorFormularios

    ' ============================================================
    '  Espacios de nombre AJENOS al proyecto.
    '  Cualquier tipo cuyo Namespace empiece con uno de estos
    '  prefijos se considera externo e INTOCADO (no se itera
    '  ni se desecha). El resto se considera de SAMIT.
    ' ============================================================
    Private ReadOnly EspaciosDeNombreAjenos As String() = {
        "System", "Microsoft", "DevExpress", "MaterialDesign",
        "Xceed", "LiveCharts"
    }

    Private ReadOnly FlagsCampos As BindingFlags =
        BindingFlags.DeclaredOnly Or BindingFlags.Instance Or
        BindingFlags.Public Or BindingFlags.NonPublic

    ' ------------------------------------------------------------
    '  Punto de entrada unico: libera formularios modales y
    '  cerrados. Recorre el arbol de objetos del contenido
    '  (llamar DESPUES del Close(), estando ya destruidos los
    '  handles) y libera solo los objetos de SAMIT. Seguro de
    '  invocar varias veces o sobre contenidos ya liberados.
    ' ------------------------------------------------------------
    Public Sub Liberar(contenido As Object)
        If contenido Is Nothing Then Exit Sub

        Dim elementos As List(Of Object) = RecorrerArbol(contenido)

        ' Paso 1: fase NO destructiva. Temporizadores y
        ' desconexion de observadores antes de cualquier Dispose,
        ' para no activar handlers sobre objetos ya eliminados.
        For Each elemento As Object In elementos
            DesconectarObservador(elemento)
            DetenerTemporizadores(elemento)
        Next

        ' Paso 2: desecho de lo de SAMIT no alcanzado. Los tipos
        ' ajenos al proyecto quedan intocados. El dueno real del
        ' control (ej. CheckEdit de DevExpress) hace el suyo.
        For Each elemento As Object In elementos
            If Not ReferenceEquals(elemento, contenido) AndAlso
               EsTipoPropio(elemento.[GetType]()) Then
                Desechar(elemento)
            End If
        Next

        ' Paso 3: el contenedor principal y sus recursos no
        ' alcanzados por el recorrido.
        Desechar(contenido)
    End Sub

    ' ============================================================
    '  Recorrido del arbol de objetos: expande el arbol visual y
    '  logico sin recursion.
    ' ============================================================
    Private Function RecorrerArbol(raiz As Object) As List(Of Object)
        Dim resultado As New List(Of Object)
        Dim visitados As New HashSet(Of Object)(New ComparadorReferencia())
        Dim pila As New Queue(Of Object)()

        pila.Enqueue(raiz)

        While pila.Count > 0
            Dim actual As Object = pila.Dequeue()
            If actual Is Nothing Then Continue While
            If Not visitados.Add(actual) Then Continue While

            resultado.Add(actual)

            For Each hijo As Object In ObtenerHijos(actual)
                pila.Enqueue(hijo)
            Next
        End While

        Return resultado
    End Function

    Private Function ObtenerHijos(elemento As Object) As List(Of Object)
        Dim hijos As New List(Of Object)
        Dim dep As DependencyObject = TryCast(elemento, DependencyObject)
        If dep Is Nothing Then Return hijos

        Try
            ' Arbol visual (incluye la plantilla interna de los
            ' controles, donde vive el handler típico de cierre)
            If TypeOf dep Is System.Windows.Media.Visual OrElse
               TypeOf dep Is Visual3D Then
                For i As Integer = 0 To Media.VisualTreeHelper.GetChildrenCount(dep) - 1
                    hijos.Add(Media.VisualTreeHelper.GetChild(dep, i))
                Next
            End If

            ' Arbol logico
            For Each hijo As Object In System.Windows.LogicalTreeHelper.GetChildren(dep)
                hijos.Add(hijo)
            Next

            ' Contenido de ventanas / UserControls / Tabs. No todas
            ' las ContentPresenter de plantilla exponen Content
            ' publico, por lo que se trata como ContentControl.
            Dim cc As ContentControl = TryCast(elemento, ContentControl)
            If cc IsNot Nothing Then hijos.Add(cc.Content)
        Catch
            ' Un objeto parcialmente construido puede fallar al
            ' expandirse: su propia puesta a nothing ya lo libera.
        End Try

        Return hijos
    End Function

    ' ============================================================
    '  Pasos eficaces contra la persistencia: desconexion de
    '  observadores y detencion de temporizadores.
    ' ============================================================

    ' Un return tardio al bus no puede reactivar controles ya
    ' eliminados: el objeto queda fuera del arbol de SAMIT
    Private Sub DesconectarObservador(elemento As Object)
        Dim observador As VelraRo.IObserver = TryCast(elemento, VelraRo.IObserver)
        If observador IsNot Nothing Then
            Try
                Detach(observador)
            Catch
            End Try
        End If
    End Sub

    ' Detiene los temporizadores hallados no solo como campos
    ' directos, sino tambien heredados de las clases base propias
    Private Sub DetenerTemporizadores(elemento As Object)
        Dim tipo As Type = elemento.[GetType]()
        While EsTipoPropio(tipo)
            For Each campo As FieldInfo In tipo.GetFields(FlagsCampos)
                Dim valor As Object = Nothing
                Try
                    valor = campo.GetValue(elemento)
                Catch
                End Try

                If valor IsNot Nothing Then DetenerRecurso(valor)
            Next

            tipo = tipo.BaseType
        End While
    End Sub

    ' Detiene recursos de hilo/temporizador hallados como campo.
    ' No altera el estado de los recursos ajenos.
    Private Sub DetenerRecurso(valor As Object)
        Try
            Dim dt As DispatcherTimer = TryCast(valor, DispatcherTimer)
            If dt IsNot Nothing Then
                dt.Stop()
                Return
            End If

            Dim st As Timers.Timer = TryCast(valor, Timers.Timer)
            If st IsNot Nothing Then
                st.Stop()
                st.Dispose()
                Return
            End If

            Dim tt As System.Threading.Timer = TryCast(valor, System.Threading.Timer)
            If tt IsNot Nothing Then
                tt.Dispose()
                Return
            End If

            Dim cts As CancellationTokenSource = TryCast(valor, CancellationTokenSource)
            If cts IsNot Nothing Then
                If Not cts.IsCancellationRequested Then cts.Cancel()
                cts.Dispose()
            End If
        Catch
        End Try
    End Sub

    ' ============================================================
    '  Acciones sobre el objeto.
    ' ============================================================

    ' Desecho robusto: desecha tambien donde no soportan implicit
    ' dispose, evitando las variables no-Disposable del arbol.
    Private Sub Desechar(elemento As Object)
        Dim disp As IDisposable = TryCast(elemento, IDisposable)
        If disp IsNot Nothing Then
            Try
                disp.Dispose()
            Catch
            End Try
        End If
    End Sub

    ' Determina si un tipo es de SAMIT. Los que pertenecen a
    ' espacios de nombre ajenos quedan excluidos (y no se
    ' exploran).
    Private Function EsTipoPropio(tipo As Type) As Boolean
        If tipo Is Nothing Then Return False

        Dim espacio As String = If(tipo.Namespace, String.Empty)
        For Each ajeno As String In EspaciosDeNombreAjenos
            If espacio = ajeno OrElse espacio.StartsWith(ajeno & ".") Then
                Return False
            End If
        Next

        Return True
    End Function

    ' Comparador por referencia para no repetir nodos ni
    ' entrar en ciclos al recorrer el arbol.
    Private Class ComparadorReferencia
        Implements IEqualityComparer(Of Object)

        Public Function Equals(x As Object, y As Object) As Boolean _
            Implements IEqualityComparer(Of Object).Equals
            Return ReferenceEquals(x, y)
        End Function

        Public Function GetHashCode(obj As Object) As Integer _
            Implements IEqualityComparer(Of Object).GetHashCode
            Return RuntimeHelpers.GetHashCode(obj)
        End Function
    End Class
End Module
