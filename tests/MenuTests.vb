<Collection("windows")>
Public Class MenuTests
    ''' <summary>
    ''' Job 5: Form1's 問題表示 opens the ten picture menus; in each, a picture opens the set window
    ''' with that type made, and the seventh opens the set's selection window. The menus take the
    ''' six types in turn, so every picture's handler is clicked.
    ''' </summary>
    <Fact>
    Public Sub EveryMenuOpensItsSetWithThePictureTypeAndItsSelectionWindow()
        Ui(Sub()
               Dim menu = Mado("Form1")
               menu.Show()
               Oshi(menu, "Button13")
               For n = 1 To 10
                   Dim m = Mado("Form" & n & "4")
                   Assert.True(m.Visible)
                   Dim k = (n - 1) Mod 6 + 1
                   Hakka(Ko(m, "PictureBox" & k), "OnClick", EventArgs.Empty)
                   Dim f = Mado(Set1(n))
                   Assert.True(f.Visible)
                   Assert.Equal(k, f.monnum)
                   Assert.NotEqual("", f.monkotas(6))
                   Hakka(Ko(m, "PictureBox7"), "OnClick", EventArgs.Empty)
                   Assert.True(Mado("Form" & n & "5").Visible)
               Next
           End Sub)
    End Sub
End Class
