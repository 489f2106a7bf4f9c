' Generates randomized circle-angle exercises and draws them as bitmaps in a Windows Forms window.
' Each Monq routine first clears the shared figure bitmap pic through syoki. It then places random
' points on a circle of radius 200 centred at (300, 325), draws chords, arcs and labels through
' Kakudo, and leaves the prompt in monst and the computed answer in mkota. Each mon routine calls
' one Monq routine six times and rerolls repeated answers; it copies every figure into kotacan1 to
' kotacan6 and the strings into the mondai, monkotas and moniti slots, then shows the last figure
' with its prompt on img in PictureBox1. gyou2 and gyou23 lay out text containing one-character
' markers for fractions, roots, exponents and brackets, onto img and img3, and Button7 uses gyou23
' to fill the answer panel.
Imports System.Text

Public Class Form41
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Each of these six bitmaps receives a copy of pic, through gc1 to gc6, once the question at
    ''' the same position in a set has been drawn; in this class only the mon routines write them.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' Figure canvas for the current question: syoki paints it white, the Monq routines, Kakudo and
    ''' KoEkigo draw on it through pg, and the mon routines copy it into the kotacan bitmaps and
    ''' onto img.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Question display bitmap drawn through g by gyou2, gkakko and the mon routines; it is 1300
    ''' wide, but the mon routines clear and fill only its left 600 by 600 area before PictureBox1
    ''' shows it.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel bitmap drawn through g3 by gyou23 and kakko, and shown in PictureBox3 after
    ''' syoki or Button7 repaints it.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Font roles as used below: fnt carries ordinary text, fntcc italic lowercase letters, fntt
    ''' the small exponent digits, fnti runs marked with £, fntc braces and the centre label O, and
    ''' fnt1 the degree labels in Kakudo.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23, System.Drawing.FontStyle.Regular)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16, System.Drawing.FontStyle.Regular)
    Dim fnt As New Font("ＭＳ 明朝", 20, System.Drawing.FontStyle.Regular)
    Dim fntn As New Font("ＭＳ 明朝", 20, System.Drawing.FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, System.Drawing.FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26, System.Drawing.FontStyle.Regular)
    Dim fntcc As New Font("Times New Roman", 22, System.Drawing.FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16, System.Drawing.FontStyle.Regular)
    Dim fntgi As New Font("ＭＳ 明朝", 16, System.Drawing.FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, System.Drawing.FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20, System.Drawing.FontStyle.Regular)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12, System.Drawing.FontStyle.Regular)
    Dim fnte As New Font("Times New Roman", 32, System.Drawing.FontStyle.Italic)
    ''' <summary>
    ''' pen1b to pen4b are black pens 1 to 4 px wide; Kakudo picks among them by its sen code, and
    ''' pen2b also draws the circle, chords, rays and tick marks.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random instance serves every Monq routine, so the six questions of a set draw from one
    ''' continuing sequence; Next(a, b) excludes b, so rnd.Next(40, 50) yields 40 to 49.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' Result slots for a whole set: for question n (1 to 6), slot n holds its first entry and
    ''' slots n+10, n+20, n+30, n+40 and n+50 hold the entries copied from indices 2 to 6 of monst,
    ''' mkota and itist. The largest index written is 56, inside every bound here.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Question type last generated; it starts at 0, which Button8 treats as no selection, and each
    ''' Monq routine sets it to its own number.
    ''' </summary>
    Public monnum As Integer
    Public dai As String
    Public kota As String
    Public dai1, dai2 As String
    Public zan1, zan2 As String
    Public za(100) As String
    ''' <summary>
    ''' Per-question scratch filled by the current Monq routine: monst holds the prompt and answer
    ''' labels, mkota the answer strings, itist the vertical text offsets. syoki resets only indices
    ''' 1 to 4, so indices 5 and 6 keep whatever they last held when the mon routines copy them.
    ''' </summary>
    Public mkota(6) As String
    Public monst(6) As String
    Public itist(8) As Integer
    Dim b10 As Boolean
    ''' <summary>
    ''' Size of a string in Shift_JIS bytes: one byte per half-width character and two per
    ''' full-width one, so comparing it with Length tells whether a string holds any full-width
    ''' characters. Example: "ab" gives 2 against a Length of 2, and "角" gives 2 against a Length of
    ''' 1.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length.
    ''' Example: sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab". A negative iLength
    ''' makes Substring start past the end and throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        '文字列(右)の切り出し 関数
        If Not iLength > stTarget.Length Then

            Return stTarget.Substring(stTarget.Length - iLength)

        Else

            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length,
    ''' so sLeft("abcde", 2) gives "ab". A negative iLength reaches Substring and throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        '文字列(左)の切り出し 関数
        If Not iLength > stTarget.Length Then

            Return stTarget.Substring(0, iLength)
        Else

            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Draws an opening brace on g3 at a chosen height: the glyph is rendered on white into a 30 by
    ''' 60 scratch bitmap and stretched to 30 by bai pixels, so bai = 120 doubles it. The stretched
    ''' box starts 10 px left of and 13 px above (xx, yy), and its white background overwrites
    ''' whatever lies beneath it.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim imga As New Bitmap(30, 60)
        Dim ga As Graphics = Graphics.FromImage(imga)
        ga.FillRectangle(Brushes.White, 0, 0, 30, 60)
        ga.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(imga, xx - 10, yy - 13, 30, bai)
        ga.Dispose()
        imga.Dispose()
    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto g and img instead of g3.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim imga As New Bitmap(30, 60)
        Dim ga As Graphics = Graphics.FromImage(imga)
        ga.FillRectangle(Brushes.White, 0, 0, 30, 60)
        ga.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(imga, xx - 10, yy - 13, 30, bai)
    End Sub
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim imga As New Bitmap(50, 100)
        Dim ga As Graphics = Graphics.FromImage(imga)
        Dim xx2 As Integer
        Dim line As Boolean = False
        Dim length As Integer
        Dim moziban As Integer
        Dim hiti As Integer
        Dim sara As Integer
        Dim mojiban As Integer
        Dim gyoumatu As Integer
        Dim hosei As Integer
        Dim hankan As String
        Dim sp As String
        Dim bun1, bun2 As String
        Dim saku1, saku2, saku3, saku4 As Integer
        Dim rutox, rutonaga As Integer
        ' Lines are 40 px apart, and the first baseline sits 12 px below yy.
        length = 40
        yy = 12 + yy
        hiti = 0
        moziban = 0
        ' VB evaluates the For bound once, so st.Length here is the original length even though st
        ' shrinks and grows inside the loop.
        For i = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                ' Þ and Ý switch the line flag on and off without drawing; while it is on, plain
                ' denominator characters in a fraction are drawn 4 px lower, and the flag stays
                ' set across later fractions.
                line = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                line = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then

                ' Letters are drawn in the italic font 4 px above the text's y; m and w advance 22
                ' px and other letters 15 px, each counting one half-width unit.
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + hiti, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hiti += 22
                Else
                    hiti += 15
                End If
                moziban += 1
            ElseIf Strings.Left(st, 1) = "~" Then

                ' ~ and ¡ draw a small 3 or 4 at the text's y with a 3 px lead-in, advancing 12 px
                ' and one unit; ^ does the same with a 2.
                g.DrawString("3", fntt, Brushes.Black, xx + hiti + 3, yy)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "¡" Then

                g.DrawString("4", fntt, Brushes.Black, xx + hiti + 3, yy)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Í, Ì, Ú and Ù draw a parenthesis or brace on white into the 50 by 100 scratch
                ' bitmap and stretch it to 50 by 200, doubling its height, with the white area
                ' copied onto g as well.
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imga, xx + hiti + 5, yy - 12, 50, 200)
                hiti += 11
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imga, xx + hiti + 3, yy - 12, 50, 200)
                ' 14 - 5 + 3 = 12 px advance for the closing glyph, against 11 px for the opening
                ' one.
                hiti += 14 - 5 + 3
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imga, xx + hiti + 5, yy - 12, 50, 200)
                hiti += 11
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imga, xx + hiti + 3, yy - 12, 50, 200)
                hiti += 14 - 5 + 3
                moziban += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' & opens a root whose radicand runs up to the next &. After the opening marker is
                ' removed and spaces are added, Strings.Left takes the body, and the later Remove
                ' leaves the closing & in front for the end-of-pass Remove to drop. A closing & is
                ' required: without one IndexOf returns -1 and Strings.Left throws.
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("&")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                ' Removing the body shortens st by its length, and the body length plus two added
                ' spaces keep enough characters for the passes the For loop still has to make.
                st = st.Remove(0, mojiban) + sp
                g.DrawString("√", fnt, Brushes.Black, xx + hiti + 3, yy)
                g.DrawString(hankan, fnt, Brushes.Black, xx + hiti + 3 + 19, yy)
                ' Worked example for &12&: √ is drawn at hiti+3 and 12 at hiti+22, hiti grows by 2
                ' × 16 + 24 = 56, moziban grows by 3, and the overline covers the last 32 px up to
                ' the new hiti.
                hiti += hankan.Length * 16 + 24
                moziban += hankan.Length + 1
                g.DrawLine(pen1b, xx + hiti - hankan.Length * 16, yy + 1, xx + hiti, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("@")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojiban) + sp

                ' @ marks a run drawn in the plain font at 16 px and one unit per character, using
                ' the same body extraction and padding as the root token.
                g.DrawString(hankan, fnt, Brushes.Black, xx + hiti + 3, yy)
                hiti += hankan.Length * 16
                moziban += hankan.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("¢")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojiban) + sp

                ' ¢ draws its run like @, then adds an arc above it.
                g.DrawString(hankan, fnt, Brushes.Black, xx + hiti + 3, yy)
                hiti += hankan.Length * 16
                moziban += hankan.Length
                ' For a 2-character run the 24 by 10 arc box starts 24 px before the new hiti;
                ' angles from 185 through 355 pass 270, the top of the ellipse in screen
                ' coordinates, so only the upper arc is drawn.
                g.DrawArc(pen1b, xx + hiti - hankan.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("£")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojiban) + sp

                g.DrawString(hankan, fnti, Brushes.Black, xx + hiti + 3, yy)
                ' A £ run is italic. If every character is half-width, each one counts 14 px.
                ' Otherwise full-width characters count 32 px and half-width ones 14 px. Example:
                ' "角A" is 2 characters in 3 bytes, so 46 px and 1.5 units; the half is rounded
                ' when stored in the Integer.
                If hankan.Length = LenB(hankan) Then
                    hiti += hankan.Length * 14
                    moziban += hankan.Length
                Else
                    hiti += (LenB(hankan) - hankan.Length) * 32 + (hankan.Length - (LenB(hankan) - hankan.Length)) * 14
                    moziban += (LenB(hankan) - hankan.Length) + (hankan.Length - (LenB(hankan) - hankan.Length)) / 2
                End If


            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ stacks + above - 10 px lower to form a plus-minus sign 17 px wide.
                g.DrawString("+", fnt, Brushes.Black, xx + hiti + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + hiti + 3, yy + 8)
                hiti += 17
                moziban += 1
            ElseIf Strings.Left(st, 1) = "^" Then

                ' ^ draws the small 2 at the text's y.
                g.DrawString("2", fntt, Brushes.Black, xx + hiti + 3, yy)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then

                ' Ò and Ó draw a small 2 or 3 12 px higher than ^ and ~ do, with the same 12 px
                ' advance.
                g.DrawString("2", fntt, Brushes.Black, xx + hiti + 3, yy - 12)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then

                g.DrawString("3", fntt, Brushes.Black, xx + hiti + 3, yy - 12)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' # opens a fraction written #numerator/denominator#: bun1 is the text before /
                ' and bun2 the text between / and the closing #. Both / and # must follow, since a
                ' missing one makes IndexOf return -1 and Strings.Left throw. The spaces appended
                ' at each cut keep st long enough for the remaining passes.
                st = st.Remove(0, 1) + "  "
                mojiban = st.IndexOf("/")
                bun1 = Strings.Left(st, mojiban)
                st = st.Remove(0, mojiban + 1) + "                   " + "　  "
                mojiban = st.IndexOf("#")
                bun2 = Strings.Left(st, mojiban)
                st = st.Remove(0, mojiban) + "                    " + "　" + " "
                hiti += 2
                ' A numerator of 0 prints only 0, and a denominator of 1 prints the numerator
                ' inline; the 0 test comes first, so #0/1# prints 0.
                If bun1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + hiti, yy)
                    hiti += 15
                    moziban += 1
                ElseIf bun2 = "1" Then
                    g.DrawString(bun1, fnt, Brushes.Black, xx + hiti, yy)
                    hiti += bun1.Length * 15
                    moziban += bun1.ToString.Length
                ElseIf bun1.ToString.Length < bun2.ToString.Length Then
                    ' Shorter numerator: sara shifts it right by 7 px per missing character to
                    ' centre it over the denominator. Example #3/12#: sara = 7, the bar runs from
                    ' hiti+5 to hiti+44, hiti grows by 2 × 13 + 5 + 12 = 43, and moziban grows by
                    ' 3.
                    sara = (bun2.ToString.Length - bun1.ToString.Length) * 7
                    xx2 = xx + hiti + 5
                    saku1 = 0
                    saku2 = 0
                    saku3 = 0
                    hosei = 0
                    saku4 = 0
                    For j = 0 To bun1.Length - 1
                        If bun1.Substring(j, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xx2 + sara, yy - 12)
                            ' A root in the numerator records where its overline starts; rutox is
                            ' that start and rutonaga counts the characters from √ to the end. The
                            ' overline is 15 px per character less 7, so √3 gets 2 × 15 - 7 = 23
                            ' px.
                            saku2 = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            saku1 = 6
                            hosei = 2
                            rutox = xx2
                            rutonaga = bun1.Length - bun1.IndexOf("√")
                        ElseIf bun1.Substring(j, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, xx2 + sara, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, xx2 + sara, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf bun1.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx2 + sara + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf bun1.Substring(j, 1) >= "a" And bun1.Substring(j, 1) <= "z" Then
                            g.DrawString(bun1.Substring(j, 1), fntcc, Brushes.Black, xx2 + sara, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g.DrawString(bun1.Substring(j, 1), fnt, Brushes.Black, xx2 + sara, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        ' After a root, each + or - sets saku4 to the left edge of that sign plus
                        ' 5, the point where the root's overline stops.
                        If saku1 = 6 Then
                            If bun1.Substring(j, 1) = "+" Or bun1.Substring(j, 1) = "-" Then
                                saku4 = xx2 + 5 - 14
                            End If
                        End If
                    Next
                    If bun1.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, rutox + sara, yy - 11, rutox + sara + 15 * rutonaga - 7, yy - 11)
                    End If

                    ' Denominator characters sit 23 px below the numerator row at a fixed 15 px
                    ' pitch. ß and á draw a root, switch the line flag on and draw an overline 10
                    ' or 25 px long, which moves the following plain characters 4 px down.
                    For j = 0 To bun2.Length - 1
                        If bun2.Substring(j, 1) >= "a" And bun2.Substring(j, 1) <= "z" Then
                            g.DrawString(bun2.Substring(j, 1), fntcc, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf bun2.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12 + 2)
                        ElseIf bun2.Substring(j, 1) = "ß" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 8)
                            line = True
                            g.DrawLine(pen1b, xx + hiti + 15 + 15 * (j + 1), 25 + yy - 9, xx + hiti + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                        ElseIf bun2.Substring(j, 1) = "á" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 8)
                            line = True
                            g.DrawLine(pen1b, xx + hiti + 15 + 15 * (j + 1), 25 + yy - 9, xx + hiti + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                        Else
                            If line = False Then
                                g.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12)
                                g.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12)
                            Else
                                g.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 8)
                            End If
                        End If
                    Next

                    ' In this branch the bar width follows the longer denominator: 13 px per
                    ' character plus 5.
                    sara = bun2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + hiti + 5, 25 + yy - 12, xx + hiti + sara + 13, 25 + yy - 12)

                    hiti += sara + 7 + 5
                    moziban += bun2.ToString.Length + 1

                Else
                    ' Numerator at least as long: the numerator starts at hiti+5, and the
                    ' denominator is shifted right by sara, plus hosei = 2 when the numerator
                    ' holds a root.
                    sara = (bun1.ToString.Length - bun2.ToString.Length) * 7
                    xx2 = xx + hiti + 5
                    saku1 = 0
                    saku2 = 0
                    saku3 = 0
                    hosei = 0
                    saku4 = 0
                    For j = 0 To bun1.Length - 1
                        If bun1.Substring(j, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xx2, yy - 12)
                            saku2 = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            saku1 = 6
                            hosei = 2
                        ElseIf bun1.Substring(j, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, xx2, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, xx2, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf bun1.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx2 + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf bun1.Substring(j, 1) >= "a" And bun1.Substring(j, 1) <= "z" Then
                            g.DrawString(bun1.Substring(j, 1), fntcc, Brushes.Black, xx2, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g.DrawString(bun1.Substring(j, 1), fnt, Brushes.Black, xx2, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        If saku1 = 6 Then
                            If bun1.Substring(j, 1) = "+" Or bun1.Substring(j, 1) = "-" Then
                                saku4 = xx2 + 5 - 14
                            End If
                        End If
                    Next
                    ' The numerator's root overline runs from just after √ to a recorded + or - if
                    ' one follows, otherwise to 5 px past the last character. Example √2+1
                    ' starting at X: √ sets the start to X+20, + sets the stop to X+36, so the
                    ' overline covers only the 2.
                    If saku1 = 6 Then
                        saku3 = xx2 + 5
                        If saku3 > saku4 And saku4 > 0 Then
                            g.DrawLine(pen1b, saku2, yy - 11, saku4, yy - 11)
                        Else
                            g.DrawLine(pen1b, saku2, yy - 11, saku3, yy - 11)
                        End If
                    End If

                    ' Denominator characters keep the 15 px pitch, offset by the centring shift
                    ' and the root allowance.
                    For j = 0 To bun2.Length - 1
                        If bun2.Substring(j, 1) >= "a" And bun2.Substring(j, 1) <= "z" Then
                            g.DrawString(bun2.Substring(j, 1), fntcc, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf bun2.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 12 + 2)
                        ElseIf bun2.Substring(j, 1) = "ß" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 8)
                            line = True
                            g.DrawLine(pen1b, xx + hiti + 15 + sara + hosei + 15 * (j + 1), 25 + yy - 9, xx + hiti + 15 + sara + hosei + 15 * (j + 1) + 10, 25 + yy - 9)
                        ElseIf bun2.Substring(j, 1) = "á" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 8)
                            line = True
                            g.DrawLine(pen1b, xx + hiti + 15 + sara + hosei + 15 * (j + 1), 25 + yy - 9, xx + hiti + 15 + sara + hosei + 15 * (j + 1) + 25, 25 + yy - 9)
                        Else
                            If line = False Then
                                g.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 12)
                            Else
                                g.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 8)
                            End If
                        End If
                    Next

                    ' Bar and advance in this branch: sara = 14 px per numerator character plus 5,
                    ' widened by saku1 = 6 when a root is present. Example #12/5#: the denominator
                    ' moves 7 px right, the bar spans hiti+5 to hiti+40, hiti grows by 40, and
                    ' moziban grows by 3.
                    sara = bun1.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + hiti + 5, 25 + yy - 12, xx + hiti + sara + 7 + saku1, 25 + yy - 12)
                    hiti += sara + 7 + 5 + saku1 - 5
                    moziban += bun1.ToString.Length + 1
                End If


            Else
                ' Any other character is drawn as it is: half-width ones take 14 px and one unit,
                ' full-width ones 28 px and two units. The exception is °, which counts as two
                ' bytes in Shift_JIS but is given 12 px.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + hiti, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    hiti += 14
                    moziban += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        hiti += 12
                    Else
                        hiti += 28
                    End If
                    moziban += 2
                End If
            End If
            ' Wrap when the units reach twice su or the pixels pass 27 px per character; with su =
            ' 20 that is 40 units or more than 540 px.
            If moziban >= su * 2 Or hiti > 27 * su Then
                ' A following 。 ， , or ｡ is drawn at the end of this line instead of starting the
                ' next one; removing the current character here and adding one space lets the
                ' end-of-pass Remove drop the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + hiti, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                gyoumatu = hiti
                moziban = 0
                yy = yy + length
                hiti = 0
            End If
            st = st.Remove(0, 1)

        Next
        ' Only the scratch bitmap and its Graphics are released; g stays open for later drawing.
        ga.Dispose()
        imga.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout rules as gyou2, drawn onto g3 for the answer panel, but without the Þ, Ý, ß, á
    ''' and £ markers, so plain denominator characters always sit at the unshifted position.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim imga As New Bitmap(50, 100)
        Dim ga As Graphics = Graphics.FromImage(imga)
        Dim xx2 As Integer
        Dim length As Integer
        Dim moziban As Integer
        Dim hiti As Integer
        Dim sara As Integer
        Dim mojiban As Integer
        Dim gyoumatu As Integer
        Dim hosei As Integer
        Dim hankan As String
        Dim sp As String
        Dim bun1, bun2 As String
        Dim saku1, saku2, saku3, saku4 As Integer
        length = 40
        yy = 12 + yy
        hiti = 0
        moziban = 0
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + hiti, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hiti += 22
                Else
                    hiti += 15
                End If
                moziban += 1
            ElseIf Strings.Left(st, 1) = "~" Then

                g3.DrawString("3", fntt, Brushes.Black, xx + hiti + 3, yy)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "¡" Then

                g3.DrawString("4", fntt, Brushes.Black, xx + hiti + 3, yy)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imga, xx + hiti + 5, yy - 12, 50, 200)
                hiti += 11
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imga, xx + hiti + 3, yy - 12, 50, 200)
                hiti += 14 - 5 + 3
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imga, xx + hiti + 5, yy - 12, 50, 200)
                hiti += 11
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                ga.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ga.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imga, xx + hiti + 3, yy - 12, 50, 200)
                hiti += 14 - 5 + 3
                moziban += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("&")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojiban) + sp
                g3.DrawString("√", fnt, Brushes.Black, xx + hiti + 3, yy)
                g3.DrawString(hankan, fnt, Brushes.Black, xx + hiti + 3 + 19, yy)
                hiti += hankan.Length * 16 + 24
                moziban += hankan.Length + 1
                g3.DrawLine(pen1b, xx + hiti - hankan.Length * 16, yy + 1, xx + hiti, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("@")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojiban) + sp

                g3.DrawString(hankan, fnt, Brushes.Black, xx + hiti + 3, yy)
                hiti += hankan.Length * 16
                moziban += hankan.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                mojiban = st.IndexOf("¢")
                hankan = Strings.Left(st, mojiban)
                sp = ""
                For ii = 1 To hankan.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojiban) + sp

                g3.DrawString(hankan, fnt, Brushes.Black, xx + hiti + 3, yy)
                hiti += hankan.Length * 16
                moziban += hankan.Length
                g3.DrawArc(pen1b, xx + hiti - hankan.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + hiti + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + hiti + 3, yy + 8)
                hiti += 17
                moziban += 1
            ElseIf Strings.Left(st, 1) = "^" Then

                g3.DrawString("2", fntt, Brushes.Black, xx + hiti + 3, yy)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then

                g3.DrawString("2", fntt, Brushes.Black, xx + hiti + 3, yy - 12)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then

                g3.DrawString("3", fntt, Brushes.Black, xx + hiti + 3, yy - 12)
                hiti += 12
                moziban += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                mojiban = st.IndexOf("/")
                bun1 = Strings.Left(st, mojiban)
                ' The spaces added after each fraction cut are longer runs than in gyou2, leaving
                ' more spare characters for the remaining passes.
                st = st.Remove(0, mojiban + 1) + "                                       " + "　  "
                mojiban = st.IndexOf("#")
                bun2 = Strings.Left(st, mojiban)
                st = st.Remove(0, mojiban) + "                                    " + "　" + " "
                hiti += 2
                If bun1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + hiti, yy)
                    hiti += 15
                    moziban += 1
                ElseIf bun2 = "1" Then
                    g3.DrawString(bun1, fnt, Brushes.Black, xx + hiti, yy)
                    hiti += bun1.Length * 15
                    moziban += bun1.ToString.Length
                ElseIf bun1.ToString.Length < bun2.ToString.Length Then
                    sara = (bun2.ToString.Length - bun1.ToString.Length) * 7
                    xx2 = xx + hiti + 5
                    saku1 = 0
                    saku2 = 0
                    saku3 = 0
                    hosei = 0
                    saku4 = 0
                    For j = 0 To bun1.Length - 1
                        If bun1.Substring(j, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xx2 + sara, yy - 12)
                            saku2 = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            saku1 = 6
                            hosei = 2
                        ElseIf bun1.Substring(j, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx2 + sara, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, xx2 + sara, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf bun1.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx2 + sara + 4, yy - 12 + 2)
                            xx2 = xx2 + 10
                        ElseIf bun1.Substring(j, 1) >= "a" And bun1.Substring(j, 1) <= "z" Then
                            g3.DrawString(bun1.Substring(j, 1), fntcc, Brushes.Black, xx2 + sara, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g3.DrawString(bun1.Substring(j, 1), fnt, Brushes.Black, xx2 + sara, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        If saku1 = 6 Then
                            If bun1.Substring(j, 1) = "+" Or bun1.Substring(j, 1) = "-" Then
                                saku4 = xx2 + 5 - 14
                            End If
                        End If
                    Next
                    If saku1 = 6 Then
                        saku3 = xx2 + 5
                        ' In this branch the numerator's root overline is drawn here, shifted by
                        ' sara along with the centred numerator.
                        If saku3 > saku4 And saku4 > 0 Then
                            g3.DrawLine(pen1b, saku2 + sara, yy - 11, saku4 + sara, yy - 11)
                        Else
                            g3.DrawLine(pen1b, saku2 + sara, yy - 11, saku3 + sara, yy - 11)
                        End If
                    End If


                    For j = 0 To bun2.Length - 1
                        If bun2.Substring(j, 1) >= "a" And bun2.Substring(j, 1) <= "z" Then
                            g3.DrawString(bun2.Substring(j, 1), fntcc, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf bun2.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + 15 * j, 23 + yy - 12)
                        End If
                    Next

                    sara = bun2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + hiti + 5, 25 + yy - 12, xx + hiti + sara + 13, 25 + yy - 12)

                    hiti += sara + 7 + 5
                    moziban += bun2.ToString.Length + 1

                Else
                    sara = (bun1.ToString.Length - bun2.ToString.Length) * 7
                    xx2 = xx + hiti + 5
                    saku1 = 0
                    saku2 = 0
                    saku3 = 0
                    hosei = 0
                    saku4 = 0
                    For j = 0 To bun1.Length - 1
                        If bun1.Substring(j, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xx2, yy - 12)
                            saku2 = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            saku1 = 6
                            hosei = 2
                        ElseIf bun1.Substring(j, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx2, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, xx2, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf bun1.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx2 + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf bun1.Substring(j, 1) >= "a" And bun1.Substring(j, 1) <= "z" Then
                            g3.DrawString(bun1.Substring(j, 1), fntcc, Brushes.Black, xx2, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g3.DrawString(bun1.Substring(j, 1), fnt, Brushes.Black, xx2, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        If saku1 = 6 Then
                            If bun1.Substring(j, 1) = "+" Or bun1.Substring(j, 1) = "-" Then
                                saku4 = xx2 + 5 - 14
                            End If
                        End If
                    Next
                    If saku1 = 6 Then
                        saku3 = xx2 + 5
                        If saku3 > saku4 And saku4 > 0 Then
                            g3.DrawLine(pen1b, saku2, yy - 11, saku4, yy - 11)
                        Else
                            g3.DrawLine(pen1b, saku2, yy - 11, saku3, yy - 11)
                        End If
                    End If

                    For j = 0 To bun2.Length - 1
                        If bun2.Substring(j, 1) >= "a" And bun2.Substring(j, 1) <= "z" Then
                            g3.DrawString(bun2.Substring(j, 1), fntcc, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf bun2.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(bun2.Substring(j, 1), fnt, Brushes.Black, xx + hiti + 5 + sara + hosei + 15 * j, 23 + yy - 12)
                        End If
                    Next

                    sara = bun1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + hiti + 5, 25 + yy - 12, xx + hiti + sara + 7 + saku1, 25 + yy - 12)

                    hiti += sara + 7 + 5 + saku1 - 5
                    moziban += bun1.ToString.Length + 1
                End If


            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + hiti, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    hiti += 14
                    moziban += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        hiti += 12
                    Else
                        hiti += 28
                    End If
                    moziban += 2
                End If
            End If
            If moziban >= su * 2 Or hiti > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + hiti, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                gyoumatu = hiti
                moziban = 0
                yy = yy + length
                hiti = 0
            End If
            st = st.Remove(0, 1)

        Next
        ga.Dispose()
        imga.Dispose()
    End Sub
    ''' <summary>
    ''' Measures the angle at vertex (x2, y2) between the rays to (x1, y1) and (x3, y3) and
    ''' optionally draws it on pg. ka draws both rays; kei enables the arc marks and labels chosen
    ''' by sen and hyouji, so a call with both False only measures. siti is the arc radius and hiti
    ''' the label's distance along the bisector. Returns sta, ste, their difference and its rounded
    ''' magnitude in slots 1 to 4; slot 0 stays 0.
    ''' </summary>
    Function Kakudo(ByVal x1% _
                  , ByVal y1% _
                  , ByVal x2% _
                  , ByVal y2% _
                  , ByVal x3% _
                  , ByVal y3% _
                  , ByVal sen As Integer _
                  , ByVal siti As Integer _
                  , ByVal hyouji As Integer _
                  , ByVal st As String _
                  , ByVal hiti As Integer _
                  , ByVal ka As Boolean _
                  , ByVal kei As Boolean) As Single()

        Dim ans(4) As Single
        Dim sta, ste As Single
        Dim degreeB, degreeS As Single
        Dim degree As Single
        Dim imaST As String
        Dim pen9, pen10 As Pen

        ' Atan2 on screen coordinates, where y grows downward, gives directions that increase
        ' clockwise, the same sense DrawArc uses. Example: vertex (0, 0), first point (10, 0) and
        ' third point (0, 10) give 0 and 90.
        sta = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ste = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' When the two directions are more than 180 apart, sta moves by 360 so the pair spans the
        ' smaller angle. Example: sta 170 and ste -170 become sta -190, a 20-degree angle; sta
        ' -170 and ste 170 become sta 190.
        If Math.Abs(ste - sta) > 180 Then
            If sta + 360 < 360 Then
                sta = 360 + sta
            Else
                sta = -360 + sta
            End If
        End If
        ' degreeS is the smaller direction and degree the positive sweep, which are the start and
        ' sweep DrawArc takes.
        If sta > ste Then

            degreeB = sta
            degreeS = ste
            degree = sta - ste
        Else

            degreeB = ste
            degreeS = sta
            degree = ste - sta
        End If
        ' Arc styles by sen: 0 draws no arc, 1 to 4 draw one arc with a pen 1 to 4 px wide, and 5
        ' to 7 add a second arc 3 px further out. Values outside 0 to 7 match none of the cases
        ' below and draw no arc.
        pen9 = pen1b
        pen10 = pen1b
        If kei = True Then
            Select Case sen
                Case 1
                    pen9 = pen1b
                Case 2
                    pen9 = pen2b
                Case 3
                    pen9 = pen3b
                Case 4
                    pen9 = pen4b
                Case 5
                    pen9 = pen1b
                    pen10 = pen1b
                Case 6
                    pen9 = pen2b
                    pen10 = pen2b
                Case 7
                    pen9 = pen1b
                    pen10 = pen3b
            End Select

            imaST = st
            Dim ah, bah, cah, py1, qy2, rx1 As Integer
            ' hyouji picks the label: below 0 nothing, 0 the arc only, 1 the measured value with
            ' °, 2 the st text in italic, 3 st with °, 4 st in the larger font. For 1 and 3, a
            ' value of exactly "90" draws a right-angle mark instead of the arc and label.
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 0 + 1 To 0 + 4
                            pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                        Case 0 + 5 To 0 + 7
                            pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                            pg.DrawArc(pen10, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, degreeS, degree)
                    End Select
                Case 1
                    ' The label is the measured magnitude rounded by Math.Round, which rounds
                    ' halves to even, so 44.5 shows as 44.
                    imaST = Math.Round(Math.Abs(ste - sta)).ToString
                    If imaST = "90" Then
                        ' Right-angle mark: one point on each ray at radius siti, and a corner
                        ' 1.42 × siti from the vertex in the direction 45 degrees past degreeS;
                        ' with siti = 25 the corner is about 35.5 px out.
                        bah = x2 + siti * Math.Cos(degreeS / 180 * Math.PI)
                        py1 = y2 + siti * Math.Sin(degreeS / 180 * Math.PI)
                        cah = x2 + siti * 1.42 * Math.Cos((degreeS + 45) / 180 * Math.PI)
                        qy2 = y2 + siti * 1.42 * Math.Sin((degreeS + 45) / 180 * Math.PI)
                        ah = x2 + siti * Math.Cos((degreeB) / 180 * Math.PI)
                        rx1 = y2 + siti * Math.Sin((degreeB) / 180 * Math.PI)

                        pg.DrawLine(pen2b, bah, py1, cah, qy2)
                        pg.DrawLine(pen2b, ah, rx1, cah, qy2)
                    Else
                        ' The label sits hiti px along the bisector; a negative hiti, which
                        ' callers pass for narrow angles, puts it on the opposite side of the
                        ' vertex. Subtracting half the text length times 15 roughly centres it, so
                        ' "45" moves 15 px left.
                        ah = x2 + hiti * Math.Cos((degreeB + degreeS) / 2 / 180 * Math.PI)
                        bah = y2 + hiti * Math.Sin((degreeB + degreeS) / 2 / 180 * Math.PI)
                        pg.DrawString(imaST & "°", fnt1, Brushes.Black, ah - (imaST.Length / 2 * 15), bah - 15)
                        Select Case sen
                            Case 0
                            Case 0 + 1 To 0 + 4
                                pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                            Case 0 + 5 To 0 + 7
                                pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                                pg.DrawArc(pen10, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, degreeS, degree)
                        End Select
                    End If
                Case 2
                    ah = x2 + hiti * Math.Cos((degreeB + degreeS) / 2 / 180 * Math.PI)
                    bah = y2 + hiti * Math.Sin((degreeB + degreeS) / 2 / 180 * Math.PI)
                    pg.DrawString(imaST, fntcc, Brushes.Black, ah - (imaST.Length / 2 * 15) - 5, bah - 20)
                    Select Case sen
                        Case 0
                        Case 0 + 1 To 0 + 4
                            pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                        Case 0 + 5 To 0 + 7
                            pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                            pg.DrawArc(pen10, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, degreeS, degree)
                    End Select
                Case 3
                    imaST = st
                    If imaST = "90" Then
                        bah = x2 + siti * Math.Cos(degreeS / 180 * Math.PI)
                        py1 = y2 + siti * Math.Sin(degreeS / 180 * Math.PI)
                        cah = x2 + siti * 1.42 * Math.Cos((degreeS + 45) / 180 * Math.PI)
                        qy2 = y2 + siti * 1.42 * Math.Sin((degreeS + 45) / 180 * Math.PI)
                        ah = x2 + siti * Math.Cos((degreeB) / 180 * Math.PI)
                        rx1 = y2 + siti * Math.Sin((degreeB) / 180 * Math.PI)

                        pg.DrawLine(pen2b, bah, py1, cah, qy2)
                        pg.DrawLine(pen2b, ah, rx1, cah, qy2)
                    Else
                        ah = x2 + hiti * Math.Cos((degreeB + degreeS) / 2 / 180 * Math.PI)
                        bah = y2 + hiti * Math.Sin((degreeB + degreeS) / 2 / 180 * Math.PI)
                        pg.DrawString(imaST & "°", fnt1, Brushes.Black, ah - (imaST.Length / 2 * 15), bah - 15)
                        Select Case sen
                            Case 0
                            Case 0 + 1 To 0 + 4
                                pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                            Case 0 + 5 To 0 + 7
                                pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                                pg.DrawArc(pen10, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, degreeS, degree)
                        End Select
                    End If
                Case 4
                    imaST = st
                    ah = x2 + hiti * Math.Cos((degreeB + degreeS) / 2 / 180 * Math.PI)
                    bah = y2 + hiti * Math.Sin((degreeB + degreeS) / 2 / 180 * Math.PI)
                    ' hyouji 4 moves st 10 px further left and places it at the bisector point's
                    ' own y instead of 15 or 20 px above it.
                    pg.DrawString(imaST, fntc, Brushes.Black, ah - (imaST.Length / 2 * 15) - 10, bah)
                    Select Case sen
                        Case 0
                        Case 0 + 1 To 0 + 4
                            pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                        Case 0 + 5 To 0 + 7
                            pg.DrawArc(pen9, x2 - siti, y2 - siti, siti * 2, siti * 2, degreeS, degree)
                            pg.DrawArc(pen10, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, degreeS, degree)
                    End Select
                Case Else
            End Select
        End If
        ' ans(3) keeps its sign, so it depends on the order of the two outer points, while ans(4)
        ' is the magnitude rounded to a whole degree, the value the Monq routines use.
        ans(1) = sta
        ans(2) = ste
        ans(3) = ste - sta
        ans(4) = Math.Round(Math.Abs(ste - sta))
        Kakudo = ans
    End Function


    ''' <summary>
    ''' Draws two parallel 16 px ticks, 6 px apart, across the circle at the middle of the arc from
    ''' an1 to an2. The four endpoints are built on the horizontal through the centre at radius rr,
    ''' then rotated about the centre by the mean angle through Tenkaiten. Example: an1 30 and an2
    ''' 75 rotate them by 52.5 degrees.
    ''' </summary>
    Public Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim tenx(4) As Integer
        Dim teny(4) As Integer
        Dim ax(4) As Integer
        Dim ay(4) As Integer
        Dim w(2) As Integer
        tenx(1) = cx + rr - 8
        tenx(2) = cx + rr + 8
        tenx(3) = cx + rr - 8
        tenx(4) = cx + rr + 8
        teny(1) = cy - 3
        teny(2) = cy - 3
        teny(3) = cy + 3
        teny(4) = cy + 3
        For i = 1 To 4
            w = Tenkaiten(cx, cy, tenx(i), teny(i), (an1 + an2) / 2)
            ax(i) = w(1)
            ay(i) = w(2)
        Next
        pg.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
        pg.DrawLine(pen2b, ax(3), ay(3), ax(4), ay(4))
    End Sub
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix; because y
    ''' points down, the turn appears clockwise on screen. Example: centre (0, 0), point (10, 0) and
    ''' an 90 give (0, 10). The results are rounded into Integer slots 1 and 2; slot 0 is unused.
    ''' </summary>
    Public Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()
        Dim x2, y2, rx, ry As Integer
        Dim w(2) As Integer
        Dim an2 As Single
        an2 = an / 180 * Math.PI
        rx = xx - cx
        ry = yy - cy
        x2 = cx + rx * Math.Cos(an2) - ry * Math.Sin(an2)
        y2 = cy + rx * Math.Sin(an2) + ry * Math.Cos(an2)
        w(1) = x2
        w(2) = y2
        Return w
    End Function

    ''' <summary>
    ''' Resets the scratch state before a new question: clears indices 1 to 4 of monst, mkota and
    ''' itist, paints img3 white at PictureBox3's size and shows it, and paints pic white. Each Monq
    ''' routine calls it first, so no figure is drawn over the previous one.
    ''' </summary>
    Public Sub syoki()
        For i = 1 To 4
            monst(i) = ""
            mkota(i) = ""
            itist(i) = 0

        Next
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub
    ''' <summary>
    ''' Intersection of the line through (x1, y1) and (x2, y2) with the line through (x3, y3) and
    ''' (x4, y4). The first local holds the shared denominator and then the x coordinate; the second
    ''' holds the numerator and then y, taken from the slope of whichever line is not vertical.
    ''' Returns x in ans(1) and y in ans(2). Parallel lines make the denominator 0, and the Integer
    ''' conversion of the quotient throws.
    ''' </summary>
    Public Function Kouten(ByVal x1% _
                  , ByVal y1% _
                  , ByVal x2% _
                  , ByVal y2% _
                  , ByVal x3% _
                  , ByVal y3% _
                  , ByVal x4% _
                  , ByVal y4% _
                  ) As Integer()

        Dim ans(2) As Integer
        Dim x0 As Integer
        Dim y0 As Integer
        ' Example: P1 (0, 0), P2 (10, 10), P3 (0, 10) and P4 (10, 0) give denominator 200 and
        ' numerator 1000, so x = 5 and y = 10 × 5 / 10 + 0 = 5.
        y0 = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        x0 = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        y0 = x0 / y0
        If x1 <> x2 Then
            x0 = (y2 - y1) * (y0 - x1) / (x2 - x1) + y1
        Else
            x0 = (y4 - y3) * (y0 - x3) / (x4 - x3) + y3
        End If
        ans(1) = y0
        ans(2) = x0
        Kouten = ans
    End Function

    ''' <summary>
    ''' Question type 1, from four points on the circle. It draws a numeric inscribed angle at point
    ''' 3 over points 1 and 2, rays from point 4 to points 1 and 2, x at point 4 between the centre
    ''' and point 1, and a derived central angle between points 2 and 4. The answer is the measured
    ''' angle at x.
    ''' </summary>
    Public Sub Monq11()
        syoki()
        monnum = 1
        Dim xx, yy, rr As Integer
        Dim tena(4) As Integer
        Dim ans(4) As Integer
        Dim ansS2(4) As Integer
        Dim sou As Integer
        Dim ansN As Integer
        Dim ansSS2(4) As Single
        Dim ansSS3(4) As Single
        Dim ansSS4(4) As Single
        Dim ansT As String
        xx = 300
        yy = 325
        rr = 200
        ' The four angle ranges do not overlap: 40 to 49, 210 to 239, 120 to 139 and 300 to 319
        ' degrees, measured clockwise from the right.
        tena(1) = rnd.Next(40, 50)
        tena(2) = rnd.Next(210, 240)
        tena(3) = rnd.Next(120, 140)
        tena(4) = rnd.Next(300, 320)
        For i = 1 To 4
            ' Points on the circle: with centre (300, 325) and radius 200, 90 degrees gives (300,
            ' 525), the bottom, because y grows downward; the coordinates are rounded into Integer
            ' arrays.
            ans(i) = xx + rr * Math.Cos(tena(i) / 180 * Math.PI)
            ansS2(i) = yy + rr * Math.Sin(tena(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, xx - rr, yy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy + 5)

        ' Only the first and third results are kept; the second call has kei False, so it draws
        ' only its two rays.
        ansSS2 = Kakudo(ans(1), ansS2(1), ans(3), ansS2(3), ans(2), ansS2(2), 4, 25, 1, "x", 50, True, True)
        Kakudo(ans(1), ansS2(1), ans(4), ansS2(4), ans(2), ansS2(2), 6, 25, 1, "x", 50, True, False)
        ansSS3 = Kakudo(xx, yy, ans(4), ansS2(4), ans(1), ansS2(1), 6, 25, 2, "x", 50, True, True)
        ' Derived label: with 90 at point 3 and 42 at x, sou = 180 - (180 - 90 - 42) × 2 = 84,
        ' passed as text and drawn with ° by hyouji 3.
        sou = 180 - (180 - ansSS2(4) - ansSS3(4)) * 2
        Kakudo(ans(2), ansS2(2), xx, yy, ans(4), ansS2(4), 2, 25, 3, sou.ToString, 50, True, True)

        pg.DrawLine(pen2b, ans(2), ansS2(2), ans(4), ansS2(4))

        ' Assigning the Single to an Integer drops nothing here, because Kakudo already rounded
        ' slot 4 to a whole degree.
        ansN = ansSS3(4)
        mkota(1) = ansN.ToString + "°"

        ansT = "　下図の∠xの大きさを求めなさい。"
        monst(1) = ansT
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Question type 2, from three points on the circle: x at the centre between points 1 and 2,
    ''' numeric angles at points 1 and 2 between the centre and point 3, and the rays from point 3
    ''' to points 1 and 2 with no mark.
    ''' </summary>
    Public Sub Monq12()
        syoki()
        monnum = 2
        Dim xx, yy, rr As Integer
        Dim tena(3) As Integer
        Dim sou As Integer
        Dim text2 As String
        Dim ans(3) As Integer
        Dim ansS2(3) As Integer
        Dim ansSS2(4) As Single
        xx = 300
        yy = 325
        rr = 200
        ' Ranges 10 to 59, 100 to 119 and 160 to 179 degrees.
        tena(1) = rnd.Next(10, 60)
        tena(2) = rnd.Next(100, 120)
        tena(3) = rnd.Next(160, 180)
        For i = 1 To 3
            ans(i) = xx + rr * Math.Cos(tena(i) / 180 * Math.PI)
            ansS2(i) = yy + rr * Math.Sin(tena(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, xx - rr, yy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy - 45)

        Kakudo(ans(1), ansS2(1), xx, yy, ans(2), ansS2(2), 6, 25, 2, "x", 40, True, True)
        Kakudo(ans(1), ansS2(1), ans(3), ansS2(3), ans(2), ansS2(2), 4, 25, 1, "x", 50, True, False)
        ' Measured first without drawing, so that the label for the angle at point 1 can go 50 px
        ' out when it exceeds 30 degrees, or 20 px the other way otherwise.
        ansSS2 = Kakudo(xx, yy, ans(1), ansS2(1), ans(3), ansS2(3), 4, 25, 1, "x", 50, False, False)
        If ansSS2(4) > 30 Then
            Kakudo(xx, yy, ans(1), ansS2(1), ans(3), ansS2(3), 4, 25, 1, "x", 50, False, True)
        Else
            Kakudo(xx, yy, ans(1), ansS2(1), ans(3), ansS2(3), 4, 25, 1, "x", -20, False, True)
        End If
        Dim ansSS23(4) As Single
        ansSS23 = Kakudo(xx, yy, ans(2), ansS2(2), ans(3), ansS2(3), 4, 25, 1, "x", 50, False, True)
        ' Example: 20 at point 1 and 60 at point 2 give 180 - 40 - (180 - 120) = 80.
        sou = 180 - ansSS2(4) * 2 - (180 - ansSS23(4) * 2)

        text2 = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = sou.ToString + "°"
        monst(1) = text2
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Question type 3, equal arcs: x is drawn at point 5 over the arc from point 1 to point 2, a
    ''' numeric angle at point 6 over the arc from point 3 to point 4, and tick pairs mark both
    ''' arcs.
    ''' </summary>
    Public Sub Monq13()
        syoki()
        monnum = 3
        Dim text2 As String
        Dim xx, yy, rr As Integer
        Dim tena(6) As Integer
        Dim sou As Integer
        Dim haba As Integer
        Dim ans(6) As Integer
        Dim ansS2(6) As Integer
        Dim ansSS2(4) As Single
        xx = 300
        yy = 325
        rr = 200
        tena(1) = rnd.Next(10, 60)
        haba = rnd.Next(40, 50)
        ' The arcs from point 1 to point 2 and from point 3 to point 4 both span haba degrees, and
        ' point 3 starts 0 to 29 degrees after point 2.
        tena(2) = tena(1) + haba
        tena(3) = tena(2) + rnd.Next(0, 30)
        tena(4) = tena(3) + haba
        tena(6) = rnd.Next(250, 270)
        ' Rerolls point 5 until it differs from point 6 by more than 20 degrees.
        Do
            tena(5) = rnd.Next(180, 360)
        Loop Until Math.Abs(tena(6) - tena(5)) > 20
        For i = 1 To 6
            ans(i) = xx + rr * Math.Cos(tena(i) / 180 * Math.PI)
            ansS2(i) = yy + rr * Math.Sin(tena(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, xx - rr, yy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy - 45)
        ' Measured first without drawing, so the label side can depend on the angle: above 30
        ' degrees it goes 40 px out along the bisector, otherwise 20 px the other way.
        ansSS2 = Kakudo(ans(1), ansS2(1), ans(5), ansS2(5), ans(2), ansS2(2), 6, 25, 2, "x", 40, False, False)
        If ansSS2(4) > 30 Then
            Kakudo(ans(1), ansS2(1), ans(5), ansS2(5), ans(2), ansS2(2), 6, 25, 2, "x", 40, True, True)
        Else
            If Math.Abs(tena(6) - tena(5)) < 20 Then
                Kakudo(ans(1), ansS2(1), ans(5), ansS2(5), ans(2), ansS2(2), 6, 25, 2, "x", 40, True, True)
            Else
                Kakudo(ans(1), ansS2(1), ans(5), ansS2(5), ans(2), ansS2(2), 6, 25, 2, "x", -20, True, True)
            End If
        End If
        Dim ansSS24(4) As Single
        ansSS24 = Kakudo(ans(3), ansS2(3), ans(6), ansS2(6), ans(4), ansS2(4), 2, 25, 1, "x", 40, False, False)
        If ansSS24(4) > 30 Then
            Kakudo(ans(3), ansS2(3), ans(6), ansS2(6), ans(4), ansS2(4), 2, 25, 1, "x", 40, True, True)
        Else
            Kakudo(ans(3), ansS2(3), ans(6), ansS2(6), ans(4), ansS2(4), 2, 25, 1, "x", -20, True, True)
        End If
        ' Tick pairs at the middles of the two equal arcs.
        KoEkigo(xx, yy, rr, tena(1), tena(2))
        KoEkigo(xx, yy, rr, tena(3), tena(4))
        ' The answer is the measured angle at point 6, the one drawn with its number.
        sou = ansSS24(4)
        text2 = "　弧の長さが等しいとき，∠xの大きさを求めなさい。"
        mkota(1) = sou.ToString + "°"
        monst(1) = text2
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Question type 4: a numeric angle at point 1 between points 4 and 3, and x at point 2 between
    ''' points 1 and 4.
    ''' </summary>
    Public Sub Monq14()
        syoki()
        monnum = 4
        Dim text2 As String
        Dim xx, yy, rr As Integer
        Dim tena(6) As Integer
        Dim sou As Integer
        Dim ans(6) As Integer
        Dim ansS2(6) As Integer
        Dim ansSS2(4) As Single
        Dim ansSS3(4) As Single
        xx = 300
        yy = 325
        rr = 200
        tena(1) = rnd.Next(300, 330)
        tena(2) = rnd.Next(60, 90)
        ' tena(3) is tena(1) - 180, so points 1 and 3 are the ends of a diameter; for 310 it is
        ' 130.
        tena(3) = tena(1) - 180
        tena(4) = rnd.Next(180, 220)
        For i = 1 To 4
            ans(i) = xx + rr * Math.Cos(tena(i) / 180 * Math.PI)
            ansS2(i) = yy + rr * Math.Sin(tena(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, xx - rr, yy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy - 45)
        ' Measured without drawing to pick the label distance: 60 px when the angle exceeds 30
        ' degrees, otherwise 20 px on the other side.
        ansSS2 = Kakudo(ans(4), ansS2(4), ans(1), ansS2(1), ans(3), ansS2(3), 6, 25, 2, "x", 40, False, False)
        If ansSS2(4) > 30 Then
            Kakudo(ans(4), ansS2(4), ans(1), ansS2(1), ans(3), ansS2(3), 6, 25, 1, "x", 60, True, True)
        Else
            Kakudo(ans(4), ansS2(4), ans(1), ansS2(1), ans(3), ansS2(3), 6, 25, 1, "x", -20, True, True)
        End If
        Kakudo(ans(1), ansS2(1), ans(2), ansS2(2), ans(4), ansS2(4), 2, 25, 2, "x", 40, True, True)
        ' Example: 35 at point 1 gives 90 - 35 = 55.
        sou = 90 - ansSS2(4)
        text2 = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = sou.ToString + "°"
        monst(1) = text2
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Question type 5: rays from point 2 to points 1 and 3, a numeric angle at point 3 between
    ''' points 2 and 4, x at the centre between points 4 and 1, and a radius from point 2 to the
    ''' centre.
    ''' </summary>
    Public Sub Monq15()
        syoki()
        monnum = 5
        Dim text2 As String
        Dim xx, yy, rr As Integer
        Dim tena(6) As Integer
        Dim sou As Integer
        Dim ans(6) As Integer
        Dim ansS2(6) As Integer
        Dim ansSS2(4) As Single
        Dim ansSS3(4) As Single
        xx = 300
        yy = 325
        rr = 200
        ' Points 1 and 2 at 0 and 180 degrees are the ends of the horizontal diameter, at (500,
        ' 325) and (100, 325).
        tena(1) = 0
        tena(2) = 180
        tena(3) = rnd.Next(210, 260)
        tena(4) = rnd.Next(270, 330)
        For i = 1 To 4
            ans(i) = xx + rr * Math.Cos(tena(i) / 180 * Math.PI)
            ansS2(i) = yy + rr * Math.Sin(tena(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, xx - rr, yy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy + 5)
        Kakudo(ans(1), ansS2(1), ans(2), ansS2(2), ans(3), ansS2(3), 2, 25, 1, "x", 40, True, False)
        ansSS2 = Kakudo(ans(2), ansS2(2), ans(3), ansS2(3), ans(4), ansS2(4), 2, 25, 1, "x", 40, True, True)
        Kakudo(ans(4), ansS2(4), xx, yy, ans(1), ansS2(1), 6, 25, 2, "x", 50, True, True)
        pg.DrawLine(pen2b, ans(2), ansS2(2), xx, yy)
        ' Example: 120 at point 3 gives 180 - 2 × (180 - 120) = 60.
        sou = 180 - 2 * (180 - ansSS2(4))
        text2 = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = sou.ToString + "°"
        monst(1) = text2
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Question type 6: a numeric angle at point 2 between points 1 and 4, x where the diameter
    ''' from point 1 to point 2 crosses the chord from point 3 to point 4, and a derived central
    ''' angle between points 1 and 3.
    ''' </summary>
    Public Sub Monq16()
        syoki()
        monnum = 6
        Dim text2 As String
        Dim xx, yy, rr As Integer
        Dim tena(6) As Integer
        Dim sou As Integer
        Dim ans(6) As Integer
        Dim ansS2(6) As Integer
        Dim kouP(2) As Integer
        Dim ansKou As Integer
        Dim ansSS2(4) As Single
        Dim ansSS3(4) As Single
        xx = 300
        yy = 325
        rr = 200
        tena(1) = 0
        tena(2) = 180
        tena(3) = rnd.Next(90, 135)
        ' Point 4 is drawn from 210 up to tena(3) + 169 degrees; since tena(3) is at least 90, the
        ' upper bound is at least 259.
        tena(4) = rnd.Next(210, tena(3) + 170)
        For i = 1 To 4
            ans(i) = xx + rr * Math.Cos(tena(i) / 180 * Math.PI)
            ansS2(i) = yy + rr * Math.Sin(tena(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, xx - rr, yy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx + 10, yy - 40)
        ansSS2 = Kakudo(ans(1), ansS2(1), ans(2), ansS2(2), ans(4), ansS2(4), 2, 25, 1, "x", 40, True, True)
        ' The crossing point becomes the vertex of x; its rays lie on the diameter and on the
        ' chord from point 3 to point 4, which the following lines draw.
        kouP = Kouten(ans(1), ansS2(1), ans(2), ansS2(2), ans(3), ansS2(3), ans(4), ansS2(4))
        ansSS3 = Kakudo(ans(2), ansS2(2), kouP(1), kouP(2), ans(3), ansS2(3), 6, 25, 2, "x", 40, False, True)
        Kakudo(ans(4), ansS2(4), ans(3), ansS2(3), xx, yy, 6, 25, 1, "x", 40, True, False)
        pg.DrawLine(pen2b, ans(1), ansS2(1), ans(2), ansS2(2))
        ' Example: x = 100 and 30 at point 2 give 180 - (100 - 30) × 2 = 40, shown at the centre
        ' between points 1 and 3.
        ansKou = 180 - (ansSS3(4) - ansSS2(4)) * 2
        Kakudo(ans(1), ansS2(1), xx, yy, ans(3), ansS2(3), 2, 25, 3, ansKou.ToString, 50, False, True)
        sou = ansSS3(4)
        text2 = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = sou.ToString + "°"
        monst(1) = text2
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Builds a set of six type-1 questions. For each position it calls Monq11 until the answer
    ''' differs from every answer already kept, stores the strings and offsets in the slot layout,
    ''' and copies pic into the kotacan bitmap for that position. Afterwards pic still holds the
    ''' sixth figure, which is shown with its prompt on img.
    ''' </summary>
    Public Sub mon1()
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim monsu As Integer
        Dim kotasu As Integer
        Dim ans1, ans2 As String
        Dim bool1 As Boolean
        monsu = 6
        kotasu = monsu
        ' Clearing slots 1 to 6 empties the answer history that the duplicate check reads.
        For i = 1 To kotasu
            monkotas(i) = ""
        Next
        ' These values are overwritten inside the loop for slots 1 to 6; only slot 7 keeps this
        ' copy.
        For i = 1 To 7
            moniti(i) = itist(i)
        Next

        monsu = 0
        For i = 1 To kotasu
            monsu += 1
            Do
                ans2 = ""
                ans1 = ""
                bool1 = False
                Monq11()
                ans2 = mkota(1)
                ' Slots 1 to 5 are enough: when question n is checked, the answers of questions 1
                ' to n - 1 are there, and slot 6 is filled only after the last check.
                For k = 1 To 5
                    If ans2 = monkotas(k) Then
                        bool1 = True
                    End If
                Next
            Loop Until bool1 = False
            ' Slots n+10 to n+50 receive indices 2 to 6 of the scratch arrays; indices 2 to 4 hold
            ' the empty values syoki left, and this class never assigns indices 5 and 6.
            mondai(monsu) = monst(1)
            mondai(monsu + 10) = monst(2)
            mondai(monsu + 20) = monst(3)
            mondai(monsu + 30) = monst(4)
            monkotas(monsu) = ans2
            monkotas(monsu + 10) = mkota(2)
            monkotas(monsu + 20) = mkota(3)
            monkotas(monsu + 30) = mkota(4)
            moniti(monsu) = itist(1)
            moniti(monsu + 10) = itist(2)
            moniti(monsu + 20) = itist(3)
            moniti(monsu + 30) = itist(4)

            mondai(monsu + 40) = monst(5)
            mondai(monsu + 50) = monst(6)
            monkotas(monsu + 40) = mkota(5)
            monkotas(monsu + 50) = mkota(6)
            moniti(monsu + 40) = itist(5)
            moniti(monsu + 50) = itist(6)
            ' The figure is copied before the next Monq call clears pic.
            Select Case monsu
                Case 1
                    gc1.DrawImage(pic, 0, 0)
                Case 2
                    gc2.DrawImage(pic, 0, 0)
                Case 3
                    gc3.DrawImage(pic, 0, 0)
                Case 4
                    gc4.DrawImage(pic, 0, 0)
                Case 5
                    gc5.DrawImage(pic, 0, 0)
                Case 6
                    gc6.DrawImage(pic, 0, 0)
            End Select
        Next
        ' Redraws the last figure, puts the question number at x 0, and lays out monst(1) from x
        ' 20 with a 20-character line width.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1 for question type 2, built with Monq12 and numbered ２.
    ''' </summary>
    Public Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim monsu As Integer
        Dim kotasu As Integer
        Dim ans1, ans2 As String
        Dim bool1 As Boolean
        monsu = 6
        kotasu = monsu
        For i = 1 To kotasu
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next

        monsu = 0
        For i = 1 To kotasu
            monsu += 1
            Do
                ans2 = ""
                ans1 = ""
                bool1 = False
                Monq12()
                ans2 = mkota(1)
                For k = 1 To 5
                    If ans2 = monkotas(k) Then
                        bool1 = True
                    End If
                Next
            Loop Until bool1 = False
            mondai(monsu) = monst(1)
            mondai(monsu + 10) = monst(2)
            mondai(monsu + 20) = monst(3)
            mondai(monsu + 30) = monst(4)
            monkotas(monsu) = ans2
            monkotas(monsu + 10) = mkota(2)
            monkotas(monsu + 20) = mkota(3)
            monkotas(monsu + 30) = mkota(4)
            moniti(monsu) = itist(1)
            moniti(monsu + 10) = itist(2)
            moniti(monsu + 20) = itist(3)
            moniti(monsu + 30) = itist(4)

            mondai(monsu + 40) = monst(5)
            mondai(monsu + 50) = monst(6)
            monkotas(monsu + 40) = mkota(5)
            monkotas(monsu + 50) = mkota(6)
            moniti(monsu + 40) = itist(5)
            moniti(monsu + 50) = itist(6)
            Select Case monsu
                Case 1
                    gc1.DrawImage(pic, 0, 0)
                Case 2
                    gc2.DrawImage(pic, 0, 0)
                Case 3
                    gc3.DrawImage(pic, 0, 0)
                Case 4
                    gc4.DrawImage(pic, 0, 0)
                Case 5
                    gc5.DrawImage(pic, 0, 0)
                Case 6
                    gc6.DrawImage(pic, 0, 0)
            End Select
        Next
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("２.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1 for question type 3, built with Monq13 and numbered ３.
    ''' </summary>
    Public Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim monsu As Integer
        Dim kotasu As Integer
        Dim ans1, ans2 As String
        Dim bool1 As Boolean
        monsu = 6
        kotasu = monsu
        For i = 1 To kotasu
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next

        monsu = 0
        For i = 1 To kotasu
            monsu += 1
            Do
                ans2 = ""
                ans1 = ""
                bool1 = False
                Monq13()
                ans2 = mkota(1)
                For k = 1 To 5
                    If ans2 = monkotas(k) Then
                        bool1 = True
                    End If
                Next
            Loop Until bool1 = False
            mondai(monsu) = monst(1)
            mondai(monsu + 10) = monst(2)
            mondai(monsu + 20) = monst(3)
            mondai(monsu + 30) = monst(4)
            monkotas(monsu) = ans2
            monkotas(monsu + 10) = mkota(2)
            monkotas(monsu + 20) = mkota(3)
            monkotas(monsu + 30) = mkota(4)
            moniti(monsu) = itist(1)
            moniti(monsu + 10) = itist(2)
            moniti(monsu + 20) = itist(3)
            moniti(monsu + 30) = itist(4)

            mondai(monsu + 40) = monst(5)
            mondai(monsu + 50) = monst(6)
            monkotas(monsu + 40) = mkota(5)
            monkotas(monsu + 50) = mkota(6)
            moniti(monsu + 40) = itist(5)
            moniti(monsu + 50) = itist(6)
            Select Case monsu
                Case 1
                    gc1.DrawImage(pic, 0, 0)
                Case 2
                    gc2.DrawImage(pic, 0, 0)
                Case 3
                    gc3.DrawImage(pic, 0, 0)
                Case 4
                    gc4.DrawImage(pic, 0, 0)
                Case 5
                    gc5.DrawImage(pic, 0, 0)
                Case 6
                    gc6.DrawImage(pic, 0, 0)
            End Select
        Next
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("３.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1 for question type 4, built with Monq14 and numbered ４.
    ''' </summary>
    Public Sub mon4()
        ' Monq14 runs later in this routine and sets monnum to 4, which is the value Button8 reads
        ' afterwards.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim monsu As Integer
        Dim kotasu As Integer
        Dim ans1, ans2 As String
        Dim bool1 As Boolean
        monsu = 6
        kotasu = monsu
        For i = 1 To kotasu
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next

        monsu = 0
        For i = 1 To kotasu
            monsu += 1
            Do
                ans2 = ""
                ans1 = ""
                bool1 = False
                Monq14()
                ans2 = mkota(1)
                For k = 1 To 5
                    If ans2 = monkotas(k) Then
                        bool1 = True
                    End If
                Next
            Loop Until bool1 = False
            mondai(monsu) = monst(1)
            mondai(monsu + 10) = monst(2)
            mondai(monsu + 20) = monst(3)
            mondai(monsu + 30) = monst(4)
            monkotas(monsu) = ans2
            monkotas(monsu + 10) = mkota(2)
            monkotas(monsu + 20) = mkota(3)
            monkotas(monsu + 30) = mkota(4)
            moniti(monsu) = itist(1)
            moniti(monsu + 10) = itist(2)
            moniti(monsu + 20) = itist(3)
            moniti(monsu + 30) = itist(4)

            mondai(monsu + 40) = monst(5)
            mondai(monsu + 50) = monst(6)
            monkotas(monsu + 40) = mkota(5)
            monkotas(monsu + 50) = mkota(6)
            moniti(monsu + 40) = itist(5)
            moniti(monsu + 50) = itist(6)
            Select Case monsu
                Case 1
                    gc1.DrawImage(pic, 0, 0)
                Case 2
                    gc2.DrawImage(pic, 0, 0)
                Case 3
                    gc3.DrawImage(pic, 0, 0)
                Case 4
                    gc4.DrawImage(pic, 0, 0)
                Case 5
                    gc5.DrawImage(pic, 0, 0)
                Case 6
                    gc6.DrawImage(pic, 0, 0)
            End Select
        Next
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("４.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1 for question type 5, built with Monq15 and numbered ５.
    ''' </summary>
    Public Sub mon5()
        ' Monq15 runs later in this routine and sets monnum to 5, which is the value left for
        ' Button8.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim monsu As Integer
        Dim kotasu As Integer
        Dim ans1, ans2 As String
        Dim bool1 As Boolean
        monsu = 6
        kotasu = monsu
        For i = 1 To kotasu
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next

        monsu = 0
        For i = 1 To kotasu
            monsu += 1
            Do
                ans2 = ""
                ans1 = ""
                bool1 = False
                Monq15()
                ans2 = mkota(1)
                For k = 1 To 5
                    If ans2 = monkotas(k) Then
                        bool1 = True
                    End If
                Next
            Loop Until bool1 = False
            mondai(monsu) = monst(1)
            mondai(monsu + 10) = monst(2)
            mondai(monsu + 20) = monst(3)
            mondai(monsu + 30) = monst(4)
            monkotas(monsu) = ans2
            monkotas(monsu + 10) = mkota(2)
            monkotas(monsu + 20) = mkota(3)
            monkotas(monsu + 30) = mkota(4)
            moniti(monsu) = itist(1)
            moniti(monsu + 10) = itist(2)
            moniti(monsu + 20) = itist(3)
            moniti(monsu + 30) = itist(4)

            mondai(monsu + 40) = monst(5)
            mondai(monsu + 50) = monst(6)
            monkotas(monsu + 40) = mkota(5)
            monkotas(monsu + 50) = mkota(6)
            moniti(monsu + 40) = itist(5)
            moniti(monsu + 50) = itist(6)
            Select Case monsu
                Case 1
                    gc1.DrawImage(pic, 0, 0)
                Case 2
                    gc2.DrawImage(pic, 0, 0)
                Case 3
                    gc3.DrawImage(pic, 0, 0)
                Case 4
                    gc4.DrawImage(pic, 0, 0)
                Case 5
                    gc5.DrawImage(pic, 0, 0)
                Case 6
                    gc6.DrawImage(pic, 0, 0)
            End Select
        Next
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("５.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1 for question type 6, built with Monq16 and numbered ６.
    ''' </summary>
    Public Sub mon6()
        ' Monq16 runs later in this routine and sets monnum to 6, which is the value left for
        ' Button8.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim monsu As Integer
        Dim kotasu As Integer
        Dim ans1, ans2 As String
        Dim bool1 As Boolean
        monsu = 6
        kotasu = monsu
        For i = 1 To kotasu
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next

        monsu = 0
        For i = 1 To kotasu
            monsu += 1
            Do
                ans2 = ""
                ans1 = ""
                bool1 = False
                Monq16()
                ans2 = mkota(1)
                For k = 1 To 5
                    If ans2 = monkotas(k) Then
                        bool1 = True
                    End If
                Next
            Loop Until bool1 = False
            mondai(monsu) = monst(1)
            mondai(monsu + 10) = monst(2)
            mondai(monsu + 20) = monst(3)
            mondai(monsu + 30) = monst(4)
            monkotas(monsu) = ans2
            monkotas(monsu + 10) = mkota(2)
            monkotas(monsu + 20) = mkota(3)
            monkotas(monsu + 30) = mkota(4)
            moniti(monsu) = itist(1)
            moniti(monsu + 10) = itist(2)
            moniti(monsu + 20) = itist(3)
            moniti(monsu + 30) = itist(4)

            mondai(monsu + 40) = monst(5)
            mondai(monsu + 50) = monst(6)
            monkotas(monsu + 40) = mkota(5)
            monkotas(monsu + 50) = mkota(6)
            moniti(monsu + 40) = itist(5)
            moniti(monsu + 50) = itist(6)
            Select Case monsu
                Case 1
                    gc1.DrawImage(pic, 0, 0)
                Case 2
                    gc2.DrawImage(pic, 0, 0)
                Case 3
                    gc3.DrawImage(pic, 0, 0)
                Case 4
                    gc4.DrawImage(pic, 0, 0)
                Case 5
                    gc5.DrawImage(pic, 0, 0)
                Case 6
                    gc6.DrawImage(pic, 0, 0)
            End Select
        Next
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("６.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Buttons 1 to 6 each build a fresh set of one question type.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub

    ''' <summary>
    ''' Regenerates a set by calling the mon routine whose number equals monnum, then closes and
    ''' reopens Form42 and Form43; with VB default form instances, Show after Close creates a new
    ''' instance.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' monnum is still 0 only when no question has been generated since the form was created.
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Select Case monnum
                Case 1

                    mon1()
                Case 2
                    mon2()
                Case 3
                    mon3()
                Case 4
                    mon4()
                Case 5
                    mon5()

                Case 6
                    mon6()
            End Select

            Form42.Close()
            Form42.Show()
            Form43.Close()
            Form43.Show()

        End If

    End Sub

    ''' <summary>
    ''' Paints the answer panel: a heading, then one line per non-empty answer at y 40, 80 and 120,
    ''' each prefixed by its label from monst. The Monq routines here set only mkota(1), so syoki's
    ''' empty values hide the other two lines.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        If mkota(1) = "" Then

        Else
            gyou23(0, 0, "答え", 18)
            gyou23(50, 40, monst(2) + mkota(1), 18)
        End If

        If mkota(2) = "" Then
        Else
            gyou23(50, 80, monst(3) + mkota(2), 18)
        End If


        If mkota(3) = "" Then
        Else
            gyou23(50, 120, monst(4) + mkota(3), 18)
        End If

        PictureBox3.Image = img3

    End Sub
    ''' <summary>
    ''' Asks first, then puts the displayed image on the clipboard; passing True keeps it available
    ''' after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult
        ret = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = System.Windows.Forms.DialogResult.Yes Then
            With PictureBox1
                ' PictureBox1に画像が読み込まれているか
                If Not .Image Is Nothing Then
                    ' クリップボードにコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    ''' <summary>
    ''' Same confirmation and clipboard copy for the answer panel.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim ret As DialogResult
        ret = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = System.Windows.Forms.DialogResult.Yes Then
            With PictureBox3
                ' PictureBox3に画像が読み込まれているか
                If Not .Image Is Nothing Then
                    ' クリップボードにコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this window also closes Form42 and Form43.
    ''' </summary>
    Private Sub Form41_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        Form42.Close()
        Form43.Close()
    End Sub

    ''' <summary>
    ''' Calling Close before Show makes Form45 open as a new default instance each time.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form45.Close()
        Form45.Show()
    End Sub

    ''' <summary>
    ''' Same close-then-show pattern for Form44.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form44.Close()
        Form44.Show()
    End Sub
End Class
