' Code-behind class with no members beyond the generated window code.
Imports System.Windows.Controls

Public Class frmUnidadesMedida

End Class
