' Declares an empty form class that has no members or behavior of its own.
Imports VelraRo
Imports TordeVan
Imports AlbeNor


Public Class frmCatalogoElementos

End Class
