''' <summary>
''' Answer sheet of Form15's six problems.
''' </summary>
Public Class Form17
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form15
    End Function
End Class
