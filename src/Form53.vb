''' <summary>
''' Answer sheet of Form51's six problems.
''' </summary>
Public Class Form53
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form51
    End Function
End Class
