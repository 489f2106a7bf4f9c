''' <summary>
''' Picture menu of set Form51: Form94's pictures opening Form51 and Form55.
''' </summary>
Public Class Form54
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form51
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form55
    End Function
End Class
