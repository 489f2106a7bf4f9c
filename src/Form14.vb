''' <summary>
''' Picture menu of set Form11: Form94's pictures opening Form11 and Form15.
''' </summary>
Public Class Form14
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form11
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form15
    End Function
End Class
