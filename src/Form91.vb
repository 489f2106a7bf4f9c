''' <summary>
''' Builds randomised exercises about angles in a circle (inscribed, central and equal-arc angles)
''' and draws them as images. Each MonqNN routine draws one random figure into pic through pg, using
''' Kakudo, Kouten, Entyou, KoEkigo and Tenkaiten, and leaves the question in monst and the answer
''' in mkota. The monN routines run one generator until six distinct answers exist and file each
''' problem into mondai, monkotas and moniti at offsets of 10. They copy each figure into kotacan1
''' to kotacan6 and show the last problem in PictureBox1, laid out by gyou2. Button7 then writes
''' that problem's answer into PictureBox3 with gyou23.
''' </summary>
Public Class Form91
    Public canvas As Bitmap = New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1 to kotacan6 each receive a copy of pic for one of the six problems in a set; the
    ''' monN routines pick the target by slot number 1 to 6 through the matching gc1 to gc6.
    ''' </summary>
    Public kotacan1 As Bitmap = New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As Bitmap = New Bitmap(600, 600)
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    ''' <summary>
    ''' gc3 draws on kotacan3 and is a different object from g3, which draws on the answer image
    ''' img3.
    ''' </summary>
    Public kotacan3 As Bitmap = New Bitmap(600, 600)
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As Bitmap = New Bitmap(600, 600)
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As Bitmap = New Bitmap(600, 600)
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As Bitmap = New Bitmap(600, 600)
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' Figure canvas. syoki whitens it, the generators and Kakudo, KoEkigo draw on it through pg,
    ''' and the monN routines copy it into a kotacan slot and paste it onto img.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Private g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Problem image shown in PictureBox1. The monN routines clear only its left 600×600, paste pic
    ''' there and let gyou2 write the numbered question over it.
    ''' </summary>
    Private img As New Bitmap(1300, 600)
    Private g As Graphics = Graphics.FromImage(img)
    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3. gyou23 and kakko draw on it through g3, and syoki and
    ''' Button7 wipe it white before use.
    ''' </summary>
    Private img3 As New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Fonts used by the renderers: a Latin serif face for upright (fntc) and italic variable
    ''' letters (fntcc), Japanese faces for regular (fnt) and italic (fnti) text, fntt for small
    ''' exponents and fnt1 for degree labels in Kakudo.
    ''' </summary>
    Private fntcm As New System.Drawing.Font("Times New Roman", 23)
    Private fnts As New System.Drawing.Font("ＭＳ Ｐ明朝", 16)
    Private fnt As New System.Drawing.Font("ＭＳ 明朝", 20)
    Private fntn As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Private fnti As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fntc As New System.Drawing.Font("Times New Roman", 26)
    Private fntcc As New System.Drawing.Font("Times New Roman", 22, FontStyle.Italic)
    Private fntg As New System.Drawing.Font("ＭＳ 明朝", 16)
    Private fntgi As New System.Drawing.Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Private fntge As New System.Drawing.Font("Times New Roman", 16, FontStyle.Italic)
    Private fnt1 As New System.Drawing.Font("ＭＳ Ｐゴシック", 20)
    Private fntt As New System.Drawing.Font("ＭＳ Ｐゴシック", 12)
    Private fnte As New System.Drawing.Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' Black pens 1 to 4 px wide. Kakudo chooses among them through its sen argument, pen2b draws
    ''' the figure lines, and pen1b draws fraction bars, root overlines and the small arc marks.
    ''' </summary>
    Private pen1b As Pen = New Pen(Color.Black, 1)
    Private pen2b As Pen = New Pen(Color.Black, 2)
    Private pen3b As Pen = New Pen(Color.Black, 3)
    Private pen4b As Pen = New Pen(Color.Black, 4)
    Private hpen As Pen = New Pen(Color.Black, 1)
    Private npen As Pen = New Pen(Color.Black, 1)
    Private pen1r As Pen = New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random instance serves every generator, so the repeated calls inside a monN loop keep
    ''' drawing new values from a single sequence.
    ''' </summary>
    Dim rnd As Random = New Random()

    ''' <summary>
    ''' Layout shared by moniti, monkotas and mondai: problem n (1 to 6) keeps its first item at
    ''' index n and its second to sixth items at n+10, n+20, n+30, n+40 and n+50, so indices up to
    ''' 56 are written.
    ''' </summary>
    Public moniti(100) As Integer 'Form92移動 各問題のy座標
    Public monkotas(100) As String '同上 各問題の答え
    Public mondai(120) As String
    ''' <summary>
    ''' Read by Button8 to choose which monN routine to rerun; it stays 0 until a problem button has
    ''' been pressed, and Button8 reports that case as an error.
    ''' </summary>
    Public monnum As Integer 'Form91型番号
    Public dai As String
    Public kota As String
    Public dai1, dai2, zan1, zan2 As String

    ''' <summary>
    ''' mkota and monst hold the latest generator's answers and text lines in slots 1 to 6, slot 0
    ''' unused; syoki resets only slots 1 to 4.
    ''' </summary>
    Public za(100), mkota(6), monst(6) As String
    ''' <summary>
    ''' Per-line y offsets for the current problem. The generators set itist(1) to 0, and each monN
    ''' routine copies slots 1 to 7 into moniti before generating.
    ''' </summary>
    Public itist(8) As Integer 'Form92移動
    Private b10 As Boolean

    ''' <summary>
    ''' Counts bytes in Shift_JIS, so ASCII characters count 1 and full-width Japanese characters
    ''' count 2. The renderers compare it with String.Length to tell half-width from full-width
    ''' text; for example LenB("a角") is 3 against a length of 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length,
    ''' e.g. sRight("abcde", 2) = "de" and sRight("abc", 5) = "abc"; a negative iLength makes
    ''' Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function

    ''' <summary>
    ''' Counterpart of sRight for the start of the string: sLeft("abcde", 2) = "ab", and an
    ''' over-long length returns the input unchanged.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        Return stTarget.Substring(0, iLength)
    End Function

    ''' <summary>
    ''' Draws a tall opening brace on the answer image. The glyph is rendered into an opaque white
    ''' 30×60 buffer and then stretched to height bai at (xx − 10, yy − 13), so the white background
    ''' also covers whatever lay under that rectangle.
    ''' </summary>
    Sub kakko(ByVal xx As Integer, ByVal yy As Integer, bai As Integer)
        Dim bufkeep As Bitmap = New Bitmap(30, 60)
        Dim bufg As Graphics = Graphics.FromImage(bufkeep)
        bufg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        bufg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bufkeep, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same stretched-brace drawing as kakko, but onto the problem image img through g.
    ''' </summary>
    Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, bai As Integer)
        Dim bufkeep As Bitmap = New Bitmap(30, 60)
        Dim bufg As Graphics = Graphics.FromImage(bufkeep)
        bufg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        bufg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bufkeep, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Lays out a marked-up string on img from (xx, yy), consuming one token from the front of st
    ''' per pass: plain characters, a–z italics, exponents, stretched brackets and delimiter pairs
    ''' for roots, fractions and italics. sp is the pen's x offset in pixels and sutu the line width
    ''' in half-width units. A line wraps after 2×su units or 27×su pixels and moves down 40 px.
    ''' Because the pass count is fixed, each construct that eats several characters pads st with
    ''' spaces.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim sp As Integer
        Dim kankaku As Integer = 40
        Dim hensuu As Integer
        Dim sutu, syou, ij, xx1 As Integer
        ' Þ turns sin on and Ý turns it off; the ß and á root marks in a denominator also turn it
        ' on. While sin is on, denominator characters sit 4 px lower. Nothing resets it between
        ' fractions in one call.
        Dim sin As Boolean = False
        Dim buf As Bitmap = New Bitmap(50, 100)
        Dim bufg As Graphics = Graphics.FromImage(buf)
        Dim zi, s1, s2 As String
        Dim kari As Integer
        ' Moves the baseline down 12 px so a fraction's numerator row, drawn 12 px above yy, still
        ' starts at the caller's y.
        yy = 12 + yy
        sp = 0 'constant 長さ（半角単位
        sutu = 0  '文字数から
        Dim kari1, kari2 As Integer
        Dim rootx, rootlen As Integer
        ' The For bound is evaluated once, so the loop makes as many passes as st had characters
        ' at the start, however st is shortened or padded inside.
        For i1 As Integer = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                sin = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                sin = False
            ElseIf (Strings.Left(st, 1) >= "a" And Strings.Left(st, i1) < "{") Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + sp, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    sp += 22
                Else
                    sp += 15
                End If
                sutu += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ and ¡ draw a small 3 or 4 at the top of the line, where the smaller font makes
                ' it read as an exponent. ^ does the same for 2, while Ò and Ó draw 2 and 3 a
                ' further 12 px higher.
                g.DrawString("3", fntt, Brushes.Black, xx + sp + 3, yy)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fntt, Brushes.Black, xx + sp + 3, yy)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Brackets are drawn into the 50×100 buffer and stretched to 50×200 so they span
                ' both rows of a fraction. The buffer is refilled white first so the previous
                ' glyph does not remain, and this opaque white also covers the 50×200 area it is
                ' pasted onto.
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(buf, xx + sp + 5, yy - 12, 50, 200)
                sp += 11
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(buf, xx + sp + 3, yy - 12, 50, 200)
                ' A closing bracket advances 14 − 5 + 3 = 12 px, against 11 for an opening one.
                sp += 14 - 5 + 3
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(buf, xx + sp + 5, yy - 12, 50, 200)
                sp += 11
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(buf, xx + sp + 3, yy - 12, 50, 200)
                sp += 14 - 5 + 3
                sutu += 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ルート
                ' Root construct &text&. After the opening & is dropped, the text up to the next &
                ' is cut out and st is padded with 3 plus length+2 spaces; the closing & stays at
                ' the front for the end-of-pass Remove. Example &12&: √ is drawn, then "12" 19 px
                ' to its right; sp grows by 2×16 + 24 = 56 and the overline spans the last 32 px.
                ' A missing closing & makes IndexOf return −1, which Strings.Left rejects.
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("&")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g.DrawString("√", fnt, Brushes.Black, xx + sp + 3, yy)
                g.DrawString(zi, fnt, Brushes.Black, xx + sp + 3 + 19, yy)
                sp += zi.Length * 16 + 24
                sutu += zi.Length + 1
                g.DrawLine(pen1b, xx + sp - zi.Length * 16, yy + 1, xx + sp, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '数字の上に線を付ける
                ' @text@ draws the enclosed text in the regular font at 16 px per character. It is
                ' parsed and padded exactly like the & construct but adds no root sign.
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("@")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g.DrawString(zi, fnt, Brushes.Black, xx + sp + 3, yy)
                sp += zi.Length * 16
                sutu += zi.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '扇形の印
                ' ¢text¢ draws the text and then a flat 24×10 px arc from 185° sweeping 170°. In
                ' screen coordinates that sweep passes through 270°, so it is the upper half of
                ' the ellipse, placed over the middle of the text.
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("¢")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g.DrawString(zi, fnt, Brushes.Black, xx + sp + 3, yy)
                sp += zi.Length * 16
                sutu += zi.Length
                g.DrawArc(pen1b, xx + sp - zi.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "£" Then '斜体
                ' £text£ draws Japanese italic text. Let n = LenB − Length be the number of
                ' full-width characters: those advance 32 px and the rest 14 px, and sutu adds n
                ' plus half the half-width count. Example "ab角": n = 1, so sp += 32 + 2×14 = 60
                ' and sutu += 1 + 1 = 2.
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("£")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g.DrawString(zi, fnti, Brushes.Black, xx + sp + 3, yy)
                If zi.Length = LenB(zi) Then
                    sp += zi.Length * 14
                    sutu += zi.Length
                Else
                    sp += (LenB(zi) - zi.Length) * 32 + (zi.Length - (LenB(zi) - zi.Length)) * 14
                    sutu += LenB(zi) - zi.Length + (zi.Length - (LenB(zi) - zi.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then '＋−
                ' Plus-minus sign made from a + and a − drawn 10 px apart at the same x.
                g.DrawString("+", fnt, Brushes.Black, xx + sp + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + sp + 3, yy + 8)
                sp += 17
                sutu += 1
            ElseIf Strings.Left(st, 1) = "^" Then '２につける
                g.DrawString("2", fntt, Brushes.Black, xx + sp + 3, yy)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '2(上)
                g.DrawString("2", fntt, Brushes.Black, xx + sp + 3, yy - 12)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '3(上)
                g.DrawString("3", fntt, Brushes.Black, xx + sp + 3, yy - 12)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数
                ' Fraction #num/den#. The numerator is everything before /, the denominator
                ' everything from there to the next #, and st is padded after each cut. A
                ' numerator of "0" prints just 0, and a denominator of "1" prints the numerator
                ' inline. Otherwise the numerator row sits at yy − 12, the denominator at yy + 11
                ' and the bar at yy + 13.
                st = st.Remove(0, 1) + "  "
                kari1 = st.IndexOf("/")
                s1 = Strings.Left(st, kari1)
                st = st.Remove(0, kari1 + 1) + "                   　  "
                kari2 = st.IndexOf("#")
                s2 = Strings.Left(st, kari2)
                st = st.Remove(0, kari2) + "                    　 "
                sp += 2
                If s1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + sp, yy)
                    sp += 15
                    sutu += 1
                ElseIf s2 = "1" Then
                    g.DrawString(s1, fnt, Brushes.Black, xx + sp, yy)
                    sp += s1.Length * 15
                    sutu += s1.ToString.Length
                ElseIf s1.ToString.Length < s2.ToString.Length Then
                    Dim max As Integer = s2.ToString.Length - s1.ToString.Length
                    Dim huyou1, huyou2, huyou3, hhuyou As Integer
                    hhuyou = max * 7
                    xx1 = xx + sp + 5
                    huyou1 = 0
                    huyou2 = 0
                    huyou3 = 0
                    ij = 0
                    syou = 0
                    For j = 0 To s1.Length - 1
                        ' A √ in the numerator records where its overline starts (rootx) and how
                        ' many characters from the √ onward it covers (rootlen). huyou1 = 6 marks
                        ' that a root was seen and later widens the bar.
                        If s1.Substring(j, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xx1 + hhuyou, yy - 12)
                            huyou2 = xx1 + 15 + 5
                            xx1 += (15 + 2)
                            huyou1 = 6
                            ij = 2
                            rootx = xx1
                            rootlen = s1.Length - s1.IndexOf("√")
                        ElseIf s1.Substring(j, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, xx1 + hhuyou, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, xx1 + hhuyou, yy - 4)
                            xx1 += 14

                        ElseIf s1.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx1 + 4 + hhuyou, yy - 12)
                            xx1 += 10
                        Else
                            If s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z" Then
                                g.DrawString(s1.Substring(j, 1), fntcc, Brushes.Black, xx1 + hhuyou, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(s1.Substring(j, 1), fnt, Brushes.Black, xx1 + hhuyou, yy - 12)
                            End If
                            xx1 += 14
                        End If
                        If huyou1 = 6 Then
                            If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then syou = xx1 + 5 - 14
                        End If
                    Next
                    ' The overline runs from the root's start across rootlen characters at 15 px
                    ' each, minus 7 px, and is shifted by the same centring offset as the
                    ' numerator.
                    If s1.IndexOf("√") >= 0 Then g.DrawLine(pen1b, rootx + hhuyou, yy - 11, rootx + hhuyou + 15 * rootlen - 7, yy - 11)
                    For j = 0 To s2.Length - 1
                        If s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                            g.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12 + 2)
                        ElseIf s2.Substring(j, 1) = "ß" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 8)
                            sin = True
                            g.DrawLine(pen1b, xx + sp + 15 + 15 * (j + 1), 25 + yy - 9, xx + sp + 15 + 15 * (j + 1) + 10, 25 + yy - 9)

                        ElseIf s2.Substring(j, 1) = "á" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 8)
                            sin = True
                            g.DrawLine(pen1b, xx + sp + 15 + 15 * (j + 1), 25 + yy - 9, xx + sp + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                        Else
                            If sin = False Then
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12)
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12)
                            Else
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Bar length is 13 px per denominator character plus 5. A two-character
                    ' denominator gives hensuu = 31, a bar from sp+5 to sp+44 and an advance of 43
                    ' px.
                    hensuu = s2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + sp + 5, 25 + yy - 12, xx + sp + hensuu + 13, 25 + yy - 12)
                    sp += hensuu + 7 + 5
                    sutu += s2.ToString.Length + 1
                Else
                    ' Numerator at least as long. The denominator is centred instead, shifted 7 px
                    ' per missing character plus ij (2 px) when the numerator holds a root.
                    Dim max As Integer = s1.ToString.Length - s2.ToString.Length
                    Dim huyou1, huyou2, huyou3, hhuyou As Integer
                    hhuyou = max * 7
                    xx1 = xx + sp + 5
                    huyou1 = 0
                    huyou2 = 0
                    huyou3 = 0
                    ij = 0
                    syou = 0
                    For j = 0 To s1.Length - 1
                        If s1.Substring(j, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xx1, yy - 12)
                            huyou2 = xx1 + 15 + 5
                            xx1 += (15 + 2)
                            huyou1 = 6
                            ij = 2
                        ElseIf s1.Substring(j, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, xx1, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, xx1, yy - 4)
                            xx1 += 14
                        ElseIf s1.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx1 + 4, yy - 12)
                            xx1 += 10
                        Else
                            If s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z" Then
                                g.DrawString(s1.Substring(j, 1), fntcc, Brushes.Black, xx1, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(s1.Substring(j, 1), fnt, Brushes.Black, xx1, yy - 12)
                            End If
                            xx1 += 14
                        End If
                        If huyou1 = 6 Then
                            If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then syou = xx1 + 5 - 14
                        End If
                    Next
                    ' The root overline runs from just after the √ (huyou2) to the end of the
                    ' numerator (huyou3), or only up to a + or − that follows the root (syou).
                    ' Example: a numerator √3+1 starting at X gives huyou2 = X+20, syou = X+36 and
                    ' huyou3 = X+64, so only the 3 is covered.
                    If huyou1 = 6 Then
                        huyou3 = xx1 + 5
                        If huyou3 > syou And syou > 0 Then
                            g.DrawLine(pen1b, huyou2, yy - 11, syou, yy - 11)
                        Else
                            g.DrawLine(pen1b, huyou2, yy - 11, huyou3, yy - 11)
                        End If
                    End If
                    For j = 0 To s2.Length - 1
                        If s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                            g.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(j, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 12 + 2)
                        ElseIf s2.Substring(j, 1) = "ß" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 8)
                            sin = True
                            g.DrawLine(pen1b, xx + sp + 15 + hhuyou + ij + 15 * (j + 1), 25 + yy - 9, xx + sp + 15 + hhuyou + ij + 15 * (j + 1) + 10, 25 + yy - 9)

                        ElseIf s2.Substring(j, 1) = "á" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 8)
                            sin = True
                            g.DrawLine(pen1b, xx + sp + 15 + hhuyou + ij + 15 * (j + 1), 25 + yy - 9, xx + sp + 15 + hhuyou + ij + 15 * (j + 1) + 25, 25 + yy - 9)
                        Else
                            If sin = False Then
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 12)
                            Else
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Bar length is 14 px per numerator character plus 5, widened by huyou1 when a
                    ' root is present. Example #1/2#: hensuu = 19, the bar runs from sp+5 to
                    ' sp+26, sp advances 26 px and sutu grows by 2.
                    hensuu = (s1.ToString.Length) * 14 + 5
                    g.DrawLine(pen1b, xx + sp + 5, 25 + yy - 12, xx + sp + hensuu + 7 + huyou1, 25 + yy - 12)
                    sp += hensuu + 7 + 5 + huyou1 - 5
                    sutu += s1.ToString.Length + 1
                End If
            Else
                ' Any other character. Half-width ones (one Shift_JIS byte) take 14 px and one
                ' unit; full-width ones take 28 px and two units, except ° at 12 px.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + sp, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    sp += 14
                    sutu += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        sp += 12
                    Else
                        sp += 28
                    End If
                    sutu += 2
                End If
            End If
            ' Wrap test: with su = 20, as the monN routines pass, a line breaks at 40 units or
            ' beyond 540 px. If the next character is a full- or half-width period or comma, it is
            ' drawn at the end of this line and removed. A space is appended so the string keeps
            ' enough characters for the remaining passes.
            If sutu >= (su * 2) Or sp > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + sp, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                syou = sp
                sutu = 0
                yy += kankaku
                sp = 0
            End If
            ' Drops the token just handled. Multi-character constructs have already cut their
            ' body, so only their closing delimiter is left here.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch buffer is released; g and img stay alive for later calls.
        bufg.Dispose()
        buf.Dispose()
    End Sub
    ''' <summary>
    ''' Same tokenizer and wrapping as gyou2, but it draws onto the answer image img3 through g3. It
    ''' has no Þ/Ý switches, £ italic construct or ß/á denominator roots, so those characters fall
    ''' through to the plain-character branch. A numerator root gets the huyou2/syou overline in
    ''' both fraction branches.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim sp As Integer
        Dim kankaku As Integer = 40
        Dim hensuu As Integer
        Dim sutu, xx1, huyou1, huyou2, huyou3, hhuyou, syou, ij As Integer
        Dim buf As Bitmap = New Bitmap(50, 100)
        Dim bufg As Graphics = Graphics.FromImage(buf)
        Dim zi, s1, s2 As String
        Dim kari As Integer
        yy = 12 + yy
        sp = 0 'constant 長さ（半角単位
        sutu = 0  '文字数から
        Dim kari1, kari2 As Integer
        ' The pass count is fixed at the starting length, as in gyou2; the longer space padding in
        ' the fraction branch keeps enough characters for it.
        For i1 As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, i1) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + sp, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    sp += 22
                Else
                    sp += 15
                End If
                sutu += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + sp + 3, yy)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fntt, Brushes.Black, xx + sp + 3, yy)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(buf, xx + sp + 5, yy - 12, 50, 200)
                sp += 11
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(buf, xx + sp + 3, yy - 12, 50, 200)
                sp += 14 - 5 + 3
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(buf, xx + sp + 5, yy - 12, 50, 200)
                sp += 11
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                bufg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bufg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(buf, xx + sp + 3, yy - 12, 50, 200)
                sp += 14 - 5 + 3
                sutu += 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ルート
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("&")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g3.DrawString("√", fnt, Brushes.Black, xx + sp + 3, yy)
                g3.DrawString(zi, fnt, Brushes.Black, xx + sp + 3 + 19, yy)
                sp += zi.Length * 16 + 24
                sutu += zi.Length + 1
                g3.DrawLine(pen1b, xx + sp - zi.Length * 16, yy + 1, xx + sp, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '数字の上に線を付ける
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("@")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g3.DrawString(zi, fnt, Brushes.Black, xx + sp + 3, yy)
                sp += zi.Length * 16
                sutu += zi.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '扇形の印
                st = st.Remove(0, 1) + "   "
                kari = st.IndexOf("¢")
                zi = Strings.Left(st, kari)
                s2 = ""
                For k = 1 To zi.Length + 2
                    s2 += " "
                Next
                st = st.Remove(0, kari) + s2
                g3.DrawString(zi, fnt, Brushes.Black, xx + sp + 3, yy)
                sp += zi.Length * 16
                sutu += zi.Length
                g3.DrawArc(pen1b, xx + sp - zi.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '＋−
                g3.DrawString("+", fnt, Brushes.Black, xx + sp + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + sp + 3, yy + 8)
                sp += 17
                sutu += 1
            ElseIf Strings.Left(st, 1) = "^" Then '２につける
                g3.DrawString("2", fntt, Brushes.Black, xx + sp + 3, yy)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '2(上)
                g3.DrawString("2", fntt, Brushes.Black, xx + sp + 3, yy - 12)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '3(上)
                g3.DrawString("3", fntt, Brushes.Black, xx + sp + 3, yy - 12)
                sp += 12
                sutu += 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数
                st = st.Remove(0, 1) + "  "
                kari1 = st.IndexOf("/")
                s1 = Strings.Left(st, kari1)
                st = st.Remove(0, kari1 + 1) + "                                       　  "
                kari2 = st.IndexOf("#")
                s2 = Strings.Left(st, kari2)
                st = st.Remove(0, kari2) + "                                    　 "
                sp += 2
                If s1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + sp, yy)
                    sp += 15
                    sutu += 1
                ElseIf s2 = "1" Then
                    g3.DrawString(s1, fnt, Brushes.Black, xx + sp, yy)
                    sp += s1.Length * 15
                    sutu += s1.ToString.Length
                ElseIf s1.ToString.Length < s2.ToString.Length Then
                    Dim max As Integer = s2.ToString.Length - s1.ToString.Length
                    hhuyou = max * 7
                    xx1 = xx + sp + 5
                    huyou1 = 0
                    huyou2 = 0
                    huyou3 = 0
                    ij = 0
                    syou = 0
                    For j = 0 To s1.Length - 1
                        If s1.Substring(j, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xx1 + hhuyou, yy - 12)
                            huyou2 = xx1 + 15 + 5
                            xx1 += (15 + 2)
                            huyou1 = 6
                            ij = 2
                        ElseIf s1.Substring(j, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx1 + hhuyou, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, xx1 + hhuyou, yy - 4)
                            xx1 += 14
                        ElseIf s1.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx1 + 4 + hhuyou, yy + 2 - 12)
                            xx1 += 10
                        Else
                            If s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z" Then
                                g3.DrawString(s1.Substring(j, 1), fntcc, Brushes.Black, xx1 + hhuyou, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(s1.Substring(j, 1), fnt, Brushes.Black, xx1 + hhuyou, yy - 12)
                            End If
                            xx1 += 14
                        End If
                        If huyou1 = 6 Then
                            If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then syou = xx1 + 5 - 14
                        End If
                    Next
                    If huyou1 = 6 Then
                        huyou3 = xx1 + 5
                        If huyou3 > syou And syou > 0 Then
                            ' Here the numerator is drawn shifted by hhuyou, so the overline is
                            ' shifted by the same amount to stay over it.
                            g3.DrawLine(pen1b, huyou2 + hhuyou, yy - 11, syou + hhuyou, yy - 11)
                        Else
                            g3.DrawLine(pen1b, huyou2 + hhuyou, yy - 11, huyou3 + hhuyou, yy - 11)
                        End If
                    End If
                    For j = 0 To s2.Length - 1
                        If s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                            g3.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + 15 * j, 23 + yy - 12)
                        End If
                    Next
                    hensuu = s2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + sp + 5, 25 + yy - 12, xx + sp + hensuu + 13, 25 + yy - 12)
                    sp += hensuu + 7 + 5
                    sutu += s2.ToString.Length + 1
                Else
                    Dim max As Integer = s1.ToString.Length - s2.ToString.Length
                    hhuyou = max * 7
                    xx1 = xx + sp + 5
                    huyou1 = 0
                    huyou2 = 0
                    huyou3 = 0
                    ij = 0
                    syou = 0
                    For j = 0 To s1.Length - 1
                        If s1.Substring(j, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xx1, yy - 12)
                            huyou2 = xx1 + 15 + 5
                            xx1 += (15 + 2)
                            huyou1 = 6
                            ij = 2
                        ElseIf s1.Substring(j, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx1, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, xx1, yy - 4)
                            xx1 += 14
                        ElseIf s1.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx1 + 4, yy - 12)
                            xx1 += 10
                        Else
                            If s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z" Then
                                g3.DrawString(s1.Substring(j, 1), fntcc, Brushes.Black, xx1, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(s1.Substring(j, 1), fnt, Brushes.Black, xx1, yy - 12)
                            End If
                            xx1 += 14
                        End If
                        If huyou1 = 6 Then
                            If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then syou = xx1 + 5 - 14
                        End If
                    Next
                    If huyou1 = 6 Then
                        huyou3 = xx1 + 5
                        If huyou3 > syou And syou > 0 Then
                            g3.DrawLine(pen1b, huyou2, yy - 11, syou, yy - 11)
                        Else
                            g3.DrawLine(pen1b, huyou2, yy - 11, huyou3, yy - 11)
                        End If
                    End If
                    For j = 0 To s2.Length - 1 ' 斜体にする 1/2 b3
                        If s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                            g3.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 12 - 5 + 2)
                        ElseIf s2.Substring(j, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, xx + sp + 5 + hhuyou + ij + 15 * j, 23 + yy - 12)
                        End If
                    Next
                    hensuu = (s1.ToString.Length) * 14 + 5
                    g3.DrawLine(pen1b, xx + sp + 5, 25 + yy - 12, xx + sp + hensuu + 7 + huyou1, 25 + yy - 12)
                    sp += hensuu + 7 + 5 + huyou1 - 5

                    sutu += s1.ToString.Length + 1
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + sp, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    sp += 14
                    sutu += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        sp += 12
                    Else
                        sp += 28
                    End If
                    sutu += 2
                End If
            End If
            ' Same wrap rule as gyou2. Button7 passes su = 18, so an answer line breaks at 36
            ' units or beyond 486 px.
            If sutu >= (su * 2) Or sp > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + sp, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                syou = sp
                sutu = 0
                yy += kankaku
                sp = 0
            End If
            st = st.Remove(0, 1)
        Next
        bufg.Dispose()
        buf.Dispose()
    End Sub

    ''' <summary>
    ''' Measures, and optionally marks on pg, the angle at vertex (x2, y2) between the rays to (x1,
    ''' y1) and (x3, y3). Directions come from Atan2 in screen coordinates with y pointing down, so
    ''' they grow clockwise, as DrawArc expects. ka draws the two rays and kei enables arcs and
    ''' labels. sen picks the arc style, siti the arc radius, hiti the label distance along the
    ''' bisector, and hyouji the label kind, with st as its text.
    ''' </summary>
    Public Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim kakukekka(4) As Single
        Dim kaku, kaku2 As Single
        Dim hajime, owari, haba As Single
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        kaku2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' Keeps the swept angle at most 180° by moving kaku 360 toward kaku2 when the directions
        ' differ by more than 180. Example kaku = 170, kaku2 = −170: the gap is 340, so kaku
        ' becomes −190, giving a start of −190, a sweep of 20 and a size of 20°.
        If Math.Abs(kaku2 - kaku) > 180 Then
            If kaku + 360 < 360 Then
                kaku = 360 + kaku
            Else
                kaku = -360 + kaku
            End If
        End If
        ' DrawArc needs a start angle and a positive sweep, so the smaller direction becomes
        ' hajime and the difference becomes haba.
        If kaku > kaku2 Then
            owari = kaku
            hajime = kaku2
            haba = kaku - kaku2
        Else
            owari = kaku2
            hajime = kaku
            haba = kaku2 - kaku
        End If
        Dim huyoustring As String
        Dim sen1, sen2 As Pen
        sen1 = pen1b
        sen2 = pen1b
        If kei = True Then
            ' sen 1 to 4 give a single arc with a pen of that width. sen 5 to 7 give a double arc,
            ' with sen2 drawn 3 px further out. sen 0, or any other value, draws no arc in the
            ' cases below.
            Select Case sen
                Case 1
                    sen1 = pen1b
                Case 2
                    sen1 = pen2b
                Case 3
                    sen1 = pen3b
                Case 4
                    sen1 = pen4b
                Case 5
                    sen1 = pen1b
                    sen2 = pen1b
                Case 6
                    sen1 = pen2b
                    sen2 = pen2b
                Case 7
                    sen1 = pen1b
                    sen2 = pen3b
            End Select
            huyoustring = st
            Dim ten1x, ten1y, ten2x, ten2y, ten3x, ten3y, ten4x, ten4y As Integer
            ' hyouji below 0 marks nothing, 0 draws only the arc, 1 labels the measured degrees, 2
            ' writes st in italics, 3 labels st with a degree sign and 4 writes st in the larger
            ' upright font.
            Select Case hyouji
                Case Is < 0
                    '何も表示しない
                Case 0
                    Select Case sen
                        Case 0
                            '線を書かない　呼ぶときに0
                        Case 1 To 4
                            pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                        Case 5 To 7
                            pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                            pg.DrawArc(sen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hajime, haba)
                    End Select
                Case 1 '度
                    huyoustring = Math.Round(Math.Abs(kaku2 - kaku)).ToString
                    ' A rounded 90 gets a right-angle mark instead of an arc and label. A point at
                    ' radius siti on each ray is joined to a point at about siti×√2 on the
                    ' bisector (hajime + 45).
                    If huyoustring = "90" Then
                        ten1x = x2 + siti * Math.Cos(hajime / 180 * Math.PI)
                        ten1y = y2 + siti * Math.Sin(hajime / 180 * Math.PI)
                        ten2x = x2 + siti * 1.42 * Math.Cos((hajime + 45) / 180 * Math.PI)
                        ten2y = y2 + siti * 1.42 * Math.Sin((hajime + 45) / 180 * Math.PI)
                        ten3x = x2 + siti * Math.Cos(owari / 180 * Math.PI)
                        ten3y = y2 + siti * Math.Sin(owari / 180 * Math.PI)
                        pg.DrawLine(pen2b, ten1x, ten1y, ten2x, ten2y)
                        pg.DrawLine(pen2b, ten3x, ten3y, ten2x, ten2y)
                    Else

                        ' The label sits hiti px from the vertex along the bisector and is shifted
                        ' left about 7.5 px per character to centre it. A negative hiti, which the
                        ' generators pass for narrow angles, puts it on the far side of the
                        ' vertex.
                        ten1x = x2 + hiti * Math.Cos((hajime + owari) / 2 / 180 * Math.PI)
                        ten1y = y2 + hiti * Math.Sin((hajime + owari) / 2 / 180 * Math.PI)
                        pg.DrawString(huyoustring + "°", fnt1, Brushes.Black, ten1x - huyoustring.Length / 2 * 15, ten1y - 15)
                        Select Case sen
                            Case 0
                                '線を書かない　呼ぶときに0
                            Case 1 To 4
                                pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                            Case 5 To 7
                                pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                                pg.DrawArc(sen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hajime, haba)
                        End Select
                    End If
                ' Writes st in the italic serif font, 5 px further left and 20 px above the
                ' bisector point, then draws the arc.
                Case 2 'x（斜体)
                    ten1x = x2 + hiti * Math.Cos((hajime + owari) / 2 / 180 * Math.PI)
                    ten1y = y2 + hiti * Math.Sin((hajime + owari) / 2 / 180 * Math.PI)
                    pg.DrawString(huyoustring, fntcc, Brushes.Black, ten1x - huyoustring.Length / 2 * 15 - 5, ten1y - 20)
                    Select Case sen
                        Case 0
                            '線を書かない　呼ぶときに0
                        Case 1 To 4
                            pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                        Case 5 To 7
                            pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                            pg.DrawArc(sen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hajime, haba)
                    End Select

                Case 3
                    ' Like case 1, except the text comes from st and the right-angle mark appears
                    ' when st is exactly "90".
                    huyoustring = st
                    If huyoustring = "90" Then
                        ten1x = x2 + siti * Math.Cos(hajime / 180 * Math.PI)
                        ten1y = y2 + siti * Math.Sin(hajime / 180 * Math.PI)
                        ten2x = x2 + siti * 1.42 * Math.Cos((hajime + 45) / 180 * Math.PI)
                        ten2y = y2 + siti * 1.42 * Math.Sin((hajime + 45) / 180 * Math.PI)
                        ten3x = x2 + siti * Math.Cos(owari / 180 * Math.PI)
                        ten3y = y2 + siti * Math.Sin(owari / 180 * Math.PI)
                        pg.DrawLine(pen2b, ten1x, ten1y, ten2x, ten2y)
                        pg.DrawLine(pen2b, ten3x, ten3y, ten2x, ten2y)
                    Else
                        ten1x = x2 + hiti * Math.Cos((hajime + owari) / 2 / 180 * Math.PI)
                        ten1y = y2 + hiti * Math.Sin((hajime + owari) / 2 / 180 * Math.PI)
                        pg.DrawString(huyoustring + "°", fnt1, Brushes.Black, ten1x - huyoustring.Length / 2 * 15, ten1y - 15)
                        Select Case sen
                            Case 0
                                '線を書かない　呼ぶときに0
                            Case 1 To 4
                                pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                            Case 5 To 7
                                pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                                pg.DrawArc(sen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hajime, haba)
                        End Select
                    End If
                ' Writes st in the upright 26 pt font without a degree sign. The text's top sits
                ' at the bisector point instead of 15 px above it.
                Case 4
                    huyoustring = st
                    ten1x = x2 + hiti * Math.Cos((hajime + owari) / 2 / 180 * Math.PI)
                    ten1y = y2 + hiti * Math.Sin((hajime + owari) / 2 / 180 * Math.PI)
                    pg.DrawString(huyoustring, fntc, Brushes.Black, ten1x - huyoustring.Length / 2 * 15 - 10, ten1y)
                    Select Case sen
                        Case 0
                            '線を書かない　呼ぶときに0
                        Case 1 To 4
                            pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                        Case 5 To 7
                            pg.DrawArc(sen1, x2 - siti, y2 - siti, siti * 2, siti * 2, hajime, haba)
                            pg.DrawArc(sen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, hajime, haba)
                    End Select
            End Select
        End If
        ' Slots are filled after the 360° adjustment, so slot 4 lies between 0 and 180; the
        ' generators use it as the angle's size in whole degrees.
        kakukekka(1) = kaku
        kakukekka(2) = kaku2
        kakukekka(3) = kaku2 - kaku
        kakukekka(4) = Math.Round(Math.Abs(kaku2 - kaku))
        Return kakukekka
    End Function
    ''' <summary>
    ''' Returns in slots 1 and 2 the crossing point of the line through (x1, y1), (x2, y2) and the
    ''' line through (x3, y3), (x4, y4). tx solves the two point-slope equations with their
    ''' denominators multiplied out. Example: (0,0)–(10,10) and (0,10)–(10,0) give keisan = 200 and
    ''' tx = 1000/200 = 5; the first line then gives ty = 5.
    ''' </summary>
    Public Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim koutenkekka(2) As Integer
        Dim tx, ty, keisan As Integer
        ' keisan is zero for parallel lines. The division then yields an infinite or NaN value,
        ' and storing that back into an Integer throws, so the two lines must cross.
        keisan = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        tx = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        tx /= keisan
        If x1 <> x2 Then
            ty = CInt((y2 - y1) * (tx - x1) / (x2 - x1) + y1)
        Else
            ' A vertical first line has no slope, so ty comes from the second line, which
            ' therefore must not be vertical too.
            ty = CInt((y4 - y3) * (tx - x3) / (x4 - x3) + y3)
        End If
        koutenkekka(1) = tx
        koutenkekka(2) = ty
        Return koutenkekka
    End Function
    ''' <summary>
    ''' Returns the point dd px beyond (x2, y2) on the line from (x1, y1) through (x2, y2). Because
    ''' cos(180 − a) = −cos a and sin(180 − a) = sin a, the step runs opposite to the direction
    ''' toward (x1, y1). Example (0,0), (10,0), dd = 50: a = 180, giving (60, 0).
    ''' </summary>
    Public Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()
        Dim enx1, eny1 As Integer
        Dim kaku As Single
        Dim entenn(2) As Integer
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        enx1 = x2 + dd * Math.Cos((180 - kaku) / 180 * Math.PI)
        eny1 = y2 - dd * Math.Sin((180 - kaku) / 180 * Math.PI)
        entenn(1) = enx1
        entenn(2) = eny1
        Return entenn

    End Function

    ''' <summary>
    ''' Draws an equal-arc mark. Two 16 px strokes, 6 px apart, are placed across the circle of
    ''' centre (cx, cy) and radius rr at angle 0, then turned by Tenkaiten to the mid-angle (an1 +
    ''' an2)/2. Example: an1 = 300 and an2 = 330 put the mark at 315°.
    ''' </summary>
    Public Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim whx(4), why(4), whx2(4), why2(4) As Integer
        Dim tenkai(2) As Integer
        whx(1) = cx + rr - 8
        whx(2) = cx + rr + 8
        whx(3) = cx + rr - 8
        whx(4) = cx + rr + 8
        why(1) = cy - 3
        why(2) = cy - 3
        why(3) = cy + 3
        why(4) = cy + 3
        For i As Integer = 1 To 4
            tenkai = Tenkaiten(cx, cy, whx(i), why(i), (an1 + an2) / 2)
            whx2(i) = tenkai(1)
            why2(i) = tenkai(2)
        Next
        pg.DrawLine(pen2b, whx2(1), why2(1), whx2(2), why2(2))
        pg.DrawLine(pen2b, whx2(3), why2(3), whx2(4), why2(4))
    End Sub
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix; since
    ''' screen y points down, a positive an turns clockwise on screen. Example: centre (0,0), point
    ''' (10,0) and an = 90 give (0,10), directly below the centre.
    ''' </summary>
    Public Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Dim angle As Single
        Dim xnorm, ynorm, xrot, yrot As Integer
        Dim tenkaiend(2) As Integer
        angle = an / 180 * Math.PI
        xnorm = xx - cx
        ynorm = yy - cy
        xrot = CInt(cx + xnorm * Math.Cos(angle) - ynorm * Math.Sin(angle))
        yrot = CInt(cy + xnorm * Math.Sin(angle) + ynorm * Math.Cos(angle))
        tenkaiend(1) = xrot
        tenkaiend(2) = yrot
        Return tenkaiend
    End Function

    ''' <summary>
    ''' Prepares for a new figure. It clears slots 1 to 4 of monst, mkota and itist, whitens and
    ''' reattaches the answer image, and whitens pic; slots 5 and 6 keep their previous contents.
    ''' </summary>
    Sub syoki()
        For i As Integer = 1 To 4
            monst(i) = ""
            mkota(i) = ""
            itist(i) = 0
        Next


        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub
    ''' <summary>
    ''' Six points on a circle of radius 200 about (300, 325) fall in separate angle bands: 50–79,
    ''' 110–139, 170–199, 230–259, 290–309 and 340–369°. The inscribed angles at points 2, 4 and 6
    ''' stand on the arcs 1–3, 3–5 and 5–1 that do not contain them. Those arcs cover the circle
    ''' twice, so the angles sum to 360 and x = 360 − w1 − w2. Example with points every 60°: w1 =
    ''' w2 = 120, so x = 120.
    ''' </summary>
    Public Sub Monq11()
        syoki()
        monnum = 1
        Dim keep As String
        Dim i, x0, y0, r As Integer
        Dim ten(6), ten2(6), tenk(6) As Integer
        Dim w1(4), w2(4) As Single
        Dim ti As Integer
        x0 = 300
        y0 = 325
        r = 200
        tenk(1) = rnd.Next(50, 80)
        tenk(2) = rnd.Next(110, 140)
        tenk(3) = rnd.Next(170, 200)
        tenk(4) = rnd.Next(230, 260)
        tenk(5) = rnd.Next(290, 310)
        tenk(6) = rnd.Next(340, 370)
        For i = 1 To 6
            ' Point coordinates are rounded to whole pixels, so the measured angles can differ
            ' slightly from the band angles; the answer is built from the measured, rounded
            ' values.
            ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
            ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r, y0 - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, y0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, y0 + 5)
        ' The two given angles are drawn with their rays and labelled with their measured degrees;
        ' the third gets a 2 px arc and the italic label x, 40 px out.
        w1 = Kakudo(ten(1), ten2(1), ten(2), ten2(2), ten(3), ten2(3), 4, 25, 1, "x", 50, True, True)
        w2 = Kakudo(ten(3), ten2(3), ten(4), ten2(4), ten(5), ten2(5), 4, 25, 1, "x", 50, True, True)
        Kakudo(ten(5), ten2(5), ten(6), ten2(6), ten(1), ten2(1), 2, 25, 2, "x", 40, True, True)

        ' ti is Integer, so the Single result is rounded when stored.
        ti = 360 - w1(4) - w2(4)
        mkota(1) = ti.ToString + "°"

        keep = "　下図の∠xの大きさを求めなさい。"
        monst(1) = keep

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Points 1 and 2 end a horizontal diameter. Point 3 lies 20 to 49° short of 360, and point 4
    ''' mirrors 360 about point 3, making arcs 4–3 and 3–1 equal. With tenk3 = 330: tenk4 = 300, the
    ''' inscribed angle at 2 is 15, and the central angle 1-O-4 is 4×15 = 60. The angle x between
    ''' chord 2–3 and radius O–4 is 180 − 120 − 15 = 45, which is 3×15.
    ''' </summary>
    Public Sub Monq12()
        syoki()
        monnum = 2
        Dim keep As String
        Dim i, x0, y0, r As Integer
        Dim ten(4), ten2(4), tenk(4) As Integer
        Dim e(2) As Integer
        Dim ti, angl As Integer
        Dim w1(4), w2(4) As Single
        x0 = 300
        y0 = 325
        r = 200
        tenk(1) = 0
        tenk(2) = 180
        tenk(3) = 360 - rnd.Next(20, 50)
        tenk(4) = tenk(3) - (360 - tenk(3))
        For i = 1 To 4
            ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
            ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r, y0 - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, y0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, y0 + 5)
        ' The first call only measures and draws nothing. The redraw puts the label at −25 px,
        ' behind the vertex, when the angle is 30° or less.
        w1 = Kakudo(ten(1), ten2(1), ten(2), ten2(2), ten(3), ten2(3), 2, 25, 1, "x", 50, False, False)
        If w1(4) > 30 Then
            Kakudo(ten(1), ten2(1), ten(2), ten2(2), ten(3), ten2(3), 2, 25, 1, "x", 50, True, False)
        Else
            Kakudo(ten(1), ten2(1), ten(2), ten2(2), ten(3), ten2(3), 2, 25, 1, "x", -25, True, False)
        End If
        pg.DrawLine(pen2b, ten(2), ten2(2), ten(4), ten2(4))
        pg.DrawLine(pen2b, x0, y0, ten(4), ten2(4))
        angl = w1(4) * 4
        Kakudo(ten(1), ten2(1), x0, y0, ten(4), ten2(4), 6, 25, 3, angl.ToString, 50, True, True)
        ' e is where radius O–4 meets chord 2–3. x is marked there between points 3 and 4 with ka
        ' false, because both lines are already drawn.
        e = Kouten(x0, y0, ten(4), ten2(4), ten(2), ten2(2), ten(3), ten2(3))
        Kakudo(ten(3), ten2(3), e(1), e(2), ten(4), ten2(4), 6, 25, 2, "x", 50, False, True)
        KoEkigo(x0, y0, r, tenk(4), tenk(3))
        KoEkigo(x0, y0, r, tenk(3), 360)
        ti = w1(4) * 3
        keep = "　弧の長さが等しいとき，∠xの大きさを求めなさい。"
        mkota(1) = ti.ToString + "°"

        monst(1) = keep

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Points run 2, 1, 3 with arcs 2–1 and 1–3 equal. Point 4 is 40 to 59° past point 3, and point
    ''' 5 repeats the 1–3 arc past point 4, which makes chord 3–4 parallel to chord 1–5. Both chords
    ''' are extended 50 px at each end and labelled l and m.
    ''' </summary>
    Public Sub Monq13()
        syoki()
        monnum = 3
        Dim keep As String
        Dim i, x0, y0, r As Integer
        Dim ten(9), ten2(9), tenk(5) As Integer
        Dim e(2) As Integer
        Dim ti, ti2 As Integer
        Dim w1(4), w2(4), w3(4) As Single
        x0 = 300
        y0 = 325
        r = 200
        tenk(1) = rnd.Next(160, 200)
        tenk(2) = tenk(1) - rnd.Next(60, 80)
        tenk(3) = tenk(1) + tenk(1) - tenk(2)
        tenk(4) = tenk(3) + rnd.Next(40, 60)
        tenk(5) = tenk(4) + tenk(3) - tenk(1)

        For i = 1 To 5
            ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
            ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r, y0 - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, y0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, y0 - 45)
        Kakudo(ten(1), ten2(1), ten(5), ten2(5), ten(3), ten2(3), 2, 25, 1, "x", 50, True, False)
        ' w1 is the inscribed angle at point 2 on arc 1–3 and is labelled. w2, measured only, is
        ' the inscribed angle at point 3 on arc 2–5; its double, ti, labels the central angle
        ' 2-O-5.
        w1 = Kakudo(ten(1), ten2(1), ten(2), ten2(2), ten(3), ten2(3), 2, 25, 1, "x", 50, True, True)
        Kakudo(ten(1), ten2(1), ten(4), ten2(4), ten(3), ten2(3), 2, 25, 1, "x", 50, True, False)
        w2 = Kakudo(ten(2), ten2(2), ten(3), ten2(3), ten(5), ten2(5), 2, 25, 1, "x", 50, False, False)

        ti = w2(4) * 2
        Kakudo(ten(2), ten2(2), x0, y0, ten(5), ten2(5), 4, 25, 3, ti.ToString, 50, True, True)
        pg.DrawLine(pen2b, ten(1), ten2(1), ten(3), ten2(3))
        KoEkigo(x0, y0, r, tenk(2), tenk(1))
        KoEkigo(x0, y0, r, tenk(1), tenk(3))
        e = Entyou(ten(3), ten2(3), ten(4), ten2(4), 50)
        ten(6) = e(1)
        ten2(6) = e(2)
        e = Entyou(ten(4), ten2(4), ten(3), ten2(3), 50)
        ten(7) = e(1)
        ten2(7) = e(2)
        pg.DrawString("l", fntcc, Brushes.Black, ten(6) + 5, ten2(6) - 20)
        pg.DrawLine(pen2b, ten(4), ten2(4), ten(6), ten2(6))
        pg.DrawLine(pen2b, ten(3), ten2(3), ten(7), ten2(7))
        e = Entyou(ten(1), ten2(1), ten(5), ten2(5), 50)
        ten(8) = e(1)
        ten2(8) = e(2)
        e = Entyou(ten(5), ten2(5), ten(1), ten2(1), 50)
        ten(9) = e(1)
        ten2(9) = e(2)
        pg.DrawString("m", fntcc, Brushes.Black, ten(8) + 5, ten2(8) - 20)
        pg.DrawLine(pen2b, ten(5), ten2(5), ten(8), ten2(8))
        pg.DrawLine(pen2b, ten(1), ten2(1), ten(9), ten2(9))
        ' e is the crossing of chords 1–4 and 2–3, and x is the angle there between the rays to
        ' points 1 and 2; the answer is 180 − 2×w1 − w2. Example tenk = 180, 110, 250, 300, 370:
        ' w1 = 35, w2 = 50, x = 60.
        e = Kouten(ten(1), ten2(1), ten(4), ten2(4), ten(2), ten2(2), ten(3), ten2(3))
        Kakudo(ten(1), ten2(1), e(1), e(2), ten(2), ten2(2), 6, 25, 2, "x", 45, True, True)
        ti2 = 180 - 2 * w1(4) - w2(4)
        keep = "　l//mで弧の長さが等しいとき，∠xの大きさを求めなさい。"
        mkota(1) = ti2.ToString + "°"
        monst(1) = keep

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Points 1 and 2 form a diameter, point 3 is 40 to 69° past point 2, point 4 mirrors 3 across
    ''' that diameter and point 5 is opposite point 3. The loop retries until the inscribed angle w1
    ''' at point 3 on arc 4–5 is even, so ti = 90 − w1 and the answer 45 − w1/2 are whole. Example
    ''' tenk3 = 240: tenk4 = 120, tenk5 = 60, w1 = 30, central angle 60, x = 30.
    ''' </summary>
    Public Sub Monq14()
        syoki()
        monnum = 4
        Dim keep As String
        Dim i, x0, y0, r As Integer
        Dim ten(6), ten2(6), tenk(6) As Integer
        Dim w1(4), w2(4) As Single
        Dim erand, ti, ti2 As Integer
        x0 = 300
        y0 = 325
        r = 200
        tenk(1) = 0
        tenk(2) = 180
        Do
            tenk(3) = 180 + rnd.Next(40, 70)
            tenk(4) = 180 - (tenk(3) - 180)
            tenk(5) = tenk(3) - 180
            For i = 1 To 5
                ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
                ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
            Next
            ' Both flags are false, so nothing is drawn inside the retry loop; only the measured
            ' size decides whether to retry.
            w1 = Kakudo(ten(4), ten2(4), ten(3), ten2(3), ten(5), ten2(5), 6, 25, 2, "x", 50, False, False)
            erand = w1(4)
        Loop While erand Mod 2 <> 0
        pg.DrawArc(pen2b, x0 - r, y0 - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, y0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, y0 - 45)
        ' For angles of 30° or less the label goes to −20 px, behind the vertex.
        If w1(4) > 30 Then
            Kakudo(ten(4), ten2(4), ten(3), ten2(3), ten(5), ten2(5), 2, 25, 1, "x", 50, True, True)
        Else
            Kakudo(ten(4), ten2(4), ten(3), ten2(3), ten(5), ten2(5), 2, 25, 1, "x", -20, True, True)
        End If
        Kakudo(ten(2), ten2(2), ten(1), ten2(1), ten(4), ten2(4), 6, 25, 2, "x", 50, True, True)
        pg.DrawLine(pen2b, ten(4), ten2(4), ten(5), ten2(5))
        ti = 90 - w1(4)
        ' The central angle 1-O-5 gets its label ti and arc, but ka is false, so no radii are
        ' drawn.
        Kakudo(ten(1), ten2(1), x0, y0, ten(5), ten2(5), 4, 25, 3, ti.ToString, 50, False, True)
        ti2 = 45 - w1(4) / 2
        keep = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ti2.ToString + "°"
        monst(1) = keep

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Point 1 lies at 20–49°, point 2 at 161–180° and point 3 at 250–289°; point 3 is redrawn
    ''' until the central angle w1 between points 1 and 3 is even. w2 is the angle at point 1
    ''' between the centre and point 2, and x is the angle at point 3 between the centre and point
    ''' 2, equal to w1/2 − w2. Example 30, 170, 270: w1 = 120, w2 = 20, x = 40.
    ''' </summary>
    Public Sub Monq15()
        syoki()
        monnum = 5
        Dim keep As String
        Dim i, x0, y0, r As Integer
        Dim ten(4), ten2(4), tenk(4) As Integer
        Dim e(2) As Integer
        Dim ti As Integer
        Dim w1(4), w2(4) As Single
        x0 = 300
        y0 = 325
        r = 200
        tenk(1) = rnd.Next(20, 50)
        tenk(2) = 180 - rnd.Next(0, 20)
        Do
            tenk(3) = rnd.Next(250, 290)

            For i = 1 To 3
                ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
                ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
            Next
            w1 = Kakudo(ten(1), ten2(1), x0, y0, ten(3), ten2(3), 2, 25, 1, "x", 50, False, False)
        Loop While w1(4) Mod 2 <> 0
        pg.DrawArc(pen2b, x0 - r, y0 - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, y0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 45, y0 - 20)
        Kakudo(ten(1), ten2(1), x0, y0, ten(3), ten2(3), 2, 25, 1, "x", 50, True, True)

        Kakudo(ten(1), ten2(1), ten(2), ten2(2), ten(3), ten2(3), 2, 25, 1, "x", 50, True, False)
        w2 = Kakudo(x0, y0, ten(1), ten2(1), ten(2), ten2(2), 2, 25, 1, "x", 50, False, False)
        ' A w2 of 30° or less gets a double arc (style 7) with its label at −20 px; larger values
        ' get a single 4 px arc of radius 30 with the label 60 px out.
        If w2(4) > 30 Then
            Kakudo(x0, y0, ten(1), ten2(1), ten(2), ten2(2), 4, 30, 1, "x", 60, False, True)
        Else
            Kakudo(x0, y0, ten(1), ten2(1), ten(2), ten2(2), 7, 30, 1, "x", -20, False, True)
        End If
        Kakudo(x0, y0, ten(3), ten2(3), ten(2), ten2(2), 6, 25, 2, "x", 40, False, True)
        ti = w1(4) / 2 - w2(4)
        keep = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ti.ToString + "°"

        monst(1) = keep

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Points 1 and 2 sit symmetrically at tenk1 and 180 − tenk1, with tenk1 between 5 and 44°. The
    ''' pair is redrawn until the measured central angle w1 between them is a multiple of 3, so ti =
    ''' 60 − 2×w1/3 and the stored answer 60 + w1/3 are whole. Example tenk1 = 30: w1 = 120, ti =
    ''' −20 and the answer is 100°.
    ''' </summary>
    Public Sub Monq16()
        syoki()
        monnum = 6
        Dim keep As String
        Dim i, x0, y0, r As Integer
        Dim ten(4), ten2(4), tenk(4) As Integer
        Dim w1(4), w2(4), w3(4) As Single
        Dim ti, ti2 As Integer
        x0 = 300
        y0 = 325
        r = 200
        Do
            tenk(1) = rnd.Next(5, 45)
            tenk(2) = 180 - tenk(1)
            For i = 1 To 2
                ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
                ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
            Next
            w1 = Kakudo(x0, y0, ten(1), ten2(1), ten(2), ten2(2), 2, 25, 1, "x", 50, False, False)
        Loop While w1(4) Mod 3 <> 0
        ti = 60 - w1(4) * 2 / 3
        pg.DrawArc(pen2b, x0 - r, y0 - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, y0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, y0 - 45)
        ' Points 3 and 4 are one and two steps of ti from point 1; with the example above, tenk3 =
        ' 10 and tenk4 = −10. They are also marked with dots.
        tenk(3) = tenk(1) + ti
        tenk(4) = tenk(3) + ti
        For i = 3 To 4
            ten(i) = x0 + r * Math.Cos(tenk(i) / 180 * Math.PI)
            ten2(i) = y0 + r * Math.Sin(tenk(i) / 180 * Math.PI)
            pg.FillEllipse(Brushes.Black, ten(i) - 4, ten2(i) - 4, 8, 8)
        Next

        If w1(4) > 30 Then
            Kakudo(x0, y0, ten(1), ten2(1), ten(2), ten2(2), 7, 40, 1, "x", 60, True, True)
        Else
            Kakudo(x0, y0, ten(1), ten2(1), ten(2), ten2(2), 7, 40, 1, "x", -20, True, True)
        End If
        Kakudo(x0, y0, ten(2), ten2(2), ten(4), ten2(4), 6, 45, 2, "x", 60, True, True)
        pg.DrawLine(pen2b, ten(4), ten2(4), ten(1), ten2(1))
        ' KoEkigo marks arcs 1–3, 3–4 and 4–2 at their mid-angles.
        KoEkigo(x0, y0, r, tenk(1), tenk(3))
        KoEkigo(x0, y0, r, tenk(3), tenk(4))
        KoEkigo(x0, y0, r, tenk(4), tenk(2))
        ti2 = 60 + w1(4) / 3
        keep = "　3つの弧の長さが等しいとき，∠xの大きさを求めなさい。"
        mkota(1) = ti2.ToString + "°"
        monst(1) = keep

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Builds a set of six problems from Monq11. For each slot sabun from 1 to 6 it regenerates
    ''' until the answer differs from those already stored. It then files text, answers and y
    ''' offsets at sabun + 0, 10, …, 50 and copies the figure into that slot's kotacan bitmap.
    ''' Finally the last problem generated is shown in PictureBox1 with its number and wrapped
    ''' question.
    ''' </summary>
    Sub mon1()
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim sabun As Integer
        Dim huyou, huyou2 As String
        Dim b1 As Boolean
        Dim su As Integer = 6
        ' Clearing answers 1 to 6 makes the duplicate check compare only against filled slots;
        ' every generated answer ends in °, so it never matches an empty one.
        For k = 1 To su
            monkotas(k) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        sabun = 0
        For syou = 1 To su
            sabun += 1
' GoTo BBK2 jumps back here for a fresh figure whenever the answer repeats. There is no retry
' limit, so the generator must be able to produce six distinct answers.
BBK2:
            huyou2 = ""
            huyou = ""
            b1 = False
            Monq11()
            huyou2 = mkota(1)


            ' Slots 1 to 5 are checked; when sabun is 6 these are exactly the five earlier
            ' answers.
            For j = 1 To su - 1
                If huyou2 = monkotas(j) Then b1 = True
            Next
            If b1 = True Then GoTo BBK2
            mondai(sabun) = monst(1)
            mondai(sabun + 10) = monst(2)
            mondai(sabun + 20) = monst(3)
            mondai(sabun + 30) = monst(4)
            monkotas(sabun) = huyou2
            monkotas(sabun + 10) = mkota(2)
            monkotas(sabun + 20) = mkota(3)
            monkotas(sabun + 30) = mkota(4)
            moniti(sabun) = itist(1)
            moniti(sabun + 10) = itist(2)
            moniti(sabun + 20) = itist(3)
            moniti(sabun + 30) = itist(4)
            mondai(sabun + 40) = monst(5)
            mondai(sabun + 50) = monst(6)
            monkotas(sabun + 40) = mkota(5)
            monkotas(sabun + 50) = mkota(6)
            moniti(sabun + 40) = itist(5)
            moniti(sabun + 50) = itist(6)
            ' gc1 to gc6 draw on kotacan1 to kotacan6; gc3 here is kotacan3's Graphics, not the
            ' answer image's g3.
            Select Case sabun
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
        ' pic and monst(1) still hold the sixth problem, so PictureBox1 shows it. Its question
        ' text is wrapped at 20 full-width characters starting at x = 20.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same six-problem build as mon1, driven by Monq12, with the displayed problem labelled ２.
    ''' </summary>
    Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim sabun As Integer
        Dim huyou, huyou2 As String
        Dim b1 As Boolean
        Dim su As Integer = 6
        For k = 1 To su
            monkotas(k) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        sabun = 0
        For syou = 1 To su
            sabun += 1
BBK2:
            huyou2 = ""
            huyou = ""
            b1 = False
            Monq12()
            huyou2 = mkota(1)


            For j = 1 To su - 1
                If huyou2 = monkotas(j) Then b1 = True
            Next
            If b1 = True Then GoTo BBK2
            mondai(sabun) = monst(1)
            mondai(sabun + 10) = monst(2)
            mondai(sabun + 20) = monst(3)
            mondai(sabun + 30) = monst(4)
            monkotas(sabun) = huyou2
            monkotas(sabun + 10) = mkota(2)
            monkotas(sabun + 20) = mkota(3)
            monkotas(sabun + 30) = mkota(4)
            moniti(sabun) = itist(1)
            moniti(sabun + 10) = itist(2)
            moniti(sabun + 20) = itist(3)
            moniti(sabun + 30) = itist(4)
            mondai(sabun + 40) = monst(5)
            mondai(sabun + 50) = monst(6)
            monkotas(sabun + 40) = mkota(5)
            monkotas(sabun + 50) = mkota(6)
            moniti(sabun + 40) = itist(5)
            moniti(sabun + 50) = itist(6)

            Select Case sabun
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
    ''' Same six-problem build as mon1, driven by Monq13, with the displayed problem labelled ３.
    ''' </summary>
    Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim sabun As Integer
        Dim huyou, huyou2 As String
        Dim b1 As Boolean
        Dim su As Integer = 6
        For k = 1 To su
            monkotas(k) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        sabun = 0
        For syou = 1 To su
            sabun += 1
BBK2:
            huyou2 = ""
            huyou = ""
            b1 = False
            Monq13()
            huyou2 = mkota(1)


            For j = 1 To su - 1
                If huyou2 = monkotas(j) Then b1 = True
            Next
            If b1 = True Then GoTo BBK2
            mondai(sabun) = monst(1)
            mondai(sabun + 10) = monst(2)
            mondai(sabun + 20) = monst(3)
            mondai(sabun + 30) = monst(4)
            monkotas(sabun) = huyou2
            monkotas(sabun + 10) = mkota(2)
            monkotas(sabun + 20) = mkota(3)
            monkotas(sabun + 30) = mkota(4)
            moniti(sabun) = itist(1)
            moniti(sabun + 10) = itist(2)
            moniti(sabun + 20) = itist(3)
            moniti(sabun + 30) = itist(4)
            mondai(sabun + 40) = monst(5)
            mondai(sabun + 50) = monst(6)
            monkotas(sabun + 40) = mkota(5)
            monkotas(sabun + 50) = mkota(6)
            moniti(sabun + 40) = itist(5)
            moniti(sabun + 50) = itist(6)

            Select Case sabun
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
    ''' Same six-problem build as mon1, driven by Monq14, with the displayed problem labelled ４.
    ''' </summary>
    Sub mon4()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim sabun As Integer
        Dim huyou, huyou2 As String
        Dim b1 As Boolean
        Dim su As Integer = 6
        For k = 1 To su
            monkotas(k) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        sabun = 0
        For syou = 1 To su
            sabun += 1
BBK2:
            huyou2 = ""
            huyou = ""
            b1 = False
            Monq14()
            huyou2 = mkota(1)


            For j = 1 To su - 1
                If huyou2 = monkotas(j) Then b1 = True
            Next
            If b1 = True Then GoTo BBK2
            mondai(sabun) = monst(1)
            mondai(sabun + 10) = monst(2)
            mondai(sabun + 20) = monst(3)
            mondai(sabun + 30) = monst(4)
            monkotas(sabun) = huyou2
            monkotas(sabun + 10) = mkota(2)
            monkotas(sabun + 20) = mkota(3)
            monkotas(sabun + 30) = mkota(4)
            moniti(sabun) = itist(1)
            moniti(sabun + 10) = itist(2)
            moniti(sabun + 20) = itist(3)
            moniti(sabun + 30) = itist(4)
            mondai(sabun + 40) = monst(5)
            mondai(sabun + 50) = monst(6)
            monkotas(sabun + 40) = mkota(5)
            monkotas(sabun + 50) = mkota(6)
            moniti(sabun + 40) = itist(5)
            moniti(sabun + 50) = itist(6)

            Select Case sabun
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
    ''' Same six-problem build as mon1, driven by Monq15, with the displayed problem labelled ５.
    ''' </summary>
    Sub mon5()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim sabun As Integer
        Dim huyou, huyou2 As String
        Dim b1 As Boolean
        Dim su As Integer = 6
        For k = 1 To su
            monkotas(k) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        sabun = 0
        For syou = 1 To su
            sabun += 1
BBK2:
            huyou2 = ""
            huyou = ""
            b1 = False
            Monq15()
            huyou2 = mkota(1)


            For j = 1 To su - 1
                If huyou2 = monkotas(j) Then b1 = True
            Next
            If b1 = True Then GoTo BBK2
            mondai(sabun) = monst(1)
            mondai(sabun + 10) = monst(2)
            mondai(sabun + 20) = monst(3)
            mondai(sabun + 30) = monst(4)
            monkotas(sabun) = huyou2
            monkotas(sabun + 10) = mkota(2)
            monkotas(sabun + 20) = mkota(3)
            monkotas(sabun + 30) = mkota(4)
            moniti(sabun) = itist(1)
            moniti(sabun + 10) = itist(2)
            moniti(sabun + 20) = itist(3)
            moniti(sabun + 30) = itist(4)
            mondai(sabun + 40) = monst(5)
            mondai(sabun + 50) = monst(6)
            monkotas(sabun + 40) = mkota(5)
            monkotas(sabun + 50) = mkota(6)
            moniti(sabun + 40) = itist(5)
            moniti(sabun + 50) = itist(6)

            Select Case sabun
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
    ''' Same six-problem build as mon1, driven by Monq16, with the displayed problem labelled ６.
    ''' </summary>
    Sub mon6()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim sabun As Integer
        Dim huyou, huyou2 As String
        Dim b1 As Boolean
        Dim su As Integer = 6
        For k = 1 To su
            monkotas(k) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        sabun = 0
        For syou = 1 To su
            sabun += 1
BBK2:
            huyou2 = ""
            huyou = ""
            b1 = False
            Monq16()
            huyou2 = mkota(1)


            For j = 1 To su - 1
                If huyou2 = monkotas(j) Then b1 = True
            Next
            If b1 = True Then GoTo BBK2
            mondai(sabun) = monst(1)
            mondai(sabun + 10) = monst(2)
            mondai(sabun + 20) = monst(3)
            mondai(sabun + 30) = monst(4)
            monkotas(sabun) = huyou2
            monkotas(sabun + 10) = mkota(2)
            monkotas(sabun + 20) = mkota(3)
            monkotas(sabun + 30) = mkota(4)
            moniti(sabun) = itist(1)
            moniti(sabun + 10) = itist(2)
            moniti(sabun + 20) = itist(3)
            moniti(sabun + 30) = itist(4)
            mondai(sabun + 40) = monst(5)
            mondai(sabun + 50) = monst(6)
            monkotas(sabun + 40) = mkota(5)
            monkotas(sabun + 50) = mkota(6)
            moniti(sabun + 40) = itist(5)
            moniti(sabun + 50) = itist(6)

            Select Case sabun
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
    ''' Buttons 1 to 6 each build a six-problem set with the matching monN routine.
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
    ''' Rebuilds a set with the routine monnum selects, then closes and reshows Form92 and Form93.
    ''' With VB default form instances, Close disposes the open form, so Show displays a newly
    ''' created one.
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

            Form92.Close()
            Form92.Show()
            Form93.Close()
            Form93.Show()
        End If
    End Sub

    ''' <summary>
    ''' Renders the answer panel for the last problem generated: a heading, then each non-empty
    ''' answer after its prompt, with mkota(1) after monst(2), mkota(2) after monst(3) and mkota(3)
    ''' after monst(4). Rows are 40 px apart and wrap at 18 full-width characters.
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

    ''' <summary>
    ''' Asks before copying the problem image to the clipboard; SetDataObject with copy set to True
    ''' keeps the image there after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            ' PictureBoxの画像をクリップボードへコピー
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Same clipboard copy, for the answer panel.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick

        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            ' PictureBoxの画像をクリップボードへコピー
            With PictureBox3
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form92 and Form93.
    ''' </summary>
    Private Sub Form91_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form92.Close()
        Form93.Close()
    End Sub

    ''' <summary>
    ''' Close followed by Show reopens Form95's default instance as a new form, as Button8 does for
    ''' Form92 and Form93.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form95.Close()
        Form95.Show()
    End Sub

    ''' <summary>
    ''' Same close-and-reshow for Form94.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form94.Close()
        Form94.Show()
    End Sub
End Class
