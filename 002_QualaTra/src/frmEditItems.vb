''' <summary>
''' Dialog of the RadioButtonGroup's Edit Items verb: OK or Cancel.
''' </summary>
Public Class frmEditItems

End Class
