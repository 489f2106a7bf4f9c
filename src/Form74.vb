''' <summary>
''' Picture menu of set Form71: Form94's pictures opening Form71 and Form75.
''' </summary>
Public Class Form74
    Inherits Form94
    Protected Overrides Function monForm() As Object
        Return Form71
    End Function
    Protected Overrides Function sentakuForm() As Object
        Return Form75
    End Function
End Class
