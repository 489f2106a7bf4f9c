Public Class Form94
    ''' <summary>
    ''' The set window that the first six pictures open; the other sets' menus inherit this form
    ''' and return their own.
    ''' </summary>
    Protected Overridable Function monForm() As Object
        Return Form91
    End Function

    ''' <summary>
    ''' The selection window that the seventh picture opens.
    ''' </summary>
    Protected Overridable Function sentakuForm() As Object
        Return Form95
    End Function

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Closing disposes the default set window, so the next reference creates a new form
        ' rather than reusing the old one.
        monForm().Close()
        monForm().Show()
        ' Called after Show, so the new form's Load has already run before the pattern is set.
        Call monForm().mon1()

    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        monForm().Close()
        monForm().Show()
        Call monForm().mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        monForm().Close()
        monForm().Show()
        Call monForm().mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        monForm().Close()
        monForm().Show()
        Call monForm().mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        monForm().Close()
        monForm().Show()
        Call monForm().mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        monForm().Close()
        monForm().Show()
        Call monForm().mon6()
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        ' The same close-then-show step gives a new Form95 on each click.
        sentakuForm().Close()
        sentakuForm().Show()

    End Sub
End Class
