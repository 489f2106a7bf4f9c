''' <summary>
''' Answer sheet of Form71's six problems.
''' </summary>
Public Class Form73
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form71
    End Function
End Class
