''' <summary>
''' Answer sheet of Form85's six problems.
''' </summary>
Public Class Form87
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form85
    End Function
End Class
