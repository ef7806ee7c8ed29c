''' <summary>
''' A plain TextBox subclass that adds no members or behaviour of its own.
''' </summary>
Public Class SySTextBox
    Inherits System.Windows.Forms.TextBox
End Class
