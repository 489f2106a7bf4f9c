''' <summary>
''' Picture menu of set Form31: Form94's pictures opening Form31 and Form35.
''' </summary>
Public Class Form34
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form31
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form35
    End Function
End Class
