''' <summary>
''' Answer sheet of Form105's six problems.
''' </summary>
Public Class Form107
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form105
    End Function
End Class
