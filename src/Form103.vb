''' <summary>
''' Answer sheet of Form101's six problems.
''' </summary>
Public Class Form103
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form101
    End Function
End Class
