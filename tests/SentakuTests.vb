<Collection("windows")>
Public Class SentakuTests
    ''' <summary>
    ''' The selection windows: Form15 … Form105 for sets A … J, then Form5 with twelve problems.
    ''' </summary>
    Private Shared Function Sentaku(n As Integer) As String
        Return "Form" & n & "5"
    End Function

    Private Shared Sub Kaku(f As Object, codes As IEnumerable(Of String))
        Dim i = 0
        For Each code In codes
            i += 1
            Ko(f, "ComboBox" & i).Text = code
        Next
    End Sub

    Private Shared Function Yomu(f As Object, count As Integer) As String()
        Return Enumerable.Range(1, count).Select(Function(i) CStr(Ko(f, "ComboBox" & i).Text)).ToArray()
    End Function

    ''' <summary>
    ''' Job 6: each selection window copies one code to all six boxes, refuses a code that is not in
    ''' its list, and prints six problems chosen from set A and its own set on its problem and
    ''' answer sheets, all with different answers. A code typed in lower case
    ''' counts as its list item.
    ''' </summary>
    <Fact>
    Public Sub EverySelectionWindowPrintsSixChosenProblems()
        Ui(Sub()
               For n = 1 To 10
                   Dim f = Mado(Sentaku(n))
                   f.Show()
                   Dim own = ChrW(64 + n) & "4"
                   Ko(f, "ComboBox31").Text = own
                   Oshi(f, "Button2")
                   Assert.Equal(Enumerable.Repeat(own, 6), Yomu(f, 6))
                   Dim wrong = n Mod 6 + 1
                   Ko(f, "ComboBox" & wrong).Text = "K1"
                   Dim seen = Kotaeru(Sub() Oshi(f, "Button1"))
                   Assert.StartsWith("(" & wrong & ")の入力値がありません。", seen.Single())
                   Assert.False(Mado("Form" & n & "6").Visible)
                   Kaku(f, {"A1", "A2", "A3"})
                   Ko(f, "ComboBox" & wrong).Text = If(wrong > 3, own, "A" & wrong)
                   Utsu(Ko(f, "ComboBox1"), "a1")
                   Oshi(f, "Button1")
                   Dim kotae = Enumerable.Range(1, 6).Select(Function(k) CStr(f.monkotas(k))).ToList()
                   Assert.DoesNotContain("", kotae)
                   Assert.Equal(6, kotae.Distinct().Count())
                   InsatsuTests.SheetsHoldTheSixProblems(f, Mado("Form" & n & "6"), Mado("Form" & n & "7"))
               Next
           End Sub)
    End Sub

    ''' <summary>
    ''' The question line of the first problem on a sheet is darker in 太字 than in 細字.
    ''' </summary>
    Private Shared Sub FutojiIsBolder(source As Object, sheets As String(), band As Rectangle())
        Dim counts As New List(Of Integer())
        For Each radio In {"RadioButton1", "RadioButton2"}
            Ko(source, radio).Checked = True
            Oshi(source, "Button1")
            counts.Add(Enumerable.Range(0, sheets.Length).Select(Function(i) Kuro(Ko(Mado(sheets(i)), "PictureBox1").Image, band(i))).ToArray())
        Next
        For i = 0 To sheets.Length - 1
            Assert.True(counts(0)(i) > counts(1)(i), sheets(i))
        Next
    End Sub

    ''' <summary>
    ''' 太字/細字 on a selection window sets both of its sheets.
    ''' </summary>
    <Fact>
    Public Sub FutojiAndHosojiSetBothSheets()
        Ui(Sub()
               Dim f15 = Mado("Form15")
               f15.Show()
               FutojiIsBolder(f15, {"Form16", "Form17"}, {New Rectangle(0, 0, 600, 50), New Rectangle(0, 0, 600, 50)})
               Dim f5 = Mado("Form5")
               f5.Show()
               FutojiIsBolder(f5, {"Form6", "Form7"}, {New Rectangle(0, 0, 1300, 30), New Rectangle(0, 0, 610, 14)})
           End Sub)
    End Sub

    ''' <summary>
    ''' Job 7: Form5's 問題選択 buttons fill their rows, a code not in the list is refused, and
    ''' 印刷実行 makes twelve problems with different answers, a lower-case code among them, and opens
    ''' Form6 and Form7.
    ''' </summary>
    <Fact>
    Public Sub TwelveProblemSelectionFillsRowsAndPrints()
        Ui(Sub()
               Dim f = Mado("Form5")
               f.Show()
               For Each row In {({"Button6", "ComboBox31", "1"}), ({"Button3", "ComboBox32", "4"}), ({"Button4", "ComboBox33", "7"}), ({"Button5", "ComboBox34", "10"}), ({"Button2", "ComboBox35", "1"})}
                   Kaku(f, Enumerable.Repeat("", 12))
                   Ko(f, row(1)).Text = "C2"
                   Oshi(f, row(0))
                   Dim first = CInt(row(2)), count = If(row(0) = "Button2", 12, 3)
                   Assert.Equal(Enumerable.Range(1, 12).Select(Function(i) If(i >= first And i < first + count, "C2", "")), Yomu(f, 12))
               Next
               Dim codes = {"A1", "B2", "C3", "D4", "E5", "F6", "G1", "H2", "I3", "J4", "J5", "Z9"}
               Kaku(f, codes)
               Assert.StartsWith("(12)の入力値がありません。", Kotaeru(Sub() Oshi(f, "Button1")).Single())
               Assert.False(Mado("Form6").Visible)
               Ko(f, "ComboBox12").Text = "J6"
               Utsu(Ko(f, "ComboBox2"), "b2")
               Oshi(f, "Button1")
               Dim kotae = Enumerable.Range(1, 12).Select(Function(k) CStr(f.monkotas(k))).ToList()
               Assert.DoesNotContain("", kotae)
               Assert.Equal(12, kotae.Distinct().Count())
               Assert.True(Mado("Form6").Visible And Mado("Form7").Visible)
           End Sub)
    End Sub

    ''' <summary>
    ''' Job 8: on every selection window, a mouse-over makes the window's folder (with a message)
    ''' and lists its files, 保存 refuses an empty name and writes the six codes, and 呼込 reads them
    ''' back into the boxes.
    ''' </summary>
    <Fact>
    Public Sub EverySelectionWindowSavesAndLoadsItsCodes()
        Ui(Sub()
               Dim here = Environment.CurrentDirectory
               Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
               Try
                   Dim codes = {"A1", "A2", "A3", "A4", "A5", "A6"}
                   For n = 0 To 10
                       Dim f = Mado(If(n = 0, "Form5", Sentaku(n)))
                       Dim folder = IO.Path.Combine(Environment.CurrentDirectory, If(n = 0, "data3IAAA", "data3IA" & If(n = 10, "00", n & n)))
                       f.Show()
                       Dim seen = Kotaeru(Sub() Hakka(Ko(f, "ComboBox37"), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)))
                       Assert.StartsWith("フォルダー[", seen.Single())
                       Assert.True(IO.Directory.Exists(folder), folder)
                       Kaku(f, codes)
                       Ko(f, "ComboBox37").Text = ""
                       Assert.Equal({"ファイル名がありません。"}, Kotaeru(Sub() Oshi(f, "Button8")))
                       Ko(f, "ComboBox37").Text = "kumi"
                       Oshi(f, "Button8")
                       Assert.Equal("A1,A2,A3,A4,A5,A6,", IO.File.ReadAllText(IO.Path.Combine(folder, "kumi")))
                       Hakka(Ko(f, "ComboBox38"), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
                       Assert.True(Ko(f, "ComboBox38").Items.Contains("kumi"))
                       Kaku(f, Enumerable.Repeat("J1", 6))
                       Ko(f, "ComboBox38").Text = "kumi"
                       Oshi(f, "Button9")
                       Assert.Equal(codes, Yomu(f, 6))
                   Next
               Finally
                   Environment.CurrentDirectory = here
               End Try
           End Sub)
    End Sub
End Class
