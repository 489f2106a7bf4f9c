' Builds a printable page of twelve numbered panels and offers it as a preview, a clipboard copy
' and a printout. On load, Form7_Load takes per-item texts, vertical offsets and twelve prepared
' panel bitmaps from Form5. It tiles the panels on a 1900×2692 bitmap and writes each item's main
' text and up to three bottom-row entries over them through gyou2. gyou2 is a
' character-by-character layout routine that turns marker characters into fractions, roots, small
' raised digits, tall brackets and arcs. The finished page is scaled into a 610×864 bitmap for
' PictureBox1, while printing stretches the full-size bitmap into the sheet's margins. gyou23 and
' kakko run the same kind of drawing on a separate 300×600 bitmap.
Imports System.Drawing.Printing

Public Class Form7
    Private memoryImage As Bitmap
    ''' <summary>
    ''' Preview copy of the page at roughly a third of full size (1900 to 610 across, 2692 to 864
    ''' down). Form7_Load draws it through gc at the very end and hands it to PictureBox1, which is
    ''' also what the clipboard copy takes.
    ''' </summary>
    Public canvas As New Bitmap(610, 864)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size page that Form7_Load and gyou2 draw on through g. pd_PrintPage prints this bitmap
    ''' rather than the preview, so the printout keeps the higher resolution.
    ''' </summary>
    Dim img As New Bitmap(1900, 2692)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Separate 300×600 surface written through g3 by gyou23 and kakko. Nothing drawn here reaches
    ''' img or the preview through the code in this form.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Fixed font set. Form7_Load copies three of these into fonttype1–3, and a few are used
    ''' directly: fnt for the panel numbers, fnti for £ runs in gyou2, and fntc for the braces in
    ''' kakko and gkakko.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every overline, fraction bar and arc in the layout routines.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Per-item arrays are used from index 1 to 120, and index 0 is never filled. moniti holds the
    ''' vertical offset of each panel's main text within its panel. mondai holds the texts, and
    ''' monkotas the strings appended after bottom-row entries. Form7_Load fills all three from
    ''' Form5.
    ''' </summary>
    Public moniti(120) As Integer
    Public monkotas(120) As String
    Public mondai(120) As String
    Public monnum As Integer
    ''' <summary>
    ''' Main, small and letter fonts for gyou2 and gyou23. They stay Nothing until Form7_Load
    ''' assigns them, so calling either routine earlier would make DrawString fail on a null font.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    Public za(120) As String
    ''' <summary>
    ''' Counts bytes in Shift_JIS, where half-width characters take one byte and full-width ones
    ''' two. Comparing the result with Length shows whether a string holds full-width characters:
    ''' "ab" gives 2, equal to its Length, while "あ" gives 2 against a Length of 1.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter than that. For
    ''' example, sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter than that. For
    ''' example, sLeft("abcde", 2) gives "ab".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Both dialogs work on one PrintDocument, so the printer chosen in PrintDialog and the margins
    ''' from PageSetupDialog end up in the same settings. Printing starts only when both dialogs are
    ''' closed with OK, and cancelling either one skips it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument

        ' イベントメソッドを登録 
        ' Handlesを使っても可能 
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        ' 印刷ダイアログ 
        Dim dlg As New PrintDialog
        dlg.Document = pd
        Dim dlg2 As New PageSetupDialog
        dlg2.Document = pd
        ' Margins are in hundredths of an inch: two inches at top and bottom and one and a half at
        ' the sides. They are set before the setup dialog opens, so they show there as the
        ' starting values.
        dlg2.PageSettings.Margins.Top = 200
        dlg2.PageSettings.Margins.Bottom = 200
        dlg2.PageSettings.Margins.Right = 150
        dlg2.PageSettings.Margins.Left = 150

        ' ダイアログを表示し、OKが押されたら印刷を実行 
        If dlg.ShowDialog = DialogResult.OK Then
            If dlg2.ShowDialog = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Puts the whole full-size page on one sheet by stretching img into the margin rectangle, so
    ''' width and height are scaled separately to fit it. HasMorePages False ends the job after this
    ''' single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim pt As Point = New Point(e.MarginBounds.Location.X, e.MarginBounds.Location.Y)
        Dim sz As Size = New Size(e.MarginBounds.Width, e.MarginBounds.Height)
        Dim rect As New Rectangle(pt, sz)

        ' 印刷 
        e.Graphics.DrawImage(img, rect)
        ' ページ終了 
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Renders "{" into a 30×60 white tile, then stretches that tile to 30 px wide and bai px tall
    ''' on img3, with its top-left corner at (xx-10, yy-13). The caller chooses the brace height
    ''' through bai. Because the tile is filled white, it covers whatever lay under that area
    ''' before.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        g2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g2.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img2, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same brace as kakko, but the stretched tile is drawn onto the full-size page img instead of
    ''' img3.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img2 As New Bitmap(30, 60)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        g2.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g2.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img2, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Lays out one string on the page starting at (xx, yy), one pass per character. Each pass
    ''' looks at the first character of st, draws it, then removes it at the bottom of the loop. i
    ''' is the pen's pixel offset from xx and j counts columns in half-width units. A new row 40 px
    ''' lower starts once j reaches su*2 or i passes 27*su. Marker characters stand for layout
    ''' constructs rather than text, and the bracketed constructs consume their whole body in a
    ''' single pass.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim pi As New Bitmap(50, 100)
        Dim gp As Graphics = Graphics.FromImage(pi)
        ' Set by Þ and by a root mark inside a denominator, cleared by Ý. While it is True, plain
        ' denominator characters are drawn 4 px lower so they clear the root's overline. It starts
        ' False on every call.
        Dim hen As Boolean = False
        Dim gg As Integer = 40
        ' After this shift, ordinary text is drawn at yy. Numerators go 12 px above that and
        ' denominators about 11 px below.
        yy = 12 + yy
        Dim i As Integer = 0
        Dim j As Integer = 0
        ' Start x and character count of the radical overline drawn in a numerator that is shorter
        ' than its denominator. Both are set when such a numerator contains √.
        Dim ruutoichi As Integer
        Dim ruutoketa As Integer
        ' The pass count is fixed from the starting length, so every branch that removes several
        ' characters at once pads st with spaces. That keeps the Remove(0, 1) at the bottom of the
        ' pass from running on an empty string, which would throw. The padding spaces are later
        ' drawn as blanks.
        For jj = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                hen = True
            Else
                If Strings.Left(st, 1) = "Ý" Then
                    hen = False
                Else
                    ' Letter characters use the italic letter font, drawn 4 px above the text row.
                    ' m and w advance 22 px and other letters 15 px, each counting one column.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, jj) < "{" Then
                        g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + i, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            i = i + 22
                        Else
                            i = i + 15
                        End If
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "~" Then
                        g.DrawString("3", fonttype2, Brushes.Black, xx + i + 3, yy)
                        i = i + 12
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "Í" Then
                        gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        gp.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                        g.DrawImage(pi, xx + i + 5, yy - 12, 50, 200)
                        i = i + 14 - 3
                        j = j + 1

                    ElseIf Strings.Left(st, 1) = "Ì" Then
                        gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        gp.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                        g.DrawImage(pi, xx + i + 3, yy - 12, 50, 200)
                        i = i + 14 - 5 + 3
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "Ú" Then
                        gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        gp.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                        g.DrawImage(pi, xx + i + 5, yy - 12, 50, 200)
                        i = i + 14 - 3
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "Ù" Then
                        gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        gp.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                        g.DrawImage(pi, xx + i + 3, yy - 12, 50, 200)
                        i = i + 14 - 5 + 3
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "&" Then
                        ' Dropping the opening marker and then cutting out the body leaves the
                        ' closing marker as the first character. The Remove at the bottom of the
                        ' pass then deletes it. The added spaces replace the removed characters
                        ' for the fixed pass count.
                        st = st.Remove(0, 1) & "   "
                        Dim ti As Integer = st.IndexOf("&")
                        Dim naka As String = Strings.Left(st, ti)
                        Dim hajime As String = ""
                        For k = 1 To naka.Length + 2
                            hajime += " "
                        Next
                        st = st.Remove(0, ti) + hajime
                        g.DrawString("√", fonttype1, Brushes.Black, xx + i + 3, yy)
                        g.DrawString(naka, fonttype1, Brushes.Black, xx + i + 3 + 19, yy)
                        i = i + naka.Length * 16 + 24
                        j = j + naka.Length + 1
                        g.DrawLine(pen1b, xx + i - naka.Length * 16, yy + 1, xx + i, yy + 1)

                    ElseIf Strings.Left(st, 1) = "@" Then
                        st = st.Remove(0, 1) & "   "
                        Dim ti As Integer = st.IndexOf("@")
                        Dim naka As String = Strings.Left(st, ti)
                        Dim hajime As String = ""
                        For k = 1 To naka.Length + 2
                            hajime += " "
                        Next
                        st = st.Remove(0, ti) + hajime
                        g.DrawString(naka, fonttype1, Brushes.Black, xx + i + 3, yy)
                        i = i + naka.Length * 16
                        j = j + naka.Length
                    ElseIf Strings.Left(st, 1) = "¢" Then
                        st = st.Remove(0, 1) & "   "
                        Dim ti As Integer = st.IndexOf("¢")
                        Dim naka As String = Strings.Left(st, ti)
                        Dim hajime As String = ""
                        For k = 1 To naka.Length + 2
                            hajime += " "
                        Next
                        st = st.Remove(0, ti) + hajime
                        g.DrawString(naka, fonttype1, Brushes.Black, xx + i + 3, yy)
                        i = i + naka.Length * 16
                        j = j + naka.Length
                        g.DrawArc(pen1b, xx + i - naka.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                    ElseIf Strings.Left(st, 1) = "£" Then
                        st = st.Remove(0, 1) & "   "
                        Dim ti As Integer = st.IndexOf("£")
                        Dim naka As String = Strings.Left(st, ti)
                        Dim hajime As String = ""
                        For k = 1 To naka.Length + 2
                            hajime += " "
                        Next
                        st = st.Remove(0, ti) + hajime
                        g.DrawString(naka, fnti, Brushes.Black, xx + i + 3, yy)
                        If naka.Length = LenB(naka) Then
                            i = i + naka.Length * 14
                            j = j + naka.Length
                        Else
                            i = i + (LenB(naka) - naka.Length) * 32 + (naka.Length - (LenB(naka) - naka.Length)) * 14
                            j = j + (LenB(naka) - naka.Length) + (naka.Length - (LenB(naka) - naka.Length)) / 2
                        End If

                    ElseIf Strings.Left(st, 1) = "Æ" Then
                        g.DrawString("+", fonttype1, Brushes.Black, xx + i + 3, yy - 2)
                        g.DrawString("-", fonttype1, Brushes.Black, xx + i + 3, yy + 8)
                        i = i + 17
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "^" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + i + 3, yy)
                        i = i + 12
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "Ò" Then
                        g.DrawString("2", fonttype2, Brushes.Black, xx + i + 3, yy - 12)
                        i = i + 12
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "Ó" Then
                        g.DrawString("3", fonttype2, Brushes.Black, xx + i + 3, yy - 12)
                        i = i + 12
                        j = j + 1
                    ElseIf Strings.Left(st, 1) = "#" Then
                        st = st.Remove(0, 1) & "  "
                        Dim ti As Integer = st.IndexOf("/")
                        Dim n1 As String = Strings.Left(st, ti)
                        st = st.Remove(0, ti + 1) & "                   　  "
                        ti = st.IndexOf("#")
                        Dim n2 As String = Strings.Left(st, ti)
                        st = st.Remove(0, ti) & "                    　 "
                        i = i + 2
                        ' A numerator of "0" prints just 0, and a denominator of "1" prints the
                        ' numerator inline at 15 px per character, so both cases appear as a plain
                        ' number. Both checks compare the whole part, so "00" or "01" take the
                        ' stacked path.
                        If n1 = "0" Then
                            g.DrawString("0", fonttype1, Brushes.Black, xx + i, yy)
                            i = i + 15
                            j = j + 1
                        ElseIf n2 = "1" Then
                            g.DrawString(n1, fonttype1, Brushes.Black, xx + i, yy)
                            i = i + n1.Length * 15
                            j = j + n1.ToString.Length
                        ElseIf n1.ToString.Length < n2.ToString.Length Then
                            Dim hosei As Integer = (n2.ToString.Length - n1.ToString.Length) * 7
                            Dim koordinateX As Integer = xx + i + 5
                            Dim ruutokeisan As Integer = 0
                            Dim ruukigou As Integer = 0
                            Dim akikeisan As Integer = 0
                            Dim mikeisan As Integer = 0
                            Dim migou As Integer = 0
                            For l = 0 To n1.Length - 1
                                ' A √ in this numerator records where its overline starts and how
                                ' many characters from √ to the end it covers. The line is drawn
                                ' 15 px per such character, less 7.
                                If n1.Substring(l, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, koordinateX + hosei, yy - 12)
                                    ruukigou = koordinateX + 15 + 5 'ルート記号の横線の終点位置
                                    koordinateX = koordinateX + 15 + 2 '数を印刷する座標
                                    ruutokeisan = 6
                                    mikeisan = 2
                                    ruutoichi = koordinateX
                                    ruutoketa = n1.Length - n1.IndexOf("√")
                                ElseIf n1.Substring(l, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, koordinateX + hosei, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, koordinateX + hosei, yy - 4)
                                    koordinateX = koordinateX + 14
                                ElseIf n1.Substring(l, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, koordinateX + hosei + 4, yy - 12)
                                    koordinateX = koordinateX + 10
                                Else
                                    If n1.Substring(l, 1) >= "a" And n1.Substring(l, 1) <= "z" Then
                                        g.DrawString(n1.Substring(l, 1), fonttype3, Brushes.Black, koordinateX + hosei, yy - 12 - 5 + 2)
                                    Else
                                        g.DrawString(n1.Substring(l, 1), fonttype1, Brushes.Black, koordinateX + hosei, yy - 12)
                                    End If
                                    koordinateX = koordinateX + 14
                                End If
                                ' After a √ has been seen, each later + or - records its position
                                ' in migou, so the last such sign is the one kept.
                                If ruutokeisan = 6 Then
                                    If n1.Substring(l, 1) = "+" Or n1.Substring(l, 1) = "-" Then
                                        migou = koordinateX + 5 - 14
                                    End If
                                End If
                            Next
                            If n1.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, ruutoichi + hosei, yy - 11, ruutoichi + hosei + 15 * ruutoketa - 7, yy - 11)
                            End If
                            ' Denominator characters sit one row below the numerator, 15 px apart.
                            ' Letters are 4 px higher than digits and ^ becomes a small "2" 2 px
                            ' lower.
                            For l = 0 To n2.Length - 1
                                If n2.Substring(l, 1) >= "a" And n2.Substring(l, 1) <= "z" Then
                                    g.DrawString(n2.Substring(l, 1), fonttype3, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12 - 5 + 2)
                                ElseIf n2.Substring(l, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12 + 2)
                                ElseIf n2.Substring(l, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 8)
                                    hen = True
                                    g.DrawLine(pen1b, xx + i + 15 + 15 * (l + 1), 25 + yy - 9, xx + i + 15 + 15 * (l + 1) + 10, 25 + yy - 9)
                                ElseIf n2.Substring(l, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 8)
                                    hen = True
                                    g.DrawLine(pen1b, xx + i + 15 + 15 * (l + 1), 25 + yy - 9, xx + i + 15 + 15 * (l + 1) + 25, 25 + yy - 9)
                                Else
                                    If hen = False Then
                                        g.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12)
                                        g.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12)
                                    Else
                                        g.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' The bar runs from 5 px past the pen to gg+13 px, where gg is 13 px
                            ' per denominator character plus 5.
                            gg = n2.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + gg + 5 + 8, 25 + yy - 12)
                            i = i + gg + 5 + 2 + 5
                            j = j + n2.ToString.Length + 1
                        Else
                            ' The numerator is at least as long, so it starts at the pen and the
                            ' denominator is pushed right 7 px per extra numerator character. It
                            ' moves another 2 px (mikeisan) when the numerator holds √. For "12"
                            ' over "5": hosei is 7, gg = 2*14+5 = 33, the bar runs from 5 to 40
                            ' px, and the pen advances 40 px.
                            Dim hosei As Integer = (n1.ToString.Length - n2.ToString.Length) * 7
                            Dim koordinateX As Integer = xx + i + 5
                            Dim ruutokeisan As Integer = 0
                            Dim ruukigou As Integer = 0
                            Dim akikeisan As Integer = 0
                            Dim mikeisan As Integer = 0
                            Dim migou As Integer = 0
                            For l = 0 To n1.Length - 1
                                If n1.Substring(l, 1) = "√" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, koordinateX, yy - 12)
                                    ruukigou = koordinateX + 15 + 5 'ルート記号の横線の終点位置
                                    koordinateX = koordinateX + 15 + 2 '数を印刷する座標
                                    ruutokeisan = 6
                                    mikeisan = 2
                                ElseIf n1.Substring(l, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, koordinateX, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, koordinateX, yy - 4)
                                    koordinateX = koordinateX + 14
                                ElseIf n1.Substring(l, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, koordinateX + 4, yy - 12)
                                    koordinateX = koordinateX + 10
                                Else
                                    If n1.Substring(l, 1) >= "a" And n1.Substring(l, 1) <= "z" Then
                                        g.DrawString(n1.Substring(l, 1), fonttype3, Brushes.Black, koordinateX, yy - 12 - 5 + 2)
                                    Else
                                        g.DrawString(n1.Substring(l, 1), fonttype1, Brushes.Black, koordinateX, yy - 12)
                                    End If
                                    koordinateX = koordinateX + 14
                                End If
                                If ruutokeisan = 6 Then
                                    If n1.Substring(l, 1) = "+" Or n1.Substring(l, 1) = "-" Then
                                        migou = koordinateX + 5 - 14
                                    End If
                                End If
                            Next
                            ' The radical overline runs from 20 px past the √ to 5 px past the end
                            ' of the numerator (akikeisan). When a + or - follows the √, it stops
                            ' at the last such sign instead, so the part from that sign on stays
                            ' outside the root.
                            If ruutokeisan = 6 Then
                                akikeisan = koordinateX + 5 + 1 - 1
                                If akikeisan > migou And migou > 0 Then
                                    g.DrawLine(pen1b, ruukigou, yy - 11, migou, yy - 11) '横線を引く
                                Else
                                    g.DrawLine(pen1b, ruukigou, yy - 11, akikeisan, yy - 11) '横線を引く
                                End If
                            End If
                            For l = 0 To n2.Length - 1
                                If n2.Substring(l, 1) >= "a" And n2.Substring(l, 1) <= "z" Then
                                    g.DrawString(n2.Substring(l, 1), fonttype3, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 12 - 5 + 2)
                                ElseIf n2.Substring(l, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 12 + 2)
                                ElseIf n2.Substring(l, 1) = "ß" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 8)
                                    hen = True
                                    g.DrawLine(pen1b, xx + i + 15 + hosei + mikeisan + 15 * (l + 1), 25 + yy - 9, xx + i + 15 + hosei + mikeisan + 15 * (l + 1) + 10, 25 + yy - 9)
                                ElseIf n2.Substring(l, 1) = "á" Then
                                    g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 8)
                                    hen = True
                                    g.DrawLine(pen1b, xx + i + 15 + hosei + mikeisan + 15 * (l + 1), 25 + yy - 9, xx + i + 15 + hosei + mikeisan + 15 * (l + 1) + 25, 25 + yy - 9)
                                Else
                                    If hen = False Then
                                        g.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 12)
                                    Else
                                        g.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 8)
                                    End If
                                End If
                            Next
                            ' ruutokeisan adds 6 px to both the bar and the pen advance when the
                            ' numerator has a root, leaving room for the √ glyph.
                            gg = n1.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + gg + 5 + 2 + ruutokeisan, 25 + yy - 12)
                            i = i + gg + 5 + 2 + 5 + ruutokeisan - 5
                            j = j + n1.ToString.Length + 1
                        End If

                    Else
                        ' Any other character prints with the main font. One-byte Shift_JIS
                        ' characters advance 14 px and one column. Two-byte ones advance 28 px and
                        ' two columns, except °, which still counts two columns but moves the pen
                        ' only 12 px.
                        g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + i, yy)
                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                            i = i + 14
                            j = j + 1
                        Else
                            If Strings.Left(st, 1) = "°" Then
                                i = i + 12
                            Else
                                i = i + 28
                            End If
                            j = j + 2
                        End If
                    End If
                End If
            End If
            ' With su = 20, as Form7_Load passes it, a row breaks at 40 columns or beyond 540 px.
            ' If the next character is a period or comma, it is drawn at the end of this row
            ' rather than opening the next one. Here the current character is removed, and the
            ' mark goes with the Remove below, with one space appended to keep the pass count fed.
            If j >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + i, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                Dim sp As Integer = i
                j = 0
                ' Lines are 40 px apart; gg is only a fraction bar's length.
                yy = yy + 40
                i = 0
            End If
            ' Removes the character handled in this pass. For bracketed constructs this deletes
            ' the closing marker that the branch moved to the front.
            st = st.Remove(0, 1)
        Next
        ' The tile and its Graphics are created per call, so they are released here.
        gp.Dispose()
        pi.Dispose()
    End Sub

    ''' <summary>
    ''' Same layout as gyou2, but drawn onto img3 through g3 and with a smaller marker set. It has
    ''' no Þ/Ý state, no £ runs and no root marks in denominators, so those characters print as
    ''' plain text. Row wrapping, the comma rule, brackets, roots and fractions follow the same
    ''' pixel rules as in gyou2.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim pi As New Bitmap(50, 100)
        Dim gp As Graphics = Graphics.FromImage(pi)
        Dim gg As Integer = 40
        yy = 12 + yy
        Dim i As Integer = 0
        Dim j As Integer = 0
        For jj = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, jj) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + i, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i = i + 22
                Else
                    i = i + 15
                End If
                j = j + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gp.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pi, xx + i + 5, yy - 12, 50, 200)
                i = i + 14 - 3
                j = j + 1

            ElseIf Strings.Left(st, 1) = "Ì" Then
                gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gp.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(pi, xx + i + 3, yy - 12, 50, 200)
                i = i + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gp.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pi, xx + i + 5, yy - 12, 50, 200)
                i = i + 14 - 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gp.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gp.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(pi, xx + i + 3, yy - 12, 50, 200)
                i = i + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                Dim ti As Integer = st.IndexOf("&")
                Dim naka As String = Strings.Left(st, ti)
                Dim hajime As String = ""
                For k = 1 To naka.Length + 2
                    hajime += " "
                Next
                st = st.Remove(0, ti) + hajime
                g3.DrawString("√", fonttype1, Brushes.Black, xx + i + 3, yy)
                g3.DrawString(naka, fonttype1, Brushes.Black, xx + i + 3 + 19, yy)
                i = i + naka.Length * 16 + 24
                j = j + naka.Length + 1
                g3.DrawLine(pen1b, xx + i - naka.Length * 16, yy + 1, xx + i, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                Dim ti As Integer = st.IndexOf("@")
                Dim naka As String = Strings.Left(st, ti)
                Dim hajime As String = ""
                For k = 1 To naka.Length + 2
                    hajime += " "
                Next
                st = st.Remove(0, ti) + hajime
                g3.DrawString(naka, fonttype1, Brushes.Black, xx + i + 3, yy)
                i = i + naka.Length * 16
                j = j + naka.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                Dim ti As Integer = st.IndexOf("¢")
                Dim naka As String = Strings.Left(st, ti)
                Dim hajime As String = ""
                For k = 1 To naka.Length + 2
                    hajime += " "
                Next
                st = st.Remove(0, ti) + hajime
                g3.DrawString(naka, fonttype1, Brushes.Black, xx + i + 3, yy)
                i = i + naka.Length * 16
                j = j + naka.Length
                g3.DrawArc(pen1b, xx + i - naka.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + i + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + i + 3, yy + 8)
                i = i + 17
                j = j + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + i + 3, yy - 12)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + i + 3, yy - 12)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                Dim ti As Integer = st.IndexOf("/")
                Dim n1 As String = Strings.Left(st, ti)
                st = st.Remove(0, ti + 1) & "                   　  "
                ti = st.IndexOf("#")
                Dim n2 As String = Strings.Left(st, ti)
                st = st.Remove(0, ti) & "                    　 "
                i = i + 2
                If n1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + i, yy)
                    i = i + 15
                    j = j + 1
                ElseIf n2 = "1" Then
                    g3.DrawString(n1, fonttype1, Brushes.Black, xx + i, yy)
                    i = i + n1.Length * 15
                    j = j + n1.ToString.Length
                ElseIf n1.ToString.Length < n2.ToString.Length Then
                    Dim hosei As Integer = (n2.ToString.Length - n1.ToString.Length) * 7
                    Dim koordinateX As Integer = xx + i + 5
                    Dim ruutokeisan As Integer = 0
                    Dim ruukigou As Integer = 0
                    Dim akikeisan As Integer = 0
                    Dim mikeisan As Integer = 0
                    Dim migou As Integer = 0
                    For l = 0 To n1.Length - 1
                        If n1.Substring(l, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, koordinateX + hosei, yy - 12)
                            ruukigou = koordinateX + 15 + 5 'ルート記号の横線の終点位置
                            koordinateX = koordinateX + 15 + 2 '数を印刷する座標
                            ruutokeisan = 6
                            mikeisan = 2
                        ElseIf n1.Substring(l, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, koordinateX + hosei, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, koordinateX + hosei, yy - 4)
                            koordinateX = koordinateX + 14
                        ElseIf n1.Substring(l, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, koordinateX + hosei + 4, yy - 12)
                            koordinateX = koordinateX + 10
                        Else
                            If n1.Substring(l, 1) >= "a" And n1.Substring(l, 1) <= "z" Then
                                g3.DrawString(n1.Substring(l, 1), fonttype3, Brushes.Black, koordinateX + hosei, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(n1.Substring(l, 1), fonttype1, Brushes.Black, koordinateX + hosei, yy - 12)
                            End If
                            koordinateX = koordinateX + 14
                        End If
                        If ruutokeisan = 6 Then
                            If n1.Substring(l, 1) = "+" Or n1.Substring(l, 1) = "-" Then
                                migou = koordinateX + 5 - 14
                            End If
                        End If
                    Next
                    ' The numerator was shifted right by hosei for centering, so its radical
                    ' overline is shifted by the same amount to stay over the digits.
                    If ruutokeisan = 6 Then
                        akikeisan = koordinateX + 5 + 1 - 1
                        If akikeisan > migou And migou > 0 Then
                            g3.DrawLine(pen1b, ruukigou + hosei, yy - 11, migou + hosei, yy - 11) '横線を引く
                        Else
                            g3.DrawLine(pen1b, ruukigou + hosei, yy - 11, akikeisan + hosei, yy - 11) '横線を引く
                        End If
                    End If
                    For l = 0 To n2.Length - 1
                        If n2.Substring(l, 1) >= "a" And n2.Substring(l, 1) <= "z" Then
                            g3.DrawString(n2.Substring(l, 1), fonttype3, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12 - 5 + 2)
                        ElseIf n2.Substring(l, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * l, 23 + yy - 12)
                        End If
                    Next
                    gg = n2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + gg + 5 + 8, 25 + yy - 12)
                    i = i + gg + 5 + 2 + 5
                    j = j + n2.ToString.Length + 1
                Else
                    Dim hosei As Integer = (n1.ToString.Length - n2.ToString.Length) * 7
                    Dim koordinateX As Integer = xx + i + 5
                    Dim ruutokeisan As Integer = 0
                    Dim ruukigou As Integer = 0
                    Dim akikeisan As Integer = 0
                    Dim mikeisan As Integer = 0
                    Dim migou As Integer = 0
                    For l = 0 To n1.Length - 1
                        If n1.Substring(l, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, koordinateX, yy - 12)
                            ruukigou = koordinateX + 15 + 5 'ルート記号の横線の終点位置
                            koordinateX = koordinateX + 15 + 2 '数を印刷する座標
                            ruutokeisan = 6
                            mikeisan = 2
                        ElseIf n1.Substring(l, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, koordinateX, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, koordinateX, yy - 4)
                            koordinateX = koordinateX + 14
                        ElseIf n1.Substring(l, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, koordinateX + 4, yy - 12)
                            koordinateX = koordinateX + 10
                        Else
                            If n1.Substring(l, 1) >= "a" And n1.Substring(l, 1) <= "z" Then
                                g3.DrawString(n1.Substring(l, 1), fonttype3, Brushes.Black, koordinateX, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(n1.Substring(l, 1), fonttype1, Brushes.Black, koordinateX, yy - 12)
                            End If
                            koordinateX = koordinateX + 14
                        End If
                        If ruutokeisan = 6 Then
                            If n1.Substring(l, 1) = "+" Or n1.Substring(l, 1) = "-" Then
                                migou = koordinateX + 5 - 14
                            End If
                        End If
                    Next
                    If ruutokeisan = 6 Then
                        akikeisan = koordinateX + 5 + 1 - 1
                        If akikeisan > migou And migou > 0 Then
                            g3.DrawLine(pen1b, ruukigou, yy - 11, migou, yy - 11) '横線を引く
                        Else
                            g3.DrawLine(pen1b, ruukigou, yy - 11, akikeisan, yy - 11) '横線を引く
                        End If
                    End If
                    For l = 0 To n2.Length - 1
                        If n2.Substring(l, 1) >= "a" And n2.Substring(l, 1) <= "z" Then
                            g3.DrawString(n2.Substring(l, 1), fonttype3, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 12 - 5 + 2)
                        ElseIf n2.Substring(l, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(n2.Substring(l, 1), fonttype1, Brushes.Black, xx + i + 5 + hosei + mikeisan + 15 * l, 23 + yy - 12)
                        End If
                    Next
                    gg = n1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + gg + 5 + 2 + ruutokeisan, 25 + yy - 12)
                    i = i + gg + 5 + 2 + 5 + ruutokeisan - 5
                    j = j + n1.ToString.Length + 1
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    i = i + 14
                    j = j + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        i = i + 12
                    Else
                        i = i + 28
                    End If
                    j = j + 2
                End If
            End If
            If j >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + i, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                Dim sp As Integer = i
                j = 0
                yy = yy + 40
                i = 0
            End If
            st = st.Remove(0, 1)
        Next
        gp.Dispose()
        pi.Dispose()
    End Sub
    ''' <summary>
    ''' Asks before copying the preview. The True argument keeps the image on the clipboard after
    ''' the program exits, and nothing is copied when PictureBox1 has no image.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                           "",
                                            MessageBoxButtons.YesNo,
                                            MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With Me.PictureBox1
                If .Image IsNot Nothing Then Clipboard.SetDataObject(.Image, True)
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the whole page when the form opens. It picks the fonts, copies item data from Form5,
    ''' tiles twelve panel images, writes every number and text, then scales the result into the
    ''' preview.
    ''' </summary>
    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Bold fonts when Form5's first radio button is checked, regular ones otherwise. This has
        ' to come before any gyou2 call, since the layout draws only with fonttype1–3.
        If Form5.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        Dim x As Integer
        Dim y As Integer
        ' Copies indices 1 to 120 only, matching the arrays' upper bound; index 0 is left unset.
        For jj = 1 To 120
            moniti(jj) = Form5.moniti(jj)
            monkotas(jj) = Form5.monkotas(jj)
        Next
        For jj = 1 To 120
            mondai(jj) = Form5.mondai(jj)
        Next
        x = 0
        ' White background first, so any area no panel covers prints white.
        g.FillRectangle(Brushes.White, 0, 0, 1900, 2692)
        ' Panel i goes to column (i−1) mod 3 and row (i−1)\3, 650 px apart across and 670 px down.
        ' Panel 5, for example, lands at (650, 670), and panel 12 at (1300, 2010).
        For i = 1 To 12
            Select Case i
                Case 1
                    x = 0
                    y = 0
                    g.DrawImage(Form5.kotacan1, x, y)
                Case 2
                    x = 650
                    y = 0
                    g.DrawImage(Form5.kotacan2, x, y)
                Case 3
                    x = 650 * 2
                    y = 0
                    g.DrawImage(Form5.kotacan3, x, y)
                Case 4
                    x = 0
                    y = 670
                    g.DrawImage(Form5.kotacan4, x, y)
                Case 5
                    x = 650
                    y = 670
                    g.DrawImage(Form5.kotacan5, x, y)
                Case 6
                    x = 650 * 2
                    y = 670
                    g.DrawImage(Form5.kotacan6, x, y)
                Case 7
                    x = 0
                    y = 670 * 2
                    g.DrawImage(Form5.kotacan7, x, y)
                Case 8
                    x = 650
                    y = 670 * 2
                    g.DrawImage(Form5.kotacan8, x, y)
                Case 9
                    x = 650 * 2
                    y = 670 * 2
                    g.DrawImage(Form5.kotacan9, x, y)
                Case 10
                    x = 0
                    y = 670 * 3
                    g.DrawImage(Form5.kotacan10, x, y)
                Case 11
                    x = 650
                    y = 670 * 3
                    g.DrawImage(Form5.kotacan11, x, y)
                Case 12
                    x = 650 * 2
                    y = 670 * 3
                    g.DrawImage(Form5.kotacan12, x, y)
            End Select
            ' StrConv turns numbers below 10 into full-width digits, so labels 1 to 9 take two
            ' columns, the same as the two half-width digits of 10 to 12.
            If i < 10 Then
                g.DrawString(StrConv(i.ToString(), VbStrConv.Wide) & ".", fnt, Brushes.Black, 0 + x, moniti(i) + 13 + y)
            Else
                g.DrawString(i.ToString() & ".", fnt, Brushes.Black, 0 + x, moniti(i) + 13 + y)
            End If
            ' The main text starts 20 px right of the panel edge at the panel's own offset
            ' moniti(i). gyou2 adds 12 px to that, so the text sits 1 px above the label drawn at
            ' moniti(i)+13.
            gyou2(20 + x, moniti(i) + y, mondai(i), 20)
            ' Bottom-row entries sit 560 px down each panel, in up to three columns at 50, 250 and
            ' 450 px. Entry i+20 is always drawn, while i+40 and i+60 are drawn only when
            ' non-empty. Each is followed by a space and the matching monkotas string at i, i+20
            ' or i+40.
            gyou2(50 + x, 560 + y, mondai(i + 20) & " " & monkotas(i), 20)
            If mondai(i + 40) <> "" Then
                gyou2(250 + x, 560 + y, mondai(i + 40) & " " & monkotas(i + 20), 20)
            End If
            If mondai(i + 60) <> "" Then
                gyou2(450 + x, 560 + y, mondai(i + 60) & " " & monkotas(i + 40), 20)
            End If

        Next
        ' Clears the preview and draws img into it at 610×864, about 0.32 of full size in each
        ' direction. PictureBox1 thus shows the whole page, while printing still uses img.
        gc.FillRectangle(Brushes.White, 0, 0, 610, 864)
        gc.DrawImage(img, 0, 0, 610, 864)
        PictureBox1.Image = canvas

    End Sub
End Class
