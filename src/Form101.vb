' Generates randomized circle-angle problems (central angles, inscribed angles and angles where
' chords cross), draws each figure on bitmaps, and keeps the question text and answers in Public
' fields. A button handler calls one of mon1 to mon6, and that driver calls its generator, Monq11
' to Monq16, six times. Each generator clears shared state through syoki, places random points on
' a circle, measures and draws angles on pic through Kakudo, Kouten, Entyou and KoEkigo, and
' leaves its prompt in monst, its answers in mkota and its offsets in itist. The driver copies
' those into the mondai, monkotas and moniti tables, snapshots pic into kotacan1 to kotacan6, and
' finally shows the last figure with its caption laid out by gyou2. Button7 lays out the answers
' of the last generated problem with gyou23, so a generator must have run first.
Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' Every Bitmap and Graphics pair below is created once with the form and reused for every problem.
''' Canvases are cleared by filling them white, so anything outside that fill carries over into the
''' next drawing.
''' </summary>
Public Class Form101
    '----------------------------------------
    'キャンバス設定
    '----------------------------------------
    ' ''印刷用問題 配列
    Public canvas As New Bitmap(1300, 1935), gc As Graphics = Graphics.FromImage(canvas)                              ' A4印刷用問題

    ''' <summary>
    ''' Holds one 600×600 snapshot per problem of a set: a driver copies pic into kotacanN after
    ''' generating problem N. Because pic is first filled with opaque white, each copy fully
    ''' replaces the previous snapshot. These are Public, so they can be read from outside this
    ''' class.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)                           ' 解答用キャンバス
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)                           ' 解答用キャンバス
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)                           ' 解答用キャンバス
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)                           ' 解答用キャンバス
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)                           ' 解答用キャンバス
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)                           ' 解答用キャンバス
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' Scratch canvas for the current figure. syoki whitens it, the generators and geometry helpers
    ''' draw on it through pg, and a driver copies it out after each call, so its content only lasts
    ''' until the next generator runs.
    ''' </summary>
    Public pic As New Bitmap(600, 600)                                ' 下絵用キャンバス
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)                              ' 下絵用キャンバス
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Display surface for the question. The drivers paint pic and the caption here and assign it
    ''' to PictureBox1, and gyou2 and gkakko draw on it through g. Only the left 600×600 part is
    ''' ever cleared.
    ''' </summary>
    Dim img As New Bitmap(1300, 600), g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600), g2 As Graphics = Graphics.FromImage(img2)       ' 教科書用
    ''' <summary>
    ''' Answer surface shown in PictureBox3. syoki, the drivers and Button7 clear it, while gyou23
    ''' and kakko draw on it through g3. It is 300 pixels wide; Button7 fills 350, and the part
    ''' outside the bitmap is simply clipped.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600), g3 As Graphics = Graphics.FromImage(img3)       ' 答え小数表示
    Dim img4 As New Bitmap(600, 600), g4 As Graphics = Graphics.FromImage(img4)       ' 下絵
    '----------------------------------------
    'フォント・ペン設定
    '----------------------------------------
    Dim fntcm As New Font("Times New Roman", 23)                         ' フォント
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    ''' <summary>
    ''' Font roles in the layout code: fnt is body text, fntcc is the italic for Latin letters and
    ''' x/y labels, and fntt gives the small exponent digits. fntc is used for the "{" glyph, the
    ''' centre label O and hyouji 4 labels, and fnt1 for the degree labels written by Kakudo.
    ''' </summary>
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen2b draws figure lines and circles. pen1b draws fraction bars, root overlines and the arc
    ''' over ¢ runs. Kakudo chooses among pen1b to pen4b for its arcs according to the sen code.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1), pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3), pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1), npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' A single Random is shared by every generator, so the retry loops in Monq11 to Monq16 and the
    ''' duplicate-answer loop in the drivers keep drawing fresh values.
    ''' </summary>
    Dim rnd As New Random()
    ' モニター設定
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Number of the last problem type generated. It stays 0 until a driver runs, and Button8
    ''' treats 0 as no type chosen.
    ''' </summary>
    Public monnum As Integer

    Public dai As String, kota As String, dai1 As String, dai2 As String, zan1 As String, zan2 As String
    ''' <summary>
    ''' Working slots for the current problem, with index 0 unused. monst(1) is the prompt and
    ''' monst(2) to monst(4) are answer labels such as "∠x=". mkota(k) is the answer that goes with
    ''' label monst(k+1), and itist(k) is a vertical offset; every generator sets itist(1) to 0 so
    ''' the caption starts at the top.
    ''' </summary>
    Public za(100) As String, mkota(6) As String, monst(6) As String, itist(8) As Integer

    '----------------------------------------
    '関数
    '----------------------------------------
    ' 文字数
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Byte count in Shift_JIS, which the layout code uses to tell half-width from full-width
        ' characters. A string whose Length equals its byte count holds only one-byte characters:
        ' "a" gives 1, equal to its Length, while "あ" gives 2, which differs from 1.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ' 右から切り出し
    Public Shared Function sRight(ByVal stTarget As String, _
          ByVal iLength As Integer) As String
        ' 切り出し文字数が全体の文字数を超えていたら文字列全体を返す
        If (iLength > stTarget.Length) Then
            ' A length equal to the string's length also yields the whole string, through
            ' Substring(0). A negative iLength passes this test and makes Substring throw
            ' ArgumentOutOfRangeException. Example: sRight("abcde", 2) gives "de".
            Return stTarget
        End If
        ' 切り出し開始点を求めて返す
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function
    ' 左から切り出し
    Public Shared Function sLeft(ByVal stTarget As String, _
          ByVal iLength As Integer) As String
        ' 切り出し文字数が全体の文字数を超えていたら文字列全体を返す
        If (iLength > stTarget.Length) Then
            ' As in sRight, a negative iLength reaches Substring and throws. sLeft("abcde", 2)
            ' gives "ab", and sLeft("ab", 5) gives "ab".
            Return stTarget
        End If
        ' 切り出し開始点を求めて返す
        Return stTarget.Substring(0, iLength)
    End Function
    ' 点1点2点3に{を描く
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        ' Draws a "{" of adjustable height on g3. The glyph is rendered on a 30×60 white tile,
        ' then stretched to 30×bai and placed 10 pixels left and 13 pixels above (xx, yy); bai =
        ' 120 doubles the tile height. The opaque tile blanks whatever lies under its rectangle.
        Dim imgk = New Bitmap(30, 60), gk = Graphics.FromImage(imgk)
        gk.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gk.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(imgk, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto g (the question display img) instead of g3.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim imgk = New Bitmap(30, 60), gk = Graphics.FromImage(imgk)
        gk.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gk.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(imgk, xx - 10, yy - 13, 30, bai)
    End Sub
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer) ' su<=文字数
        Dim i As Integer, j As Integer, k2 As Integer, k As Integer, k3 As Integer, kr As Integer
        Dim kf As Integer, kl As Integer, km As Integer, ko As Integer, kw As Integer, kx As Integer
        Dim s1 As String, ss As Integer, s As Integer, s2 As String
        ' Reusable 50×100 tile for the stretched brackets. It is disposed at the end of the
        ' method, so it must not be kept beyond the loop.
        Dim imgt = New Bitmap(50, 100), gt As Graphics = Graphics.FromImage(imgt)
        ' c0 only affects where fraction denominator digits sit. When Þ or a root marker inside a
        ' denominator sets it, those digits drop 4 pixels; Ý clears it.
        Dim c0 As Boolean = False ' c0は準備
        k3 = 40 ' 行間
        yy = 12 + yy
        i = 0 ' 位置
        j = 0 ' 文字数
        ' The loop count is fixed at the string's starting length, while each pass strips the
        ' first character at the bottom. Multi-character tokens remove their whole body in one
        ' pass and append spaces to st, so later passes still find a character to strip. Those
        ' spaces are drawn as blank half-width cells.
        For i3 = 1 To st.Length
            ' Þ and Ý are consumed without drawing anything and without moving i or j.
            If Strings.Left(st, 1) = "Þ" Then
                c0 = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                c0 = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i3) < "{" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i = i + 22
                Else
                    i = i + 15
                End If
                j = j + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ and ¡, like ^ further down, draw a small 3 or 4 at the line's own top. Ò and Ó
                ' instead raise a 2 or 3 by 12 pixels. All of these advance 12 pixels and one
                ' unit.
                g.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(を描く
                ' The bracket glyph is drawn on the white tile and scaled to 50×200, twice the
                ' tile height, so it spans a stacked fraction. Because the tile is opaque,
                ' anything already drawn in that 50-pixel-wide area is painted over, while
                ' characters drawn later stay visible.
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgt, xx + i + 5, yy - 12, 50, 200)
                i = i + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')を描く
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgt, xx + i + 3, yy - 12, 50, 200)
                i = i + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{を描く
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgt, xx + i + 5, yy - 12, 50, 200)
                i = i + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}を描く
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgt, xx + i + 3, yy - 12, 50, 200)
                i = i + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√を描く
                ' Root token example "&3&": the opening & is dropped and three spaces appended, k
                ' finds the closing &, and s1 = "3". The body is then removed and s1.Length+2
                ' spaces appended, leaving the closing & for the strip at the bottom of the loop.
                ' A missing closing & makes IndexOf return -1, which Strings.Left rejects with an
                ' exception.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                g.DrawString(s1, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                ' The advance is 16 pixels per body character plus 24 for the √ sign. The overline
                ' then runs back s1.Length*16 pixels from the new position, so for "3" it covers
                ' the 16 pixels ending at the cursor.
                i = i + s1.Length * 16 + 24
                j = j + s1.Length + 1
                g.DrawLine(pen1b, xx + i - s1.Length * 16, yy + 1, xx + i, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g.DrawString(s1, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + s1.Length * 16
                j = j + s1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("¢")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g.DrawString(s1, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + s1.Length * 16
                j = j + s1.Length
                ' The arc is the upper part of a 24×10 ellipse, swept from 185° to 355°, centred
                ' over the run. For a two-character run starting at p, i ends at p+32 and the arc
                ' box spans p+8 to p+32.
                g.DrawArc(pen1b, xx + i - s1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("£")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g.DrawString(s1, fnti, Brushes.Black, xx + i + 3, yy)
                ' Width of an italic run: if every character is one byte, each takes 14 pixels.
                ' Otherwise the d = LenB - Length full-width characters take 32 pixels each and
                ' the rest 14. For "xあ", d = 1, so i grows by 46; the j term (Length - d) / 2 =
                ' 0.5 uses floating-point division and is rounded when stored into the Integer j.
                If s1.Length = LenB(s1) Then
                    i = i + s1.Length * 14
                    j = j + s1.Length
                Else
                    i = i + (LenB(s1) - s1.Length) * 32 + (s1.Length - (LenB(s1) - s1.Length)) * 14
                    j = j + (LenB(s1) - s1.Length) + (s1.Length - (LenB(s1) - s1.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then '±を描く
                g.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                i = i + 17
                j = j + 1
            ElseIf Strings.Left(st, 1) = "^" Then '２を描く
                g.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '２乗を描く
                g.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy - 12)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '３乗を描く
                g.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy - 12)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                k = st.IndexOf("/")
                s1 = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "                   　  "
                k = st.IndexOf("#")
                s2 = Strings.Left(st, k)
                st = st.Remove(0, k) + "                    　 "
                i = i + 2
                ' A numerator of "0" is shown as a bare 0, and a denominator of "1" as the bare
                ' numerator; both stay inline on the text line instead of being stacked.
                If s1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                    i = i + 15
                    j = j + 1
                ElseIf s2 = "1" Then
                    g.DrawString(s1, fnt, Brushes.Black, xx + i, yy)
                    i = i + s1.Length * 15
                    j = j + s1.ToString.Length
                ElseIf s1.ToString.Length < s2.ToString.Length Then
                    kr = (s2.ToString.Length - s1.ToString.Length) * 7
                    k2 = xx + i + 5
                    kf = 0
                    kl = 0
                    km = 0
                    ko = 0
                    ss = 0
                    ' Numerator characters are drawn 12 pixels above the text line, with k2 as the
                    ' running x. A √ records where its overline starts (kw) and how many
                    ' characters follow it (kx), and sets kf and ko, which widen the bar and nudge
                    ' the denominator.
                    For i2 = 0 To s1.Length - 1
                        If s1.Substring(i2, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, k2 + kr, yy - 12)
                            kl = k2 + 15 + 5
                            k2 = k2 + 15 + 2
                            kf = 6
                            ko = 2
                            kw = k2
                            kx = s1.Length - s1.IndexOf("√")
                        ElseIf s1.Substring(i2, 1) = "Æ" Then ' 符号
                            g.DrawString("+", fnt, Brushes.Black, k2 + kr, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, k2 + kr, yy - 4)
                            k2 = k2 + 14
                        ElseIf s1.Substring(i2, 1) = "^" Then '２を描く
                            g.DrawString("2", fntt, Brushes.Black, k2 + kr + 4, yy - 12)
                            k2 = k2 + 10
                        Else
                            If s1.Substring(i2, 1) >= "a" And s1.Substring(i2, 1) <= "z" Then
                                g.DrawString(s1.Substring(i2, 1), fntcc, Brushes.Black, k2 + kr, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(s1.Substring(i2, 1), fnt, Brushes.Black, k2 + kr, yy - 12)
                            End If
                            k2 = k2 + 14
                        End If
                        If kf = 6 Then
                            If s1.Substring(i2, 1) = "+" Or s1.Substring(i2, 1) = "-" Then
                                ss = k2 + 5 - 14
                            End If
                        End If

                    Next
                    ' In this branch the root overline starts at kw and runs 15 pixels per
                    ' character from the √ to the numerator's end, minus 7.
                    If s1.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, kw + kr, yy - 11, kw + kr + 15 * kx - 7, yy - 11)
                    End If
                    For i4 = 0 To s2.Length - 1
                        If s2.Substring(i4, 1) >= "a" And s2.Substring(i4, 1) <= "z" Then
                            g.DrawString(s2.Substring(i4, 1), fntcc, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(i4, 1) = "^" Then '２を描く
                            g.DrawString("2", fntt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12 + 2)
                        ElseIf s2.Substring(i4, 1) = "ß" Then '√を描く
                            g.DrawString("√", fnt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 8)
                            c0 = True
                            g.DrawLine(pen1b, xx + i + 15 + 15 * (i4 + 1), 25 + yy - 9, xx + i + 15 + 15 * (i4 + 1) + 10, 25 + yy - 9)
                        ElseIf s2.Substring(i4, 1) = "á" Then '√を描く
                            g.DrawString("√", fnt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 8)
                            c0 = True
                            g.DrawLine(pen1b, xx + i + 15 + 15 * (i4 + 1), 25 + yy - 9, xx + i + 15 + 15 * (i4 + 1) + 25, 25 + yy - 9)
                        Else
                            If c0 = False Then
                                g.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12)
                                g.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12)
                            Else
                                g.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Here the bar length follows the denominator: k = 13 per character + 5, the
                    ' bar runs from i+5 to i+k+13, and the cursor moves k+12. For a two-character
                    ' denominator, k = 31, the bar is 39 pixels and i advances 43, while j grows
                    ' by the denominator length plus one.
                    k = s2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + k + 13, 25 + yy - 12)
                    i = i + k + 7 + 5
                    j = j + s2.ToString.Length + 1
                Else

                    ' Numerator at least as long as the denominator. The numerator starts at the
                    ' bar's left end, and the denominator is shifted right by kr, plus ko = 2 more
                    ' when the numerator holds a root.
                    kr = (s1.ToString.Length - s2.ToString.Length) * 7
                    k2 = xx + i + 5
                    kf = 0
                    kl = 0
                    km = 0
                    ko = 0
                    ss = 0
                    For i2 = 0 To s1.Length - 1
                        If s1.Substring(i2, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, k2, yy - 12)
                            kl = k2 + 15 + 5
                            k2 = k2 + 15 + 2
                            kf = 6
                            ko = 2
                        ElseIf s1.Substring(i2, 1) = "Æ" Then ' 符号
                            g.DrawString("+", fnt, Brushes.Black, k2, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, k2, yy - 4)
                            k2 = k2 + 14
                        ElseIf s1.Substring(i2, 1) = "^" Then '２を描く
                            g.DrawString("2", fntt, Brushes.Black, k2 + 4, yy - 12)
                            k2 = k2 + 10
                        Else
                            If s1.Substring(i2, 1) >= "a" And s1.Substring(i2, 1) <= "z" Then
                                g.DrawString(s1.Substring(i2, 1), fntcc, Brushes.Black, k2, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(s1.Substring(i2, 1), fnt, Brushes.Black, k2, yy - 12)
                            End If
                            k2 = k2 + 14
                        End If
                        If kf = 6 Then
                            If s1.Substring(i2, 1) = "+" Or s1.Substring(i2, 1) = "-" Then
                                ss = k2 + 5 - 14
                            End If
                        End If
                    Next
                    ' The root overline runs from kl, just past the √, to ss, the start of the
                    ' first + or - after the root; otherwise it runs to the numerator's end plus
                    ' 5. Trace "√3+1" from x0: kl = x0+20, "3" ends at x0+31, "+" sets ss = x0+36,
                    ' "1" ends at x0+59 and km = x0+64. The line therefore covers x0+20 to x0+36,
                    ' only the 3.
                    If kf = 6 Then
                        km = k2 + 5
                        If km > ss And ss > 0 Then
                            g.DrawLine(pen1b, kl, yy - 11, ss, yy - 11)
                        Else
                            g.DrawLine(pen1b, kl, yy - 11, km, yy - 11)
                        End If
                    End If
                    For i4 = 0 To s2.Length - 1
                        If s2.Substring(i4, 1) >= "a" And s2.Substring(i4, 1) <= "z" Then
                            g.DrawString(s2.Substring(i4, 1), fntcc, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(i4, 1) = "^" Then '２を描く
                            g.DrawString("2", fntt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 12 + 2)
                        ElseIf s2.Substring(i4, 1) = "ß" Then '√を描く
                            g.DrawString("√", fnt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 8)
                            c0 = True
                            g.DrawLine(pen1b, xx + i + 15 + kr + ko + 15 * (i4 + 1), 25 + yy - 9, xx + i + 15 + kr + ko + 15 * (i4 + 1) + 10, 25 + yy - 9)
                        ElseIf s2.Substring(i4, 1) = "á" Then '√を描く
                            g.DrawString("√", fnt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 8)
                            c0 = True
                            g.DrawLine(pen1b, xx + i + 15 + kr + ko + 15 * (i4 + 1), 25 + yy - 9, xx + i + 15 + kr + ko + 15 * (i4 + 1) + 25, 25 + yy - 9)
                        Else
                            If c0 = False Then
                                g.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 12)
                            Else
                                g.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Here the bar follows the numerator: 14 pixels per character + 5, plus kf. A
                    ' root therefore adds 6 pixels to both the bar and the cursor advance.
                    k = s1.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + k + 7 + kf, 25 + yy - 12)
                    i = i + k + 7 + 5 + kf - 5
                    j = j + s1.ToString.Length + 1
                End If
            Else
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                ' Plain characters: one-byte ones advance 14 pixels and one unit, full-width ones
                ' 28 pixels and two units. A ° that fails the one-byte test counts two units but
                ' advances only 12 pixels.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    i = i + 14
                    j = j + 1
                ElseIf Strings.Left(st, 1) = "°" Then
                    i = i + 12
                    j = j + 2
                Else
                    i = i + 28
                    j = j + 2
                End If
            End If
            ' Wrap rule: a line ends once j reaches twice su or the pixel cursor passes 27*su, so
            ' su = 20 allows 40 half-width units or 540 pixels. The test runs after each whole
            ' token, so a line can end somewhat past those limits.
            If j >= su * 2 Or i > 27 * su Then
                ' If the next character is a comma or full stop, it is drawn at the end of the
                ' current line rather than starting the next one. Appending a space and dropping
                ' the current character keeps the fixed loop count covered, and the strip at the
                ' bottom then removes the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                s = i
                j = 0
                yy = yy + k3
                i = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Only the local tile is disposed; img and g stay alive for the next call.
        gt.Dispose()
        imgt.Dispose()

    End Sub

    ''' <summary>
    ''' Parallel copy of gyou2 that draws on g3 for the answer area. It lacks the Þ/Ý, £, ß and á
    ''' markers and lays out some fraction parts slightly differently, so a markup change in one
    ''' method does not carry over to the other.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer) ' su<=文字数
        Dim i As Integer, j As Integer, k2 As Integer, k As Integer, k3 As Integer, kr As Integer
        Dim kf As Integer, kl As Integer, km As Integer, ko As Integer
        Dim s1 As String, ss As Integer, s As Integer, s2 As String
        ' This local g is the bracket tile and hides the form's g. Every tile call below therefore
        ' goes to the 50×100 bitmap, while the visible output goes through g3.
        Dim img = New Bitmap(50, 100), g As Graphics = Graphics.FromImage(img)
        k3 = 40 ' 行間
        yy = 12 + yy
        i = 0 ' 位置
        j = 0 ' 文字数
        For i3 = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, i3) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i = i + 22
                Else
                    i = i + 15
                End If
                j = j + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(を描く
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + i + 5, yy - 12, 50, 200)
                i = i + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')を描く
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + i + 3, yy - 12, 50, 200)
                i = i + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{を描く
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + i + 5, yy - 12, 50, 200)
                i = i + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}を描く
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + i + 3, yy - 12, 50, 200)
                i = i + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√を描く
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g3.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                g3.DrawString(s1, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                i = i + s1.Length * 16 + 24
                j = j + s1.Length + 1
                g3.DrawLine(pen1b, xx + i - s1.Length * 16, yy + 1, xx + i, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g3.DrawString(s1, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + s1.Length * 16
                j = j + s1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("¢")
                s1 = Strings.Left(st, k)
                s2 = ""
                For k2 = 1 To s1.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, k) + s2
                g3.DrawString(s1, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + s1.Length * 16
                j = j + s1.Length
                g3.DrawArc(pen1b, xx + i - s1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±を描く
                g3.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                i = i + 17
                j = j + 1
            ElseIf Strings.Left(st, 1) = "^" Then '２を描く
                g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '２乗を描く
                g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy - 12)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '３乗を描く
                g3.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy - 12)
                i = i + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                k = st.IndexOf("/")
                s1 = Strings.Left(st, k)
                ' The padding here is longer than in gyou2. It only needs to leave enough
                ' characters for the remaining passes of the fixed-count loop.
                st = st.Remove(0, k + 1) + "                                       　  "
                k = st.IndexOf("#")
                s2 = Strings.Left(st, k)
                st = st.Remove(0, k) + "                                    　 "
                i = i + 2
                If s1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                    i = i + 15
                    j = j + 1
                ElseIf s2 = "1" Then
                    g3.DrawString(s1, fnt, Brushes.Black, xx + i, yy)
                    i = i + s1.Length * 15
                    j = j + s1.ToString.Length
                ElseIf s1.ToString.Length < s2.ToString.Length Then
                    kr = (s2.ToString.Length - s1.ToString.Length) * 7
                    k2 = xx + i + 5
                    kf = 0
                    kl = 0
                    km = 0
                    ko = 0
                    ss = 0
                    For i2 = 0 To s1.Length - 1
                        If s1.Substring(i2, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, k2 + kr, yy - 12)
                            kl = k2 + 15 + 5
                            k2 = k2 + 15 + 2
                            kf = 6
                            ko = 2
                        ElseIf s1.Substring(i2, 1) = "Æ" Then ' 符号
                            g3.DrawString("+", fnt, Brushes.Black, k2 + kr, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, k2 + kr, yy - 4)
                            k2 = k2 + 14
                        ElseIf s1.Substring(i2, 1) = "^" Then '２を描く
                            g3.DrawString("2", fntt, Brushes.Black, k2 + kr + 4, yy - 12 + 2)
                            k2 = k2 + 10
                        Else
                            If s1.Substring(i2, 1) >= "a" And s1.Substring(i2, 1) <= "z" Then
                                g3.DrawString(s1.Substring(i2, 1), fntcc, Brushes.Black, k2 + kr, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(s1.Substring(i2, 1), fnt, Brushes.Black, k2 + kr, yy - 12)
                            End If
                            k2 = k2 + 14
                        End If
                        If kf = 6 Then
                            If s1.Substring(i2, 1) = "+" Or s1.Substring(i2, 1) = "-" Then
                                ss = k2 + 5 - 14
                            End If
                        End If
                    Next
                    ' Unlike gyou2, the root overline in this branch is shifted by kr, the same as
                    ' the numerator. It stops at the first + or - after the root.
                    If kf = 6 Then
                        km = k2 + 5
                        If km > ss And ss > 0 Then
                            g3.DrawLine(pen1b, kl + kr, yy - 11, ss + kr, yy - 11)
                        Else
                            g3.DrawLine(pen1b, kl + kr, yy - 11, km + kr, yy - 11)
                        End If
                    End If
                    For i4 = 0 To s2.Length - 1
                        If s2.Substring(i4, 1) >= "a" And s2.Substring(i4, 1) <= "z" Then
                            g3.DrawString(s2.Substring(i4, 1), fntcc, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(i4, 1) = "^" Then '２を描く
                            g3.DrawString("2", fntt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + 15 * i4, 23 + yy - 12)
                        End If
                    Next
                    k = s2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + k + 13, 25 + yy - 12)
                    i = i + k + 7 + 5
                    j = j + s2.ToString.Length + 1
                Else


                    kr = (s1.ToString.Length - s2.ToString.Length) * 7
                    k2 = xx + i + 5
                    kf = 0
                    kl = 0
                    km = 0
                    ko = 0
                    ss = 0
                    For i2 = 0 To s1.Length - 1
                        If s1.Substring(i2, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, k2, yy - 12)
                            kl = k2 + 15 + 5
                            k2 = k2 + 15 + 2
                            kf = 6
                            ko = 2
                        ElseIf s1.Substring(i2, 1) = "Æ" Then ' 符号
                            g3.DrawString("+", fnt, Brushes.Black, k2, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, k2, yy - 4)
                            k2 = k2 + 14
                        ElseIf s1.Substring(i2, 1) = "^" Then '２を描く
                            g3.DrawString("2", fntt, Brushes.Black, k2 + 4, yy - 12)
                            k2 = k2 + 10
                        Else
                            If s1.Substring(i2, 1) >= "a" And s1.Substring(i2, 1) <= "z" Then
                                g3.DrawString(s1.Substring(i2, 1), fntcc, Brushes.Black, k2, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(s1.Substring(i2, 1), fnt, Brushes.Black, k2, yy - 12)
                            End If
                            k2 = k2 + 14
                        End If
                        If kf = 6 Then
                            If s1.Substring(i2, 1) = "+" Or s1.Substring(i2, 1) = "-" Then
                                ss = k2 + 5 - 14
                            End If
                        End If
                    Next
                    If kf = 6 Then
                        km = k2 + 5
                        If km > ss And ss > 0 Then
                            g3.DrawLine(pen1b, kl, yy - 11, ss, yy - 11)
                        Else
                            g3.DrawLine(pen1b, kl, yy - 11, km, yy - 11)
                        End If
                    End If
                    For i4 = 0 To s2.Length - 1
                        If s2.Substring(i4, 1) >= "a" And s2.Substring(i4, 1) <= "z" Then
                            g3.DrawString(s2.Substring(i4, 1), fntcc, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(i4, 1) = "^" Then '２を描く
                            g3.DrawString("2", fntt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(s2.Substring(i4, 1), fnt, Brushes.Black, xx + i + 5 + kr + ko + 15 * i4, 23 + yy - 12)
                        End If
                    Next
                    k = s1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + k + 7 + kf, 25 + yy - 12)
                    i = i + k + 7 + 5 + kf - 5
                    j = j + s1.ToString.Length + 1
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    i = i + 14
                    j = j + 1
                ElseIf Strings.Left(st, 1) = "°" Then
                    i = i + 12
                    j = j + 2
                Else
                    i = i + 28
                    j = j + 2
                End If
            End If
            ' Same wrap and trailing-punctuation rule as gyou2. Button7 passes su = 18 here,
            ' allowing 36 units or 486 pixels.
            If j >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                s = i
                j = 0
                yy = yy + k3
                i = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Disposes only the local tile; the form's g and g3 are untouched.
        g.Dispose()
        img.Dispose()

    End Sub
    ' 角度　x1 x2 x3 x座標   y1 y2 y3 y座標   sen=0弧なし　1～4=弧の線の太さ　5～7=二重の弧
    ' siti=弧の半径　hyouji=0 弧表示　1=角度表示　2=文字表示（斜体）　3=文字列を角度として表示　4=文字表示 st=文字列
    ' ka= True なら区間2-1 2-3 を描く kei=True 弧を描く
    Public Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, _
                           x3 As Integer, y3 As Integer, sen As Integer, _
                           siti As Integer, hyouji As Integer, st As String, hiti As Integer, _
                           ByVal ka As Boolean, ByVal kei As Boolean) As Single()

        ' Measures, and optionally draws on pic, the angle at (x2, y2) between the rays toward
        ' (x1, y1) and (x3, y3). Index 0 of the result is unused. re(1) and re(2) are the ray
        ' directions in degrees after the wrap correction, re(3) their signed difference, and
        ' re(4) the rounded size, which the generators use as the angle in whole degrees.
        Dim re(4) As Single

        'siti＝点ｘ2から弧までの距離 hiti=点x2から文字列
        Dim sk, ek, haba As Single, kx, ky As Integer, kx2, ky2 As Integer
        Dim kpen As Pen = pen1b, kpen1 As Pen = pen1b
        Dim ho As String
        Dim kakudo21, kakudo21HD As Single ' 弧の最初の位置 kakudo21HD=弧の大きさ
        Dim kakudo23, kakudo23HD As Single ' 弧の最後の位置kakudo21HD=弧の大きさ
        '角度
        kakudo21 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        kakudo23 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        ' ka draws the two arms from the vertex with pen2b, independently of kei.
        If ka = True Then ' 区間ｘ2-x1 x2-x3を書く
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' 角度の補正
        If Math.Abs(kakudo23 - kakudo21) > 180 Then
            If kakudo21 + 360 < 360 Then
                kakudo21 = 360 + kakudo21
            Else
                kakudo21 = -360 + kakudo21
            End If
        End If

        '弧の開始角度の調整
        If kakudo21 > kakudo23 Then
            sk = kakudo23
            ek = kakudo21
            haba = kakudo21 - kakudo23
        Else
            sk = kakudo21
            ek = kakudo23
            haba = kakudo23 - kakudo21
        End If
        Dim hy3 As Integer, hhy As Integer
        ' With kei False, nothing is drawn apart from the optional arms. The generators' retry
        ' loops use this to measure a candidate figure without marking pic.
        If kei = True Then
            ' sen selects the arc style: 1 to 4 draw one arc with a 1- to 4-pixel pen, 5 and 6
            ' draw two arcs with the same 1- or 2-pixel pen, and 7 draws a 1-pixel arc plus a
            ' 3-pixel one. The second arc sits 3 pixels farther out; 0 or any other value draws no
            ' arc.
            Select Case sen
                Case 1
                    kpen = pen1b
                Case 2
                    kpen = pen2b
                Case 3
                    kpen = pen3b
                Case 4
                    kpen = pen4b
                Case 5
                    kpen = pen1b
                    kpen1 = pen1b
                Case 6
                    kpen = pen2b
                    kpen1 = pen2b
                Case 7
                    kpen = pen1b
                    kpen1 = pen3b
            End Select
            ho = st
            ' hyouji: a negative value draws nothing, 0 only the arc, 1 the measured value with
            ' "°", 2 the text st in italic, 3 st as a degree value, and 4 st in upright type.
            ' Labels sit hiti pixels from the vertex along the bisector.
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0 '  弧を描かない場合なら不要
                        Case 1 To 4
                            pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                        Case 5 To 7
                            pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                            pg.DrawArc(kpen1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sk, haba)
                    End Select
                Case 1
                    ' A measured 90 gets a right-angle box instead of an arc: points siti out
                    ' along each arm plus a corner siti*1.42 (about √2 × siti) out along the 45°
                    ' line from the start arm. With the vertex at (300,325), siti = 25 and arms at
                    ' -90 and 0, the box corners are about (300,300), (325,300) and (325,325).
                    ho = CStr(Math.Round(Math.Abs(kakudo23 - kakudo21)))
                    If ho = "90" Then
                        kx = x2 + siti * Math.Cos(sk / 180 * Math.PI)
                        ky = y2 + siti * Math.Sin(sk / 180 * Math.PI)
                        kx2 = x2 + siti * 1.42 * Math.Cos((sk + 45) / 180 * Math.PI)
                        ky2 = y2 + siti * 1.42 * Math.Sin((sk + 45) / 180 * Math.PI)
                        hy3 = x2 + siti * Math.Cos(ek / 180 * Math.PI)
                        hhy = y2 + siti * Math.Sin(ek / 180 * Math.PI)
                        pg.DrawLine(pen2b, kx, ky, kx2, ky2)
                        pg.DrawLine(pen2b, hy3, hhy, kx2, ky2)
                    Else
                        ' The label is centred on the bisector point by shifting it left 7.5
                        ' pixels per character and up 15; for "45" the left shift is 15 pixels.
                        kx = x2 + hiti * Math.Cos((sk + ek) / 2 / 180 * Math.PI)
                        ky = y2 + hiti * Math.Sin((sk + ek) / 2 / 180 * Math.PI)
                        pg.DrawString(ho + "°", fnt1, Brushes.Black, kx - ho.Length / 2 * 15, ky - 15)
                        Select Case sen
                            Case 0 '  弧を描かない場合なら不要
                            Case 1 To 4
                                pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                            Case 5 To 7
                                pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                                pg.DrawArc(kpen1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sk, haba)
                        End Select
                    End If
                Case 2
                    kx = x2 + hiti * Math.Cos((sk + ek) / 2 / 180 * Math.PI)
                    ky = y2 + hiti * Math.Sin((sk + ek) / 2 / 180 * Math.PI)
                    ' The italic label st is placed 5 pixels further left and 20 up, rather than
                    ' 15 up as for the numeric label. The generators mark the unknown "x" or "y"
                    ' this way.
                    pg.DrawString(ho, fntcc, Brushes.Black, kx - ho.Length / 2 * 15 - 5, ky - 20)
                    Select Case sen
                        Case 0 '  弧を描かない場合なら不要
                        Case 1 To 4
                            pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                        Case 5 To 7
                            pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                            pg.DrawArc(kpen1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sk, haba)
                    End Select
                ' Works like hyouji 1, except the shown value is st, so a caller can print a known
                ' angle or force the right-angle box by passing "90".
                Case 3 ' 文字列で弧の大きさがわかっている場合
                    ho = st
                    If ho = "90" Then
                        kx = x2 + siti * Math.Cos(sk / 180 * Math.PI)
                        ky = y2 + siti * Math.Sin(sk / 180 * Math.PI)
                        kx2 = x2 + siti * 1.42 * Math.Cos((sk + 45) / 180 * Math.PI)
                        ky2 = y2 + siti * 1.42 * Math.Sin((sk + 45) / 180 * Math.PI)
                        hy3 = x2 + siti * Math.Cos(ek / 180 * Math.PI)
                        hhy = y2 + siti * Math.Sin(ek / 180 * Math.PI)
                        pg.DrawLine(pen2b, kx, ky, kx2, ky2)
                        pg.DrawLine(pen2b, hy3, hhy, kx2, ky2)
                    Else
                        kx = x2 + hiti * Math.Cos((sk + ek) / 2 / 180 * Math.PI)
                        ky = y2 + hiti * Math.Sin((sk + ek) / 2 / 180 * Math.PI)
                        pg.DrawString(ho + "°", fnt1, Brushes.Black, kx - ho.Length / 2 * 15, ky - 15)
                        Select Case sen
                            Case 0 '  弧を描かない場合なら不要
                            Case 1 To 4
                                pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                            Case 5 To 7
                                pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                                pg.DrawArc(kpen1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sk, haba)
                        End Select
                    End If
                Case 4 ' 文字で描く
                    ho = st
                    kx = x2 + hiti * Math.Cos((sk + ek) / 2 / 180 * Math.PI)
                    ky = y2 + hiti * Math.Sin((sk + ek) / 2 / 180 * Math.PI)
                    ' The upright label uses the larger font and is placed at the bisector point's
                    ' height rather than above it.
                    pg.DrawString(ho, fntc, Brushes.Black, kx - ho.Length / 2 * 15 - 10, ky)
                    Select Case sen
                        Case 0 '  弧を描かない場合なら不要
                        Case 1 To 4
                            pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                        Case 5 To 7
                            pg.DrawArc(kpen, x2 - siti, y2 - siti, siti * 2, siti * 2, sk, haba)
                            pg.DrawArc(kpen1, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sk, haba)
                    End Select

            End Select
        End If
        ' The results are filled whether or not anything was drawn, so one call can both measure
        ' and draw.
        re(1) = kakudo21
        re(2) = kakudo23
        re(3) = kakudo23 - kakudo21
        re(4) = Math.Round(Math.Abs(kakudo23 - kakudo21))

        Return re

    End Function

    ' 交点を求める 請求結果x,y
    Public Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, _
                         x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()

        ' Finds where the line through (x1,y1),(x2,y2) meets the line through (x3,y3),(x4,y4),
        ' extended beyond the segments. Index 0 is unused; re(1) is x and re(2) is y, both rounded
        ' to Integer.
        Dim re(2) As Integer ' 結果
        Dim PointX, PointY As Integer

        ' x = [(x2-x1)(x4-x3)(y3-y1) + (y2-y1)(x4-x3)x1 - (y4-y3)(x2-x1)x3] / [(y2-y1)(x4-x3) -
        ' (y4-y3)(x2-x1)]. For (0,0)-(2,2) and (0,2)-(2,0), the divisor is 8 and the numerator 8,
        ' so x = 1 and then y = 1. The three-factor products stay within Integer range for
        ' coordinates up to about 1290.
        PointX = ((y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1))
        PointY = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        ' "/" divides in floating point, and the result is rounded into the Integer. Parallel
        ' lines give a zero divisor, and converting the resulting infinite or NaN quotient to
        ' Integer throws OverflowException.
        PointX = PointY / PointX
        ' y is taken from the first line unless that line is vertical, in which case the second
        ' line's slope is used.
        If x1 <> x2 Then
            PointY = (y2 - y1) * (PointX - x1) / (x2 - x1) + y1
        Else
            PointY = (y4 - y3) * (PointX - x3) / (x4 - x3) + y3
        End If
        re(1) = PointX
        re(2) = PointY

        Return re

    End Function

    ' 延長線の点
    Public Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        ' Returns the point dd pixels beyond (x2, y2) on the ray from (x1, y1) through (x2, y2),
        ' with index 0 unused. Since cos(180-a) = -cos a and sin(180-a) = sin a, the formulas step
        ' away from (x1, y1). For (0,0), (10,0) and dd = 50, a = 180 and the result is (60,0).
        Dim re(2) As Integer ' 結果
        Dim xx, yy As Integer
        Dim kakudo21 As Single
        kakudo21 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        xx = x2 + (dd) * Math.Cos((180 - kakudo21) / 180 * Math.PI)
        yy = y2 - (dd) * Math.Sin((180 - kakudo21) / 180 * Math.PI)
        re(1) = xx
        re(2) = yy

        Return re

    End Function


    ' 2つの弧を描く
    Public Sub KoEkigo(cx As Integer, cy As Integer, _
                         rr As Integer, an1 As Single, an2 As Single)
        'cx,cy 中心点 rr=弧の半径　an1 開始点 an2=終点の角度
        Dim x1(4), y1(4), ax(4), ay(4) As Integer
        ' Draws the equal-arc mark: two 16-pixel ticks, 6 pixels apart, across the circle of
        ' radius rr around (cx, cy). They are first laid out across the point at angle 0, (cx+rr,
        ' cy), and then rotated by the plain average of an1 and an2, so an1 = 300 and an2 = 340
        ' place them at 320°.
        Dim h(2) As Integer
        'cx,cy 中心点x2 ax,ay =弧の中の点（２点x2）
        'xx1,yy1 = x2中心の移動後の座標 an=移動角度
        '1　と2の弧を描く
        ' 回転させる角度
        x1(1) = cx + rr - 8
        x1(2) = cx + rr + 8
        x1(3) = cx + rr - 8
        x1(4) = cx + rr + 8
        y1(1) = cy - 3
        y1(2) = cy - 3
        y1(3) = cy + 3
        y1(4) = cy + 3
        For i = 1 To 4
            h = Tenkaiten(cx, cy, x1(i), y1(i), (an1 + an2) / 2)
            ax(i) = h(1)
            ay(i) = h(2)
        Next
        pg.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
        pg.DrawLine(pen2b, ax(3), ay(3), ax(4), ay(4))
    End Sub
    ' 回転後の座標x,xy
    Public Function Tenkaiten(cx As Integer, cy As Integer, _
                         xx As Integer, yy As Integer, an As Single) As Integer()
        'cx,cy 中心点x2 
        'xx,yy = 中心移動後の座標  an=移動角度
        Dim re(2) As Integer ' 結果
        ' Rotates (xx, yy) about (cx, cy) by an degrees. Because y points down, positive angles
        ' turn clockwise on screen, so (10,0) rotated about (0,0) by 90 lands at (0,10), below the
        ' centre. Index 0 of the result is unused, and both coordinates are rounded to Integer.
        Dim kakudo1 As Single, x, y, xx1, yy1 As Integer

        ' 角度をラジアンに変換
        kakudo1 = an / 180 * Math.PI
        xx1 = xx - cx
        yy1 = yy - cy
        ' 移動後の座標を求める
        x = cx + xx1 * Math.Cos(kakudo1) - yy1 * Math.Sin(kakudo1)
        y = cy + xx1 * Math.Sin(kakudo1) + yy1 * Math.Cos(kakudo1)


        re(1) = x
        re(2) = y
        Return re

    End Function
    '----------------------------------------
    'プリント用問題①　---------------------------------------------------------
    '----------------------------------------

    Public Sub syoki()
        ' Resets working slots 1 to 4 before each generator; slots 5 and 6 of monst, mkota and
        ' itist are left as they are.
        For i = 1 To 4
            monst(i) = ""
            mkota(i) = ""
            itist(i) = 0
        Next
        ' Clears the answer area to PictureBox3's size and shows it, then whitens all of pic so
        ' the new figure starts on a blank canvas.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub

    ''' <summary>
    ''' Problem type 1: a circle of radius 200 centred at (300, 325), with the diameter P1P2 at 0°
    ''' and 180°, P3 at 270 to 309° (above the centre) and P4 at 20 to 69° (below right). The
    ''' central angle P1-O-P4 and the inscribed angle at P2 are given, and x is the angle where line
    ''' P3P4 crosses the diameter line.
    ''' </summary>
    Public Sub Monq11()

        syoki()
        monnum = 1
        Dim st As String
        Dim i, xx, yy As Integer
        Dim ox(6), tx(6), ty(6) As Integer
        Dim hx(2) As Integer
        Dim x As Integer
        Dim kk1(4), kk2(4), kk3(4) As Single
        xx = 300
        yy = 325
        i = 200
        ox(1) = 0
        ox(2) = 180
        ox(3) = rnd.Next(270, 310)
        For i2 = 1 To 3
            tx(i2) = xx + i * Math.Cos(ox(i2) / 180 * Math.PI)
            ty(i2) = yy + i * Math.Sin(ox(i2) / 180 * Math.PI)
        Next
        ' 4角度
        Do
            ox(4) = rnd.Next(20, 70)
            tx(4) = xx + i * Math.Cos(ox(4) / 180 * Math.PI)
            ty(4) = yy + i * Math.Sin(ox(4) / 180 * Math.PI)
            kk1 = Kakudo(tx(1), ty(1), xx, yy, tx(4), ty(4), 6, 25, 2, "x", 50, False, False)
        Loop Until kk1(4) Mod 2 = 0
        ' 円を描く
        pg.DrawArc(pen2b, xx - i, yy - i, 2 * i, 2 * i, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, xx - 40, yy + 5)
        ' Draws the central angle at O with its value, then the inscribed angle at P2 with its
        ' arms and value, then the arms from P4 toward O and P3 with no arc.
        Kakudo(tx(1), ty(1), xx, yy, tx(4), ty(4), 4, 25, 1, "x", 50, False, True)
        kk2 = Kakudo(tx(1), ty(1), tx(2), ty(2), tx(3), ty(3), 2, 25, 1, "x", 50, True, True)
        Kakudo(xx, yy, tx(4), ty(4), tx(3), ty(3), 6, 25, 2, "x", 50, True, False)
        ' H is where the diameter line meets line P3P4; x is marked there with a double arc.
        hx = Kouten(tx(1), ty(1), tx(2), ty(2), tx(3), ty(3), tx(4), ty(4))
        Kakudo(tx(1), ty(1), hx(1), hx(2), tx(3), ty(3), 6, 25, 2, "x", 50, False, True)

        ' Derives the answer from the two shown angles: with kk1(4) = 40 and kk2(4) = 30, x = 90 +
        ' 30 - 20 = 100. Because kk1(4) is even, the result is whole.
        x = 90 + kk2(4) - kk1(4) / 2
        mkota(1) = CStr(x) + "°"
        dai = "　下図の∠xの大きさを求めなさい。"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        ' The caption starts at the top of the display. The circle's top is at y = 125, below the
        ' caption lines.
        itist(1) = 0

    End Sub
    Public Sub Monq12()

        syoki()
        monnum = 2
        Dim st As String
        Dim i, xx, yy As Integer
        Dim tx(4), ty(4), ox(4) As Integer
        Dim hx(2) As Integer
        Dim x As Integer
        Dim kk1(4), kk2(4) As Single
        xx = 300
        yy = 325
        i = 200
        ' P1 and P2 are fixed at 0° and 180° (a diameter), P3 straight above the centre at 270°,
        ' and P4 at 300 to 339°. There is no retry loop, since the answer only subtracts 45 from a
        ' rounded whole-degree angle.
        ox(1) = 0
        ox(2) = 180
        ox(3) = 270
        ox(4) = rnd.Next(300, 340)
        For i2 = 1 To 4
            tx(i2) = xx + i * Math.Cos(ox(i2) / 180 * Math.PI)
            ty(i2) = yy + i * Math.Sin(ox(i2) / 180 * Math.PI)
        Next
        ' 円を描く
        pg.DrawArc(pen2b, xx - i, yy - i, 2 * i, 2 * i, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy + 5)
        ' Marks x at P2 between the diameter and chord P2P4. It then draws radii O-P1 and O-P3,
        ' which get the right-angle box because their directions differ by 90, followed by chord
        ' P3P4.
        Kakudo(tx(1), ty(1), tx(2), ty(2), tx(4), ty(4), 6, 35, 2, "x", 60, True, True)
        Kakudo(tx(1), ty(1), xx, yy, tx(3), ty(3), 2, 20, 1, "x", 60, True, True)
        pg.DrawLine(pen2b, tx(4), ty(4), tx(3), ty(3))
        ' kk1(4) is the angle at P3 between the radius to O and chord P3P4, shown with its value.
        ' x = kk1(4) - 45, so 70 gives 25.
        kk1 = Kakudo(xx, yy, tx(3), ty(3), tx(4), ty(4), 4, 25, 1, "x", 50, False, True)
        x = kk1(4) - 45
        mkota(1) = CStr(x) + "°"
        dai = "　下図の∠xの大きさを求めなさい。"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    Public Sub Monq13()

        syoki()
        monnum = 3
        Dim st As String
        Dim i, xx, yy As Integer
        Dim tx(4), ty(4), ox(4) As Integer
        Dim x As Integer
        Dim kk1(4), kk2(4), kk3(4) As Single
        xx = 300
        yy = 325
        i = 200
        ' Picks P1 at 10 to 39°, P2 at 161 to 180°, P3 at 70 to 129° (below the centre) and P4 at
        ' 260 to 279° (above), repeating until the central angle P2-O-P3 is even.
        Do
            ox(1) = rnd.Next(10, 40)
            ox(2) = 180 - rnd.Next(0, 20)
            ox(3) = rnd.Next(70, 130)
            ox(4) = rnd.Next(260, 280)
            For i2 = 1 To 4
                tx(i2) = xx + i * Math.Cos(ox(i2) / 180 * Math.PI)
                ty(i2) = yy + i * Math.Sin(ox(i2) / 180 * Math.PI)
            Next
            kk2 = Kakudo(tx(2), ty(2), xx, yy, tx(3), ty(3), 4, 35, 1, "x", 50, False, False)
        Loop Until kk2(4) Mod 2 = 0


        ' 円を描く
        pg.DrawArc(pen2b, xx - i, yy - i, 2 * i, 2 * i, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy - 45)
        ' kk1(4) is the angle at P4 between P1 and P2, and kk2(4) the central angle between P2 and
        ' P3; both are shown. x is marked at P3 between the radius to O and chord P3P1. An empty
        ' st is fine here, because hyouji 1 prints the measured value.
        kk1 = Kakudo(tx(1), ty(1), tx(4), ty(4), tx(2), ty(2), 2, 25, 1, "", 50, True, True)
        kk2 = Kakudo(tx(2), ty(2), xx, yy, tx(3), ty(3), 4, 25, 1, "x", 60, True, True)
        Kakudo(xx, yy, tx(3), ty(3), tx(1), ty(1), 6, 25, 2, "x", 50, True, True)
        ' With kk1(4) = 80 and kk2(4) = 60, x = 90 - 80 + 30 = 40. The even kk2(4) keeps the half
        ' whole.
        x = 90 - kk1(4) + kk2(4) / 2
        mkota(1) = CStr(x) + "°"
        dai = "　下図の∠xの大きさを求めなさい。"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    Public Sub Monq14()
        syoki()
        monnum = 4
        Dim st As String
        Dim i, xx, yy As Integer
        Dim tx(8), ty(8), ox(4) As Integer
        Dim hx(2) As Integer
        Dim x As Integer
        Dim kk1(4), kk2(4) As Single
        xx = 300
        yy = 325
        i = 200
        ' P1 and P2 mirror each other across the vertical line through the centre (ox2 = 180 -
        ' ox1), and P3 and P4 mirror each other about 270°. Chords P1P2 and P3P4 are therefore
        ' both horizontal, matching the l//m in the prompt. The loop retries until the central
        ' angle P1-O-P4 is even.
        Do
            ox(1) = rnd.Next(10, 20)
            ox(2) = 180 - ox(1)
            ox(3) = 270 - rnd.Next(20, 50)
            ox(4) = 270 + (270 - ox(3))
            For i2 = 1 To 4
                tx(i2) = xx + i * Math.Cos(ox(i2) / 180 * Math.PI)
                ty(i2) = yy + i * Math.Sin(ox(i2) / 180 * Math.PI)
            Next
            kk1 = Kakudo(tx(1), ty(1), xx, yy, tx(4), ty(4), 4, 25, 1, "x", 50, False, False)
        Loop Until kk1(4) Mod 2 = 0

        ' 円を描く
        pg.DrawArc(pen2b, xx - i, yy - i, 2 * i, 2 * i, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy + 5)
        ' 2点1と3
        Kakudo(tx(3), ty(3), tx(4), ty(4), tx(2), ty(2), 6, 25, 2, "x", 50, True, True)
        kk1 = Kakudo(tx(1), ty(1), xx, yy, tx(4), ty(4), 4, 25, 1, "x", 50, True, True)
        ' 2点2と３
        pg.DrawLine(pen2b, tx(1), ty(1), tx(2), ty(2))
        ' Each chord is extended 50 pixels past both ends with Entyou, which is called once per
        ' coordinate. The labels l and m go next to the extensions past P4 and past P1.
        tx(7) = Entyou(tx(4), ty(4), tx(3), ty(3), 50)(1)
        ty(7) = Entyou(tx(4), ty(4), tx(3), ty(3), 50)(2)
        pg.DrawLine(pen2b, tx(3), ty(3), tx(7), ty(7))
        tx(8) = Entyou(tx(3), ty(3), tx(4), ty(4), 50)(1)
        ty(8) = Entyou(tx(3), ty(3), tx(4), ty(4), 50)(2)
        pg.DrawLine(pen2b, tx(8), ty(8), tx(4), ty(4))
        pg.DrawString("l", fntcc, Brushes.Black, tx(8) + 5, ty(8) - 20)
        tx(5) = Entyou(tx(1), ty(1), tx(2), ty(2), 50)(1)
        ty(5) = Entyou(tx(1), ty(1), tx(2), ty(2), 50)(2)
        pg.DrawLine(pen2b, tx(5), ty(5), tx(2), ty(2))
        tx(6) = Entyou(tx(2), ty(2), tx(1), ty(1), 50)(1)
        ty(6) = Entyou(tx(2), ty(2), tx(1), ty(1), 50)(2)
        pg.DrawLine(pen2b, tx(6), ty(6), tx(1), ty(1))
        pg.DrawString("m", fntcc, Brushes.Black, tx(6) + 5, ty(6) - 20)
        ' x is half the central angle, so kk1(4) = 76 gives 38.
        x = kk1(4) / 2
        mkota(1) = CStr(x) + "°"
        dai = "　l//mのとき，∠xの大きさを求めなさい。"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    Public Sub Monq15()
        syoki()
        monnum = 5
        Dim st As String
        Dim i, xx, yy As Integer
        Dim tx(5), ty(5), ox(5) As Integer
        Dim hx(2) As Integer
        Dim x As Integer
        Dim kk1(4), kk2(4) As Single
        xx = 220
        yy = 300
        i = 180
        ' Circle centred at (220, 300) with radius 180; P1 at 120° and P2 at 300° are
        ' diametrically opposite. With d drawn from 25 to 49, P3 = 120-d, P4 = 300+d and P5 =
        ' 300+2d. Arcs P3→P1, P2→P4 and P4→P5 therefore each span d degrees, which KoEkigo marks
        ' as equal.
        ox(1) = 120
        ox(2) = 300

        Do
            ox(3) = 120 - rnd.Next(25, 50)
            ox(4) = 300 + (120 - ox(3))
            ox(5) = ox(4) + (120 - ox(3))
            For i2 = 1 To 5
                tx(i2) = xx + i * Math.Cos(ox(i2) / 180 * Math.PI)
                ty(i2) = yy + i * Math.Sin(ox(i2) / 180 * Math.PI)
            Next
            ' H is where line P1P3 meets line P2P5. The loop retries until both of H's coordinates
            ' are under 600 and the angle at H between P1 and P2 is a multiple of 3, so that x =
            ' kk1(4) / 3 is whole.
            hx = Kouten(tx(1), ty(1), tx(3), ty(3), tx(2), ty(2), tx(5), ty(5))
            kk1 = Kakudo(tx(1), ty(1), hx(1), hx(2), tx(2), ty(2), 2, 35, 1, "x", 60, False, False)
        Loop Until hx(1) < 600 And hx(2) < 600 And kk1(4) Mod 3 = 0
        pg.FillEllipse(Brushes.Black, tx(4) - 4, ty(4) - 4, 8, 8)
        ' With d = 30, the three marks sit at 105°, 315° and 345°, the midpoints of the three
        ' equal arcs.
        KoEkigo(xx, yy, i, ox(3), ox(1))
        KoEkigo(xx, yy, i, ox(2), ox(4))
        KoEkigo(xx, yy, i, ox(4), ox(5))
        ' 円を描く
        pg.DrawArc(pen2b, xx - i, yy - i, 2 * i, 2 * i, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy - 45)
        kk1 = Kakudo(tx(1), ty(1), hx(1), hx(2), tx(2), ty(2), 2, 25, 1, "x", 50, True, True)
        Kakudo(tx(1), ty(1), tx(2), ty(2), tx(3), ty(3), 6, 35, 2, "x", 60, True, True)
        pg.DrawLine(pen2b, tx(5), ty(5), tx(1), ty(1))
        ' The angles at P5 and P3 stand on the diameter P1P2, so they measure close to 90 and get
        ' the right-angle box whenever they round to 90.
        Kakudo(tx(1), ty(1), tx(5), ty(5), tx(2), ty(2), 2, 20, 1, "x", 50, False, True)
        Kakudo(tx(1), ty(1), tx(3), ty(3), tx(2), ty(2), 2, 20, 1, "x", 50, False, True)
        ' For example, kk1(4) = 75 gives x = 25.
        x = kk1(4) / 3
        mkota(1) = (CStr(x) + "°")
        dai = "　3つの弧の長さが等しいとき，∠xの大きさを求めなさい。"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0


    End Sub
    Public Sub Monq16()
        syoki()
        monnum = 6
        Dim st As String
        Dim i, xx, yy As Integer
        Dim tx(6), ty(6), ox(5) As Integer
        Dim hx(2) As Integer
        Dim x, y As Integer
        Dim kk1(4), kk2(4) As Single
        Dim hansya As Boolean = False
        xx = 220
        yy = 300
        i = 180
        ' P1 (150 to 179°) and P2 (280 to 309°) stay fixed for the whole problem. Only P3 (40 to
        ' 59°) and P4 (330 to 379°; values past 360 land just below the rightmost point) are
        ' redrawn in the loop.
        ox(1) = rnd.Next(150, 180)
        ox(2) = rnd.Next(280, 310)

        Do
            ox(3) = rnd.Next(40, 60)
            ox(4) = rnd.Next(330, 380)
            For i2 = 1 To 4
                tx(i2) = xx + i * Math.Cos(ox(i2) / 180 * Math.PI)
                ty(i2) = yy + i * Math.Sin(ox(i2) / 180 * Math.PI)
            Next
            ' P5 is where chords P1P3 and P2P4 cross, and P6 is where lines P1P4 and P2P3 meet.
            ' kk1(4) and kk2(4) are the angles between P1 and P2 as seen from each of those
            ' points.
            hx = Kouten(tx(1), ty(1), tx(3), ty(3), tx(2), ty(2), tx(4), ty(4))
            tx(5) = hx(1)
            ty(5) = hx(2)
            kk1 = Kakudo(tx(1), ty(1), tx(5), ty(5), tx(2), ty(2), 2, 35, 1, "x", 60, False, False)
            hx = Kouten(tx(1), ty(1), tx(4), ty(4), tx(2), ty(2), tx(3), ty(3))
            tx(6) = hx(1)
            ty(6) = hx(2)
            kk2 = Kakudo(tx(1), ty(1), tx(6), ty(6), tx(2), ty(2), 2, 35, 1, "x", 60, False, False)

            ' hansya requires kk1(4) and kk2(4) to have the same parity, so their sum and
            ' difference are even and the halves used for x and y are whole. The loop also
            ' requires both of P5's coordinates to be under 600.
            If kk1(4) Mod 2 = 0 And kk2(4) Mod 2 = 0 Then
                hansya = True
            Else
                If kk1(4) Mod 2 = 1 And kk2(4) Mod 2 = 1 Then
                    hansya = True
                Else
                    hansya = False
                End If
            End If
        Loop Until tx(5) < 600 And ty(5) < 600 And hansya = True


        pg.FillEllipse(Brushes.Black, tx(4) - 4, ty(4) - 4, 8, 8)

        ' 円を描く
        pg.DrawArc(pen2b, xx - i, yy - i, 2 * i, 2 * i, 0, 360)
        pg.FillEllipse(Brushes.Black, xx - 4, yy - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, xx - 20, yy - 45)
        Kakudo(tx(1), ty(1), tx(5), ty(5), tx(2), ty(2), 2, 25, 1, "x", 50, True, True)
        pg.DrawLine(pen2b, tx(4), ty(4), tx(1), ty(1))
        pg.DrawLine(pen2b, tx(2), ty(2), tx(3), ty(3))
        Kakudo(tx(1), ty(1), tx(6), ty(6), tx(2), ty(2), 4, 25, 1, "x", 50, False, True)
        Kakudo(tx(3), ty(3), tx(2), ty(2), tx(4), ty(4), 2, 20, 2, "x", 50, False, True)
        Kakudo(tx(1), ty(1), tx(3), ty(3), tx(2), ty(2), 2, 20, 2, "y", 50, False, True)
        ' y = (kk1 + kk2) / 2 and x = kk2 - y = (kk2 - kk1) / 2. For kk1(4) = 40 and kk2(4) = 100,
        ' y = 70 and x = 30.
        x = kk2(4) - (kk2(4) + kk1(4)) / 2
        y = (kk2(4) + kk1(4)) / 2

        ' Shows img as it currently stands; mon6 repaints img after its loop.
        PictureBox1.Image = img

        dai = "　下図の∠x，∠yの大きさを求めなさい。"
        mkota(1) = (CStr(x) + "°")
        mkota(2) = (CStr(y) + "°")
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = "∠y="
        monst(4) = ""
        itist(1) = 0

    End Sub


    ' 問題作成
    Public Sub mon1()
        ' Builds a set of six type-1 problems. It clears the question and answer areas and empties
        ' answer slots 1 to 6, then generates six problems, storing each in the tables and
        ' snapshotting its figure. The display ends up showing the sixth problem.
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim stt, st, st2, kota2 As String
        Dim kaku, i, i2, ii3, i4 As Integer
        Dim a2 As Boolean
        Dim amondai As Integer = 6 ' 必要問題数

        ' Blanking monkotas(1..6) first lets the duplicate check below compare against slots not
        ' yet filled in this set. An empty slot never equals a generated answer, which always ends
        ' in "°".
        For i2 = 1 To amondai '全部で
            monkotas(i2) = ""
        Next
        ' Copies itist into moniti(1..7); entries 1 to 6 are overwritten in the loop below.
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        ' 別のaのarm1と比べて一致した場合なら、新しいaのarm1に変える(1テストの中で同じ問題を防ぐため）
        i2 = 0
        For i4 = 1 To amondai
            i2 += 1
            ' Regenerates until the primary answer differs from every answer stored so far;
            ' checking slots 1 to 5 is enough because slot 6 is filled last. The loop only ends
            ' when an unused answer appears, so each problem type must be able to produce at least
            ' six different answers.
            Do
                kota = ""
                kota2 = ""
                a2 = False
                Monq11()
                kota = mkota(1)
                For ii3 = 1 To amondai - 1
                    If kota = monkotas(ii3) Then a2 = True
                Next
            Loop While a2 = True
            ' Stores the problem using the stride-10 layout: prompt and labels in mondai, answers
            ' in monkotas, offsets in moniti. Rows 5 and 6 copy monst(5), monst(6), mkota(5),
            ' mkota(6), itist(5) and itist(6), which syoki does not reset.
            mondai(i2) = monst(1)
            mondai(i2 + 10) = monst(2)
            mondai(i2 + 20) = monst(3)
            mondai(i2 + 30) = monst(4)
            monkotas(i2) = kota
            monkotas(i2 + 10) = mkota(2)
            monkotas(i2 + 20) = mkota(3)
            monkotas(i2 + 30) = mkota(4)

            moniti(i2) = itist(1)
            moniti(i2 + 10) = itist(2)
            moniti(i2 + 20) = itist(3)
            moniti(i2 + 30) = itist(4)
            mondai(i2 + 40) = monst(5)
            mondai(i2 + 50) = monst(6)
            monkotas(i2 + 40) = mkota(5)
            monkotas(i2 + 50) = mkota(6)
            moniti(i2 + 40) = itist(5)
            moniti(i2 + 50) = itist(6)
            ' pic is copied into the snapshot canvas whose number matches the problem's position,
            ' 1 to 6.
            Select Case i2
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
        ' The display is rebuilt from the last pic with the number label and caption. gyou2 starts
        ' 12 pixels below itist(1) and wraps at 20 full-width characters.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img

    End Sub
    ''' <summary>
    ''' Same flow as mon1, using Monq12 and the label "２.".
    ''' </summary>
    Public Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim stt, st, st2, kota2 As String
        Dim kaku, i, i2, ii3, i4 As Integer
        Dim a2 As Boolean
        Dim amondai As Integer = 6 ' 必要問題数

        For i2 = 1 To amondai '全部で
            monkotas(i2) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        ' 別のaのarm1と比べて一致した場合なら、新しいaのarm1に変える(1テストの中で同じ問題を防ぐため）
        i2 = 0
        For i4 = 1 To amondai
            i2 += 1
            Do
                kota = ""
                kota2 = ""
                a2 = False
                Monq12()
                kota = mkota(1)
                For ii3 = 1 To amondai - 1
                    If kota = monkotas(ii3) Then a2 = True
                Next
            Loop While a2 = True
            mondai(i2) = monst(1)
            mondai(i2 + 10) = monst(2)
            mondai(i2 + 20) = monst(3)
            mondai(i2 + 30) = monst(4)
            monkotas(i2) = kota
            monkotas(i2 + 10) = mkota(2)
            monkotas(i2 + 20) = mkota(3)
            monkotas(i2 + 30) = mkota(4)

            moniti(i2) = itist(1)
            moniti(i2 + 10) = itist(2)
            moniti(i2 + 20) = itist(3)
            moniti(i2 + 30) = itist(4)
            mondai(i2 + 40) = monst(5)
            mondai(i2 + 50) = monst(6)
            monkotas(i2 + 40) = mkota(5)
            monkotas(i2 + 50) = mkota(6)
            moniti(i2 + 40) = itist(5)
            moniti(i2 + 50) = itist(6)
            Select Case i2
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
    ''' Same flow as mon1, using Monq13 and the label "３.".
    ''' </summary>
    Public Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim stt, st, st2, kota2 As String
        Dim kaku, i, i2, ii3, i4 As Integer
        Dim a2 As Boolean
        Dim amondai As Integer = 6 ' 必要問題数

        For i2 = 1 To amondai '全部で
            monkotas(i2) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        ' 別のaのarm1と比べて一致した場合なら、新しいaのarm1に変える(1テストの中で同じ問題を防ぐため）
        i2 = 0
        For i4 = 1 To amondai
            i2 += 1
            Do
                kota = ""
                kota2 = ""
                a2 = False
                Monq13()
                kota = mkota(1)
                For ii3 = 1 To amondai - 1
                    If kota = monkotas(ii3) Then a2 = True
                Next
            Loop While a2 = True
            mondai(i2) = monst(1)
            mondai(i2 + 10) = monst(2)
            mondai(i2 + 20) = monst(3)
            mondai(i2 + 30) = monst(4)
            monkotas(i2) = kota
            monkotas(i2 + 10) = mkota(2)
            monkotas(i2 + 20) = mkota(3)
            monkotas(i2 + 30) = mkota(4)

            moniti(i2) = itist(1)
            moniti(i2 + 10) = itist(2)
            moniti(i2 + 20) = itist(3)
            moniti(i2 + 30) = itist(4)
            mondai(i2 + 40) = monst(5)
            mondai(i2 + 50) = monst(6)
            monkotas(i2 + 40) = mkota(5)
            monkotas(i2 + 50) = mkota(6)
            moniti(i2 + 40) = itist(5)
            moniti(i2 + 50) = itist(6)
            Select Case i2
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
    ''' Same flow as mon1, using Monq14 and the label "４.".
    ''' </summary>
    Public Sub mon4()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim stt, st, st2, kota2 As String
        Dim kaku, i, i2, ii3, i4 As Integer
        Dim a2 As Boolean
        Dim amondai As Integer = 6 ' 必要問題数

        For i2 = 1 To amondai '全部で
            monkotas(i2) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        ' 別のaのarm1と比べて一致した場合なら、新しいaのarm1に変える(1テストの中で同じ問題を防ぐため）
        i2 = 0
        For i4 = 1 To amondai
            i2 += 1
            Do
                kota = ""
                kota2 = ""
                a2 = False
                Monq14()
                kota = mkota(1)
                For ii3 = 1 To amondai - 1
                    If kota = monkotas(ii3) Then a2 = True
                Next
            Loop While a2 = True
            mondai(i2) = monst(1)
            mondai(i2 + 10) = monst(2)
            mondai(i2 + 20) = monst(3)
            mondai(i2 + 30) = monst(4)
            monkotas(i2) = kota
            monkotas(i2 + 10) = mkota(2)
            monkotas(i2 + 20) = mkota(3)
            monkotas(i2 + 30) = mkota(4)

            moniti(i2) = itist(1)
            moniti(i2 + 10) = itist(2)
            moniti(i2 + 20) = itist(3)
            moniti(i2 + 30) = itist(4)
            mondai(i2 + 40) = monst(5)
            mondai(i2 + 50) = monst(6)
            monkotas(i2 + 40) = mkota(5)
            monkotas(i2 + 50) = mkota(6)
            moniti(i2 + 40) = itist(5)
            moniti(i2 + 50) = itist(6)
            Select Case i2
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
    ''' Same flow as mon1, using Monq15 and the label "５.".
    ''' </summary>
    Public Sub mon5()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim stt, st, st2, kota2 As String
        Dim kaku, i, i2, ii3, i4 As Integer
        Dim a2 As Boolean
        Dim amondai As Integer = 6 ' 必要問題数

        For i2 = 1 To amondai '全部で
            monkotas(i2) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        ' 別のaのarm1と比べて一致した場合なら、新しいaのarm1に変える(1テストの中で同じ問題を防ぐため）
        i2 = 0
        For i4 = 1 To amondai
            i2 += 1
            Do
                kota = ""
                kota2 = ""
                a2 = False
                Monq15()
                kota = mkota(1)
                For ii3 = 1 To amondai - 1
                    If kota = monkotas(ii3) Then a2 = True
                Next
            Loop While a2 = True
            mondai(i2) = monst(1)
            mondai(i2 + 10) = monst(2)
            mondai(i2 + 20) = monst(3)
            mondai(i2 + 30) = monst(4)
            monkotas(i2) = kota
            monkotas(i2 + 10) = mkota(2)
            monkotas(i2 + 20) = mkota(3)
            monkotas(i2 + 30) = mkota(4)

            moniti(i2) = itist(1)
            moniti(i2 + 10) = itist(2)
            moniti(i2 + 20) = itist(3)
            moniti(i2 + 30) = itist(4)
            mondai(i2 + 40) = monst(5)
            mondai(i2 + 50) = monst(6)
            monkotas(i2 + 40) = mkota(5)
            monkotas(i2 + 50) = mkota(6)
            moniti(i2 + 40) = itist(5)
            moniti(i2 + 50) = itist(6)
            Select Case i2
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
    ''' Same flow as mon1, using Monq16 and the label "６.".
    ''' </summary>
    Public Sub mon6()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim stt, st, st2, kota2 As String
        Dim kaku, i, i2, ii3, i4 As Integer
        Dim a2 As Boolean
        Dim amondai As Integer = 6 ' 必要問題数

        For i2 = 1 To amondai '全部で
            monkotas(i2) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        ' 別のaのarm1と比べて一致した場合なら、新しいaのarm1に変える(1テストの中で同じ問題を防ぐため）
        i2 = 0
        For i4 = 1 To amondai
            i2 += 1
            Do
                kota = ""
                kota2 = ""
                a2 = False
                Monq16()
                kota = mkota(1)
                For ii3 = 1 To amondai - 1
                    If kota = monkotas(ii3) Then a2 = True
                Next
            Loop While a2 = True
            mondai(i2) = monst(1)
            mondai(i2 + 10) = monst(2)
            mondai(i2 + 20) = monst(3)
            mondai(i2 + 30) = monst(4)
            monkotas(i2) = kota
            monkotas(i2 + 10) = mkota(2)
            monkotas(i2 + 20) = mkota(3)
            monkotas(i2 + 30) = mkota(4)

            moniti(i2) = itist(1)
            moniti(i2 + 10) = itist(2)
            moniti(i2 + 20) = itist(3)
            moniti(i2 + 30) = itist(4)
            mondai(i2 + 40) = monst(5)
            mondai(i2 + 50) = monst(6)
            monkotas(i2 + 40) = mkota(5)
            monkotas(i2 + 50) = mkota(6)
            moniti(i2 + 40) = itist(5)
            moniti(i2 + 50) = itist(6)
            Select Case i2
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
    ''' Buttons 1 to 6 each build a six-problem set of the matching type.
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
    ''' Regenerates a set of the type last built; a monnum of 0 means no type has been chosen yet.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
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
            ' Closing a default form instance disposes it, and the next reference to Form102 or
            ' Form103 creates a new instance. Show therefore opens a freshly constructed form
            ' after the set has been rebuilt.
            Form102.Close()
            Form102.Show()
            Form103.Close()
            Form103.Show()

        End If
    End Sub

    ''' <summary>
    ''' Writes the answers of the last generated problem: a heading at the top, then each non-empty
    ''' answer after its label at 40-pixel steps, wrapping at 18 characters. Only mkota(1) to
    ''' mkota(3) are shown, and the heading appears only when mkota(1) is set.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        If mkota(1) <> "" Then
            gyou23(0, 0, "答え", 18)
            gyou23(50, 40, monst(2) + mkota(1), 18)
        End If
        If mkota(2) <> "" Then
            gyou23(50, 80, monst(3) + mkota(2), 18)
        End If
        If mkota(3) <> "" Then
            gyou23(50, 120, monst(4) + mkota(3), 18)
        End If
        PictureBox3.Image = img3
    End Sub
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' Offers to copy the shown question image to the clipboard. SetDataObject with True keeps
        ' the data on the clipboard after the program exits.
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = vbYes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        ' Same clipboard copy, for the answer image.
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = vbYes Then
            With PictureBox3
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    Dim b10 As Boolean
    ''' <summary>
    ''' Closes Form102 and Form103 together with this form.
    ''' </summary>
    Private Sub Form101_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form102.Close()
        Form103.Close()
    End Sub


    ''' <summary>
    ''' Close followed by Show reopens Form105 as a new default instance; Button11 does the same for
    ''' Form104.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form105.Close()
        Form105.Show()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form104.Close()
        Form104.Show()
    End Sub
End Class
