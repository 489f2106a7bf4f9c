Public Class Form94
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Closing disposes the default Form91 instance, so the next reference creates a new form
        ' rather than reusing the old one.
        Form91.Close()
        Form91.Show()
        ' Called after Show, so the new form's Load has already run before the pattern is set.
        Call Form91.mon1()

    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Form91.Close()
        Form91.Show()
        Call Form91.mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Form91.Close()
        Form91.Show()
        Call Form91.mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Form91.Close()
        Form91.Show()
        Call Form91.mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        Form91.Close()
        Form91.Show()
        Call Form91.mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        Form91.Close()
        Form91.Show()
        Call Form91.mon6()
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        ' The same close-then-show step gives a new Form95 on each click.
        Form95.Close()
        Form95.Show()

    End Sub
End Class
