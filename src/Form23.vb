''' <summary>
''' Answer sheet of Form21's six problems.
''' </summary>
Public Class Form23
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form21
    End Function
End Class
