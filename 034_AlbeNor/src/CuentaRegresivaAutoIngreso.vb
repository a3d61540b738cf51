Imports System.Windows.Threading

Public Class CuentaRegresivaAutoIngreso
    ' ---------------------------------------------------------------------------
    ' Detalle : Temporizador reutilizable de cuenta regresiva de la ventana de
    '           ingreso automatico. Encapsula el estado y el ritmo de los ticks:
    '           notifica cada valor restante, detecta el agotamiento y la
    '           cancelacion (omision del auto ingreso) sin acoplarse al codigo de
    '           la ventana.
    ' ---------------------------------------------------------------------------
    Private ReadOnly Timer As DispatcherTimer
    Private ReadOnly _AlContar As Action(Of Integer)
    Private ReadOnly _AlTerminar As Action
    Private ReadOnly _AlCancelar As Action
    Private Restantes As Integer

    Public ReadOnly Property Activa As Boolean
        Get
            Return Timer.IsEnabled
        End Get
    End Property

    ' Parametros:
    '   segundos  : duracion de la espera configurada
    '   alContar  : recibe el valor actual en cada tick (y al iniciar)
    '   alTerminar: se ejecuta cuando la espera se cumple por completo
    '   alCancelar: se ejecuta cuando la persona decide omitir el auto ingreso
    Public Sub New(segundos As Integer, alContar As Action(Of Integer), alTerminar As Action, alCancelar As Action)
        Restantes = segundos
        Me._AlContar = alContar
        Me._AlTerminar = alTerminar
        Me._AlCancelar = alCancelar
        Me.Timer = New DispatcherTimer() With {.Interval = TimeSpan.FromSeconds(1)}
        AddHandler Timer.Tick, AddressOf Tick
    End Sub

    ' Dispara el primer tick y arranca el temporizador
    Public Sub Iniciar()
        _AlContar?.Invoke(Restantes)
        Timer.Start()
    End Sub

    ' Detiene la espera y registra la omision del auto ingreso
    Public Sub Cancelar()
        If Timer.IsEnabled Then
            Timer.Stop()
            AutoIngreso.Omitir()
            _AlCancelar?.Invoke()
        End If
    End Sub

    ' Detiene el temporizador sin reportar resultado (cierre silencioso)
    Public Sub Detener()
        Timer.Stop()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        Restantes -= 1
        If Restantes > 0 Then
            _AlContar?.Invoke(Restantes)
        Else
            Timer.Stop()
            _AlTerminar?.Invoke()
        End If
    End Sub

End Class
