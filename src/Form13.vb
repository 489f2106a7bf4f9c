''' <summary>
''' Answer sheet of Form11's six problems: Form12's page with each label followed by its answer.
''' </summary>
Public Class Form13
    Inherits Form12
    Protected Overrides Function kaitou(k As Integer, n As Integer) As String
        Return mondai(k + 10 * n) & " " & monkotas(k + 10 * (n - 1))
    End Function
End Class
