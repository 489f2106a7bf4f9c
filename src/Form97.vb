''' <summary>
''' Answer sheet of Form95's six problems.
''' </summary>
Public Class Form97
    Inherits Form13
    Protected Overrides Function moto() As Form
        Return Form95
    End Function
End Class
