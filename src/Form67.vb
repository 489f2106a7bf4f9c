''' <summary>
''' Answer sheet of Form65's six problems.
''' </summary>
Public Class Form67
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form65
    End Function
End Class
