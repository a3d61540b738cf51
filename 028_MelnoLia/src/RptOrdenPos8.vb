' Declares an empty public class; neither imported namespace is used yet.
Imports VelraRo.Utilities
Imports ZalvaBex

Public Class RptOrdenPos8

End Class
