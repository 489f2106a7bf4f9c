''' <summary>
''' Picture menu of set Form101: Form94's pictures opening Form101 and Form105.
''' </summary>
Public Class Form104
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form101
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form105
    End Function
End Class
