''' <summary>
''' Export dialog of ExportarDocumento, which fills it from its settings and receives the choices.
''' </summary>
Public Class frmExportar

End Class
