<Collection("windows")>
Public Class MondaiTests
    ''' <summary>
    ''' Jobs 2 and 3: on every set window, 問題1 … 問題6 make six problems of that type with six
    ''' different answers and a preview, and 答え draws the answer.
    ''' </summary>
    <Fact>
    Public Sub EachSetMakesSixDifferentProblemsOfEveryTypeAndShowsTheAnswer()
        Ui(Sub()
            For n = 1 To 10
                Dim f = Mado(Set1(n))
                f.Show()
                For b = 1 To 6
                    Oshi(f, "Button" & b)
                    Assert.Equal(b, f.monnum)
                    Dim kotae = Enumerable.Range(1, 6).Select(Function(k) CStr(f.monkotas(k))).ToList()
                    Assert.DoesNotContain("", kotae)
                    Assert.Equal(6, kotae.Distinct().Count())
                    Dim mae = Kuro(Ko(f, "PictureBox3").Image, New Rectangle(0, 0, 300, 200))
                    Oshi(f, "Button7")
                    Assert.True(Kuro(Ko(f, "PictureBox3").Image, New Rectangle(0, 0, 300, 200)) > mae, Set1(n) & " 答え " & b)
                Next
                Assert.True(Kuro(Ko(f, "PictureBox1").Image, New Rectangle(0, 0, 600, 600)) > 0)
                f.Close()
            Next
        End Sub)
    End Sub

    ''' <summary>
    ''' Set A's type 2 ends even when its first draws, kaku(1) = 300 and kaku(2) = 239 from seed
    ''' 4472, leave no room for kaku(3).
    ''' </summary>
    <Fact>
    Public Sub SetAType2EndsWhenItsFirstPointsAreClose()
        Ui(Sub()
            Dim f = Mado("Form11")
            f.Show()
            GetType(円周角印刷.Form11).GetField("rnd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, New Random(4472))
            Oshi(f, "Button2")
            Assert.Equal(2, f.monnum)
        End Sub)
    End Sub

    ''' <summary>
    ''' Job 10: a click on the preview asks, and Yes puts the picture on the clipboard, as X sees it.
    ''' </summary>
    <Fact>
    Public Sub ClickOnPreviewCopiesItAfterYes()
        Ui(Sub()
            Dim f = Mado("Form21")
            f.Show()
            Oshi(f, "Button2")
            Clipboard.SetText("x")
            Assert.DoesNotContain("PIXMAP", ClipboardTargets())
            Dim seen = Kotaeru(Sub() Hakka(Ko(f, "PictureBox1"), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
            Assert.Equal({"クリックボードにコピーしますか？", "クリックボードにコピーしました。"}, seen)
            Assert.Contains("PIXMAP", ClipboardTargets())
        End Sub)
    End Sub

    ''' <summary>
    ''' The clipboard's formats as another X client (xclip) reads them; the window keeps answering
    ''' the selection request meanwhile.
    ''' </summary>
    Private Function ClipboardTargets() As String
        Dim p = Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -t TARGETS -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim t = p.StandardOutput.ReadToEndAsync()
        While Not p.HasExited
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return t.Result
    End Function
End Class
