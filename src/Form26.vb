''' <summary>
''' Problem sheet of Form25's six problems.
''' </summary>
Public Class Form26
    Inherits Form12
    Protected Overrides Function moto() As Form
        Return Form25
    End Function
End Class
