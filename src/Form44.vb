''' <summary>
''' Picture menu of set Form41: Form94's pictures opening Form41 and Form45.
''' </summary>
Public Class Form44
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form41
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form45
    End Function
End Class
