' Generates sets of circle-angle worksheet problems and shows them on this form. Each Monq routine
' places random points on a circle of radius 200 around (300, 325) and retries until an
' inscribed-angle relation holds on the rounded angles. It then draws the figure into the shared
' bitmap pic through Kakudo and leaves the question, answer labels and answers in monst, mkota and
' itist. Each mon routine calls one generator six times and rejects repeated answers. It copies
' every figure into a kotacan thumbnail and every text into the public mondai, monkotas and moniti
' tables, then shows the last figure and its question in PictureBox1. gyou2 and gyou23 render a
' small inline markup for roots, fractions, superscripts and brackets, gyou23 onto the answer
' panel that Button7 fills; every generator must start with syoki, because pic and the per-problem
' slots are shared across calls.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Text

Public Class Form21
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Six 600×600 thumbnails, one per problem of a set. After the Nth problem is built the mon
    ''' routines copy pic into kotacanN through gcN, so thumbnail N always matches mondai(N) and
    ''' monkotas(N).
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)
    ''' <summary>
    ''' gc3 draws on thumbnail kotacan3 and is a different object from g3 below, which draws the
    ''' answer panel; using one for the other would paint a figure over the answers or answers over
    ''' a thumbnail.
    ''' </summary>
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' Working canvas for the figure being built: syoki whitens it, the Monq routines and Kakudo
    ''' draw on it through pg, and the mon routines copy it into a thumbnail and onto the preview.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Preview shown in PictureBox1; g receives the copied figure and all gyou2 text, and the mon
    ''' routines whiten only its left 600×600 area before drawing.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3, drawn through g3 by kakko, gyou23, syoki and
    ''' Button7_Click.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' fntt is the small font for superscript digits, fntcc the italic serif for Latin letters and
    ''' italic labels, fnt the body font and fnti its italic form, fntc the larger serif for the O
    ''' label and braces, and fnt1 the font of degree labels.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b to pen4b are the 1 to 4 px black pens that Kakudo picks through its sen argument;
    ''' pen1b also draws fraction bars, root overlines and the arc mark in the text layout.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random shared by every generator, so all the retries of one click draw from a single
    ''' sequence instead of reseeding.
    ''' </summary>
    Dim rnd As New Random()

    ''' <summary>
    ''' Tables for the six problems of a set: slot su + 10·(k − 1) holds part k of problem su, su
    ''' from 1 to 6 and k from 1 to 6, copied from itist(k), mkota(k) and monst(k) respectively.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Type of the last set built, 1 to 6; Button8 uses it to rebuild a set of the same type, and 0
    ''' means no set has been built yet.
    ''' </summary>
    Public monnum As Integer
    Public dai As String
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public zan1 As String
    Public zan2 As String
    Public za(100) As String
    ''' <summary>
    ''' Outputs of one Monq call: monst(1) is the question sentence, monst(2) to monst(4) the labels
    ''' Button7 prints before mkota(1) to mkota(3), and itist(1) the y offset of the question text;
    ''' syoki resets only indices 1 to 4.
    ''' </summary>
    Public mkota(6) As String
    Public monst(6) As String
    Public itist(8) As Integer
    Dim b10 As Boolean

#Region "関数"


    ''' <summary>
    ''' Counts the Shift_JIS bytes of the string: 1 for each half-width character and 2 for each
    ''' full-width one. So for a single character, a result equal to its Length means half-width.
    ''' Example: "a" gives 1 and "あ" gives 2. gyou2 and gyou23 use this to choose advance widths.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
        '↑GetByteCount関数と一緒だ

    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter. Example:
    ''' sRight("abcde", 2) is "de" and sRight("ab", 5) is "ab". A negative iLength makes Substring
    ''' throw ArgumentOutOfRangeException, and a Nothing string throws when .Length is read.
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String

        '引数iLengthの長さが文字列の長さより大きくないか確認
        If iLength <= stTarget.Length Then
            '元の文字列の長さから引数iLength分の文字列を取り出す
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            '元の文字列の長さより引数iLengthの長さが大きい場合、
            '元の文字列をそのまま返す
            sRight = stTarget
        End If

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter. Example:
    ''' sLeft("abcde", 2) is "ab". A negative length throws from Substring, as in sRight.
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String

        '引数iLengthの長さが文字列の長さより大きくないか確認
        If iLength <= stTarget.Length Then
            '文字列の先頭から引数iLengthの長さ分指定し、元の文字列から取り出す
            sLeft = stTarget.Substring(0, iLength)
        Else
            '元の文字列の長さより引数iLengthの長さが大きい場合、
            '元の文字列をそのまま返す
            sLeft = stTarget
        End If

    End Function

    ''' <summary>
    ''' Draws a brace on the answer panel g3, stretched to height bai. The brace is rendered once
    ''' into a 30×60 white bitmap, then scaled to 30×bai at (xx − 10, yy − 13). The white background
    ''' is opaque, so whatever lay in that box is erased.
    ''' </summary>
    Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim ritu As Single
        Dim bmpn As New Bitmap(30, 60)
        Dim gcn As Graphics = Graphics.FromImage(bmpn)
        ritu = 0.25
        gcn.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gcn.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bmpn, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same as kakko, but the stretched brace goes onto the preview g instead of the answer panel.
    ''' </summary>
    Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim ritu As Single
        Dim bmpn As New Bitmap(30, 60)
        Dim gcn As Graphics = Graphics.FromImage(bmpn)
        ritu = 0.25
        gcn.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gcn.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bmpn, xx - 10, yy - 13, 30, bai)
    End Sub

    ''' <summary>
    ''' Lays out a marked-up string on the preview g from (xx, yy) and wraps after su full-width
    ''' characters. basex is the pen offset in pixels and suu counts half-width units for the wrap
    ''' test. Every pass consumes the first character of st through the Remove at the bottom of the
    ''' loop. Branches that swallow a whole group append spaces, so enough characters remain for the
    ''' fixed number of passes; the padding is drawn as blank advance at the end.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim basex, suu, gyoukan, goukei, nn, nb As Integer
        Dim bmpz1, bmpz2 As Bitmap
        Dim gcz1, gcz2 As Graphics
        Dim kukan As Boolean
        Dim buf1, buf2, buf3, buf4 As String
        Dim kagouhani As Boolean
        Dim kagouhani2 As Boolean
        Dim saisyo As Integer
        Dim saiyuk As Integer
        Dim bdx, fx As Integer
        Dim ken1, ken2, ken3 As Integer
        Dim ken4, ken5 As Integer
        Dim kti, hki, mae, usiro, nagasa As Integer
        Dim str1, str2 As String
        Dim itiuwa As Integer
        ' Scratch 50×100 bitmap reused by the bracket branches and disposed when the routine ends.
        Dim bmpk As New Bitmap(50, 100)
        Dim gck As Graphics = Graphics.FromImage(bmpk)
        ' kagouhani is switched on by Þ and off by Ý, and set by the root markers inside a
        ' denominator; while it is True, plain characters in fraction denominators are drawn 4 px
        ' lower.
        kagouhani = False
        ' Line pitch: each wrap moves yy down 40 px and sets basex back to 0, so every line starts
        ' again at xx.
        gyoukan = 40
        ' Moves the first line down 12 px, so the numerator row of a fraction, drawn at yy − 12,
        ' stays below the requested top.
        yy = 12 + yy
        basex = 0
        suu = 0
        ' The end value is taken once, at loop entry. Example with st = "&2&x": pass 1 sees &,
        ' draws √2, and leaves st as "&x" plus padding; the final Remove drops the closing &, pass
        ' 2 draws x, and passes 3 and 4 draw padding spaces.
        For i = 1 To st.Length
            ' Þ and Ý draw nothing, do not advance and do not count toward the wrap; they only
            ' switch kagouhani for later fractions.
            If Strings.Left(st, 1) = "Þ" Then
                kagouhani = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                kagouhani = False

            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then 'アルファベットは小さい
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + basex, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    basex += 22
                Else
                    basex += 15
                End If
                suu += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + basex + 3, yy)
                basex += 12
                suu += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fntt, Brushes.Black, xx + basex + 3, yy)
                basex += 12
                suu += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(bmpk, xx + basex + 5, yy - 12, 50, 200)
                basex += 11
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(bmpk, xx + basex + 3, yy - 12, 50, 200)
                ' Closing brackets advance 12 px (14 − 5 + 3), one more than the 11 px of an
                ' opening bracket.
                basex += 14 - 5 + 3
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(bmpk, xx + basex + 5, yy - 12, 50, 200)
                basex += 11
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(bmpk, xx + basex + 3, yy - 12, 50, 200)
                basex += 14 - 5 + 3
                suu += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1)
                st = st + "   "
                kukan = False
                saisyo = 0
                ' bdx is the position of the closing &. Without one, IndexOf returns −1 and
                ' Strings.Left throws ArgumentException for the negative length.
                bdx = st.IndexOf("&")
                buf3 = Strings.Left(st, bdx)
                ' buf4 is radicand-length + 2 spaces, appended after the group is cut out, so st
                ' still has at least as many characters as the remaining passes need.
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g.DrawString("√", fnt, Brushes.Black, xx + basex + 3, yy)
                g.DrawString(buf3, fnt, Brushes.Black, xx + basex + 3 + 19, yy)
                basex = basex + buf3.Length * 16 + 24
                suu = suu + buf3.Length + 1
                g.DrawLine(pen1b, xx + basex - buf3.Length * 16, yy + 1, xx + basex, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1)
                st = st + "   "

                bdx = st.IndexOf("@")
                buf3 = Strings.Left(st, bdx)
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g.DrawString(buf3, fnt, Brushes.Black, xx + basex + 3, yy)
                basex = basex + buf3.Length * 16

                suu = suu + buf3.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1)
                st = st + "   "
                bdx = st.IndexOf("¢")
                buf3 = Strings.Left(st, bdx)
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g.DrawString(buf3, fnt, Brushes.Black, xx + basex + 3, yy)
                basex = basex + buf3.Length * 16
                suu = suu + buf3.Length
                g.DrawArc(pen1b, xx + basex - buf3.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1)
                st = st + "   "
                bdx = st.IndexOf("£")
                buf3 = Strings.Left(st, bdx)
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g.DrawString(buf3, fnti, Brushes.Black, xx + basex + 3, yy)
                If buf3.Length = LenB(buf3) Then
                    basex = basex + buf3.Length * 14
                    suu = suu + buf3.Length
                Else
                    basex = basex + (LenB(buf3) - buf3.Length) * 32 + (buf3.Length - (LenB(buf3) - buf3.Length)) * 14
                    suu = suu + (LenB(buf3) - buf3.Length) + (buf3.Length - (LenB(buf3) - buf3.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + basex + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + basex + 3, yy + 8)
                basex += 17                 '±
                suu += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + basex + 3, yy)
                basex += 12                 '二乗
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fntt, Brushes.Black, xx + basex + 3, yy - 12)
                basex += 12                 '二乗
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + basex + 3, yy - 12)
                basex += 12
                suu += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1)
                st = st + "  "
                ' Both / and the closing # must be present, or IndexOf returns −1 and Strings.Left
                ' throws. The long space paddings after each Remove keep st long enough for the
                ' remaining passes.
                bdx = st.IndexOf("/")
                str1 = Strings.Left(st, bdx)
                st = st.Remove(0, bdx + 1)
                st = st + "                   　  "
                bdx = st.IndexOf("#")
                str2 = Strings.Left(st, bdx)
                st = st.Remove(0, bdx)
                st = st + "                    　 "
                ' A 2 px gap before the fraction, or before its 0 or inline form.
                basex = basex + 2
                If str1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + basex, yy)
                    basex = basex + 15
                    suu = suu + 1
                Else
                    If str2 = "1" Then
                        g.DrawString(str1, fnt, Brushes.Black, xx + basex, yy)
                        basex = basex + str1.Length * 15

                        suu = suu + str1.ToString.Length
                    Else
                        ' Numerator shorter: it is offset by saisyo and the bar follows the
                        ' denominator. Example #1/12#: saisyo = 7 and goukei = 2 × 13 + 5 = 31.
                        ' The bar runs from 5 to 44 px past basex, then basex grows by 31 + 12 =
                        ' 43 and suu by 3.
                        If str1.ToString.Length < str2.ToString.Length Then
                            saisyo = (str2.ToString.Length - str1.ToString.Length) * 7
                            saiyuk = xx + basex + 5
                            ken1 = 0
                            ken2 = 0
                            ken3 = 0
                            ken5 = 0
                            ken4 = 0
                            ' Walks the numerator with saiyuk as its running x. A √ records where
                            ' its overline starts (itiuwa) and how many characters run from the
                            ' sign to the end (nagasa); ken1 becomes 6 and ken5 becomes 2.
                            For i2 = 0 To str1.Length - 1
                                If str1.Substring(i2, 1) = "√" Then
                                    g.DrawString("√", fnt, Brushes.Black, saiyuk + saisyo, yy - 12)
                                    ken2 = saiyuk + 15 + 5
                                    saiyuk = saiyuk + 15 + 2
                                    ken1 = 6
                                    ken5 = 2
                                    itiuwa = saiyuk
                                    nagasa = str1.Length - str1.IndexOf("√")
                                ElseIf str1.Substring(i2, 1) = "Æ" Then
                                    g.DrawString("+", fnt, Brushes.Black, saiyuk + saisyo, yy - 14)
                                    g.DrawString("-", fnt, Brushes.Black, saiyuk + saisyo, yy - 4)
                                    saiyuk = saiyuk + 14
                                Else
                                    If str1.Substring(i2, 1) = "^" Then
                                        g.DrawString("2", fntt, Brushes.Black, saiyuk + saisyo + 4, yy - 12)
                                        saiyuk = saiyuk + 10
                                    Else
                                        If str1.Substring(i2, 1) >= "a" And str1.Substring(i2, 1) <= "z" Then
                                            g.DrawString(str1.Substring(i2, 1), fntcc, Brushes.Black, saiyuk + saisyo, yy - 12 - 5 + 2)
                                        Else
                                            g.DrawString(str1.Substring(i2, 1), fnt, Brushes.Black, saiyuk + saisyo, yy - 12)
                                        End If
                                        saiyuk = saiyuk + 14
                                    End If
                                End If
                                If ken1 = 6 Then
                                    If str1.Substring(i2, 1) = "+" Or str1.Substring(i2, 1) = "-" Then
                                        ken4 = saiyuk + 5 - 14
                                    End If
                                End If
                            Next
                            ' The root overline runs from just after √ for 15 px per character
                            ' from the sign onward, less 7 px, shifted by saisyo like the
                            ' numerator.
                            If str1.IndexOf("√") >= 0 Then
                                g.DrawLine(pen1b, itiuwa + saisyo, yy - 11, itiuwa + saisyo + 15 * nagasa - 7, yy - 11)
                            End If
                            ' Denominator characters sit 15 px apart from basex + 5. ß and á draw
                            ' a lowered √ with a 10 px or 25 px overline and set kagouhani. The
                            ' flag stays set for later denominators of the call until a Ý.
                            For i3 = 0 To str2.Length - 1
                                If str2.Substring(i3, 1) >= "a" And str2.Substring(i3, 1) <= "z" Then
                                    g.DrawString(str2.Substring(i3, 1), fntcc, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12 - 5 + 2)
                                Else
                                    If str2.Substring(i3, 1) = "^" Then
                                        g.DrawString("2", fntt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12 + 2)
                                    Else
                                        If str2.Substring(i3, 1) = "ß" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 8)
                                            kagouhani = True
                                            g.DrawLine(pen1b, xx + basex + 15 + 15 * (i3 + 1), 25 + yy - 9, xx + basex + 15 + 15 * (i3 + 1) + 10, 25 + yy - 9)
                                        ElseIf str2.Substring(i3, 1) = "á" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 8)
                                            kagouhani = True
                                            g.DrawLine(pen1b, xx + basex + 15 + 15 * (i3 + 1), 25 + yy - 9, xx + basex + 15 + 15 * (i3 + 1) + 25, 25 + yy - 9)
                                        Else
                                            ' Without a root the character sits at yy + 11; under
                                            ' a root it drops to yy + 15, below the overline.
                                            If kagouhani = False Then
                                                g.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12)
                                                g.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12)
                                            Else
                                                g.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 8)
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            goukei = str2.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + basex + 5, 25 + yy - 12, xx + basex + goukei + 13, 25 + yy - 12)
                            basex = basex + goukei + 7 + 5

                            ' suu counts the fraction as its longer part plus one unit.
                            suu = suu + str2.ToString.Length + 1

                        Else

                            ' Numerator at least as long: it starts at the left edge, and the
                            ' denominator is shifted by saisyo plus ken5. Example #3x/4#: saisyo =
                            ' 7 and goukei = 2 × 14 + 5 = 33. The bar runs from 5 to 40 px past
                            ' basex, and basex grows by 40.
                            saisyo = (str1.ToString.Length - str2.ToString.Length) * 7
                            saiyuk = xx + basex + 5
                            ken1 = 0
                            ken2 = 0
                            ken3 = 0
                            ken5 = 0
                            ken4 = 0
                            For i2 = 0 To str1.Length - 1
                                ' Here √ is drawn without the saisyo offset; ken2, 20 px right of
                                ' the sign, is where its overline starts.
                                If str1.Substring(i2, 1) = "√" Then
                                    g.DrawString("√", fnt, Brushes.Black, saiyuk, yy - 12)
                                    ken2 = saiyuk + 15 + 5
                                    saiyuk = saiyuk + 15 + 2
                                    ken1 = 6
                                    ken5 = 2
                                Else
                                    If str1.Substring(i2, 1) = "Æ" Then
                                        g.DrawString("+", fnt, Brushes.Black, saiyuk, yy - 14)
                                        g.DrawString("-", fnt, Brushes.Black, saiyuk, yy - 4)
                                        saiyuk = saiyuk + 14
                                    Else
                                        If str1.Substring(i2, 1) = "^" Then
                                            g.DrawString("2", fntt, Brushes.Black, saiyuk + 4, yy - 12)
                                            saiyuk = saiyuk + 10
                                        Else
                                            If str1.Substring(i2, 1) >= "a" And str1.Substring(i2, 1) <= "z" Then
                                                g.DrawString(str1.Substring(i2, 1), fntcc, Brushes.Black, saiyuk, yy - 12 - 5 + 2)
                                            Else
                                                g.DrawString(str1.Substring(i2, 1), fnt, Brushes.Black, saiyuk, yy - 12)
                                            End If
                                            saiyuk = saiyuk + 14
                                        End If
                                    End If
                                End If
                                ' ken4 ends up 5 px into the last + or − found after a root, so
                                ' the overline can stop before that sign.
                                If ken1 = 6 Then
                                    If str1.Substring(i2, 1) = "+" Or str1.Substring(i2, 1) = "-" Then
                                        ken4 = saiyuk + 5 - 14
                                    End If
                                End If
                            Next

                            ' With a root, the overline ends at ken4 when a sign followed the
                            ' root, otherwise at ken3, 5 px past the last numerator character;
                            ' ken4 = 0 means no sign was seen.
                            If ken1 = 6 Then
                                ken3 = saiyuk + 5
                                If ken3 > ken4 And ken4 > 0 Then
                                    g.DrawLine(pen1b, ken2, yy - 11, ken4, yy - 11)
                                Else
                                    g.DrawLine(pen1b, ken2, yy - 11, ken3, yy - 11)
                                End If
                            End If
                            ' Adding saisyo centres the denominator, and ken5 moves it right by 2
                            ' px to match the wider bar of a rooted numerator.
                            For i3 = 0 To str2.Length - 1
                                If str2.Substring(i3, 1) >= "a" And str2.Substring(i3, 1) <= "z" Then
                                    g.DrawString(str2.Substring(i3, 1), fntcc, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 12 - 5 + 2)
                                Else
                                    If str2.Substring(i3, 1) = "^" Then
                                        g.DrawString("2", fntt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 12 + 2)
                                    Else
                                        If str2.Substring(i3, 1) = "ß" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 8)
                                            kagouhani = True
                                            g.DrawLine(pen1b, xx + basex + 15 + saisyo + ken5 + 15 * (i3 + 1), 25 + yy - 9, xx + basex + 15 + saisyo + ken5 + 15 * (i3 + 1) + 10, 25 + yy - 9)
                                        ElseIf str2.Substring(i3, 1) = "á" Then
                                            g.DrawString("√", fnt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 8)
                                            kagouhani = True
                                            g.DrawLine(pen1b, xx + basex + 15 + saisyo + ken5 + 15 * (i3 + 1), 25 + yy - 9, xx + basex + 15 + saisyo + ken5 + 15 * (i3 + 1) + 25, 25 + yy - 9)
                                        Else
                                            If kagouhani = False Then
                                                g.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 12)
                                            Else
                                                g.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 8)
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' The bar follows the numerator and widens by ken1, 6 px, when the
                            ' numerator holds a root.
                            goukei = str1.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + basex + 5, 25 + yy - 12, xx + basex + goukei + 7 + ken1, 25 + yy - 12)
                            basex = basex + goukei + 7 + 5 + ken1 - 5

                            suu = suu + str1.ToString.Length + 1
                        End If
                    End If
                End If


            Else
                ' Any other character is drawn in the body font. Half-width characters advance 14
                ' px and count one unit; full-width ones advance 28 px and count two. The degree
                ' sign takes the double-byte path because Shift_JIS stores it in two bytes, but it
                ' gets a narrower 12 px advance.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + basex, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    basex += 14
                    suu += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        basex += 12
                    Else
                        basex += 28
                    End If
                    suu += 2
                End If

            End If
            ' Wrap test: with su = 20 a line ends after 40 half-width units (20 full-width
            ' characters) or once basex passes 540 px. A full stop or comma that comes next is
            ' drawn at the end of this line rather than starting the next one. st first gains a
            ' space, so removing that character keeps enough characters for the remaining passes.
            If suu >= su * 2 Or basex > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + basex, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                nn = basex
                suu = 0
                yy = yy + gyoukan
                basex = 0
            End If
            st = st.Remove(0, 1)
        Next

        ' Only the scratch bitmap is released; g and img are fields and stay in use by later
        ' calls.
        gck.Dispose()
        bmpk.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout engine as gyou2, drawing onto the answer panel g3. It has no Þ/Ý switch and no
    ''' ß/á handling in denominators, and pads more in the fraction branch. Button7_Click calls it
    ''' with su = 18, so answer lines wrap after 36 units or 486 px.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim basex, suu, gyoukan, goukei, nn, nb As Integer
        Dim bmpz1, bmpz2 As Bitmap
        Dim gcz1, gcz2 As Graphics
        Dim kukan As Boolean
        Dim buf1, buf2, buf3, buf4 As String
        Dim kagouhani As Boolean
        Dim kagouhani2 As Boolean
        Dim saisyo As Integer
        Dim saiyuk As Integer
        Dim bdx, fx As Integer
        Dim ken1, ken2, ken3 As Integer
        Dim ken4, ken5 As Integer
        Dim kti, hki, mae, usiro, nagasa As Integer
        Dim str1, str2 As String
        Dim itiuwa As Integer
        Dim bmpk As New Bitmap(50, 100)
        Dim gck As Graphics = Graphics.FromImage(bmpk)
        gyoukan = 40
        yy = 12 + yy
        basex = 0
        suu = 0
        ' As in gyou2, one character is consumed per pass and swallowed groups are replaced by
        ' space padding, so the fixed pass count never runs out of characters.
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then 'アルファベットは小さい
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + basex, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    basex += 22
                Else
                    basex += 15
                End If
                suu += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + basex + 3, yy)
                basex += 12
                suu += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fntt, Brushes.Black, xx + basex + 3, yy)
                basex += 12
                suu += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(bmpk, xx + basex + 5, yy - 12, 50, 200)
                basex += 11
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(bmpk, xx + basex + 3, yy - 12, 50, 200)
                basex += 14 - 5 + 3
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(bmpk, xx + basex + 5, yy - 12, 50, 200)
                basex += 11
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gck.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gck.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(bmpk, xx + basex + 3, yy - 12, 50, 200)
                basex += 14 - 5 + 3
                suu += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1)
                st = st + "   "
                kukan = False
                saisyo = 0
                bdx = st.IndexOf("&")
                buf3 = Strings.Left(st, bdx)
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g3.DrawString("√", fnt, Brushes.Black, xx + basex + 3, yy)
                g3.DrawString(buf3, fnt, Brushes.Black, xx + basex + 3 + 19, yy)
                basex = basex + buf3.Length * 16 + 24
                suu = suu + buf3.Length + 1
                g3.DrawLine(pen1b, xx + basex - buf3.Length * 16, yy + 1, xx + basex, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1)
                st = st + "   "

                bdx = st.IndexOf("@")
                buf3 = Strings.Left(st, bdx)
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g3.DrawString(buf3, fnt, Brushes.Black, xx + basex + 3, yy)
                basex = basex + buf3.Length * 16

                suu = suu + buf3.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1)
                st = st + "   "
                bdx = st.IndexOf("¢")
                buf3 = Strings.Left(st, bdx)
                buf4 = ""
                For jk2 = 1 To buf3.Length + 2
                    buf4 = buf4 + " "
                Next
                st = st.Remove(0, bdx)
                st = st + buf4
                g3.DrawString(buf3, fnt, Brushes.Black, xx + basex + 3, yy)
                basex = basex + buf3.Length * 16
                suu = suu + buf3.Length
                g3.DrawArc(pen1b, xx + basex - buf3.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + basex + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + basex + 3, yy + 8)
                basex += 17                 '±
                suu += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + basex + 3, yy)
                basex += 12                 '二乗
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + basex + 3, yy - 12)
                basex += 12                 '二乗
                suu += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + basex + 3, yy - 12)
                basex += 12
                suu += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1)
                st = st + "  "
                bdx = st.IndexOf("/")
                str1 = Strings.Left(st, bdx)
                st = st.Remove(0, bdx + 1)
                st = st + "                                       　  "
                bdx = st.IndexOf("#")
                str2 = Strings.Left(st, bdx)
                st = st.Remove(0, bdx)
                st = st + "                                    　 "
                basex = basex + 2
                If str1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + basex, yy)
                    basex = basex + 15
                    suu = suu + 1
                Else
                    If str2 = "1" Then
                        g3.DrawString(str1, fnt, Brushes.Black, xx + basex, yy)
                        basex = basex + str1.Length * 15

                        suu = suu + str1.ToString.Length
                    Else
                        If str1.ToString.Length < str2.ToString.Length Then
                            saisyo = (str2.ToString.Length - str1.ToString.Length) * 7
                            saiyuk = xx + basex + 5
                            ken1 = 0
                            ken2 = 0
                            ken3 = 0
                            ken5 = 0
                            ken4 = 0
                            For i2 = 0 To str1.Length - 1
                                If str1.Substring(i2, 1) = "√" Then
                                    g3.DrawString("√", fnt, Brushes.Black, saiyuk + saisyo, yy - 12)
                                    ken2 = saiyuk + 15 + 5
                                    saiyuk = saiyuk + 15 + 2
                                    ken1 = 6
                                    ken5 = 2
                                    itiuwa = saiyuk
                                    nagasa = str1.Length - str1.IndexOf("√")
                                Else
                                    If str1.Substring(i2, 1) = "Æ" Then
                                        g3.DrawString("+", fnt, Brushes.Black, saiyuk + saisyo, yy - 14)
                                        g3.DrawString("-", fnt, Brushes.Black, saiyuk + saisyo, yy - 4)
                                        saiyuk = saiyuk + 14
                                    Else
                                        If str1.Substring(i2, 1) = "^" Then
                                            g3.DrawString("2", fntt, Brushes.Black, saiyuk + saisyo + 4, yy - 12 + 2)
                                            saiyuk = saiyuk + 10
                                        Else
                                            If str1.Substring(i2, 1) >= "a" And str1.Substring(i2, 1) <= "z" Then
                                                g3.DrawString(str1.Substring(i2, 1), fntcc, Brushes.Black, saiyuk + saisyo, yy - 12 - 5 + 2)
                                            Else
                                                g3.DrawString(str1.Substring(i2, 1), fnt, Brushes.Black, saiyuk + saisyo, yy - 12)
                                            End If
                                            saiyuk = saiyuk + 14
                                        End If
                                    End If
                                End If
                                If ken1 = 6 Then
                                    If str1.Substring(i2, 1) = "+" Or str1.Substring(i2, 1) = "-" Then
                                        ken4 = saiyuk + 5 - 14
                                    End If
                                End If
                            Next
                            If str1.IndexOf("√") >= 0 Then
                                g3.DrawLine(pen1b, itiuwa + saisyo, yy - 11, itiuwa + saisyo + 15 * nagasa - 7, yy - 11)
                            End If

                            ' Denominators here treat every character other than letters and ^ as
                            ' plain text, so a marker character is drawn as itself.
                            For i3 = 0 To str2.Length - 1
                                If str2.Substring(i3, 1) >= "a" And str2.Substring(i3, 1) <= "z" Then
                                    g3.DrawString(str2.Substring(i3, 1), fntcc, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12 - 5 + 2)
                                Else
                                    If str2.Substring(i3, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12 + 2)
                                    Else
                                        g3.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + 15 * i3, 23 + yy - 12)
                                    End If
                                End If
                            Next

                            goukei = str2.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + basex + 5, 25 + yy - 12, xx + basex + goukei + 13, 25 + yy - 12)
                            basex = basex + goukei + 7 + 5

                            suu = suu + str2.ToString.Length + 1

                        Else

                            saisyo = (str1.ToString.Length - str2.ToString.Length) * 7
                            saiyuk = xx + basex + 5
                            ken1 = 0
                            ken2 = 0
                            ken3 = 0
                            ken5 = 0
                            ken4 = 0
                            For i2 = 0 To str1.Length - 1
                                If str1.Substring(i2, 1) = "√" Then
                                    g3.DrawString("√", fnt, Brushes.Black, saiyuk, yy - 12)
                                    ken2 = saiyuk + 15 + 5
                                    saiyuk = saiyuk + 15 + 2
                                    ken1 = 6
                                    ken5 = 2
                                Else
                                    If str1.Substring(i2, 1) = "Æ" Then
                                        g3.DrawString("+", fnt, Brushes.Black, saiyuk, yy - 14)
                                        g3.DrawString("-", fnt, Brushes.Black, saiyuk, yy - 4)
                                        saiyuk = saiyuk + 14
                                    Else
                                        If str1.Substring(i2, 1) = "^" Then
                                            g3.DrawString("2", fntt, Brushes.Black, saiyuk + 4, yy - 12)
                                            saiyuk = saiyuk + 10
                                        Else
                                            If str1.Substring(i2, 1) >= "a" And str1.Substring(i2, 1) <= "z" Then
                                                g3.DrawString(str1.Substring(i2, 1), fntcc, Brushes.Black, saiyuk, yy - 12 - 5 + 2)
                                            Else
                                                g3.DrawString(str1.Substring(i2, 1), fnt, Brushes.Black, saiyuk, yy - 12)
                                            End If
                                            saiyuk = saiyuk + 14
                                        End If
                                    End If
                                End If
                                If ken1 = 6 Then
                                    If str1.Substring(i2, 1) = "+" Or str1.Substring(i2, 1) = "-" Then
                                        ken4 = saiyuk + 5 - 14
                                    End If
                                End If
                            Next

                            If ken1 = 6 Then
                                ken3 = saiyuk + 5
                                If ken3 > ken4 And ken4 > 0 Then
                                    g3.DrawLine(pen1b, ken2, yy - 11, ken4, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, ken2, yy - 11, ken3, yy - 11)
                                End If
                            End If
                            For i3 = 0 To str2.Length - 1
                                If str2.Substring(i3, 1) >= "a" And str2.Substring(i3, 1) <= "z" Then
                                    g3.DrawString(str2.Substring(i3, 1), fntcc, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 12 - 5 + 2)
                                Else
                                    If str2.Substring(i3, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 12 + 2)
                                    Else
                                        g3.DrawString(str2.Substring(i3, 1), fnt, Brushes.Black, xx + basex + 5 + saisyo + ken5 + 15 * i3, 23 + yy - 12)
                                    End If
                                End If
                            Next

                            goukei = str1.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + basex + 5, 25 + yy - 12, xx + basex + goukei + 7 + ken1, 25 + yy - 12)
                            basex = basex + goukei + 7 + 5 + ken1 - 5

                            suu = suu + str1.ToString.Length + 1
                        End If
                    End If
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + basex, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    basex += 14
                    suu += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        basex += 12
                    Else
                        basex += 28
                    End If
                    suu += 2
                End If

            End If
            ' Same wrap rule as gyou2, scaled by su: 2·su units or 27·su pixels.
            If suu >= su * 2 Or basex > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + basex, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                nn = basex
                suu = 0
                yy = yy + gyoukan
                basex = 0
            End If
            st = st.Remove(0, 1)
        Next

        gck.Dispose()
        bmpk.Dispose()
    End Sub

    ''' <summary>
    ''' Measures the angle at vertex (x2, y2) between the rays to (x1, y1) and (x3, y3), and can
    ''' draw it on pg. ka draws both rays with the 2 px pen. kei enables an arc and label set by sen
    ''' (pen, single or double arc), siti (arc radius), hyouji (label kind), st (label text) and
    ''' hiti (label distance along the bisector). Returned elements 1 and 2 are the ray directions
    ''' in degrees, 3 their signed difference, and 4 the rounded angle, never above 180.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim ben(4) As Single
        Dim anglem1, anglem2 As Single 'm1、m2の角度
        Dim anglen1, anglen2 As Single 'n1、n2の角度
        Dim angle1, angle2 As Integer
        Dim angle11, angle22 As Integer
        Dim angle111, angle222 As Integer
        Dim kakusa As Single
        ' Atan2 on screen coordinates, with y growing downward, gives directions between −180 and
        ' 180 that increase clockwise, the same sense in which DrawArc measures start and sweep.
        anglem1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        anglem2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' If the raw gap exceeds 180, anglem1 moves 360 toward anglem2 so the gap becomes the
        ' inner angle. Example: anglem1 = −170 and anglem2 = 170 give a gap of 340; anglem1
        ' becomes 190 and the gap 20.
        If Math.Abs(anglem2 - anglem1) > 180 Then
            If anglem1 + 360 < 360 Then
                anglem1 = 360 + anglem1
            Else
                anglem1 = -360 + anglem1
            End If
        End If
        ' anglen1 and anglen2 order the directions so DrawArc can start at the smaller one and
        ' sweep kakusa degrees clockwise through the inside of the angle.
        If anglem1 > anglem2 Then
            anglen2 = anglem1
            anglen1 = anglem2
            kakusa = anglem1 - anglem2
        Else
            anglen2 = anglem2
            anglen1 = anglem1
            kakusa = anglem2 - anglem1
        End If

        Dim penn, penka As Pen
        Dim kotae As String
        ' Both pens default to 1 px. sen 1 to 4 pick a single arc of that width, 5 to 7 a double
        ' arc whose outer ring uses penka, and 0 draws no arc.
        penn = pen1b
        penka = pen1b
        If kei = True Then
            Select Case sen
                Case 0
                Case 1
                    penn = pen1b
                Case 2
                    penn = pen2b
                Case 3
                    penn = pen3b
                Case 4
                    penn = pen4b
                Case 5
                    penn = pen1b
                    penka = pen1b
                Case 6
                    penn = pen2b
                    penka = pen2b
                Case 7
                    penn = pen1b
                    penka = pen3b
            End Select
            kotae = st

            ' hyouji: a negative value adds nothing, 0 the arc only, 1 the measured degrees, 2 st
            ' in italic, 3 st followed by °, and 4 st in the larger serif font.
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            ' The arc box is the square of side 2·siti centred on the vertex; the
                            ' outer ring of a double arc uses a box 3 px larger on every side.
                            pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                        Case 5 To 7
                            pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                            pg.DrawArc(penka, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, anglen1, kakusa)
                    End Select
                Case 1
                    ' The label is the rounded measured angle. Exactly 90 is shown as a
                    ' right-angle mark instead of a number and arc.
                    kotae = Math.Round(Math.Abs(anglem2 - anglem1)).ToString
                    If kotae = "90" Then
                        ' Right-angle mark: points at radius siti on each ray and a corner at siti
                        ' × 1.42 along the direction 45° past anglen1, about the diagonal of a
                        ' square of side siti, joined by two lines.
                        angle1 = x2 + siti * Math.Cos(anglen1 / 180 * Math.PI)
                        angle11 = y2 + siti * Math.Sin(anglen1 / 180 * Math.PI)
                        angle2 = x2 + siti * 1.42 * Math.Cos((anglen1 + 45) / 180 * Math.PI)
                        angle22 = y2 + siti * 1.42 * Math.Sin((anglen1 + 45) / 180 * Math.PI)
                        angle111 = x2 + siti * Math.Cos(anglen2 / 180 * Math.PI)
                        angle222 = y2 + siti * Math.Sin(anglen2 / 180 * Math.PI)
                        pg.DrawLine(pen2b, angle1, angle11, angle2, angle22)
                        pg.DrawLine(pen2b, angle111, angle222, angle2, angle22)
                    Else
                        ' Labels sit hiti px from the vertex along the bisector, shifted left 7.5
                        ' px per character and up 15 px; for "42", 15 px left. A negative hiti
                        ' puts them on the far side of the vertex, outside the angle.
                        angle1 = x2 + hiti * Math.Cos(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                        angle11 = y2 + hiti * Math.Sin(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                        pg.DrawString(kotae & "°", fnt1, Brushes.Black, angle1 - (kotae.Length / 2 * 15), angle11 - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                            Case 5 To 7
                                pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                                pg.DrawArc(penka, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, anglen1, kakusa)
                        End Select
                    End If
                Case 2
                    angle1 = x2 + hiti * Math.Cos(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                    angle11 = y2 + hiti * Math.Sin(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                    ' The italic label is placed 5 px further left and 20 px higher than the
                    ' bisector point.
                    pg.DrawString(kotae, fntcc, Brushes.Black, angle1 - (kotae.Length / 2 * 15) - 5, angle11 - 20)

                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                        Case 5 To 7
                            pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                            pg.DrawArc(penka, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, anglen1, kakusa)
                    End Select

                Case 3
                    ' Like case 1, but the label and the 90 test use st instead of the measured
                    ' value.
                    kotae = st
                    If kotae = "90" Then
                        angle1 = x2 + siti * Math.Cos(anglen1 / 180 * Math.PI)
                        angle11 = y2 + siti * Math.Sin(anglen1 / 180 * Math.PI)
                        angle2 = x2 + siti * 1.42 * Math.Cos((anglen1 + 45) / 180 * Math.PI)
                        angle22 = y2 + siti * 1.42 * Math.Sin((anglen1 + 45) / 180 * Math.PI)
                        angle111 = x2 + siti * Math.Cos(anglen2 / 180 * Math.PI)
                        angle222 = y2 + siti * Math.Sin(anglen2 / 180 * Math.PI)
                        pg.DrawLine(pen2b, angle1, angle11, angle2, angle22)
                        pg.DrawLine(pen2b, angle111, angle222, angle2, angle22)
                    Else
                        angle1 = x2 + hiti * Math.Cos(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                        angle11 = y2 + hiti * Math.Sin(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                        pg.DrawString(kotae + "°", fnt1, Brushes.Black, angle1 - (kotae.Length / 2 * 15), angle11 - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                            Case 5 To 7
                                pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                                pg.DrawArc(penka, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, anglen1, kakusa)
                        End Select
                    End If
                Case 4
                    kotae = st
                    angle1 = x2 + hiti * Math.Cos(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                    angle11 = y2 + hiti * Math.Sin(((anglen1 + anglen2) / 2) / 180 * Math.PI)
                    ' The label sits at the bisector point's height, 10 px further left; Monq16
                    ' uses this with hiti = −5 to put the O just behind the centre.
                    pg.DrawString(kotae, fntc, Brushes.Black, angle1 - (kotae.Length / 2 * 15) - 10, angle11)

                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                        Case 5 To 7
                            pg.DrawArc(penn, x2 - siti, y2 - siti, siti * 2, siti * 2, anglen1, kakusa)
                            pg.DrawArc(penka, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, anglen1, kakusa)
                    End Select
            End Select
        End If

        ' Element 1 is anglem1 after the ±360 adjustment, so element 3 lies between −180 and 180;
        ' element 0 stays 0.
        ben(1) = anglem1
        ben(2) = anglem2
        ben(3) = anglem2 - anglem1
        ' The generators compare this element, so two angles count as equal when their rounded
        ' values match.
        ben(4) = Math.Round(Math.Abs(anglem2 - anglem1))

        Return ben
    End Function

    ''' <summary>
    ''' Returns in elements 1 and 2 the point where the line through (x1, y1) and (x2, y2) meets the
    ''' line through (x3, y3) and (x4, y4). x solves the two point-slope equations after both
    ''' denominators are multiplied out. y is then read from the first line, or from the second when
    ''' the first is vertical. Example: (0,0)-(10,10) and (0,10)-(10,0) give x = 1000 / 200 = 5 and
    ''' y = 5.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim ben(2) As Integer
        Dim x, y, z As Integer
        ' x first holds the denominator. For parallel lines it is 0, the Double division z / x
        ' gives infinity or NaN, and CInt throws OverflowException. With coordinates under 600
        ' each triple product stays below 216,000,000, within Integer range.
        x = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        z = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3


        ' CInt rounds to the nearest whole pixel, with halves going to the even neighbour.
        x = CInt(z / x)
        If x1 <> x2 Then
            y = CInt(((y2 - y1) * (x - x1) / (x2 - x1)) + y1)
        Else
            y = CInt(((y4 - y3) * (x - x3) / (x4 - x3)) + y3)
        End If
        ben(1) = x
        ben(2) = y
        Return ben
    End Function

    ''' <summary>
    ''' Resets slots 1 to 4 of monst, mkota and itist, whitens the answer panel and shows it empty
    ''' in PictureBox3, and whitens pic. Every generator calls it first, so a new figure never
    ''' inherits marks or answers from the previous one; slots 5 and 6 are left as they are.
    ''' </summary>
    Sub syoki()
        For ji = 1 To 4
            monst(ji) = ""
            mkota(ji) = ""
            itist(ji) = 0
        Next
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub

#End Region
#Region "問題作成"

    ''' <summary>
    ''' Builds a central-angle problem. A and B lie on the circle, and C on the far left arc is
    ''' retried until the rounded inscribed angle ACB is exactly half the rounded central angle AOB.
    ''' The figure labels ∠AOB as x and shows ∠ACB in degrees; the answer is ∠AOB.
    ''' </summary>
    Sub Monq11()
        syoki()
        monnum = 1

        Dim st As String
        Dim chu As Integer = 300
        Dim yuki As Integer = 325
        Dim saim As Integer = 200
        Dim scha1 As Integer
        Dim scha9, kei1x, kei1y, kei2x, kei2y As Integer
        Dim scha2, kei3x, kei3y As Integer
        Dim kotae As String
        Dim hen(4) As Single
        Dim hiz As Single()
        Dim hen2(4) As Single
        Dim hiz2 As Single()
        Dim nom, nom2 As Integer


        ' Negative screen angles point upward, so A is 0° to 79° above the rightward direction
        ' from O, and B 0° to 79° below it, at least 31° apart.
        scha1 = rnd.Next(0, 80) * -1
        kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
        kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
        Do
            scha9 = rnd.Next(0, 80)
        Loop Until scha9 - scha1 > 30
        kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
        kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
        ' The circle and centre dot are drawn once, before any retry; the measuring calls draw
        ' nothing, so retries leave pic unchanged.
        pg.DrawArc(pen2b, chu - saim, yuki - saim, 2 * saim, 2 * saim, 0, 360)
        pg.FillEllipse(Brushes.Black, chu - 4, yuki - 4, 8, 8)
        ' Measures ∠AOB without drawing (ka and kei False).
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 1, "", 40, False, False)
        nom2 = 0
        ' C is tried from 91° to 269°, on the left of the circle. Example: if ∠AOB rounds to 84, C
        ' is accepted only where ∠ACB rounds to 42. An odd central angle can never match, so after
        ' 50 tries A and B are re-picked on every try, without the 31° spacing.
        Do
            Do
                scha2 = 90 + rnd.Next(0, 180)
                If nom2 > 50 Then
                    scha1 = rnd.Next(0, 80) * -1
                    kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
                    kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
                    scha9 = rnd.Next(0, 80)
                    kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
                    kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
                    hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 1, "", 40, False, False)
                End If
                nom2 += 1
            Loop Until scha2 > 90 And scha2 < 270

            ' Coordinates are rounded to whole pixels, so measured angles drift slightly from the
            ' chosen positions; the loop therefore tests the rounded values from Kakudo.
            kei3x = chu + saim * Math.Cos((scha2 / 180 * Math.PI))
            kei3y = yuki + saim * Math.Sin((scha2 / 180 * Math.PI))
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)
        Loop Until hen2(4) / 2 = hiz(4)
        ' Now draws rays OA and OB with a 2 px arc of radius 20 and the italic label x.
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 2, "x", 40, True, True)

        pg.DrawString("O", fntc, Brushes.Black, chu - 40, yuki - 20)
        ' ∠ACB gets a double arc and its degree value; above 30° the label sits 50 px inside the
        ' angle, otherwise 20 px outside it.
        If hiz(4) > 30 Then
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 1, "", 50, True, True)
        Else
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 1, "", -20, True, True)
        End If

        ' The answer is ∠AOB in whole degrees followed by a degree sign.
        nom = hen2(4)
        mkota(1) = nom.ToString + "°"
        st = "　下図の∠xの大きさを求めなさい。"

        ' monst(2) is the prefix Button7 prints before the answer, empty monst(3) and monst(4) add
        ' no further labels, and itist(1) = 0 puts the question at the top.
        monst(1) = st
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Same construction as Monq11, but C lies on the short arc between A and B. ∠ACB then faces
    ''' the major arc and must equal (360 − ∠AOB) / 2; for example, ∠AOB = 100 needs ∠ACB = 130. The
    ''' answer is again ∠AOB, labelled x.
    ''' </summary>
    Sub Monq12()
        syoki()
        monnum = 2

        Dim st As String
        Dim chu As Integer = 300
        Dim yuki As Integer = 325
        Dim saim As Integer = 200
        Dim scha1 As Integer
        Dim scha9, kei1x, kei1y, kei2x, kei2y As Integer
        Dim scha2, kei3x, kei3y As Integer
        Dim kotae As String
        Dim hen(4) As Single
        Dim hiz As Single()
        Dim hen2(4) As Single
        Dim hiz2 As Single()
        Dim nom, nom2 As Integer


        ' A and B are up to 99° above and below the rightward direction, at least 31° apart.
        scha1 = rnd.Next(0, 100) * -1
        kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
        kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
        Do
            scha9 = rnd.Next(0, 100)
        Loop Until scha9 - scha1 > 30
        kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
        kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
        pg.DrawArc(pen2b, chu - saim, yuki - saim, 2 * saim, 2 * saim, 0, 360)
        pg.FillEllipse(Brushes.Black, chu - 4, yuki - 4, 8, 8)
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 1, "", 40, False, False)
        nom2 = 0
        Do
            Do
                ' C is drawn from −80 to 79 and kept only when it lies more than 20° inside both A
                ' and B.
                scha2 = -80 + rnd.Next(0, 160)
                If nom2 > 50 Then
                    scha1 = rnd.Next(0, 100) * -1
                    kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
                    kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
                    scha9 = rnd.Next(0, 100)
                    kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
                    kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
                    hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 1, "", 40, False, False)
                End If
                nom2 += 1
            Loop Until scha2 > scha1 + 20 And scha2 < scha9 - 20

            kei3x = chu + saim * Math.Cos((scha2 / 180 * Math.PI))
            kei3y = yuki + saim * Math.Sin((scha2 / 180 * Math.PI))
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)
        Loop Until (360 - hen2(4)) / 2 = hiz(4)
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 2, "x", 40, True, True)

        pg.DrawString("O", fntc, Brushes.Black, chu - 40, yuki - 20)
        If hiz(4) > 30 Then
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 1, "", 50, True, True)
        Else
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 1, "", -20, True, True)
        End If

        nom = hen2(4)
        st = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = nom.ToString + "°"

        monst(1) = st
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Builds a diameter problem. B is opposite A, and C lies on either semicircle at least 31°
    ''' from both ends. C is accepted when the rounded ∠ACB is half the rounded angle AOB across the
    ''' diameter. The figure shows the diameter and the chords from C, with ∠ACB labelled x as the
    ''' answer.
    ''' </summary>
    Sub Monq13()
        syoki()
        monnum = 3
        Dim st, st2 As String
        Dim chu As Integer = 300
        Dim yuki As Integer = 325
        Dim saim As Integer = 200
        Dim scha1 As Integer
        Dim scha9, kei1x, kei1y, kei2x, kei2y As Integer
        Dim kei3x, kei3y As Integer
        Dim kotae As String
        Dim hen(4) As Single
        Dim hiz As Single()
        Dim hen2(4) As Single
        Dim hiz2 As Single()
        Dim nom, nom2 As Integer


        scha1 = rnd.Next(0, 80)
        kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
        kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
        ' B mirrors A through O, so A, O and B lie on one line.
        kei2x = chu - saim * Math.Cos((scha1 / 180 * Math.PI))
        kei2y = yuki - saim * Math.Sin((scha1 / 180 * Math.PI))
        pg.DrawArc(pen2b, chu - saim, yuki - saim, 2 * saim, 2 * saim, 0, 360)
        pg.FillEllipse(Brushes.Black, chu - 4, yuki - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, chu - 20, yuki - 45)
        ' ka True draws the diameter as rays OA and OB; kei False adds no arc.
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 0, "", 40, True, False)
        nom2 = 0
        Do
            ' A coin flip picks one of the two semicircles for C.
            If rnd.Next(0, 2) < 1 Then
                Do
                    scha9 = rnd.Next(0, 361)
                Loop Until scha9 < 180 + scha1 - 30 And scha9 > scha1 + 30
            Else
                Do
                    scha9 = rnd.Next(0, 361)
                Loop Until scha9 < 360 + scha1 - 30 And scha9 > scha1 + 30 + 180
            End If

            kei3x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
            kei3y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)
            nom = hiz(4)
            If nom2 > 50 Then
                scha9 = rnd.Next(0, 361)

            End If
            nom2 += 1
        Loop Until hen2(4) / 2 = hiz(4)


        ' Only now are chords CA and CB drawn, with a double arc at C and the italic x.
        hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, True, True)

        st = "　下図の∠xの大きさを求めなさい。"
        st2 = ""
        ' With A and B opposite, the rounded ∠AOB comes out as 180, so only ∠ACB = 90 is accepted
        ' and the number never changes. A random run of 0 to 19 trailing spaces makes the answer
        ' strings differ, so mon3's duplicate check can still accept six problems.
        st2 = st2.PadRight(rnd.Next(0, 20))
        mkota(1) = nom.ToString + "°" + st2

        monst(1) = st
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Builds an equal-inscribed-angles problem. A and B stay fixed, and C and D on the upper arc
    ''' are retried until the rounded ∠ACB equals the rounded ∠ADB. ∠ADB is shown in degrees and
    ''' ∠ACB labelled x; the answer is ∠ADB.
    ''' </summary>
    Sub Monq14()
        syoki()
        monnum = 4

        Dim st As String
        Dim chu As Integer = 300
        Dim yuki As Integer = 325
        Dim saim As Integer = 200
        Dim scha1 As Integer
        Dim scha9, kei1x, kei1y, kei2x, kei2y As Integer
        Dim kotae As String
        Dim hen(4) As Single
        Dim hiz As Single()
        Dim hen2(4) As Single
        Dim hiz2 As Single()
        Dim nom, nom2, kei3x, kei3y, kei4x, kei4y, nu As Integer
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' A is 0° to 19° below the rightward direction, and B lies between straight down and
        ' leftward, at least 31° after A.
        scha1 = rnd.Next(0, 20)
        kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
        kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))

        Do
            scha9 = 90 + rnd.Next(0, 90)
        Loop Until scha9 - scha1 > 30
        kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
        kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
        pg.DrawArc(pen2b, chu - saim, yuki - saim, 2 * saim, 2 * saim, 0, 360)
        pg.FillEllipse(Brushes.Black, chu - 4, yuki - 4, 8, 8)
        nu = 0
        Do
            Do
                ' scha9 and scha1 now hold the angles of D and C, both between 190° and 349° (the
                ' upper arc) and more than 20° apart.
                scha9 = rnd.Next(190, 350)
                scha1 = rnd.Next(190, 350)
            Loop Until Math.Abs(scha9 - scha1) > 20

            kei4x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
            kei4y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
            ' hiz2 measures ∠ADB at D and hiz measures ∠ACB at C, both without drawing.
            hiz2 = Kakudo(kei1x, kei1y, kei4x, kei4y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)

            kei3x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
            kei3y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)
        Loop Until hiz(4) = hiz2(4)

        pg.DrawString("O", fntc, Brushes.Black, chu - 20, yuki - 45)
        ' D's label goes 50 px inside its angle, or 20 px outside when the angle is 30° or less.
        If hiz2(4) > 30 Then
            hiz = Kakudo(kei1x, kei1y, kei4x, kei4y, kei2x, kei2y, 6, 25, 1, "", 50, True, True)
        Else
            hiz = Kakudo(kei1x, kei1y, kei4x, kei4y, kei2x, kei2y, 6, 25, 1, "", -20, True, True)
        End If
        ' C's chords, double arc and x are drawn last.
        hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, True, True)

        nom = hiz2(4)
        st = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = nom.ToString + "°"

        monst(1) = st
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Builds an angle-between-chords problem. ∠ACB = ∠ADB is enforced as in Monq14, with D now at
    ''' least 31° past C, and Kouten finds the point P where chords AC and BD cross. The figure
    ''' shows ∠ADB and ∠DBC in degrees and labels ∠APB as x. The answer is their sum, the exterior
    ''' angle at P of triangle PBC, because ∠PCB = ∠ACB = ∠ADB.
    ''' </summary>
    Sub Monq15()
        syoki()
        monnum = 5

        Dim st As String
        Dim chu As Integer = 300
        Dim yuki As Integer = 325
        Dim saim As Integer = 200
        Dim scha1 As Integer
        Dim scha9, kei1x, kei1y, kei2x, kei2y As Integer
        Dim kotae As String
        Dim hen(4) As Single
        Dim hiz As Single()
        Dim hiz3 As Single()
        Dim hen2(4) As Single
        Dim hiz2 As Single()
        Dim nom, nom2, kei3x, kei3y, kei4x, kei4y, nu As Integer
        Dim hen3(2) As Integer

        scha1 = rnd.Next(0, 20)
        kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
        kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))

        Do
            scha9 = 90 + rnd.Next(0, 90)
        Loop Until scha9 - scha1 > 30
        kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
        kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
        pg.DrawArc(pen2b, chu - saim, yuki - saim, 2 * saim, 2 * saim, 0, 360)
        pg.FillEllipse(Brushes.Black, chu - 4, yuki - 4, 8, 8)
        nu = 0
        Do
            Do
                scha9 = rnd.Next(190, 350)
                scha1 = rnd.Next(190, 350)
            Loop Until Math.Abs(scha9 - scha1) > 30 And scha9 > scha1
            kei4x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
            kei4y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
            hiz = Kakudo(kei1x, kei1y, kei4x, kei4y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)

            kei3x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
            kei3y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))
            hiz2 = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)
        Loop Until hiz2(4) = hiz(4)
        ' P is where line AC crosses line BD.
        hen3 = Kouten(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, kei4x, kei4y)
        ' When P is within 50 px of D on both axes, D's degree label goes 25 px outside its angle,
        ' away from P; otherwise it goes 50 px inside.
        If hen3(1) > kei4x - 50 And hen3(1) < kei4x + 50 And hen3(2) > kei4y - 50 And hen3(2) < kei4y + 50 Then
            hiz3 = Kakudo(kei1x, kei1y, kei4x, kei4y, kei2x, kei2y, 4, 25, 1, "", -25, True, True)
        Else
            hiz3 = Kakudo(kei1x, kei1y, kei4x, kei4y, kei2x, kei2y, 4, 25, 1, "", 50, True, True)
        End If

        ' hyouji −1 with ka True draws only the chords CA and CB and leaves C unmarked.
        hiz2 = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, -1, "x", 40, True, True)
        pg.FillEllipse(Brushes.Black, hen3(1) - 4, hen3(2) - 4, 8, 8)
        ' Measures ∠DBC at B without drawing to choose its label side: below 30° the label goes 25
        ' px outside the angle.
        hiz3 = Kakudo(kei4x, kei4y, kei2x, kei2y, kei3x, kei3y, 2, 25, 1, "", 50, False, False)
        If hiz3(4) < 30 Then
            Kakudo(kei4x, kei4y, kei2x, kei2y, kei3x, kei3y, 2, 25, 1, "", -25, False, True)
        Else
            Kakudo(kei4x, kei4y, kei2x, kei2y, kei3x, kei3y, 2, 25, 1, "", 50, False, True)
        End If

        ' Marks ∠APB at P with a double arc and x; ka False, because the chords already pass
        ' through P.
        hiz2 = Kakudo(kei1x, kei1y, hen3(1), hen3(2), kei2x, kei2y, 6, 25, 2, "x", 40, False, True)
        ' If P is within 40 px of O on both axes the O label goes above the centre, otherwise
        ' below it.
        If hen3(1) > chu - 40 And hen3(1) < chu + 40 And hen3(2) > yuki - 40 And hen3(2) < yuki + 40 Then

            pg.DrawString("O", fntc, Brushes.Black, chu - 20, yuki - 45)
        Else
            pg.DrawString("O", fntc, Brushes.Black, chu - 20, yuki + 5)
        End If

        ' Example: ∠ADB = 40 and ∠DBC = 25 give x = 65.
        nom = hiz(4) + hiz3(4)
        st = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = nom.ToString + "°"

        monst(1) = st
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub

    ''' <summary>
    ''' Builds a central-angle problem with A in the upper right and B in the upper left, so the
    ''' inner ∠AOB can reach 180. C is retried until the rounded ∠ACB is half the rounded ∠AOB, and
    ''' after 50 tries A and B are re-picked as well. ∠AOB is labelled x and ∠ACB given in degrees;
    ''' the answer is ∠AOB.
    ''' </summary>
    Sub Monq16()
        syoki()
        monnum = 6

        Dim st As String
        Dim chu As Integer = 300
        Dim yuki As Integer = 325
        Dim saim As Integer = 200
        Dim scha1 As Integer
        Dim scha9, kei1x, kei1y, kei2x, kei2y As Integer
        Dim scha2 As Integer
        Dim kotae As String
        Dim hen(4) As Single
        Dim hiz As Single()
        Dim hen2(4) As Single
        Dim hiz2 As Single()
        Dim nom, nom2, kei3x, kei3y, kei4x, kei4y, nu As Integer
        scha1 = rnd.Next(0, 80) * -1
        kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
        kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))

        scha9 = 180 + rnd.Next(0, 80)
        kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
        kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
        pg.DrawArc(pen2b, chu - saim, yuki - saim, 2 * saim, 2 * saim, 0, 360)
        pg.FillEllipse(Brushes.Black, chu - 4, yuki - 4, 8, 8)
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 1, "", 40, False, False)
        nu = 0
        Do
            Do
                ' C is drawn from −80 to 360 and kept when it is above 190 − scha1 or below scha1
                ' − 10.
                scha2 = -80 + rnd.Next(0, 441)
                If nu > 50 Then
                    scha1 = rnd.Next(0, 80) * -1
                    kei1x = chu + saim * Math.Cos((scha1 / 180 * Math.PI))
                    kei1y = yuki + saim * Math.Sin((scha1 / 180 * Math.PI))

                    scha9 = 180 + rnd.Next(0, 80)
                    kei2x = chu + saim * Math.Cos((scha9 / 180 * Math.PI))
                    kei2y = yuki + saim * Math.Sin((scha9 / 180 * Math.PI))
                    hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 1, "", 40, False, False)
                End If
                nu = nu + 1
            Loop Until scha2 > 180 - scha1 + 10 Or scha2 < scha1 - 10

            kei3x = chu + saim * Math.Cos((scha2 / 180 * Math.PI))
            kei3y = yuki + saim * Math.Sin((scha2 / 180 * Math.PI))
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 2, "x", 40, False, False)
        Loop Until hen2(4) / 2 = hiz(4)
        hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 2, "x", 40, True, True)

        ' Below 180 the O goes on the bisector just behind the centre through Kakudo case 4, which
        ' also redraws the same 2 px arc; otherwise it is written at a fixed spot above the
        ' centre.
        If hen2(4) < 180 Then
            hen2 = Kakudo(kei1x, kei1y, chu, yuki, kei2x, kei2y, 2, 20, 4, "O", -5, False, True)
        Else

            pg.DrawString("O", fntc, Brushes.Black, chu - 20, yuki - 45)
        End If
        ' ∠ACB gets its double arc and degrees, with the label inside above 30° and outside
        ' otherwise.
        If hiz(4) > 30 Then
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 1, "", 50, True, True)
        Else
            hiz = Kakudo(kei1x, kei1y, kei3x, kei3y, kei2x, kei2y, 6, 25, 1, "", -20, True, True)
        End If

        nom = hen2(4)
        st = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = nom.ToString + "°"

        monst(1) = st
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
#End Region

    ''' <summary>
    ''' Builds a set of six Monq11 problems. For each number su it regenerates until the answer
    ''' differs from every answer stored so far. It then copies the texts into the su + 10·k slots
    ''' and pic into thumbnail su. The preview finally shows the sixth figure with its question.
    ''' </summary>
    Sub mon1()
        ' Monq11 sets monnum again, so the value left for Button8 is the one the generator sets.
        monnum = 1

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3


        Dim su As Integer
        Dim ko As Integer = 6
        Dim zans As String
        Dim kotas As String
        Dim flga As Boolean
        ' Empties answer slots 1 to 6 so the duplicate check starts clean; the higher slots are
        ' overwritten as each problem is stored.
        For ji = 1 To ko
            monkotas(ji) = ""
        Next
        ' Copies itist(1) to itist(7) into moniti; slots 1 to 6 are replaced as each problem is
        ' stored.
        For ji = 1 To 7
            moniti(ji) = itist(ji)

        Next
        su = 0
        For i = 1 To ko
            su = su + 1
            Do

                kotas = ""
                zans = ""
                flga = False
                Monq11()
                kotas = mkota(1)
                ' Checking slots 1 to 5 is enough. At step su the slots from su onward are still
                ' empty, while every answer ends in °, and at step 6 all five earlier answers are
                ' present. Example: if problem 3 again gives 84° and monkotas(1) is 84°, Monq11
                ' runs again.
                For j = 1 To ko - 1
                    If kotas = monkotas(j) Then
                        flga = True
                    End If
                Next
            Loop Until flga = False
            mondai(su) = monst(1)
            mondai(su + 10) = monst(2)
            mondai(su + 20) = monst(3)
            mondai(su + 30) = monst(4)
            monkotas(su) = kotas
            monkotas(su + 10) = mkota(2)
            monkotas(su + 20) = mkota(3)
            monkotas(su + 30) = mkota(4)
            moniti(su) = itist(1)
            moniti(su + 10) = itist(2)
            moniti(su + 20) = itist(3)
            moniti(su + 30) = itist(4)
            mondai(su + 40) = monst(5)
            mondai(su + 50) = monst(6)
            monkotas(su + 40) = mkota(5)
            monkotas(su + 50) = mkota(6)
            moniti(su + 40) = itist(5)
            moniti(su + 50) = itist(6)


            ' Thumbnail su receives the figure just built, before the next Monq call whitens pic.
            Select Case su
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
        Next i

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' pic now holds the sixth figure. Its question goes at height itist(1) after the set
        ' number, wrapping at 20 full-width characters.
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1 with Monq12, under the set number ２.
    ''' </summary>
    Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim su As Integer
        Dim ko As Integer = 6
        Dim zans As String
        Dim kotas As String
        Dim flga As Boolean
        For ji = 1 To ko
            monkotas(ji) = ""
        Next
        For ji = 1 To 7
            moniti(ji) = itist(ji)
        Next
        su = 0
        For i = 1 To ko
            su = su + 1
            Do
                kotas = ""
                zans = ""
                flga = False
                Monq12()
                kotas = mkota(1)
                For j = 1 To ko - 1
                    If kotas = monkotas(j) Then
                        flga = True
                    End If
                Next
            Loop Until flga = False
            mondai(su) = monst(1)
            mondai(su + 10) = monst(2)
            mondai(su + 20) = monst(3)
            mondai(su + 30) = monst(4)
            monkotas(su) = kotas
            monkotas(su + 10) = mkota(2)
            monkotas(su + 20) = mkota(3)
            monkotas(su + 30) = mkota(4)
            moniti(su) = itist(1)
            moniti(su + 10) = itist(2)
            moniti(su + 20) = itist(3)
            moniti(su + 30) = itist(4)
            mondai(su + 40) = monst(5)
            mondai(su + 50) = monst(6)
            monkotas(su + 40) = mkota(5)
            monkotas(su + 50) = mkota(6)
            moniti(su + 40) = itist(5)
            moniti(su + 50) = itist(6)


            Select Case su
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
        Next i

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("２.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow with Monq13; its answers differ only in their trailing spaces, and the duplicate
    ''' check depends on that.
    ''' </summary>
    Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim su As Integer
        Dim ko As Integer = 6
        Dim zans As String
        Dim kotas As String
        Dim flga As Boolean
        For ji = 1 To ko
            monkotas(ji) = ""
        Next
        For ji = 1 To 7
            moniti(ji) = itist(ji)
        Next
        su = 0
        For i = 1 To ko
            su = su + 1
            Do
                kotas = ""
                zans = ""
                flga = False
                Monq13()
                kotas = mkota(1)
                For j = 1 To ko - 1
                    If kotas = monkotas(j) Then
                        flga = True
                    End If
                Next
            Loop Until flga = False
            mondai(su) = monst(1)
            mondai(su + 10) = monst(2)
            mondai(su + 20) = monst(3)
            mondai(su + 30) = monst(4)
            monkotas(su) = kotas
            monkotas(su + 10) = mkota(2)
            monkotas(su + 20) = mkota(3)
            monkotas(su + 30) = mkota(4)
            moniti(su) = itist(1)
            moniti(su + 10) = itist(2)
            moniti(su + 20) = itist(3)
            moniti(su + 30) = itist(4)
            mondai(su + 40) = monst(5)
            mondai(su + 50) = monst(6)
            monkotas(su + 40) = mkota(5)
            monkotas(su + 50) = mkota(6)
            moniti(su + 40) = itist(5)
            moniti(su + 50) = itist(6)


            Select Case su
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
        Next i

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("３.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow with Monq14; monnum ends as 4 because Monq14 sets it after this assignment.
    ''' </summary>
    Sub mon4()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim su As Integer
        Dim ko As Integer = 6
        Dim zans As String
        Dim kotas As String
        Dim flga As Boolean
        For ji = 1 To ko
            monkotas(ji) = ""
        Next
        For ji = 1 To 7
            moniti(ji) = itist(ji)
        Next
        su = 0
        For i = 1 To ko
            su = su + 1
            Do
                kotas = ""
                zans = ""
                flga = False
                Monq14()
                kotas = mkota(1)
                For j = 1 To ko - 1
                    If kotas = monkotas(j) Then
                        flga = True
                    End If
                Next
            Loop Until flga = False
            mondai(su) = monst(1)
            mondai(su + 10) = monst(2)
            mondai(su + 20) = monst(3)
            mondai(su + 30) = monst(4)
            monkotas(su) = kotas
            monkotas(su + 10) = mkota(2)
            monkotas(su + 20) = mkota(3)
            monkotas(su + 30) = mkota(4)
            moniti(su) = itist(1)
            moniti(su + 10) = itist(2)
            moniti(su + 20) = itist(3)
            moniti(su + 30) = itist(4)
            mondai(su + 40) = monst(5)
            mondai(su + 50) = monst(6)
            monkotas(su + 40) = mkota(5)
            monkotas(su + 50) = mkota(6)
            moniti(su + 40) = itist(5)
            moniti(su + 50) = itist(6)


            Select Case su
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
        Next i

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("４.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow with Monq15, which leaves monnum at 5.
    ''' </summary>
    Sub mon5()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim su As Integer
        Dim ko As Integer = 6
        Dim zans As String
        Dim kotas As String
        Dim flga As Boolean
        For ji = 1 To ko
            monkotas(ji) = ""
        Next
        For ji = 1 To 7
            moniti(ji) = itist(ji)
        Next
        su = 0
        For i = 1 To ko
            su = su + 1
            Do
                kotas = ""
                zans = ""
                flga = False
                Monq15()
                kotas = mkota(1)
                For j = 1 To ko - 1
                    If kotas = monkotas(j) Then
                        flga = True
                    End If
                Next
            Loop Until flga = False
            mondai(su) = monst(1)
            mondai(su + 10) = monst(2)
            mondai(su + 20) = monst(3)
            mondai(su + 30) = monst(4)
            monkotas(su) = kotas
            monkotas(su + 10) = mkota(2)
            monkotas(su + 20) = mkota(3)
            monkotas(su + 30) = mkota(4)
            moniti(su) = itist(1)
            moniti(su + 10) = itist(2)
            moniti(su + 20) = itist(3)
            moniti(su + 30) = itist(4)
            mondai(su + 40) = monst(5)
            mondai(su + 50) = monst(6)
            monkotas(su + 40) = mkota(5)
            monkotas(su + 50) = mkota(6)
            moniti(su + 40) = itist(5)
            moniti(su + 50) = itist(6)


            Select Case su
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
        Next i

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("５.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow with Monq16, which leaves monnum at 6.
    ''' </summary>
    Sub mon6()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim su As Integer
        Dim ko As Integer = 6
        Dim zans As String
        Dim kotas As String
        Dim flga As Boolean
        For ji = 1 To ko
            monkotas(ji) = ""
        Next
        For ji = 1 To 7
            moniti(ji) = itist(ji)
        Next
        su = 0
        For i = 1 To ko
            su = su + 1
            Do
                kotas = ""
                zans = ""
                flga = False
                Monq16()
                kotas = mkota(1)
                For j = 1 To ko - 1
                    If kotas = monkotas(j) Then
                        flga = True
                    End If
                Next
            Loop Until flga = False
            mondai(su) = monst(1)
            mondai(su + 10) = monst(2)
            mondai(su + 20) = monst(3)
            mondai(su + 30) = monst(4)
            monkotas(su) = kotas
            monkotas(su + 10) = mkota(2)
            monkotas(su + 20) = mkota(3)
            monkotas(su + 30) = mkota(4)
            moniti(su) = itist(1)
            moniti(su + 10) = itist(2)
            moniti(su + 20) = itist(3)
            moniti(su + 30) = itist(4)
            mondai(su + 40) = monst(5)
            mondai(su + 50) = monst(6)
            monkotas(su + 40) = mkota(5)
            monkotas(su + 50) = mkota(6)
            moniti(su + 40) = itist(5)
            moniti(su + 50) = itist(6)


            Select Case su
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
        Next i

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("６.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Button1 to Button6 each build a full set of one problem type.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call mon1()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Call mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Call mon3()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Call mon4()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Call mon5()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Call mon6()
    End Sub

    ''' <summary>
    ''' Rebuilds a fresh set of the type recorded in monnum, then closes and reopens Form22 and
    ''' Form23 after the arrays and thumbnails are refilled. With monnum 0 it only shows an error.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー",
          MessageBoxButtons.OK,
          MessageBoxIcon.Error)
        Else
            Select Case monnum
                Case 1
                    Call mon1()
                Case 2
                    Call mon2()
                Case 3
                    Call mon3()
                Case 4
                    Call mon4()
                Case 5
                    Call mon5()
                Case 6
                    Call mon6()
            End Select

            Form22.Close()
            Form22.Show()
            Form23.Close()
            Form23.Show()
        End If
    End Sub

    ''' <summary>
    ''' Writes the answers onto the answer panel: a heading, then each non-empty mkota(k) after its
    ''' label monst(k + 1), 40 px apart and indented 50 px. These are the answers of the last
    ''' problem generated, the sixth of the set.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        If mkota(1) <> "" Then
            gyou23(0, 0, "答え", 18)
            gyou23(50, 40, monst(2) & mkota(1), 18)
        End If
        ' An empty mkota(k) means the problem has no k-th answer; syoki empties these before each
        ' new problem.
        If mkota(2) <> "" Then
            gyou23(50, 80, monst(3) & mkota(2), 18)
        End If
        If mkota(3) <> "" Then
            gyou23(50, 120, monst(4) & mkota(3), 18)
        End If
        PictureBox3.Image = img3
    End Sub
    ''' <summary>
    ''' Offers to copy the preview image to the clipboard; SetDataObject with True keeps the data
    ''' there after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseClick
        With Me.PictureBox1

            Dim result As DialogResult = _
              MessageBox.Show("クリックボードにコピーしますか？", "", _
              MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result = DialogResult.Yes Then
                If Not .Image Is Nothing Then
                    'PictureBox1の画像をクリップボードにコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
                MessageBox.Show("クリックボードにコピーしました。")
            End If

        End With
    End Sub

    ''' <summary>
    ''' Same clipboard offer for the answer panel image.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        With Me.PictureBox3

            Dim result As DialogResult = _
              MessageBox.Show("クリックボードにコピーしますか？", "", _
              MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result = DialogResult.Yes Then
                If Not .Image Is Nothing Then
                    'PictureBox3の画像をクリップボードにコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
                MessageBox.Show("クリックボードにコピーしました。")
            End If

        End With
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form22 and Form23.
    ''' </summary>
    Private Sub Form21_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form22.Close()
        Form23.Close()
    End Sub

    ''' <summary>
    ''' Close followed by Show reopens Form25; Button11 does the same for Form24.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form25.Close()
        Form25.Show()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form24.Close()
        Form24.Show()
    End Sub
End Class
