''' <summary>
''' Contract for receivers that are notified with a single TiposEventosObservables event kind.
''' </summary>
Public Interface IObserver
    Sub UpdateFromObservable(tipoEvento As TiposEventosObservables)

End Interface
