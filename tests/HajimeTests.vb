<Collection("windows")>
Public Class HajimeTests
    ''' <summary>
    ''' Job 1: the program's start makes Form1 its main form, Form1 opens at the top-left of the
    ''' screen, and its buttons open the windows that they name.
    ''' </summary>
    <Fact>
    Public Sub StartOpensMenuAtTopLeftAndItsButtonsOpenTheirWindows()
        Ui(Sub()
            Dim app As New 円周角印刷.My.MyApplication()
            Dim baseType = GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase)
            Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            baseType.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
            Assert.Same(Mado("Form1"), baseType.GetProperty("MainForm", flags).GetValue(app))
            Dim menu As Form = Mado("Form1")
            menu.Left = 200
            menu.Show()
            Assert.Equal(New Point(0, 0), menu.Location)
            For Each pair In {({"Button1", "Form11"}), ({"Button10", "Form101"}), ({"Button11", "Form105"}), ({"Button12", "Form5"})}
                Oshi(menu, pair(0))
                Assert.True(Mado(pair(1)).Visible, pair(1))
            Next
        End Sub)
    End Sub
End Class
