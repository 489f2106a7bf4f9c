''' <summary>
''' Answer sheet of Form61's six problems.
''' </summary>
Public Class Form63
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form61
    End Function
End Class
