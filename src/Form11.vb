''' <summary>
''' Builds sets of six random circle-angle exercises, each finding one angle at a circle's centre or
''' on its circumference from the other, and shows them as images. A button runs a mon routine,
''' which calls its Monq generator until six problems with different answers exist. Each generator
''' resets shared state through syoki, draws its figure on pic with Kakudo's help, and leaves
''' question text in monst, answers in mkota and text positions in itist. The mon routine files
''' every result into mondai, monkotas and moniti and copies pic into kotacan1 to kotacan6. gyou2
''' and gyou23 lay marked-up text onto the question and answer images.
''' </summary>
Public Class Form11
    Public canvas As New Bitmap(1300, 1935) '__gc
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Six public 600 by 600 snapshots, one per problem of the current set. mon1 to mon6 copy pic
    ''' into kotacan1 to kotacan6 in problem order through gc1 to gc6. gc3 belongs to kotacan3 and
    ''' is not the answer surface g3.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600) '__gc
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600) '__gc
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600) '__gc
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600) '__gc
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600) '__gc
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600) '__gc
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' The working figure. Each Monq routine draws its circle, points and angle marks here through
    ''' pg, directly and through Kakudo, after syoki has painted it white. The mon routines copy it
    ''' out before the next generator paints over it.
    ''' </summary>
    Public pic As New Bitmap(600, 600) '__pg
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Question image shown in PictureBox1. It is 1300 wide, but the mon routines clear and fill
    ''' only its left 600 by 600; gyou2 and gkakko draw on it through g.
    ''' </summary>
    Dim img As New Bitmap(1300, 600) '問題用
    Dim g As Graphics = Graphics.FromImage(img) '問題用g
    Dim img2 As New Bitmap(600, 600) '問題用
    Dim g2 As Graphics = Graphics.FromImage(img2) '問題用g
    ''' <summary>
    ''' Answer image shown in PictureBox3; syoki, Button7, gyou23 and kakko draw on it through g3.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600) '答え用
    Dim g3 As Graphics = Graphics.FromImage(img3) '答え用g
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Roles of the fonts used below: fnt is the default text face and fntcc the italic Latin
    ''' letters. fntt gives the small superscript digits and fnti the names between £ marks. fntc
    ''' serves the kakko brace, the "O" centre label and Kakudo's mode 4 label, and fnt1 Kakudo's
    ''' degree labels.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16) '太小文字
    Dim fnt As New Font("ＭＳ 明朝", 20) '太
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold) 'はず文字太
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic) 'はずす文字太
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic) '太
    Dim fntg As New Font("ＭＳ 明朝", 16) '細
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic) '細斜
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20) '太
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12) '小
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic) '文字太

    ''' <summary>
    ''' pen1b draws rules, overlines and thin arcs inside text; pen2b draws circles, angle sides and
    ''' right-angle marks; Kakudo picks among pen1b to pen4b by its sen argument.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1) '黒
    Dim pen2b As New Pen(Color.Black, 2) '黒
    Dim pen3b As New Pen(Color.Black, 3) '黒
    Dim pen4b As New Pen(Color.Black, 4) '黒
    Dim hpen As New Pen(Color.Black, 1) '破線
    Dim npen As New Pen(Color.Black, 1) '波線
    Dim pen1r As New Pen(Color.Red, 1) '赤

    ''' <summary>
    ''' One generator shared by every figure, so the many calls made in tight retry loops keep
    ''' drawing from one sequence instead of creating new clock-seeded instances.
    ''' </summary>
    Dim rnd As New Random

    ''' <summary>
    ''' Per-set tables indexed by problem number plus ten times the part index. Slot kaz holds part
    ''' 1 of problem kaz (kaz from 1 to 6), kaz + 10 part 2, and so on up to kaz + 50 for part 6, so
    ''' indexes up to 56 are used. moniti takes positions from itist, monkotas answers from mkota,
    ''' mondai text from monst.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String

    ''' <summary>
    ''' Exercise type last generated; it is 0 until a mon routine runs, and Button8 reads it to
    ''' regenerate a set of that type.
    ''' </summary>
    Public monnum As Integer

    Public dai As String
    Public kota As String

    Public dai1 As String
    Public dai2 As String
    Public zan1 As String
    Public zan2 As String

    Public za(100) As String '座標保存
    ''' <summary>
    ''' Output of the current Monq call: monst(1) is the question text and monst(2) to monst(4) the
    ''' prefixes for answer lines, mkota holds the answers, itist the question's vertical offset in
    ''' pixels. syoki resets only slots 1 to 4.
    ''' </summary>
    Public mkota(6), monst(6) As String
    Public itist(8) As Integer

    ''' <summary>
    ''' Byte length in Shift_JIS, where ASCII characters take one byte and full-width Japanese
    ''' characters two. Comparing it with Length tells whether a string is all single-byte. Example:
    ''' "x=" gives 2, equal to its length, while "角x" gives 3 against a length of 2.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length;
    ''' sRight("abcde", 2) is "de". A negative iLength makes Substring throw because the start index
    ''' passes the end.
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' sLeft("abcde", 2) is "ab". A negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If
    End Function

    ''' <summary>
    ''' Draws a "{" on the answer image stretched to any height. The brace is rendered in fntc on a
    ''' white 30 by 60 tile, then scaled into a box 30 wide and bai tall whose corner is 10 px left
    ''' of and 13 px above (xx, yy). The tile's white background covers whatever lay under that box.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer) ' 縦型カッコ
        Dim aaa As New Bitmap(30, 60)
        Dim bbb As Graphics = Graphics.FromImage(aaa)
        bbb.FillRectangle(Brushes.White, 0, 0, 30, 60)
        bbb.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(aaa, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same stretched brace as kakko, drawn on the question image through g instead of g3.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer) ' 縦型カッコ
        Dim aaa As New Bitmap(30, 60)
        Dim bbb As Graphics = Graphics.FromImage(aaa)
        bbb.FillRectangle(Brushes.White, 0, 0, 30, 60)
        bbb.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(aaa, xx - 10, yy - 13, 30, bai)
    End Sub

    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim hou, kaz, zzz, kei As Integer
        Dim keiha As Integer
        Dim keiha2 As Integer
        Dim gyouha As Integer
        Dim ixk, xk2 As Integer
        Dim zanho As String
        Dim keis As String
        ' Scratch tile for the tall bracket markers. Each use paints it white, draws one bracket
        ' and stretches it to twice its height.
        Dim aaw As New Bitmap(50, 100) ' 大カッコ

        Dim bbw As Graphics = Graphics.FromImage(aaw)

        ' Set by the Þ marker and cleared by Ý. ß and á in a denominator set it too, and while it
        ' is set, plain denominator characters of every later fraction in this call drop 4 px.
        Dim alf As Boolean = False
        gyouha = 40
        ' The first line is moved 12 px below the given yy; every vertical offset below is
        ' measured from this adjusted baseline.
        yy = 12 + yy
        hou = 0
        kaz = 0
        Dim rx2 As Integer
        Dim xk As Integer
        ' Used only by the shorter-numerator fraction case: kai becomes the x just after a root
        ' sign and kos the number of characters from that sign to the numerator's end, which
        ' together set the overline's span.
        Dim kai As Integer = 0
        Dim kos As Integer = 0
        ' The pass count is fixed at the starting length, so an empty st draws nothing.
        ' Multi-character tokens are consumed in one pass, and the spaces they append keep st long
        ' enough for the passes still to come; those trailing blanks still advance hou and kaz and
        ' can trigger a wrap.
        Dim kas = st.Length
        For k = 1 To kas
            ' Þ and Ý draw nothing and take no width; they only switch alf.
            If Strings.Left(st, 1) = "Þ" Then '斜字
                alf = True
            Else
                If Strings.Left(st, 1) = "Ý" Then '終斜字
                    alf = False
                Else
                    ' Lowercase Latin letters are drawn in italic fntcc, 4 px higher than plain
                    ' text. m and w take 22 px, every other letter 15 px, and each counts one unit
                    ' in kaz.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, k) < "{" Then  '英濃字 a~z
                        g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + hou, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            hou = hou + 22
                        Else
                            hou = hou + 15
                        End If
                        kaz = kaz + 1
                    Else
                        ' ~, ¡ and ^ draw a small 3, 4 or 2 in fntt at the same top as plain text,
                        ' which leaves it raised beside the larger fnt glyphs; each takes 12 px
                        ' and one unit.
                        If Strings.Left(st, 1) = "~" Then '上3
                            g.DrawString("3", fntt, Brushes.Black, xx + hou + 3, yy)
                            hou = hou + 12
                            kaz = kaz + 1
                        Else
                            If Strings.Left(st, 1) = "¡" Then '上４
                                g.DrawString("4", fntt, Brushes.Black, xx + hou + 3, yy)
                                hou = hou + 12
                                kaz = kaz + 1
                            Else
                                ' Í, Ì, Ú and Ù draw (, ), { and } at double height: the 50 by 100
                                ' tile is stretched to 50 by 200 from 12 px above the line, tall
                                ' enough to span a stacked fraction. Openers advance 11 px,
                                ' closers 12 (14 - 5 + 3).
                                If Strings.Left(st, 1) = "Í" Then '大カッコ
                                    bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    bbw.DrawString("(", fnt, Brushes.Black, -7, 0)
                                    g.DrawImage(aaw, xx + hou + 5, yy - 12, 50, 200)

                                    hou = hou + 11
                                    kaz = kaz + 1
                                Else
                                    If Strings.Left(st, 1) = "Ì" Then ' )
                                        bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        bbw.DrawString(")", fnt, Brushes.Black, -4, 0)
                                        g.DrawImage(aaw, xx + hou + 3, yy - 12, 50, 200)

                                        hou = hou + 14 - 5 + 3
                                        kaz = kaz + 1
                                    Else
                                        If Strings.Left(st, 1) = "Ú" Then ' {
                                            bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            bbw.DrawString("{", fnt, Brushes.Black, -7, 0)
                                            g.DrawImage(aaw, xx + hou + 5, yy - 12, 50, 200)

                                            hou = hou + 11
                                            kaz = kaz + 1
                                        Else
                                            If Strings.Left(st, 1) = "Ù" Then ' }
                                                bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                bbw.DrawString("}", fnt, Brushes.Black, -4, 0)
                                                g.DrawImage(aaw, xx + hou + 3, yy - 12, 50, 200)

                                                hou = hou + 14 - 5 + 3
                                                kaz = kaz + 1
                                            Else
                                                ' &...& is a square root over the enclosed text. The
                                                ' opening & is dropped and three spaces appended;
                                                ' keiha finds the closing &, zanho takes the body,
                                                ' and st is cut so it starts at the closing &, which
                                                ' the end-of-pass Remove discards. A missing closing
                                                ' & makes keiha -1, and Strings.Left then throws.
                                                If Strings.Left(st, 1) = "&" Then '√
                                                    st = st.Remove(0, 1) + "   "
                                                    keiha = st.IndexOf("&")
                                                    zanho = Strings.Left(st, keiha)
                                                    keis = ""
                                                    ' keis here is only padding, zanho.Length + 2
                                                    ' spaces; with the three spaces above it more than
                                                    ' covers the passes this token used up.
                                                    For kesu = 1 To zanho.Length + 2
                                                        keis = keis & " "
                                                    Next
                                                    st = st.Remove(0, keiha) + keis
                                                    ' Example &12&: √ at +3, "12" at +22, hou grows by 2
                                                    ' * 16 + 24 = 56, kaz by 3, and the overline below
                                                    ' runs over the last 32 px at yy + 1.
                                                    g.DrawString("√", fnt, Brushes.Black, xx + hou + 3, yy)
                                                    g.DrawString(zanho, fnt, Brushes.Black, xx + hou + 3 + 19, yy)
                                                    hou = hou + zanho.Length * 16 + 24
                                                    kaz = kaz + zanho.Length + 1
                                                    g.DrawLine(pen1b, xx + hou - zanho.Length * 16, yy + 1, xx + hou, yy + 1)
                                                Else
                                                    ' @...@ draws its body as one string in fnt with no
                                                    ' marker handling, at 16 px per character. The wrap
                                                    ' test runs only after the pass, so the body is
                                                    ' never split across lines.
                                                    If Strings.Left(st, 1) = "@" Then 'ずらさない
                                                        st = st.Remove(0, 1) + "   "
                                                        keiha = st.IndexOf("@")
                                                        zanho = Strings.Left(st, keiha)
                                                        keis = ""
                                                        For kesu = 1 To zanho.Length + 2
                                                            keis = keis & " "
                                                        Next
                                                        st = st.Remove(0, keiha) + keis
                                                        g.DrawString(zanho, fnt, Brushes.Black, xx + hou + 3, yy)
                                                        hou = hou + zanho.Length * 16
                                                        kaz = kaz + zanho.Length

                                                    Else
                                                        ' ¢...¢ is drawn like @...@ plus an arc over it. The
                                                        ' 24 by 10 ellipse box starts len * 8 + 8 px before
                                                        ' the body's end, roughly centring it, and the sweep
                                                        ' from 185 to 355 degrees, clockwise on screen,
                                                        ' gives its upper half. Example ¢AB¢: hou grows by
                                                        ' 32 and the arc box starts 24 px back from the end.
                                                        If Strings.Left(st, 1) = "¢" Then 'ベクトル
                                                            st = st.Remove(0, 1) + "   "
                                                            keiha = st.IndexOf("¢")
                                                            zanho = Strings.Left(st, keiha)
                                                            keis = ""
                                                            For kesu = 1 To zanho.Length + 2
                                                                keis = keis & " "
                                                            Next
                                                            st = st.Remove(0, keiha) + keis
                                                            g.DrawString(zanho, fnt, Brushes.Black, xx + hou + 3, yy)
                                                            hou = hou + zanho.Length * 16
                                                            kaz = kaz + zanho.Length
                                                            g.DrawArc(pen1b, xx + hou - zanho.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                        Else
                                                            ' £...£ draws its body in italic fnti, again as one
                                                            ' string, with the token cut out the same way as for
                                                            ' & and @.
                                                            If Strings.Left(st, 1) = "£" Then ' 斜名前を表示
                                                                st = st.Remove(0, 1) + "   "
                                                                keiha = st.IndexOf("£")
                                                                zanho = Strings.Left(st, keiha)
                                                                keis = ""
                                                                For kesu = 1 To zanho.Length + 2
                                                                    keis = keis & " "
                                                                Next
                                                                st = st.Remove(0, keiha) + keis
                                                                g.DrawString(zanho, fnti, Brushes.Black, xx + hou + 3, yy)
                                                                ' All single-byte: 14 pixels each.
                                                                If zanho.Length = LenB(zanho) Then
                                                                    hou = hou + zanho.Length * 14
                                                                    kaz = kaz + zanho.Length
                                                                Else
                                                                    ' Mixed body: d = LenB - Length double-byte
                                                                    ' characters take 32 px each and the rest 14 px.
                                                                    ' Example "角AB": LenB 4, Length 3, so d = 1 and two
                                                                    ' single-byte characters, giving 32 + 28 = 60 px and
                                                                    ' kaz + 1 + 2 / 2 = kaz + 2.
                                                                    hou = hou + (LenB(zanho) - zanho.Length) * 32 + (zanho.Length - (LenB(zanho) - zanho.Length)) * 14
                                                                    kaz = kaz + (LenB(zanho) - zanho.Length) + (zanho.Length - (LenB(zanho) - zanho.Length)) / 2
                                                                End If
                                                            Else
                                                                ' Æ stacks + over - 10 px apart to form a plus-minus
                                                                ' sign 17 px wide.
                                                                If Strings.Left(st, 1) = "Æ" Then ' +-
                                                                    g.DrawString("+", fnt, Brushes.Black, xx + hou + 3, yy - 2)
                                                                    g.DrawString("-", fnt, Brushes.Black, xx + hou + 3, yy + 8)
                                                                    hou = hou + 17
                                                                    kaz = kaz + 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "^" Then '上2
                                                                        g.DrawString("2", fntt, Brushes.Black, xx + hou + 3, yy)
                                                                        hou = hou + 12
                                                                        kaz = kaz + 1
                                                                    Else
                                                                        ' Ò and Ó draw a small 2 or 3 12 px higher than ^
                                                                        ' and ~ do, level with the numerator row of a
                                                                        ' stacked fraction.
                                                                        If Strings.Left(st, 1) = "Ò" Then '上2
                                                                            g.DrawString("2", fntt, Brushes.Black, xx + hou + 3, yy - 12)
                                                                            hou = hou + 12
                                                                            kaz = kaz + 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "Ó" Then '上3
                                                                                g.DrawString("3", fntt, Brushes.Black, xx + hou + 3, yy - 12)
                                                                                hou = hou + 12
                                                                                kaz = kaz + 1
                                                                            Else
                                                                                ' #numerator/denominator# draws a fraction. The
                                                                                ' numerator is cut at "/", the denominator at the
                                                                                ' next "#", and st is padded with spaces after each
                                                                                ' cut; the closing # is dropped by the end-of-pass
                                                                                ' Remove. A missing "/" or "#" makes keiha -1 and
                                                                                ' Strings.Left throws.
                                                                                If Strings.Left(st, 1) = "#" Then
                                                                                    st = st.Remove(0, 1) + "  "
                                                                                    keiha = st.IndexOf("/")
                                                                                    zanho = Strings.Left(st, keiha)
                                                                                    st = st.Remove(0, keiha + 1) + "                   　  "
                                                                                    keiha = st.IndexOf("#")
                                                                                    keis = Strings.Left(st, keiha)
                                                                                    st = st.Remove(0, keiha) + "                    　 "
                                                                                    hou = hou + 2
                                                                                    ' A numerator of exactly "0" prints just 0, 15 px
                                                                                    ' wide, and the denominator is not drawn.
                                                                                    If zanho = "0" Then
                                                                                        g.DrawString("0", fnt, Brushes.Black, xx + hou, yy)
                                                                                        hou = hou + 15
                                                                                        kaz = kaz + 1
                                                                                    Else
                                                                                        ' Denominator exactly "1": the numerator goes inline
                                                                                        ' at 15 px per character. Example #5/1# shows 5 and
                                                                                        ' adds one unit.
                                                                                        If keis = "1" Then 'contentsを参照して一段にする
                                                                                            g.DrawString(zanho, fnt, Brushes.Black, xx + hou, yy)
                                                                                            hou = hou + zanho.Length * 15
                                                                                            kaz = kaz + zanho.ToString.Length

                                                                                        Else
                                                                                            ' Stacked case with a shorter numerator: numerator
                                                                                            ' 12 px above the line, denominator 11 px below,
                                                                                            ' rule 13 px below. The numerator is shifted right
                                                                                            ' by zzz, 7 px per character of difference, half of
                                                                                            ' a 14 px step, which centres it. Example 1 over 12:
                                                                                            ' zzz = 7.
                                                                                            If zanho.ToString.Length < keis.ToString.Length Then

                                                                                                zzz = (keis.ToString.Length - zanho.ToString.Length) * 7
                                                                                                rx2 = xx + hou + 5
                                                                                                keiha2 = 0
                                                                                                xk = 0
                                                                                                ixk = 0
                                                                                                kei = 0
                                                                                                xk2 = 0
                                                                                                ' Numerator characters, left to right: √ takes 17 px
                                                                                                ' and records where its overline starts, Æ a 14 px
                                                                                                ' plus-minus, ^ a 10 px superscript 2, letters
                                                                                                ' italic at 14 px, anything else fnt at 14 px.
                                                                                                For k2 = 0 To zanho.Length - 1
                                                                                                    If zanho.Substring(k2, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, rx2 + zzz, yy - 12)
                                                                                                        xk = rx2 + 15 + 5
                                                                                                        rx2 = rx2 + 15 + 2
                                                                                                        keiha2 = 6
                                                                                                        kei = 2
                                                                                                        kai = rx2
                                                                                                        ' kos counts characters from the root sign to the
                                                                                                        ' numerator's end; the overline drawn after the loop
                                                                                                        ' spans 15 px for each of them less 7, starting just
                                                                                                        ' after the sign.
                                                                                                        kos = zanho.Length - zanho.IndexOf("√")
                                                                                                    Else
                                                                                                        If zanho.Substring(k2, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fnt, Brushes.Black, rx2 + zzz, yy - 14)
                                                                                                            g.DrawString("-", fnt, Brushes.Black, rx2 + zzz, yy - 4)
                                                                                                            rx2 = rx2 + 14

                                                                                                        Else
                                                                                                            If zanho.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                                g.DrawString("2", fntt, Brushes.Black, rx2 + zzz + 4, yy - 12)
                                                                                                                rx2 = rx2 + 10

                                                                                                            Else
                                                                                                                If zanho.Substring(k2, 1) >= "a" And zanho.Substring(k2, 1) <= "z" Then '英斜
                                                                                                                    g.DrawString(zanho.Substring(k2, 1), fntcc, Brushes.Black, rx2 + zzz, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(zanho.Substring(k2, 1), fnt, Brushes.Black, rx2 + zzz, yy - 12)
                                                                                                                End If
                                                                                                                rx2 = rx2 + 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If

                                                                                                    If keiha2 = 6 Then
                                                                                                        If zanho.Substring(k2, 1) = "+" Or zanho.Substring(k2, 1) = "-" Then
                                                                                                            xk2 = rx2 + 5 - 14
                                                                                                        End If

                                                                                                    End If

                                                                                                Next
                                                                                                ' A root anywhere in the numerator gets its overline
                                                                                                ' 1 px below the numerator row's top, shifted by the
                                                                                                ' same zzz as the numerator.
                                                                                                If zanho.IndexOf("√") >= 0 Then
                                                                                                    g.DrawLine(pen1b, kai + zzz, yy - 11, kai + zzz + 15 * kos - 7, yy - 11)
                                                                                                End If
                                                                                                ' Denominator characters go at a fixed 15 px step
                                                                                                ' from the fraction's left edge, 23 px below the
                                                                                                ' numerator. ß and á draw a root sign with an
                                                                                                ' overline of 10 or 25 px starting one step past it,
                                                                                                ' and set alf.
                                                                                                For k2 = 0 To keis.Length - 1
                                                                                                    If keis.Substring(k2, 1) >= "a" And keis.Substring(k2, 1) <= "z" Then
                                                                                                        g.DrawString(keis.Substring(k2, 1), fntcc, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If keis.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                            g.DrawString("2", fntt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If keis.Substring(k2, 1) = "ß" Then '同じ文字下線 √
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 8)
                                                                                                                alf = True
                                                                                                                g.DrawLine(pen1b, xx + hou + 15 + 15 * (k2 + 1), 25 + yy - 9, xx + hou + 15 + 15 * (k2 + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If keis.Substring(k2, 1) = "á" Then '同じ文字下線 1文字目あり √
                                                                                                                    g.DrawString("√", fnt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 8)
                                                                                                                    alf = True
                                                                                                                    g.DrawLine(pen1b, xx + hou + 15 + 15 * (k2 + 1), 25 + yy - 9, xx + hou + 15 + 15 * (k2 + 1) + 25, 25 + yy - 9)
                                                                                                                Else
                                                                                                                    If alf = False Then
                                                                                                                        g.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12)
                                                                                                                        g.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Rule and advance follow the longer denominator at
                                                                                                ' 13 px a character. Example denominator 12: zzz =
                                                                                                ' 31, the rule runs from +5 to +44, hou grows by 43
                                                                                                ' and kaz by 3.
                                                                                                zzz = keis.ToString.Length * 13 + 5
                                                                                                g.DrawLine(pen1b, xx + hou + 5, 25 + yy - 12, xx + hou + zzz + 13, 25 + yy - 12)
                                                                                                hou = hou + zzz + 7 + 5
                                                                                                kaz = kaz + keis.ToString.Length + 1
                                                                                            Else
                                                                                                ' Numerator at least as long as the denominator: now
                                                                                                ' the denominator is shifted right by zzz, plus kei,
                                                                                                ' 2 px more when the numerator holds a root.
                                                                                                zzz = (zanho.ToString.Length - keis.ToString.Length) * 7

                                                                                                rx2 = xx + hou + 5
                                                                                                keiha2 = 0
                                                                                                xk = 0
                                                                                                ixk = 0
                                                                                                kei = 0
                                                                                                xk2 = 0
                                                                                                For k2 = 0 To zanho.Length - 1
                                                                                                    If zanho.Substring(k2, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, rx2, yy - 12)
                                                                                                        xk = rx2 + 15 + 5
                                                                                                        rx2 = rx2 + 15 + 2
                                                                                                        keiha2 = 6
                                                                                                        kei = 2
                                                                                                    Else
                                                                                                        If zanho.Substring(k2, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fnt, Brushes.Black, rx2, yy - 14)
                                                                                                            g.DrawString("-", fnt, Brushes.Black, rx2, yy - 4)
                                                                                                            rx2 = rx2 + 14
                                                                                                        Else
                                                                                                            If zanho.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                                g.DrawString("2", fntt, Brushes.Black, rx2 + 4, yy - 12)
                                                                                                                rx2 = rx2 + 10
                                                                                                            Else
                                                                                                                If zanho.Substring(k2, 1) >= "a" And zanho.Substring(k2, 1) <= "z" Then
                                                                                                                    g.DrawString(zanho.Substring(k2, 1), fntcc, Brushes.Black, rx2, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(zanho.Substring(k2, 1), fnt, Brushes.Black, rx2, yy - 12)
                                                                                                                End If
                                                                                                                rx2 = rx2 + 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                    ' After a root, each + or - moves xk2 to 5 px into
                                                                                                    ' that sign, so it ends up at the last such sign.
                                                                                                    If keiha2 = 6 Then
                                                                                                        If zanho.Substring(k2, 1) = "+" Or zanho.Substring(k2, 1) = "-" Then
                                                                                                            xk2 = rx2 + 5 - 14
                                                                                                        End If

                                                                                                    End If
                                                                                                Next

                                                                                                ' The root's overline runs from just after the sign
                                                                                                ' to xk2 when a + or - followed the root, else to 5
                                                                                                ' px past the numerator. Example √3+1 starting at s:
                                                                                                ' the line spans s + 20 to s + 36, covering the 3
                                                                                                ' and stopping at the +.
                                                                                                If keiha2 = 6 Then
                                                                                                    ixk = rx2 + 5
                                                                                                    If ixk > xk2 And xk2 > 0 Then
                                                                                                        g.DrawLine(pen1b, xk, yy - 11, xk2, yy - 11)
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, xk, yy - 11, ixk, yy - 11)
                                                                                                    End If
                                                                                                End If
                                                                                                For k2 = 0 To keis.Length - 1
                                                                                                    If keis.Substring(k2, 1) >= "a" And keis.Substring(k2, 1) <= "z" Then
                                                                                                        g.DrawString(keis.Substring(k2, 1), fntcc, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If keis.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                            g.DrawString("2", fntt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If keis.Substring(k2, 1) = "ß" Then '同じ文字下線 √
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 8)
                                                                                                                alf = True
                                                                                                                g.DrawLine(pen1b, xx + hou + 15 + zzz + kei + 15 * (k2 + 1), 25 + yy - 9, xx + hou + 15 + zzz + kei + 15 * (k2 + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If keis.Substring(k2, 1) = "á" Then '同じ文字下線 1文字目あり √
                                                                                                                    g.DrawString("√", fnt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 8)
                                                                                                                    alf = True
                                                                                                                    g.DrawLine(pen1b, xx + hou + 15 + zzz + kei + 15 * (k2 + 1), 25 + yy - 9, xx + hou + 15 + zzz + kei + 15 * (k2 + 1) + 25, 25 + yy - 9)
                                                                                                                Else
                                                                                                                    If alf = False Then
                                                                                                                        g.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Rule and advance follow the numerator at 14 px a
                                                                                                ' character plus keiha2, 6 px more with a root.
                                                                                                ' Example 3 over 4: zzz = 19, the rule runs from +5
                                                                                                ' to +26, hou grows by 26 and kaz by 2.
                                                                                                zzz = zanho.ToString.Length * 14 + 5
                                                                                                g.DrawLine(pen1b, xx + hou + 5, 25 + yy - 12, xx + hou + zzz + 7 + keiha2, 25 + yy - 12)
                                                                                                hou = hou + zzz + 7 + 5 + keiha2 - 5
                                                                                                kaz = kaz + zanho.ToString.Length + 1
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Else
                                                                                    ' Any other character is drawn in fnt. Single-byte
                                                                                    ' ones take 14 px and one unit; double-byte ones
                                                                                    ' take 28 px and two units, except °, which lands in
                                                                                    ' this branch and takes 12 px.
                                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + hou, yy)
                                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                        hou = hou + 14
                                                                                        kaz = kaz + 1
                                                                                    Else
                                                                                        If Strings.Left(st, 1) = "°" Then
                                                                                            hou = hou + 12
                                                                                        Else
                                                                                            hou = hou + 28
                                                                                        End If
                                                                                        kaz = kaz + 2
                                                                                    End If

                                                                                End If
                                                                            End If
                                                                        End If

                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If kaz >= su * 2 Or hou > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + hou, yy)
                    ' Appending a space then removing the current character leaves the punctuation
                    ' first for the Remove below, and the space keeps st as long as the remaining
                    ' passes need.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If


                zzz = hou
                kaz = 0
                yy = yy + gyouha
                hou = 0
            End If
            ' Consumes the character handled in this pass; on an empty st Remove(0, 1) would
            ' throw, and the padding added by the token branches keeps st from running out.
            st = st.Remove(0, 1)
        Next

        ' The scratch tile and its Graphics are created per call and released here.
        bbw.Dispose()
        aaw.Dispose()
    End Sub

    ''' <summary>
    ''' Answer-image counterpart of gyou2, drawing through g3 with the same pass-per-character
    ''' layout, marker widths and wrap rule. It has no Þ/Ý switch, no £ name marker and no ß/á root
    ''' marks in denominators, and it pads st with longer runs of spaces after each fraction cut.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim hou, kaz, zzz, kei As Integer
        Dim keiha As Integer
        Dim keiha2 As Integer
        Dim gyouha As Integer
        Dim rx2, xk, ixk, xk2 As Integer
        Dim zanho As String
        Dim keis As String

        Dim aaw As New Bitmap(50, 100)

        Dim bbw As Graphics = Graphics.FromImage(aaw)

        gyouha = 40
        yy = 12 + yy
        hou = 0
        kaz = 0
        Dim kas = st.Length
        For k = 1 To kas
            ' Letters, superscripts, tall brackets, &, @, ¢, Æ, Ò, Ó and plain characters behave
            ' as in gyou2, only on g3.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, k) < "{" Then  '英濃字 a~z
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + hou, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hou = hou + 22
                Else
                    hou = hou + 15
                End If
                kaz = kaz + 1

            Else
                If Strings.Left(st, 1) = "~" Then '上3
                    g3.DrawString("3", fntt, Brushes.Black, xx + hou + 3, yy)
                    hou = hou + 12
                    kaz = kaz + 1
                Else
                    If Strings.Left(st, 1) = "¡" Then '上４
                        g3.DrawString("4", fntt, Brushes.Black, xx + hou + 3, yy)
                        hou = hou + 12
                        kaz = kaz + 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then '大カッコ
                            bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            bbw.DrawString("(", fnt, Brushes.Black, -7, 0)
                            g3.DrawImage(aaw, xx + hou + 5, yy - 12, 50, 200)

                            hou = hou + 11
                            kaz = kaz + 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then ' )
                                bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                bbw.DrawString(")", fnt, Brushes.Black, -4, 0)
                                g3.DrawImage(aaw, xx + hou + 3, yy - 12, 50, 200)

                                hou = hou + 14 - 5 + 3
                                kaz = kaz + 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then ' {
                                    bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    bbw.DrawString("{", fnt, Brushes.Black, -7, 0)
                                    g3.DrawImage(aaw, xx + hou + 5, yy - 12, 50, 200)

                                    hou = hou + 11
                                    kaz = kaz + 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then ' }
                                        bbw.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        bbw.DrawString("}", fnt, Brushes.Black, -4, 0)
                                        g3.DrawImage(aaw, xx + hou + 3, yy - 12, 50, 200)

                                        hou = hou + 14 - 5 + 3
                                        kaz = kaz + 1
                                    Else
                                        ' Root token: the same cut-and-pad sequence as gyou2, so
                                        ' the closing & is left first for the end-of-pass Remove.
                                        ' Example &12&: hou grows by 56 and the overline covers
                                        ' the last 32 px.
                                        If Strings.Left(st, 1) = "&" Then '√
                                            st = st.Remove(0, 1) + "   "
                                            keiha = st.IndexOf("&")
                                            zanho = Strings.Left(st, keiha)
                                            keis = ""
                                            For kesu = 1 To zanho.Length + 2
                                                keis = keis & " "
                                            Next
                                            st = st.Remove(0, keiha) + keis
                                            g3.DrawString("√", fnt, Brushes.Black, xx + hou + 3, yy)
                                            g3.DrawString(zanho, fnt, Brushes.Black, xx + hou + 3 + 19, yy)
                                            hou = hou + zanho.Length * 16 + 24
                                            kaz = kaz + zanho.Length + 1
                                            g3.DrawLine(pen1b, xx + hou - zanho.Length * 16, yy + 1, xx + hou, yy + 1)
                                        Else
                                            If Strings.Left(st, 1) = "@" Then 'ずらさない
                                                st = st.Remove(0, 1) + "   "
                                                keiha = st.IndexOf("@")
                                                zanho = Strings.Left(st, keiha)
                                                keis = ""
                                                For kesu = 1 To zanho.Length + 2
                                                    keis = keis & " "
                                                Next
                                                st = st.Remove(0, keiha) + keis
                                                g3.DrawString(zanho, fnt, Brushes.Black, xx + hou + 3, yy)
                                                hou = hou + zanho.Length * 16
                                                kaz = kaz + zanho.Length

                                            Else
                                                If Strings.Left(st, 1) = "¢" Then 'ベクトル
                                                    st = st.Remove(0, 1) + "   "
                                                    keiha = st.IndexOf("¢")
                                                    zanho = Strings.Left(st, keiha)
                                                    keis = ""
                                                    For kesu = 1 To zanho.Length + 2
                                                        keis = keis & " "
                                                    Next
                                                    st = st.Remove(0, keiha) + keis
                                                    g3.DrawString(zanho, fnt, Brushes.Black, xx + hou + 3, yy)
                                                    hou = hou + zanho.Length * 16
                                                    kaz = kaz + zanho.Length
                                                    g3.DrawArc(pen1b, xx + hou - zanho.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                Else
                                                    If Strings.Left(st, 1) = "Æ" Then ' +-
                                                        g3.DrawString("+", fnt, Brushes.Black, xx + hou + 3, yy - 2)
                                                        g3.DrawString("-", fnt, Brushes.Black, xx + hou + 3, yy + 8)
                                                        hou = hou + 17
                                                        kaz = kaz + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "^" Then '上2
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + hou + 3, yy)
                                                            hou = hou + 12
                                                            kaz = kaz + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then '上2
                                                                g3.DrawString("2", fntt, Brushes.Black, xx + hou + 3, yy - 12)
                                                                hou = hou + 12
                                                                kaz = kaz + 1
                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then '上3
                                                                    g3.DrawString("3", fntt, Brushes.Black, xx + hou + 3, yy - 12)
                                                                    hou = hou + 12
                                                                    kaz = kaz + 1
                                                                Else
                                                                    ' Fraction token as in gyou2: "0" prints alone, a
                                                                    ' denominator of "1" goes inline, anything else is
                                                                    ' stacked. Only the padding strings are longer.
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) + "  "
                                                                        keiha = st.IndexOf("/")
                                                                        zanho = Strings.Left(st, keiha)
                                                                        st = st.Remove(0, keiha + 1) + "                                       　  "
                                                                        keiha = st.IndexOf("#")
                                                                        keis = Strings.Left(st, keiha)
                                                                        st = st.Remove(0, keiha) + "                                    　 "
                                                                        hou = hou + 2
                                                                        If zanho = "0" Then
                                                                            g3.DrawString("0", fnt, Brushes.Black, xx + hou, yy)
                                                                            hou = hou + 15
                                                                            kaz = kaz + 1
                                                                        Else
                                                                            If keis = "1" Then 'contentsを参照して一段にする
                                                                                g3.DrawString(zanho, fnt, Brushes.Black, xx + hou, yy)
                                                                                hou = hou + zanho.Length * 15
                                                                                kaz = kaz + zanho.ToString.Length

                                                                            Else
                                                                                ' Shorter numerator: shifted right by 7 px per
                                                                                ' character of difference, exactly as in gyou2.
                                                                                If zanho.ToString.Length < keis.ToString.Length Then

                                                                                    zzz = (keis.ToString.Length - zanho.ToString.Length) * 7

                                                                                    rx2 = xx + hou + 5
                                                                                    keiha2 = 0
                                                                                    xk = 0
                                                                                    ixk = 0
                                                                                    kei = 0
                                                                                    xk2 = 0
                                                                                    For k2 = 0 To zanho.Length - 1
                                                                                        If zanho.Substring(k2, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, rx2 + zzz, yy - 12)
                                                                                            xk = rx2 + 15 + 5
                                                                                            rx2 = rx2 + 15 + 2
                                                                                            keiha2 = 6
                                                                                            kei = 2
                                                                                        Else
                                                                                            If zanho.Substring(k2, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, rx2 + zzz, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, rx2 + zzz, yy - 4)
                                                                                                rx2 = rx2 + 14

                                                                                            Else
                                                                                                If zanho.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, rx2 + zzz + 4, yy - 12 + 2)
                                                                                                    rx2 = rx2 + 10

                                                                                                Else

                                                                                                    If zanho.Substring(k2, 1) >= "a" And zanho.Substring(k2, 1) <= "z" Then '英斜
                                                                                                        g3.DrawString(zanho.Substring(k2, 1), fntcc, Brushes.Black, rx2 + zzz, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(zanho.Substring(k2, 1), fnt, Brushes.Black, rx2 + zzz, yy - 12)
                                                                                                    End If
                                                                                                    rx2 = rx2 + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If

                                                                                        If keiha2 = 6 Then
                                                                                            If zanho.Substring(k2, 1) = "+" Or zanho.Substring(k2, 1) = "-" Then
                                                                                                xk2 = rx2 + 5 - 14
                                                                                            End If

                                                                                        End If

                                                                                    Next
                                                                                    ' Here the root's overline uses the xk to xk2 or ixk
                                                                                    ' ends, like gyou2's longer-numerator case, shifted
                                                                                    ' right by the same zzz as the numerator it covers.
                                                                                    If keiha2 = 6 Then
                                                                                        ixk = rx2 + 5
                                                                                        If ixk > xk2 And xk2 > 0 Then
                                                                                            g3.DrawLine(pen1b, xk + zzz, yy - 11, xk2 + zzz, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, xk + zzz, yy - 11, ixk + zzz, yy - 11)
                                                                                        End If
                                                                                    End If
                                                                                    ' Denominator: letters italic, ^ a small 2, anything
                                                                                    ' else plain fnt at 15 px steps, with no root marks
                                                                                    ' and no 4 px drop.
                                                                                    For k2 = 0 To keis.Length - 1
                                                                                        If keis.Substring(k2, 1) >= "a" And keis.Substring(k2, 1) <= "z" Then
                                                                                            g3.DrawString(keis.Substring(k2, 1), fntcc, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If keis.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                g3.DrawString("2", fntt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + 15 * k2, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    ' Example denominator 12: the rule runs from +5 to
                                                                                    ' +44 and hou grows by 43, as in gyou2.
                                                                                    zzz = keis.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + hou + 5, 25 + yy - 12, xx + hou + zzz + 13, 25 + yy - 12)
                                                                                    hou = hou + zzz + 7 + 5
                                                                                    kaz = kaz + keis.ToString.Length + 1
                                                                                Else
                                                                                    ' Longer or equal numerator: the denominator shifts
                                                                                    ' by zzz plus kei, 2 px more when the numerator
                                                                                    ' holds a root.
                                                                                    zzz = (zanho.ToString.Length - keis.ToString.Length) * 7

                                                                                    rx2 = xx + hou + 5
                                                                                    keiha2 = 0
                                                                                    xk = 0
                                                                                    ixk = 0
                                                                                    kei = 0
                                                                                    xk2 = 0
                                                                                    For k2 = 0 To zanho.Length - 1
                                                                                        If zanho.Substring(k2, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, rx2, yy - 12)
                                                                                            xk = rx2 + 15 + 5
                                                                                            rx2 = rx2 + 15 + 2
                                                                                            keiha2 = 6
                                                                                            kei = 2
                                                                                        Else
                                                                                            If zanho.Substring(k2, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, rx2, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, rx2, yy - 4)
                                                                                                rx2 = rx2 + 14
                                                                                            Else
                                                                                                If zanho.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, rx2 + 4, yy - 12)
                                                                                                    rx2 = rx2 + 10
                                                                                                Else
                                                                                                    If zanho.Substring(k2, 1) >= "a" And zanho.Substring(k2, 1) <= "z" Then
                                                                                                        g3.DrawString(zanho.Substring(k2, 1), fntcc, Brushes.Black, rx2, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(zanho.Substring(k2, 1), fnt, Brushes.Black, rx2, yy - 12)
                                                                                                    End If
                                                                                                    rx2 = rx2 + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If keiha2 = 6 Then
                                                                                            If zanho.Substring(k2, 1) = "+" Or zanho.Substring(k2, 1) = "-" Then
                                                                                                xk2 = rx2 + 5 - 14
                                                                                            End If

                                                                                        End If
                                                                                    Next

                                                                                    If keiha2 = 6 Then
                                                                                        ixk = rx2 + 5
                                                                                        If ixk > xk2 And xk2 > 0 Then
                                                                                            g3.DrawLine(pen1b, xk, yy - 11, xk2, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, xk, yy - 11, ixk, yy - 11)
                                                                                        End If
                                                                                    End If
                                                                                    For k2 = 0 To keis.Length - 1
                                                                                        If keis.Substring(k2, 1) >= "a" And keis.Substring(k2, 1) <= "z" Then
                                                                                            g3.DrawString(keis.Substring(k2, 1), fntcc, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If keis.Substring(k2, 1) = "^" Then ' 上つき文字 上2以外
                                                                                                g3.DrawString("2", fntt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(keis.Substring(k2, 1), fnt, Brushes.Black, xx + hou + 5 + zzz + kei + 15 * k2, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    ' Example 3 over 4: zzz = 19, the rule spans +5 to
                                                                                    ' +26 and hou grows by 26.
                                                                                    zzz = zanho.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + hou + 5, 25 + yy - 12, xx + hou + zzz + 7 + keiha2, 25 + yy - 12)
                                                                                    hou = hou + zzz + 7 + 5 + keiha2 - 5
                                                                                    kaz = kaz + zanho.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        ' Plain characters: 14 px and one unit single-byte,
                                                                        ' 28 px and two units double-byte, 12 px for °.
                                                                        g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + hou, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            hou = hou + 14
                                                                            kaz = kaz + 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                hou = hou + 12
                                                                            Else
                                                                                hou = hou + 28
                                                                            End If
                                                                            kaz = kaz + 2
                                                                        End If

                                                                    End If
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Same wrap rule as gyou2; Button7 passes su = 18, so lines break at 36 units or past
            ' 486 px.
            If kaz >= su * 2 Or hou > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + hou, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                zzz = hou
                kaz = 0
                yy = yy + gyouha
                hou = 0
            End If
            st = st.Remove(0, 1)
        Next

        bbw.Dispose()
        aaw.Dispose()
    End Sub

    ''' <summary>
    ''' Measures the angle at vertex (x2, y2) between the rays to (x1, y1) and (x3, y3) and, on
    ''' request, marks it on pic. It returns {0, aa, bb, bb - aa, rounded size}; element 4, the only
    ''' one callers here read, is the non-reflex angle in whole degrees from 0 to 180. ka draws both
    ''' sides with pen2b. kei enables the marks, chosen by hyouji (label), sen (pens, arc count),
    ''' siti (arc radius) and hiti (label distance along the bisector). With ka and kei False it
    ''' only measures.
    ''' </summary>
    Public Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        ' Directions of the two rays in degrees, from -180 to 180, in screen coordinates where y
        ' grows downward; DrawArc measures its angles clockwise on screen, so these values can be
        ' passed to it as they are.
        Dim aa As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim bb As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' If the directions lie more than 180 apart, aa moves by a full turn toward bb so their
        ' difference becomes the smaller angle. Example: aa = 170, bb = -170 are 340 apart; aa is
        ' not negative, so it becomes -190 and the gap is 20.
        If Math.Abs(bb - aa) > 180 Then
            If aa + 360 < 360 Then
                aa = 360 + aa
            Else
                aa = -360 + aa
            End If
        End If
        Dim ss1 As Single
        Dim ss2 As Single
        Dim sitas As Single
        ' ss1 is the smaller direction and sitas the sweep, so every arc starts at ss1 and runs
        ' clockwise through the inside of the angle.
        If aa > bb Then
            ss2 = aa
            ss1 = bb
            sitas = aa - bb
        Else
            ss2 = bb
            ss1 = aa
            sitas = bb - aa
        End If
        Dim keisen As String
        Dim penk As Pen = pen1b
        Dim pensita As Pen = pen1b
        ' sen 1 to 4 give a single arc with a 1 to 4 px pen; 5 to 7 add a second arc 3 px further
        ' out, pairing 1 and 1, 2 and 2, or 1 and 3 px. sen 0 draws no arc, and other values keep
        ' pen1b.
        If kei Then
            Select Case sen
                Case 1
                    penk = pen1b
                Case 2
                    penk = pen2b
                Case 3
                    penk = pen3b
                Case 4
                    penk = pen4b
                Case 5
                    penk = pen1b
                    pensita = pen1b
                Case 6
                    penk = pen2b
                    pensita = pen2b
                Case 7
                    penk = pen1b
                    pensita = pen3b
            End Select
            keisen = st
            Dim sita1x As Integer
            Dim sita1y As Integer
            Dim sita2x As Integer
            Dim sita2y As Integer
            Dim sitacx As Integer
            Dim sitacy As Integer
            ' hyouji picks the label. Below 0 draws nothing, 0 only arcs, 1 the measured size with
            ' °, 2 the text st in italic fntcc, 3 st with ° in place of the size, 4 st in fntc.
            ' Modes 1 and 3 replace arc and label with a right-angle mark when the value is "90";
            ' the other labelling modes also draw the arcs.
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                        Case 5 To 7
                            pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                            pg.DrawArc(pensita, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss1, sitas)
                    End Select

                Case 1
                    ' Rounded size as text. Example 120 at hiti 40: the label point lies 40 px
                    ' along the bisector, and "120°" starts 22.5 px left of it (7.5 px per digit)
                    ' and 15 px up.
                    keisen = Math.Round(Math.Abs(bb - aa)).ToString
                    If keisen = "90" Then
                        ' Right angle: two segments join the points at radius siti on each side to
                        ' a corner at siti * 1.42 along ss1 + 45, which for a 90 degree angle is
                        ' the bisector; 1.42 is close to the square root of 2, the diagonal of a
                        ' square of side siti.
                        sita1x = x2 + siti * Math.Cos(ss1 / 180 * Math.PI)
                        sita1y = y2 + siti * Math.Sin(ss1 / 180 * Math.PI)
                        sitacx = x2 + siti * 1.42 * Math.Cos((ss1 + 45) / 180 * Math.PI)
                        sitacy = y2 + siti * 1.42 * Math.Sin((ss1 + 45) / 180 * Math.PI)
                        sita2x = x2 + siti * Math.Cos(ss2 / 180 * Math.PI)
                        sita2y = y2 + siti * Math.Sin(ss2 / 180 * Math.PI)
                        pg.DrawLine(pen2b, sita1x, sita1y, sitacx, sitacy)
                        pg.DrawLine(pen2b, sita2x, sita2y, sitacx, sitacy)
                    Else
                        ' A negative hiti puts this point on the far side of the vertex, outside
                        ' the angle.
                        sitacx = x2 + hiti * Math.Cos((ss1 + ss2) / 2 / 180 * Math.PI)
                        sitacy = y2 + hiti * Math.Sin((ss1 + ss2) / 2 / 180 * Math.PI)
                        pg.DrawString(keisen & "°", fnt1, Brushes.Black, sitacx - keisen.Length / 2 * 15, sitacy - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                            Case 5 To 7
                                pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                                pg.DrawArc(pensita, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss1, sitas)
                        End Select
                    End If
                Case 2 '文字まど
                    sitacx = x2 + hiti * Math.Cos((ss1 + ss2) / 2 / 180 * Math.PI)
                    sitacy = y2 + hiti * Math.Sin((ss1 + ss2) / 2 / 180 * Math.PI)
                    ' Italic text label such as x, placed a further 5 px left and 20 px up than
                    ' the numeric label would sit.
                    pg.DrawString(keisen, fntcc, Brushes.Black, sitacx - keisen.Length / 2 * 15 - 5, sitacy - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                        Case 5 To 7
                            pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                            pg.DrawArc(pensita, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss1, sitas)
                    End Select
                Case 3
                    keisen = st
                    If keisen = "90" Then
                        sita1x = x2 + siti * Math.Cos(ss1 / 180 * Math.PI)
                        sita1y = y2 + siti * Math.Sin(ss1 / 180 * Math.PI)
                        sitacx = x2 + siti * 1.42 * Math.Cos((ss1 + 45) / 180 * Math.PI)
                        sitacy = y2 + siti * 1.42 * Math.Sin((ss1 + 45) / 180 * Math.PI)
                        sita2x = x2 + siti * Math.Cos(ss2 / 180 * Math.PI)
                        sita2y = y2 + siti * Math.Sin(ss2 / 180 * Math.PI)
                        pg.DrawLine(pen2b, sita1x, sita1y, sitacx, sitacy)
                        pg.DrawLine(pen2b, sita2x, sita2y, sitacx, sitacy)
                    Else
                        sitacx = x2 + hiti * Math.Cos((ss1 + ss2) / 2 / 180 * Math.PI)
                        sitacy = y2 + hiti * Math.Sin((ss1 + ss2) / 2 / 180 * Math.PI)
                        pg.DrawString(keisen & "°", fnt1, Brushes.Black, sitacx - keisen.Length / 2 * 15, sitacy - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                            Case 5 To 7
                                pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                                pg.DrawArc(pensita, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss1, sitas)
                        End Select
                    End If
                Case 4
                    keisen = st
                    sitacx = x2 + hiti * Math.Cos((ss1 + ss2) / 2 / 180 * Math.PI)
                    sitacy = y2 + hiti * Math.Sin((ss1 + ss2) / 2 / 180 * Math.PI)
                    ' Unlike the other labels this one is not raised, so it sits on or just below
                    ' the bisector point; Monq16 uses it with hiti -5 to put O just behind the
                    ' centre.
                    pg.DrawString(keisen, fntc, Brushes.Black, sitacx - keisen.Length / 2 * 15 - 10, sitacy)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                        Case 5 To 7
                            pg.DrawArc(penk, x2 - siti, y2 - siti, siti * 2, siti * 2, ss1, sitas)
                            pg.DrawArc(pensita, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss1, sitas)
                    End Select
            End Select
        End If
        ' Element 0 is always 0 and element 3 keeps its sign; element 4 is the value every caller
        ' here compares and prints.
        Kakudo = {0, aa, bb, bb - aa, Math.Round(Math.Abs(bb - aa))}
    End Function

    ''' <summary>
    ''' Resets what each Monq routine starts from: text, answers and positions in slots 1 to 4, the
    ''' answer image, which is painted white and shown, and the figure bitmap pic.
    ''' </summary>
    Sub syoki()
        For vv = 1 To 4
            monst(vv) = ""
            mkota(vv) = ""
            itist(vv) = 0
        Next

        ' The fill takes PictureBox3's size; drawing past img3's 300 by 600 edge is clipped.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        pg.FillRectangle(Brushes.White, 0, 0, 600, 600) '答png
    End Sub
    ''' <summary>
    ''' Exercise type 1: the central angle over a chord is printed, and x is the angle at a point on
    ''' the circle standing on the same chord, half the printed value. The chord ends are mirrored
    ''' about the vertical through O; random points on the circle are then tried until the angle
    ''' measured there is exactly half the central one.
    ''' </summary>
    Sub Monq11()
        Dim mon As String

        syoki()
        monnum = 1
        Dim cxx As Integer = 300
        Dim cyy As Integer = 325
        Dim rr As Integer = 200
        ' The chord ends sit at kaku and 180 - kaku degrees, below or level with the centre since
        ' screen y grows downward, so the central angle is 180 - 2 * kaku, from 22 to 180. Example
        ' kaku = 30: ends at 30 and 150 degrees, central angle 120. Kakudo rounds these Double
        ' coordinates to Integer, and the answer comes from measuring the rounded points.
        Dim kaku As Integer = rnd.Next(0, 80)
        Dim kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
        Dim kx3 = cxx - rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky3 = ky1

        ' Circle of radius 200 centred at (300, 325), spanning y from 125 to 525, which leaves the
        ' top rows free for the question text; then a centre dot and an "O" label 45 px above it.
        pg.DrawArc(pen2b, cxx - rr, cyy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cxx - 4, cyy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy - 45)

        ' Draws both radii and a single 2 px arc of radius 20, printing the measured size 40 px
        ' out along the bisector; a 90 degree angle gets a right-angle mark instead.
        Dim mcota As Single() = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 1, "", 40, True, True) '開始角度

        Dim kenai As Integer = 0
        Dim kx2, ky2 As Integer
        Dim kaku2 As Integer
        Dim cota As Single()
        Dim zkak As Integer
        Do
            ' Candidate angle redrawn until it lies more than 10 degrees outside the arc from kaku
            ' to 180 - kaku, so the point sits on the far side of the chord from that arc.
            Do
                kaku2 = rnd.Next(0, 361)
            Loop Until kaku2 > 180 - kaku + 10 Or kaku2 < kaku - 10
            kx2 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
            ky2 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)
            ' Silent measurement of the angle at the candidate point; the outer loop ends only
            ' when it equals half the central angle.
            cota = Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 2, "x", 40, False, False) '開始角度
            zkak = cota(4)
            If kenai > 50 Then
                kaku2 = rnd.Next(0, 361)
            End If
            kenai = kenai + 1
        Loop Until mcota(4) / 2 = cota(4)

        ' Draws the accepted angle: both sides, a double 2 px arc of radius 25 and the italic
        ' label x 40 px out.
        Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 2, "x", 40, True, True) '開始角度

        ' Answer: the measured angle at the point. Example: a printed central angle of 120 gives
        ' 60°.
        mkota(1) = zkak.ToString & "°"

        mon = "　下図の∠xの大きさを求めなさい。"
        monst(1) = mon
        ' monst(2) is the prefix Button7 writes before the answer, and itist(1) = 0 puts the
        ' question text at the top of the figure.
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Exercise type 2: three points on the upper half of the circle with P3 between P1 and P2. The
    ''' angle at O is printed and x is the angle at P3.
    ''' </summary>
    Sub Monq12()
        Dim mon As String

        syoki()
        monnum = 2
        Dim cxx As Integer = 300
        Dim cyy As Integer = 325
        Dim rr As Integer = 200
        Dim kaku(3), ax(3), ay(3) As Integer
        ' The loop redraws all three until kaku(3) is more than 30 degrees from each of its
        ' neighbours.
        Do
            ' P1 from 300 to 358, P2 from 180 to 239 and P3 from 240 to 299 degrees, all at or
            ' above the centre in screen coordinates.
            kaku(1) = rnd.Next(300, 359)

            kaku(2) = rnd.Next(180, 240)
            kaku(3) = rnd.Next(240, 300)
        Loop Until kaku(1) - kaku(3) > 30 And kaku(3) - kaku(2) > 30

        For ks = 1 To 3
            ax(ks) = cxx + rr * Math.Cos(kaku(ks) / 180 * Math.PI)
            ay(ks) = cyy + rr * Math.Sin(kaku(ks) / 180 * Math.PI)
        Next

        pg.DrawArc(pen2b, cxx - rr, cyy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cxx - 4, cyy - 4, 8, 8)
        ' O is labelled below the centre here because the marked angles lie above it.
        pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy + 5)

        ' Measures and marks x at P3 with a double arc and the italic label; element 4 is the
        ' answer.
        Dim gkyu As Single() = Kakudo(ax(1), ay(1), ax(3), ay(3), ax(2), ay(2), 6, 15, 2, "x", 30, True, True) '開始角度


        ' The angle at P3 stands on the long arc below, whose central angle is 2x; the smaller
        ' angle at O that Kakudo draws is the rest of the turn, 360 - 2x, written as (180 - x) *
        ' 2. Example x = 110: the label reads 140.
        Dim kota2 As Integer = (180 - gkyu(4)) * 2
        ' Draws both radii and a 2 px arc at O labelled kota2 with ° through mode 3, 50 px out; a
        ' label of 90 becomes a right-angle mark.
        Dim kyu2 As Single() = Kakudo(ax(1), ay(1), cxx, cyy, ax(2), ay(2), 2, 25, 3, kota2.ToString, 50, True, True) '開始角度

        Dim kota As Integer = gkyu(4)
        mon = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = kota.ToString & "°"
        monst(1) = mon
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Exercise type 3, the reverse of type 1: same chord and point search, but the angle at the
    ''' point on the circle is printed and x is the central angle, twice that value.
    ''' </summary>
    Sub Monq13()
        Dim mon As String

        syoki()
        monnum = 3
        Dim cxx As Integer = 300
        Dim cyy As Integer = 325
        Dim rr As Integer = 200
        Dim kaku As Integer = rnd.Next(0, 80)
        Dim kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
        Dim kx3 = cxx - rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky3 = ky1

        pg.DrawArc(pen2b, cxx - rr, cyy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cxx - 4, cyy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy - 45)

        ' Here the central angle gets the italic x label; its element 4 becomes the answer.
        Dim mcota As Single() = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 2, "x", 40, True, True) '開始角度

        Dim kenai As Integer = 0
        Dim kx2, ky2 As Integer
        Dim kaku2 As Integer
        Dim cota As Single()
        Dim zkak As Integer
        Do
            Do
                kaku2 = rnd.Next(0, 361)
            Loop Until kaku2 > 180 - kaku + 10 Or kaku2 < kaku - 10
            kx2 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
            ky2 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)
            cota = Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 1, "", 40, False, False) '開始角度

            If kenai > 50 Then
                kaku2 = rnd.Next(0, 361)
            End If
            kenai = kenai + 1
        Loop Until mcota(4) / 2 = cota(4)
        ' The printed angle at the point gets its number 50 px out when it exceeds 30 degrees,
        ' otherwise 20 px behind the vertex, outside the narrow angle. Mode 1 ignores st and
        ' prints the measured value.
        If cota(4) > 30 Then
            Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 1, "90", 50, True, True)
        Else
            Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 1, "", -20, True, True)
        End If

        ' Answer: the central angle, twice the printed one by the loop's test. Example: printed
        ' 35° gives 70°.
        zkak = mcota(4)
        mon = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = zkak.ToString & "°"
        monst(1) = mon
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Exercise type 4: the chord ends lie above the centre and the point lies on the short arc
    ''' between them, so its angle stands on the long arc and equals (360 - x) / 2, where x is the
    ''' central angle asked for.
    ''' </summary>
    Sub Monq14()
        Dim mon As String

        syoki()
        monnum = 4
        Dim cxx As Integer = 300 '中心座標
        Dim cyy As Integer = 325 '中心座標
        Dim rr As Integer = 200
        ' kaku from -59 to -15 puts the ends above the centre at kaku and 180 - kaku degrees; the
        ' smaller central angle between them is 180 + 2 * kaku, from 62 to 150.
        Dim kaku As Integer = rnd.Next(15, 60) * -1
        Dim kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
        Dim kx3 = cxx - rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky3 = ky1

        pg.DrawArc(pen2b, cxx - rr, cyy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cxx - 4, cyy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy + 5)
        Dim mcota As Single() = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 2, "x", 40, True, True)
        Dim kota As Single()
        Dim kx2, ky2 As Integer
        Dim kaku2 As Integer
        Dim zkak As Integer
        Dim kenai As Integer = 0
        Do
            Do
                kaku2 = rnd.Next(0, 361)
            Loop Until kaku2 < 360 + kaku - 15 And kaku2 > 180 - kaku + 15
            kx2 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
            ky2 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)
            kota = Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 2, "x", 40, False, False)
            If kenai > 50 Then
                kaku2 = rnd.Next(0, 361)
            End If
            kenai = kenai + 1
        Loop Until (360 - mcota(4)) / 2 = kota(4)

        ' The angle at the point is printed with its measured value and a small double arc of
        ' radius 10.
        Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 10, 1, "", 40, True, True)
        zkak = mcota(4)
        mon = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = zkak.ToString & "°"
        monst(1) = mon
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Exercise type 5: the central angle is printed and x is the angle at a third point on the
    ''' circle. The chord ends are independent random points, and the figure is drawn only after a
    ''' fitting configuration is found.
    ''' </summary>
    Sub Monq15()
        Dim mon As String

        syoki()
        monnum = 5
        Dim cxx As Integer = 300 '中心座標
        Dim cyy As Integer = 325 '中心座標
        Dim rr As Integer = 200
        ' P1 from -79 to 0 degrees, upper right of the centre; P3 from 180 to 259, upper left.
        Dim kaku As Integer = rnd.Next(0, 80) * -1
        Dim kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
        Dim kaku2 As Integer = 180 + rnd.Next(0, 80)
        Dim kx3 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
        Dim ky3 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)

        pg.DrawArc(pen2b, cxx - rr, cyy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cxx - 4, cyy - 4, 8, 8)
        ' Silent measurement of the central angle; drawing waits because P1 and P3 may still be
        ' replaced.
        Dim mcota As Single() = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 1, "", 40, False, False)
        Dim kota As Single()
        Dim kx2, ky2 As Integer
        Dim zkak As Integer
        Dim kenai As Integer = 0
        Dim kaku3 As Integer
        Do
            Do
                ' kaku3 ranges over -80 to 360 degrees.
                kaku3 = -80 + rnd.Next(0, 80 + 360 + 1)
                ' After more than 50 tries, every further try also draws new ends P1 and P3 and
                ' re-measures the central angle; kenai is not reset, so from then on all three
                ' points change on each pass.
                If kenai > 50 Then
                    kaku = rnd.Next(0, 80) * -1
                    kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
                    ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
                    kaku2 = 180 + rnd.Next(0, 80)
                    kx3 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
                    ky3 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)
                    mcota = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 1, "", 40, False, False)
                End If
                kenai = kenai + 1
            Loop Until kaku3 > 180 - kaku + 10 Or kaku3 < kaku - 10
            kx2 = cxx + rr * Math.Cos(kaku3 / 180 * Math.PI)
            ky2 = cyy + rr * Math.Sin(kaku3 / 180 * Math.PI)
            kota = Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 2, "x", 40, False, False)
            zkak = kota(4)
        Loop Until mcota(4) / 2 = kota(4)
        mcota = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 1, "", 40, True, True)
        ' Kakudo's element 4 is at most 180, so O is labelled below the centre unless the ends are
        ' exactly opposite.
        If mcota(4) < 180 Then
            pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy + 5)
        Else
            pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy - 45)
        End If

        ' Draws the answer angle at P2 with a double arc and the label x.
        Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 2, "x", 40, True, True)
        mon = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = zkak.ToString & "°"
        monst(1) = mon
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Exercise type 6, the reverse of type 5: the same random search, but the angle at the point
    ''' is printed and the central angle is x.
    ''' </summary>
    Sub Monq16()
        Dim mon As String

        syoki()
        monnum = 6
        Dim cxx As Integer = 300 '中心座標
        Dim cyy As Integer = 325 '中心座標
        Dim rr As Integer = 200
        Dim kaku As Integer = rnd.Next(0, 80) * -1
        Dim kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
        Dim ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
        Dim kaku2 As Integer = 180 + rnd.Next(0, 80)
        Dim kx3 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
        Dim ky3 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)

        pg.DrawArc(pen2b, cxx - rr, cyy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cxx - 4, cyy - 4, 8, 8)
        Dim mcota As Single() = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 1, "", 40, False, False)
        Dim kota As Single()

        Dim kx2, ky2 As Integer
        Dim zkak As Integer
        Dim kenai As Integer = 0
        Dim kaku3 As Integer
        Do
            Do
                kaku3 = -80 + rnd.Next(0, 80 + 360 + 1)
                If kenai > 50 Then
                    kaku = rnd.Next(0, 80) * -1
                    kx1 = cxx + rr * Math.Cos(kaku / 180 * Math.PI)
                    ky1 = cyy + rr * Math.Sin(kaku / 180 * Math.PI)
                    kaku2 = 180 + rnd.Next(0, 80)
                    kx3 = cxx + rr * Math.Cos(kaku2 / 180 * Math.PI)
                    ky3 = cyy + rr * Math.Sin(kaku2 / 180 * Math.PI)
                    mcota = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 1, "", 40, False, False)
                End If
                kenai = kenai + 1
            Loop Until kaku3 > 180 - kaku + 10 Or kaku3 < kaku - 10
            kx2 = cxx + rr * Math.Cos(kaku3 / 180 * Math.PI)
            ky2 = cyy + rr * Math.Sin(kaku3 / 180 * Math.PI)
            kota = Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 2, "x", 40, False, False)
        Loop Until mcota(4) / 2 = kota(4)

        ' Draws the central angle labelled x; element 4 is the answer.
        mcota = Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 2, "x", 40, True, True)
        If mcota(4) < 180 Then
            ' Mode 4 writes "O" 5 px behind the centre along the bisector, outside the angle, and
            ' redraws the same 2 px arc; ka False leaves the radii as they are.
            Kakudo(kx1, ky1, cxx, cyy, kx3, ky3, 2, 20, 4, "O", -5, False, True)
        Else
            pg.DrawString("O", fntc, Brushes.Black, cxx - 20, cyy - 45)
        End If

        ' The printed angle's number goes 50 px out for angles over 30 degrees, otherwise 20 px
        ' behind the vertex, as in Monq13.
        If kota(4) > 30 Then
            Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 1, "", 50, True, True)
        Else
            Kakudo(kx1, ky1, kx2, ky2, kx3, ky3, 6, 25, 1, "", -20, True, True)
        End If


        ' Answer: the central angle, twice the printed one by the loop's test.
        zkak = mcota(4)
        mon = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = zkak.ToString & "°"
        monst(1) = mon
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub

    ''' <summary>
    ''' Generates six type-1 problems with different answers, files them in the public tables and
    ''' the kotacan bitmaps, then shows the last one's figure and question in PictureBox1. mon2 to
    ''' mon6 repeat these steps with Monq12 to Monq16 and their own heading digit.
    ''' </summary>
    Sub mon1()
        Dim kaz As Integer
        monnum = 1
        ' Clears the left 600 by 600 of the question image and the answer image, so no answer from
        ' an earlier set stays on screen.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim moni As Integer = 6

        ' Forgets the previous set's answers before the distinctness check below compares against
        ' them.
        For ma = 1 To moni
            monkotas(ma) = ""
        Next

        ' Copies itist slots 1 to 7 into moniti; the loop below then overwrites slots 1 to 6 with
        ' each problem's own value.
        For wk = 1 To 7
            moniti(wk) = itist(wk)
        Next

        kaz = 0
        For i = 1 To moni
            kaz = kaz + 1
            Dim mkot As String = ""
            Dim mon As String = ""
            Dim sai As Boolean = False
            ' Regenerates until the new answer differs from every answer in slots 1 to 5; empty
            ' slots never match because each answer ends in °. Example: if problem 2 comes out 60°
            ' like problem 1, Monq11 runs again.
            Do
                mkot = ""
                mon = ""
                sai = False

                Monq11()
                mkot = mkota(1)
                For kai = 1 To moni - 1
                    If mkot = monkotas(kai) Then
                        sai = True
                    End If
                Next
            Loop While sai
            ' Files part j of problem kaz at index kaz + 10 * (j - 1): text in mondai, answer in
            ' monkotas, position in moniti. Parts 1 to 4 come from slots syoki resets; parts 5 and
            ' 6 are copied as they stand.
            mondai(kaz) = monst(1)
            mondai(kaz + 10) = monst(2)
            mondai(kaz + 20) = monst(3)
            mondai(kaz + 30) = monst(4)
            monkotas(kaz) = mkot
            monkotas(kaz + 10) = mkota(2)
            monkotas(kaz + 20) = mkota(3)
            monkotas(kaz + 30) = mkota(4)
            moniti(kaz) = itist(1)
            moniti(kaz + 10) = itist(2)
            moniti(kaz + 20) = itist(3)
            moniti(kaz + 30) = itist(4)

            mondai(kaz + 40) = monst(5)
            mondai(kaz + 50) = monst(6)
            monkotas(kaz + 40) = mkota(5)
            monkotas(kaz + 50) = mkota(6)
            moniti(kaz + 40) = itist(5)
            moniti(kaz + 50) = itist(6)

            ' pic is repainted by the next Monq call, so this problem's figure is copied into the
            ' kotacan bitmap for slot kaz now.
            Select Case kaz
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


        ' After the loop, pic and monst still hold problem 6, so the screen shows that figure with
        ' its question, headed "１." for exercise type 1.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        ' gyou2 starts at x 20 to leave room for the heading; it adds 12 to y while the heading
        ' uses 13, so both sit on nearly the same line.
        gyou2(20, itist(1), monst(1), 20)


        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Same steps as mon1, with Monq12 and heading "２.".
    ''' </summary>
    Sub mon2()
        Dim kaz As Integer
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim moni As Integer = 6

        For ma = 1 To moni
            monkotas(ma) = ""
        Next

        For wk = 1 To 7
            moniti(wk) = itist(wk)
        Next

        kaz = 0
        For i = 1 To moni
            kaz = kaz + 1
            Dim mkot As String = ""
            Dim mon As String = ""
            Dim sai As Boolean = False
            Do
                mkot = ""
                mon = ""
                sai = False

                ' Each retry draws a completely new figure, so a duplicate answer costs a whole
                ' Monq12 run.
                Monq12()
                mkot = mkota(1)
                For kai = 1 To moni - 1
                    If mkot = monkotas(kai) Then
                        sai = True
                    End If
                Next
            Loop While sai
            mondai(kaz) = monst(1)
            mondai(kaz + 10) = monst(2)
            mondai(kaz + 20) = monst(3)
            mondai(kaz + 30) = monst(4)
            monkotas(kaz) = mkot
            monkotas(kaz + 10) = mkota(2)
            monkotas(kaz + 20) = mkota(3)
            monkotas(kaz + 30) = mkota(4)
            moniti(kaz) = itist(1)
            moniti(kaz + 10) = itist(2)
            moniti(kaz + 20) = itist(3)
            moniti(kaz + 30) = itist(4)

            mondai(kaz + 40) = monst(5)
            mondai(kaz + 50) = monst(6)
            monkotas(kaz + 40) = mkota(5)
            monkotas(kaz + 50) = mkota(6)
            moniti(kaz + 40) = itist(5)
            moniti(kaz + 50) = itist(6)

            Select Case kaz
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
    ''' Same steps as mon1, with Monq13 and heading "３.".
    ''' </summary>
    Sub mon3()
        Dim kaz As Integer
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim moni As Integer = 6

        For ma = 1 To moni
            monkotas(ma) = ""
        Next

        For wk = 1 To 7
            moniti(wk) = itist(wk)
        Next

        kaz = 0
        For i = 1 To moni
            kaz = kaz + 1
            Dim mkot As String = ""
            Dim mon As String = ""
            Dim sai As Boolean = False
            Do
                mkot = ""
                mon = ""
                sai = False

                ' Monq13's answers are doubled printed values, so every answer in the set is an
                ' even number of degrees.
                Monq13()
                mkot = mkota(1)
                For kai = 1 To moni - 1
                    If mkot = monkotas(kai) Then
                        sai = True
                    End If
                Next
            Loop While sai
            mondai(kaz) = monst(1)
            mondai(kaz + 10) = monst(2)
            mondai(kaz + 20) = monst(3)
            mondai(kaz + 30) = monst(4)
            monkotas(kaz) = mkot
            monkotas(kaz + 10) = mkota(2)
            monkotas(kaz + 20) = mkota(3)
            monkotas(kaz + 30) = mkota(4)
            moniti(kaz) = itist(1)
            moniti(kaz + 10) = itist(2)
            moniti(kaz + 20) = itist(3)
            moniti(kaz + 30) = itist(4)

            mondai(kaz + 40) = monst(5)
            mondai(kaz + 50) = monst(6)
            monkotas(kaz + 40) = mkota(5)
            monkotas(kaz + 50) = mkota(6)
            moniti(kaz + 40) = itist(5)
            moniti(kaz + 50) = itist(6)

            Select Case kaz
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
    ''' Same steps as mon1, with Monq14 and heading "４.".
    ''' </summary>
    Sub mon4()
        Dim kaz As Integer
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim moni As Integer = 6

        For ma = 1 To moni
            monkotas(ma) = ""
        Next

        For wk = 1 To 7
            moniti(wk) = itist(wk)
        Next

        kaz = 0
        For i = 1 To moni
            kaz = kaz + 1
            Dim mkot As String = ""
            Dim mon As String = ""
            Dim sai As Boolean = False
            Do
                mkot = ""
                mon = ""
                sai = False

                ' Monq14's answers range from 62° to 150°, as its chord ends are limited.
                Monq14()
                mkot = mkota(1)
                For kai = 1 To moni - 1
                    If mkot = monkotas(kai) Then
                        sai = True
                    End If
                Next
            Loop While sai
            mondai(kaz) = monst(1)
            mondai(kaz + 10) = monst(2)
            mondai(kaz + 20) = monst(3)
            mondai(kaz + 30) = monst(4)
            monkotas(kaz) = mkot
            monkotas(kaz + 10) = mkota(2)
            monkotas(kaz + 20) = mkota(3)
            monkotas(kaz + 30) = mkota(4)
            moniti(kaz) = itist(1)
            moniti(kaz + 10) = itist(2)
            moniti(kaz + 20) = itist(3)
            moniti(kaz + 30) = itist(4)

            mondai(kaz + 40) = monst(5)
            mondai(kaz + 50) = monst(6)
            monkotas(kaz + 40) = mkota(5)
            monkotas(kaz + 50) = mkota(6)
            moniti(kaz + 40) = itist(5)
            moniti(kaz + 50) = itist(6)

            Select Case kaz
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
    ''' Same steps as mon1, with Monq15 and heading "５.".
    ''' </summary>
    Sub mon5()
        Dim kaz As Integer
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim moni As Integer = 6

        For ma = 1 To moni
            monkotas(ma) = ""
        Next

        For wk = 1 To 7
            moniti(wk) = itist(wk)
        Next

        kaz = 0
        For i = 1 To moni
            kaz = kaz + 1
            Dim mkot As String = ""
            Dim mon As String = ""
            Dim sai As Boolean = False
            Do
                mkot = ""
                mon = ""
                sai = False

                ' Monq15 may itself replace its chord ends after 50 tries, before returning a
                ' figure to test here.
                Monq15()
                mkot = mkota(1)
                For kai = 1 To moni - 1
                    If mkot = monkotas(kai) Then
                        sai = True
                    End If
                Next
            Loop While sai
            mondai(kaz) = monst(1)
            mondai(kaz + 10) = monst(2)
            mondai(kaz + 20) = monst(3)
            mondai(kaz + 30) = monst(4)
            monkotas(kaz) = mkot
            monkotas(kaz + 10) = mkota(2)
            monkotas(kaz + 20) = mkota(3)
            monkotas(kaz + 30) = mkota(4)
            moniti(kaz) = itist(1)
            moniti(kaz + 10) = itist(2)
            moniti(kaz + 20) = itist(3)
            moniti(kaz + 30) = itist(4)

            mondai(kaz + 40) = monst(5)
            mondai(kaz + 50) = monst(6)
            monkotas(kaz + 40) = mkota(5)
            monkotas(kaz + 50) = mkota(6)
            moniti(kaz + 40) = itist(5)
            moniti(kaz + 50) = itist(6)

            Select Case kaz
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
    ''' Same steps as mon1, with Monq16 and heading "６.".
    ''' </summary>
    Sub mon6()
        Dim kaz As Integer
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim moni As Integer = 6

        For ma = 1 To moni
            monkotas(ma) = ""
        Next

        For wk = 1 To 7
            moniti(wk) = itist(wk)
        Next

        kaz = 0
        For i = 1 To moni
            kaz = kaz + 1
            Dim mkot As String = ""
            Dim mon As String = ""
            Dim sai As Boolean = False
            Do
                mkot = ""
                mon = ""
                sai = False

                ' Monq16 answers with the central angle, the value labelled x in its figure.
                Monq16()
                mkot = mkota(1)
                For kai = 1 To moni - 1
                    If mkot = monkotas(kai) Then
                        sai = True
                    End If
                Next
            Loop While sai
            mondai(kaz) = monst(1)
            mondai(kaz + 10) = monst(2)
            mondai(kaz + 20) = monst(3)
            mondai(kaz + 30) = monst(4)
            monkotas(kaz) = mkot
            monkotas(kaz + 10) = mkota(2)
            monkotas(kaz + 20) = mkota(3)
            monkotas(kaz + 30) = mkota(4)
            moniti(kaz) = itist(1)
            moniti(kaz + 10) = itist(2)
            moniti(kaz + 20) = itist(3)
            moniti(kaz + 30) = itist(4)

            mondai(kaz + 40) = monst(5)
            mondai(kaz + 50) = monst(6)
            monkotas(kaz + 40) = mkota(5)
            monkotas(kaz + 50) = mkota(6)
            moniti(kaz + 40) = itist(5)
            moniti(kaz + 50) = itist(6)

            Select Case kaz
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
    ''' Buttons 1 to 6 each generate and show a fresh set of the exercise type with the same number.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click '表示
        mon1()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click '表示
        mon2()
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click '表示
        mon3()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click '表示
        mon4()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click '表示
        mon5()
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click '表示
        mon6()
    End Sub

    ''' <summary>
    ''' Regenerates a set of the type last generated, then closes and reopens Form12 and Form13.
    ''' With Visual Basic default form instances, Close disposes an open form and the next reference
    ''' creates a new instance, so Show opens a fresh one.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' monnum is 0 until some mon routine has run, so this message appears only before the
        ' first set.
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
            Form12.Close()
            Form12.Show()
            Form13.Close()
            Form13.Show()
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click ' 答え表示
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)

        If mkota(1) <> "" Then

            ' With su 18 each line wraps at 36 half-width units; the heading starts at x 0 and the
            ' answers are indented to 50.
            gyou23(0, 0, "答え", 18)
            gyou23(50, 40, monst(2) & mkota(1), 18)
        End If
        If mkota(2) <> "" Then
            gyou23(50, 40 + 40, monst(3) & mkota(2), 18)
        End If
        If mkota(3) <> "" Then
            gyou23(50, 40 + 40 + 40, monst(4) & mkota(3), 18)
        End If

        PictureBox3.Image = img3
    End Sub

    ''' <summary>
    ''' Copies the question image to the clipboard after a yes/no prompt; the True argument of
    ''' SetDataObject keeps the data on the clipboard after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim r As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
     "",
     MessageBoxButtons.YesNo,
     MessageBoxIcon.Asterisk)
        If r = DialogResult.Yes Then
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Same prompt and copy for the answer image.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim r As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
     "",
     MessageBoxButtons.YesNo,
     MessageBoxIcon.Asterisk)
        If r = DialogResult.Yes Then
            With PictureBox3
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form12 and Form13.
    ''' </summary>
    Private Sub Form11_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form12.Close()
        Form13.Close()
    End Sub

    ''' <summary>
    ''' Closes and reopens Form15, giving a fresh default instance as in Button8.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click '選択印刷
        Form15.Close()
        Form15.Show()
    End Sub

    ''' <summary>
    ''' Closes and reopens Form14 the same way.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click 'フォーム14開く
        Form14.Close()
        Form14.Show()
    End Sub
End Class
