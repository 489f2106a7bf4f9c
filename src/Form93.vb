''' <summary>
''' Answer sheet of Form91's six problems.
''' </summary>
Public Class Form93
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form91
    End Function
End Class
