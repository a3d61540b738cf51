''' <summary>
''' Translates the numeric movement type codes into execution stages and back, and gives each stage
''' a sign and a display name. EtapaDe and TiposDeEtapa are inverses for every stage except
''' Contracreditos. Transfers always map forward to Creditos, and Contracreditos shares their codes
''' on the way back. SignoDe supplies the sign that reducing or cancelling movements need inside
''' their own stage. EtapaDesdeColumna and NombreDe link stages to column names and labels.
''' </summary>
Public Module EtapaEjecucionHelper

#Region "Códigos de tipo de movimiento"
    ''' <summary>
    ''' Each code here is a movement type; every one except the request and payment-order codes
    ''' feeds exactly one stage.
    ''' </summary>
    Public Const TipoPresupuestoInicial As Short = 1
    Public Const TipoAdicion As Short = 2
    Public Const TipoReduccion As Short = 3
    Public Const TipoTraslado As Short = 4
    Public Const TipoRecaudo As Short = 5
    Public Const TipoDevolucionRecaudo As Short = 6
    Public Const TipoSolicitudCDP As Short = 7
    Public Const TipoCDP As Short = 8
    Public Const TipoReduceCDP As Short = 9
    Public Const TipoAnulaCDP As Short = 10
    Public Const TipoSolicitudRP As Short = 11
    Public Const TipoRP As Short = 12
    Public Const TipoReduceRP As Short = 13
    Public Const TipoObligacion As Short = 14
    Public Const TipoReduceObligacion As Short = 15
    Public Const TipoOrdenDePago As Short = 16
    Public Const TipoPago As Short = 17
    Public Const TipoTrasladoUnidadEjecutora As Short = 18
#End Region

    Public Function EtapaDe(idSysTipo As Short) As EtapaEjecucion
        Select Case idSysTipo
            Case TipoPresupuestoInicial : Return EtapaEjecucion.Inicial
            Case TipoAdicion : Return EtapaEjecucion.Adiciones
            Case TipoReduccion : Return EtapaEjecucion.Reducciones
            ' Both transfer kinds land on Creditos, and nothing here ever yields Contracreditos,
            ' so splitting a transfer into credit and counter-credit has to be decided from other
            ' data.
            Case TipoTraslado, TipoTrasladoUnidadEjecutora : Return EtapaEjecucion.Creditos
            Case TipoRecaudo : Return EtapaEjecucion.Recaudo
            Case TipoDevolucionRecaudo : Return EtapaEjecucion.Devoluciones
            Case TipoCDP, TipoReduceCDP, TipoAnulaCDP : Return EtapaEjecucion.Disponibilidades
            Case TipoRP, TipoReduceRP : Return EtapaEjecucion.Compromisos
            Case TipoObligacion, TipoReduceObligacion : Return EtapaEjecucion.Obligaciones
            Case TipoPago : Return EtapaEjecucion.Pagos
            ' Requests and payment orders are recognised but do not move any stage, the same
            ' result as an unknown code.
            Case TipoSolicitudCDP, TipoSolicitudRP, TipoOrdenDePago
                Return EtapaEjecucion.NoEjecuta
            Case Else
                Return EtapaEjecucion.NoEjecuta
        End Select
    End Function

    Public Function SignoDe(idSysTipo As Short) As Integer
        Select Case idSysTipo
            ' These four reduce or cancel inside their own stage. Reduccion and DevolucionRecaudo
            ' stay at +1 because they have their own columns, and EjecucionPresupuestalReporte
            ' subtracts those columns.
            Case TipoReduceCDP, TipoAnulaCDP, TipoReduceRP, TipoReduceObligacion : Return -1
            Case Else : Return 1
        End Select
    End Function

    Public Function EsTraslado(idSysTipo As Short) As Boolean
        Return idSysTipo = TipoTraslado OrElse idSysTipo = TipoTrasladoUnidadEjecutora
    End Function

    ''' <summary>
    ''' Returns a new list on each call, so callers may modify it. Example: Compromisos gives {12,
    ''' 13}, and EtapaDe maps both back to Compromisos.
    ''' </summary>
    Public Function TiposDeEtapa(etapa As EtapaEjecucion) As List(Of Short)
        Select Case etapa
            Case EtapaEjecucion.Inicial : Return New List(Of Short) From {TipoPresupuestoInicial}
            Case EtapaEjecucion.Adiciones : Return New List(Of Short) From {TipoAdicion}
            Case EtapaEjecucion.Reducciones : Return New List(Of Short) From {TipoReduccion}
            Case EtapaEjecucion.Creditos, EtapaEjecucion.Contracreditos
                Return New List(Of Short) From {TipoTraslado, TipoTrasladoUnidadEjecutora}
            Case EtapaEjecucion.Disponibilidades : Return New List(Of Short) From {TipoCDP, TipoReduceCDP, TipoAnulaCDP}
            Case EtapaEjecucion.Compromisos : Return New List(Of Short) From {TipoRP, TipoReduceRP}
            Case EtapaEjecucion.Obligaciones : Return New List(Of Short) From {TipoObligacion, TipoReduceObligacion}
            Case EtapaEjecucion.Pagos : Return New List(Of Short) From {TipoPago}
            Case EtapaEjecucion.Recaudo : Return New List(Of Short) From {TipoRecaudo}
            Case EtapaEjecucion.Devoluciones : Return New List(Of Short) From {TipoDevolucionRecaudo}
            ' NoEjecuta and any undefined stage give an empty list, so a filter built from it
            ' matches nothing.
            Case Else : Return New List(Of Short)
        End Select
    End Function

    Public Function EtapaDesdeColumna(nombreColumna As String) As EtapaEjecucion
        Dim etapa As EtapaEjecucion
        ' Parsing is case-sensitive and also accepts numeric text, even for a value the enum does
        ' not define. A null or unmatched name falls back to NoEjecuta.
        If [Enum].TryParse(nombreColumna, etapa) Then Return etapa
        Return EtapaEjecucion.NoEjecuta
    End Function

    Public Function NombreDe(etapa As EtapaEjecucion) As String
        Select Case etapa
            Case EtapaEjecucion.Inicial : Return "Apropiación Inicial"
            Case EtapaEjecucion.Adiciones : Return "Adiciones"
            Case EtapaEjecucion.Reducciones : Return "Reducciones"
            Case EtapaEjecucion.Creditos : Return "Créditos"
            Case EtapaEjecucion.Contracreditos : Return "Contracréditos"
            Case EtapaEjecucion.Disponibilidades : Return "Disponibilidades (CDP)"
            Case EtapaEjecucion.Compromisos : Return "Compromisos (RP)"
            Case EtapaEjecucion.Obligaciones : Return "Obligaciones"
            Case EtapaEjecucion.Pagos : Return "Pagos"
            Case EtapaEjecucion.Recaudo : Return "Recaudo"
            Case EtapaEjecucion.Devoluciones : Return "Devoluciones"
            ' NoEjecuta gets an empty label.
            Case Else : Return ""
        End Select
    End Function

End Module
