Public Class Form1
    ''' <summary>
    ''' Closing the default instance before showing it disposes the open Form11, so each click shows
    ''' a freshly created one and anything changed in the old one is lost; every button handler
    ''' below repeats this Close-then-Show step.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form11.Close()
        Form11.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Form21.Close()
        Form21.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Form31.Close()
        Form31.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Form41.Close()
        Form41.Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Form51.Close()
        Form51.Show()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Form61.Close()
        Form61.Show()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Form71.Close()
        Form71.Show()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form81.Close()
        Form81.Show()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form91.Close()
        Form91.Show()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form101.Close()
        Form101.Show()
    End Sub

    ''' <summary>
    ''' Button12 and Button11 open forms outside the Form11-to-Form101 series but use the same
    ''' reset-and-show step.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Form5.Close()
        Form5.Show()
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form105.Close()
        Form105.Show()
    End Sub

    ''' <summary>
    ''' Reopens ten forms, Form104 down to Form14 in steps of ten; since each Show activates its
    ''' form, Form14, shown last, ends up as the active window.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Form104.Close()
        Form104.Show()
        Form94.Close()
        Form94.Show()
        Form84.Close()
        Form84.Show()
        Form74.Close()
        Form74.Show()
        Form64.Close()
        Form64.Show()
        Form54.Close()
        Form54.Show()
        Form44.Close()
        Form44.Show()
        Form34.Close()
        Form34.Show()
        Form24.Close()
        Form24.Show()
        Form14.Close()
        Form14.Show()

    End Sub

    ''' <summary>
    ''' Places the main window at the top-left corner of the screen as it loads.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
    End Sub

End Class
