''' <summary>
''' Picture menu of set Form81: Form94's pictures opening Form81 and Form85.
''' </summary>
Public Class Form84
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form81
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form85
    End Function
End Class
