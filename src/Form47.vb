''' <summary>
''' Answer sheet of Form45's six problems.
''' </summary>
Public Class Form47
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form45
    End Function
End Class
