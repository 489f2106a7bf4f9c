''' <summary>
''' Answer sheet of Form25's six problems.
''' </summary>
Public Class Form27
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form25
    End Function
End Class
