''' <summary>
''' Picture menu of set Form21: Form94's pictures opening Form21 and Form25.
''' </summary>
Public Class Form24
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form21
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form25
    End Function
End Class
