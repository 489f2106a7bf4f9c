<Collection("windows")>
Public Class InsatsuTests
    ''' <summary>
    ''' Job 4: 同6題印刷 asks for a type first; after 問題1 it opens the set's problem sheet with the
    ''' set window's six figures and no answers, and its answer sheet with the answers. Closing the
    ''' set window closes both.
    ''' </summary>
    <Fact>
    Public Sub EverySetPrintsItsSixProblemsOnAProblemAndAnAnswerSheet()
        Ui(Sub()
            For n = 1 To 10
                Dim f = Mado(Set1(n))
                f.Show()
                Assert.Equal({Set1(n), "問題が選ばれていません。"}, {Set1(n)}.Concat(Kotaeru(Sub() Oshi(f, "Button8"))))
                Assert.False(Mado("Form" & n & "2").Visible)
                Oshi(f, "Button1")
                Oshi(f, "Button8")
                Dim mondai As Form = Mado("Form" & n & "2"), kotae As Form = Mado("Form" & n & "3")
                SheetsHoldTheSixProblems(f, mondai, kotae)
                f.Close()
                Assert.True(mondai.IsDisposed And kotae.IsDisposed, Set1(n))
            Next
        End Sub)
    End Sub

    ''' <summary>
    ''' Each cell of the problem sheet holds the source's figure as it is, and the answer sheet's
    ''' label lines hold more than the problem sheet's: the answers.
    ''' </summary>
    Friend Shared Sub SheetsHoldTheSixProblems(src As Object, mondai As Form, kotae As Form)
        Assert.True(mondai.Visible And kotae.Visible)
        Dim page As Bitmap = Ko(mondai, "PictureBox1").Image
        Dim answers As Bitmap = Ko(kotae, "PictureBox1").Image
        For k = 1 To 6
            Dim x = 650 * ((k - 1) Mod 2), y = 645 * ((k - 1) \ 2)
            Dim figure = Kuro(CallByName(src, "kotacan" & k, CallType.Get), New Rectangle(0, 100, 600, 440))
            Assert.True(figure > 0)
            Assert.Equal(figure, Kuro(page, New Rectangle(x, y + 100, 600, 440)))
            Dim labels As New Rectangle(x + 50, y + 560, 550, 45)
            Assert.True(Kuro(answers, labels) > Kuro(page, labels), "answer " & k)
        Next
    End Sub

    ''' <summary>
    ''' Job 9: 印刷 on each kind of sheet window goes through the print dialog and page setup and
    ''' sends one page to the printer (CUPS-PDF writes it to ~/PDF).
    ''' </summary>
    <Fact>
    Public Sub PrintButtonsSendOnePageToThePrinter()
        Ui(Sub()
            Dim f = Mado("Form11")
            f.Show()
            Oshi(f, "Button1")
            Oshi(f, "Button8")
            Dim f5 = Mado("Form5")
            f5.Show()
            Oshi(f5, "Button1")
            Dim pdfs = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
            For Each sheet In {"Form13", "Form6", "Form7"}
                Dim before = If(IO.Directory.Exists(pdfs), IO.Directory.GetFiles(pdfs).Length, 0)
                Dim seen = Kotaeru(Sub() Oshi(Mado(sheet), "Button1"))
                Assert.Equal(2, seen.Count)
                Dim until = Now.AddSeconds(60)
                While Now < until AndAlso (Not IO.Directory.Exists(pdfs) OrElse IO.Directory.GetFiles(pdfs).Length = before)
                    Threading.Thread.Sleep(500)
                End While
                Assert.Equal(before + 1, IO.Directory.GetFiles(pdfs).Length)
                ' Mono leaves the page's Graphics to the finalizer; finalized later, it crashes.
                GC.Collect()
                GC.WaitForPendingFinalizers()
            Next
        End Sub)
    End Sub
End Class
