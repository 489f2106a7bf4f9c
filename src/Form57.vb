''' <summary>
''' Answer sheet of Form55's six problems.
''' </summary>
Public Class Form57
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form55
    End Function
End Class
