' Defines a control class whose constructor runs base construction, then InitializeComponent.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlTypes

<System.Drawing.ToolboxBitmap(GetType(SySTextBox), "sys_TextBox")> _
Public Class MarcaAgua

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
 
End Class
