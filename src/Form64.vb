''' <summary>
''' Picture menu of set Form61: Form94's pictures opening Form61 and Form65.
''' </summary>
Public Class Form64
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form61
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form65
    End Function
End Class
