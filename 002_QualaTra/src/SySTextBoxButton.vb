''' <summary>
''' Also a plain TextBox subclass with no members or behaviour of its own.
''' </summary>
Public Class SySTextBoxButton
    Inherits System.Windows.Forms.TextBox
End Class
