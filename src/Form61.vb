''' <summary>
''' Generates sets of six randomized circle-angle exercises and renders them with GDI+. A button
''' calls one of mon1–mon6, which runs its Monq generator repeatedly until the answer is new. Each
''' generator clears the surfaces through syoki, draws the figure on pic with Kakudo, Kouten, Entyou
''' and KoEkigo, and leaves question text, answer and text offset in monst, mkota and itist.
''' Accepted values go into the mondai, monkotas and moniti tables and each figure into
''' kotacan1–kotacan6. gyou2 then lays out the question on img for PictureBox1, Button7 lays out the
''' answer on img3 with gyou23, and monnum lets Button8 regenerate the same kind.
''' </summary>
Public Class Form61

    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)


    ''' <summary>
    ''' Six 600x600 bitmaps, one per problem slot. After a mon routine has run, kotacanN holds the
    ''' figure of problem N of that set, copied from pic through the matching gcN.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)
    ''' <summary>
    ''' gc3 draws into kotacan3 and is a different object from g3, which draws into the answer
    ''' bitmap img3. Swapping the two sends drawing to the wrong image.
    ''' </summary>
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' pic is the working surface every figure is drawn on through pg. syoki paints it white,
    ''' Kakudo, KoEkigo and the Monq generators draw on it, and the mon routines copy it out after
    ''' each accepted problem.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' img (1300x600), drawn through g, is the question panel. gyou2 and gkakko write onto it, and
    ''' the mon routines assign it to PictureBox1.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)


    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)


    ''' <summary>
    ''' img3 (300x600), drawn through g3, is the answer panel shown in PictureBox3. syoki, the mon
    ''' routines and Button7 clear it; gyou23 and kakko write onto it.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Faces used by the layout and figure code: fnt is the body face for ordinary characters and
    ''' fraction parts, fntcc the italic Latin face for lowercase letters and x labels, fntt the
    ''' small face for exponent digits, fnti the italic body face for £ runs, fntc the larger face
    ''' for braces and the centre label O, and fnt1 the face for degree labels.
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
    ''' Pens by width. Kakudo maps its sen codes 1–4 to pen1b–pen4b and 5–7 to pairs of them; pen2b
    ''' also draws circles, chords and right-angle marks, and pen1b fraction bars and radical bars.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)

    ''' <summary>
    ''' One Random instance shared by all generators, so each retry inside a mon routine's duplicate
    ''' loop draws fresh values.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' moniti, monkotas and mondai are tables indexed by problem number plus ten times the part
    ''' index. Index n holds part 1 of problem n (1–6), n+10 part 2, and so on up to n+50, filled by
    ''' the mon routines from itist, mkota and monst.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' monnum stays 0 until a generator runs. Monq11–Monq16 set it to 1–6, and Button8 uses it to
    ''' choose which set to regenerate.
    ''' </summary>
    Public monnum As Integer
    Public dai As String
    Public kota As String
    ''' <summary>
    ''' gyou2 declares locals named dai1, dai2, zan1, zan2, za and b10, and gyou23 declares za, zan1
    ''' and zan2. Inside those routines the names refer to the locals, not to these fields.
    ''' </summary>
    Public dai1 As String
    Public dai2 As String
    Public zan1 As String
    Public zan2 As String
    Public za(100) As String
    ''' <summary>
    ''' Per-problem scratch written by each Monq generator. monst(1) is the question text,
    ''' monst(2)–monst(4) are answer prefixes, mkota(1)–mkota(3) are answers, and itist(1) is the
    ''' vertical offset of the question text. syoki resets indices 1–4 of each before every
    ''' generation.
    ''' </summary>
    Public mkota(6) As String
    Public monst(6) As String
    Public itist(8) As Integer
    Dim b10 As Boolean
    ''' <summary>
    ''' Counts Shift_JIS bytes: a half-width character gives 1 and a full-width one gives 2.
    ''' Comparing LenB with Length tells the layout routines how many double-byte characters a
    ''' string holds; for example, "aあ" has Length 2 and LenB 3, so it holds one full-width
    ''' character.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, clamped the same way: sLeft("abc", 5) gives "abc" and
    ''' sLeft("abc", 2) gives "ab". A negative length throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If
    End Function
    ''' <summary>
    ''' Draws a "{" glyph into a white 30x60 scratch bitmap and stretches it onto g3 to height bai.
    ''' The offsets of 10 px left and 13 px up position the glyph relative to the given point.
    ''' Because the scratch bitmap is opaque, it covers whatever lies under the 30-pixel-wide box.
    ''' </summary>
    Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim bp As New Bitmap(30, 60)
        Dim bg As Graphics = Graphics.FromImage(bp)
        bg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        bg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bp, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same brace drawing as kakko, but onto g, the question panel img.
    ''' </summary>
    Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim bp As New Bitmap(30, 60)
        Dim bg As Graphics = Graphics.FromImage(bp)
        bg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        bg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bp, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Lays out the marked-up string st on g, one leading character per loop pass. kara is the x
    ''' advance in pixels within the current line and saikai is the width in half-width units. A
    ''' line wraps when saikai reaches 2*su or kara exceeds 27*su, and the next line starts d = 40
    ''' px lower. Marker characters switch to special rendering. Markers that enclose a run consume
    ''' the whole run in one pass and append padding to st, so the fixed pass count gisuu never runs
    ''' past the end of st.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim ii, sita, suu, itt, hosei, hosei2, kara, saikai, b, c, d, x, y, justx As Integer
        Dim zz, za, zan1, zan2 As String
        Dim bp As New Bitmap(50, 100)
        Dim bg As Graphics = Graphics.FromImage(bp)
        ' This local flag hides the field of the same name. Þ sets it and Ý clears it, and while
        ' it is set fraction denominators are drawn 4 px lower. A ß or á inside a denominator also
        ' sets it for the rest of the call.
        Dim b10 As Boolean = False
        Dim wariai As Double
        d = 40
        ' Every element position below is relative to this shifted yy, which starts 12 px below
        ' the y the caller passes.
        yy = 12 + yy
        kara = 0
        saikai = 0
        Dim dai1, dai2 As Integer
        Dim gisuu, ggisuu As Integer
        ' The loop runs once per character of the original string. st loses its first character at
        ' the end of every pass, so each pass looks only at Strings.Left(st, 1).
        gisuu = st.Length
        For loopzz = 1 To gisuu
            If Strings.Left(st, 1) = "Þ" Then
                b10 = True

            Else

                If Strings.Left(st, 1) = "Ý" Then
                    b10 = False
                Else


                    ' Letters from a up to but excluding { (the lowercase Latin letters) are drawn
                    ' in the italic Latin face at yy - 4. Each advances one unit: m and w take 22
                    ' px and the other letters 15 px.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, loopzz) < "{" Then
                        g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kara, yy - 6 + 2)

                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            kara += 22
                        Else
                            kara += 15
                        End If
                        saikai += 1
                    Else

                        ' ~ and ¡ draw a small 3 or 4 in fntt at the line's y with a 3 px gap.
                        ' Each advances 12 px and one unit.
                        If Strings.Left(st, 1) = "~" Then
                            g.DrawString("3", fntt, Brushes.Black, xx + kara + 3, yy)
                            kara += 12
                            saikai += 1
                        Else

                            If Strings.Left(st, 1) = "¡" Then
                                g.DrawString("4", fntt, Brushes.Black, xx + kara + 3, yy)
                                kara += 12
                                saikai += 1
                            Else
                                ' Í, Ì, Ú and Ù draw (, ), { and } into the 50x100 scratch bitmap,
                                ' which is stretched to 50x200 on g to double the glyph height.
                                ' The scratch is refilled white each time, and the opaque box
                                ' hides anything already drawn beneath it. Opening marks advance
                                ' 11 px and closing marks advance 12 px (14 - 5 + 3).
                                If Strings.Left(st, 1) = "Í" Then
                                    bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    bg.DrawString("(", fnt, Brushes.Black, -7, 0)
                                    g.DrawImage(bp, xx + kara + 5, yy - 12, 50, 200)

                                    kara += 11
                                    saikai += 1
                                Else

                                    If Strings.Left(st, 1) = "Ì" Then
                                        bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        bg.DrawString(")", fnt, Brushes.Black, -4, 0)
                                        g.DrawImage(bp, xx + kara + 3, yy - 12, 50, 200)

                                        kara += 14 - 5 + 3
                                        saikai += 1
                                    Else

                                        If Strings.Left(st, 1) = "Ú" Then
                                            bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            bg.DrawString("{", fnt, Brushes.Black, -7, 0)
                                            g.DrawImage(bp, xx + kara + 5, yy - 12, 50, 200)

                                            kara += 11
                                            saikai += 1
                                        Else

                                            If Strings.Left(st, 1) = "Ù" Then
                                                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                bg.DrawString("}", fnt, Brushes.Black, -4, 0)
                                                g.DrawImage(bp, xx + kara + 3, yy - 12, 50, 200)

                                                kara += 14 - 5 + 3
                                                saikai += 1
                                            Else

                                                ' &...& is a radical. The text up to the next & is
                                                ' drawn 19 px to the right of a √ sign, kara
                                                ' advances 16 px per character plus 24, and a bar at
                                                ' yy+1 covers the last zz.Length*16 px. For &2&,
                                                ' kara grows by 40 and the bar spans the 16 px that
                                                ' end at the new kara.
                                                If Strings.Left(st, 1) = "&" Then
                                                    st = st.Remove(0, 1) & "   "
                                                    ' If the closing marker is missing, IndexOf returns
                                                    ' -1 and Strings.Left raises an error, so & markers
                                                    ' must come in pairs. The same rule holds for @, ¢,
                                                    ' £ and the / and # of fractions.
                                                    itt = st.IndexOf("&")
                                                    zz = Strings.Left(st, itt)
                                                    zan1 = ""
                                                    For i = 1 To zz.Length + 2
                                                        zan1 &= " "
                                                    Next
                                                    ' Removing the run leaves the closing & at the
                                                    ' front, where the st.Remove at the bottom of the
                                                    ' loop consumes it. The appended blanks make up for
                                                    ' the characters consumed beyond one; later passes
                                                    ' lay them out as ordinary 14 px single-byte
                                                    ' characters.
                                                    st = st.Remove(0, itt) & zan1
                                                    g.DrawString("√", fnt, Brushes.Black, xx + kara + 3, yy)
                                                    g.DrawString(zz, fnt, Brushes.Black, xx + kara + 3 + 19, yy)

                                                    kara += zz.Length * 16 + 24
                                                    saikai += zz.Length + 1
                                                    g.DrawLine(pen1b, xx + kara - zz.Length * 16, yy + 1, xx + kara, yy + 1)
                                                Else
                                                    ' @...@ draws its run in one call in the body face
                                                    ' and advances 16 px and one unit per character.
                                                    If Strings.Left(st, 1) = "@" Then
                                                        st = st.Remove(0, 1) & "   "
                                                        itt = st.IndexOf("@")
                                                        zz = Strings.Left(st, itt)
                                                        zan1 = ""
                                                        For i = 1 To zz.Length + 2
                                                            zan1 &= " "
                                                        Next
                                                        st = st.Remove(0, itt) & zan1
                                                        g.DrawString(zz, fnt, Brushes.Black, xx + kara + 3, yy)

                                                        kara += zz.Length * 16
                                                        saikai += zz.Length
                                                    Else
                                                        ' ¢...¢ draws the run like @ and then a 24x10 arc
                                                        ' that starts at 185° and sweeps 170°, which is the
                                                        ' upper half. Its left edge sits zz.Length*8 + 8 px
                                                        ' before the new kara. For a 2-character run that is
                                                        ' 24 px back, so the arc spans from 8 px after the
                                                        ' old kara to the new kara.
                                                        If Strings.Left(st, 1) = "¢" Then
                                                            st = st.Remove(0, 1) & "   "
                                                            itt = st.IndexOf("¢")
                                                            zz = Strings.Left(st, itt)
                                                            zan1 = ""
                                                            For i = 1 To zz.Length + 2
                                                                zan1 &= " "
                                                            Next
                                                            st = st.Remove(0, itt) & zan1
                                                            g.DrawString(zz, fnt, Brushes.Black, xx + kara + 3, yy)

                                                            kara += zz.Length * 16
                                                            saikai += zz.Length
                                                            g.DrawArc(pen1b, xx + kara - zz.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

                                                        Else
                                                            ' £...£ draws the run in the italic body face. If
                                                            ' every character is single-byte, it advances 14 px
                                                            ' and one unit each. Otherwise each full-width
                                                            ' character (LenB - Length of them) counts 32 px and
                                                            ' one unit, and each remaining character counts 14
                                                            ' px and half a unit.
                                                            If Strings.Left(st, 1) = "£" Then
                                                                st = st.Remove(0, 1) & "   "
                                                                itt = st.IndexOf("£")
                                                                zz = Strings.Left(st, itt)
                                                                zan1 = ""
                                                                For i = 1 To zz.Length + 2
                                                                    zan1 &= " "
                                                                Next
                                                                st = st.Remove(0, itt) & zan1
                                                                g.DrawString(zz, fnti, Brushes.Black, xx + kara + 3, yy)
                                                                If zz.Length = LenB(zz) Then
                                                                    kara += zz.Length * 14
                                                                    saikai += zz.Length

                                                                Else
                                                                    ' Example: "aあ" has LenB 3 and Length 2, so one
                                                                    ' full-width and one half-width character. kara
                                                                    ' grows by 32 + 14 = 46 and saikai by 1 + 0.5; the
                                                                    ' sum is rounded to Integer on assignment (banker's
                                                                    ' rounding, so 1.5 becomes 2).
                                                                    kara += (LenB(zz) - zz.Length) * 32 + (zz.Length - (LenB(zz) - zz.Length)) * 14
                                                                    saikai += (LenB(zz) - zz.Length) + (zz.Length - (LenB(zz) - zz.Length)) / 2

                                                                End If

                                                            Else


                                                                ' Æ stacks + over - 10 px apart to form a single 17
                                                                ' px symbol counted as one unit.
                                                                If Strings.Left(st, 1) = "Æ" Then
                                                                    g.DrawString("+", fnt, Brushes.Black, xx + kara + 3, yy - 2)
                                                                    g.DrawString("-", fnt, Brushes.Black, xx + kara + 3, yy + 8)
                                                                    kara += 17
                                                                    saikai += 1
                                                                Else


                                                                    ' ^ draws a small 2 at the line's y. Ò and Ó draw a
                                                                    ' small 2 or 3 raised by 12 px. All three advance 12
                                                                    ' px and one unit.
                                                                    If Strings.Left(st, 1) = "^" Then
                                                                        g.DrawString("2", fntt, Brushes.Black, xx + kara + 3, yy)
                                                                        kara += 12
                                                                        saikai += 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "Ò" Then
                                                                            g.DrawString("2", fntt, Brushes.Black, xx + kara + 3, yy - 12)
                                                                            kara += 12
                                                                            saikai += 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                                g.DrawString("3", fntt, Brushes.Black, xx + kara + 3, yy - 12)
                                                                                kara += 12
                                                                                saikai += 1
                                                                            Else
                                                                                ' #num/den# is a fraction. zz takes the text before
                                                                                ' /, and za takes the text up to the closing #. Long
                                                                                ' padding is appended after each cut so that the
                                                                                ' fixed number of passes still finds characters once
                                                                                ' the whole fraction has been consumed in this pass.
                                                                                If Strings.Left(st, 1) = "#" Then
                                                                                    st = st.Remove(0, 1) & "  "
                                                                                    itt = st.IndexOf("/")
                                                                                    zz = Strings.Left(st, itt)
                                                                                    st = st.Remove(0, itt + 1) & "                   　  "
                                                                                    itt = st.IndexOf("#")
                                                                                    za = Strings.Left(st, itt)
                                                                                    st = st.Remove(0, itt) & "                    　 "
                                                                                    ' The 2 px here separates the fraction from the
                                                                                    ' preceding text. A numerator of "0" prints just 0,
                                                                                    ' and a denominator of "1" prints the numerator
                                                                                    ' inline at 15 px per character. Any other fraction
                                                                                    ' is stacked: numerator at yy - 12, denominator at
                                                                                    ' yy + 11, bar at yy + 13.
                                                                                    kara += 2
                                                                                    If zz = "0" Then
                                                                                        g.DrawString("0", fnt, Brushes.Black, xx + kara, yy)
                                                                                        kara += 15
                                                                                        saikai += 1
                                                                                    Else

                                                                                        If za = "1" Then
                                                                                            g.DrawString(zz, fnt, Brushes.Black, xx + kara, yy)
                                                                                            kara += zz.Length * 15
                                                                                            saikai += zz.ToString.Length
                                                                                        Else

                                                                                            ' When the numerator is shorter than the
                                                                                            ' denominator, the numerator is shifted right by
                                                                                            ' hosei. That is 7 px, half a 14 px character, per
                                                                                            ' character of length difference, which centres it
                                                                                            ' over the wider denominator; for example, "1" over
                                                                                            ' "12" gives hosei 7.
                                                                                            If zz.ToString.Length < za.ToString.Length Then
                                                                                                hosei = (za.ToString.Length - zz.ToString.Length) * 7


                                                                                                ' justx is the running x of the numerator
                                                                                                ' characters, starting 5 px into the fraction. hosei
                                                                                                ' is added only at draw time, so justx itself stays
                                                                                                ' unshifted.
                                                                                                justx = xx + kara + 5
                                                                                                sita = 0
                                                                                                ii = 0
                                                                                                suu = 0
                                                                                                hosei2 = 0
                                                                                                itt = 0
                                                                                                For i = 0 To zz.Length - 1
                                                                                                    ' A √ in the numerator draws the radical and starts
                                                                                                    ' a bar. sita = 6 lengthens the fraction bar and
                                                                                                    ' hosei2 = 2 nudges the denominator. dai2 records
                                                                                                    ' where the radicand starts, and dai1 counts the
                                                                                                    ' characters from the √ to the end of zz.
                                                                                                    If zz.Substring(i, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, justx + hosei, yy - 12)
                                                                                                        ii = justx + 15 + 5
                                                                                                        justx += 15 + 2
                                                                                                        sita = 6
                                                                                                        hosei2 = 2
                                                                                                        dai2 = justx
                                                                                                        dai1 = zz.Length - zz.IndexOf("√")
                                                                                                    Else
                                                                                                        If zz.Substring(i, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fnt, Brushes.Black, justx + hosei, yy - 14)
                                                                                                            g.DrawString("-", fnt, Brushes.Black, justx + hosei, yy - 4)
                                                                                                            justx += 14
                                                                                                        Else


                                                                                                            If zz.Substring(i, 1) = "^" Then
                                                                                                                g.DrawString("2", fntt, Brushes.Black, justx + hosei + 4, yy - 12)
                                                                                                                justx += 10
                                                                                                            Else
                                                                                                                ' Letters a–z in the numerator use the italic Latin
                                                                                                                ' face 3 px higher; other characters use the body
                                                                                                                ' face. Both advance 14 px, whereas ^ advances only
                                                                                                                ' 10 px.
                                                                                                                If zz.Substring(i, 1) >= "a" And zz.Substring(i, 1) <= "z" Then
                                                                                                                    g.DrawString(zz.Substring(i, 1), fntcc, Brushes.Black, justx + hosei, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(zz.Substring(i, 1), fnt, Brushes.Black, justx + hosei, yy - 12)
                                                                                                                End If
                                                                                                                justx += 14
                                                                                                            End If
                                                                                                        End If
                                                                                                        ' While under a radical, the position 5 px into a
                                                                                                        ' following + or - is stored in itt so that a bar
                                                                                                        ' can stop there. In this branch, the radical's bar
                                                                                                        ' is drawn from dai1 and dai2 instead.
                                                                                                        If sita = 6 Then If zz.Substring(i, 1) = "+" Or zz.Substring(i, 1) = "-" Then itt = justx + 5 - 14
                                                                                                    End If
                                                                                                Next
                                                                                                If zz.IndexOf("√") >= 0 Then
                                                                                                    ' The bar over the radicand starts at dai2 + hosei
                                                                                                    ' and runs 15 px per counted character, less 7. For
                                                                                                    ' "√3", dai1 is 2, so the bar is 23 px long.
                                                                                                    g.DrawLine(pen1b, dai2 + hosei, yy - 11, dai2 + hosei + 15 * dai1 - 7, yy - 11)
                                                                                                End If

                                                                                                ' Denominator characters sit in 15 px slots from the
                                                                                                ' fraction's left edge, 23 px below the numerator.
                                                                                                ' Lowercase letters use the italic Latin face and ^
                                                                                                ' becomes a small 2.
                                                                                                For i = 0 To za.Length - 1
                                                                                                    If za.Substring(i, 1) >= "a" And za.Substring(i, 1) <= "z" Then
                                                                                                        g.DrawString(za.Substring(i, 1), fntcc, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If za.Substring(i, 1) = "^" Then
                                                                                                            g.DrawString("2", fntt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            ' ß and á draw a √ in the denominator plus a bar 10
                                                                                                            ' or 25 px long that starts 10 px into the next
                                                                                                            ' slot. They also set b10, so the remaining
                                                                                                            ' denominator characters drop 4 px to line up with
                                                                                                            ' the radical.
                                                                                                            If za.Substring(i, 1) = "ß" Then
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 8)
                                                                                                                b10 = True
                                                                                                                g.DrawLine(pen1b, xx + kara + 15 + 15 * (i + 1), 25 + yy - 9, xx + kara + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If za.Substring(i, 1) = "á" Then
                                                                                                                    g.DrawString("√", fnt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 8)
                                                                                                                    b10 = True
                                                                                                                    g.DrawLine(pen1b, xx + kara + 15 + 15 * (i + 1), 25 + yy - 9, xx + kara + 15 + 15 * (i + 1) + 25, 25 + yy - 9)
                                                                                                                Else

                                                                                                                    If b10 = False Then


                                                                                                                        g.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12)

                                                                                                                        g.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12)

                                                                                                                    Else
                                                                                                                        g.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If

                                                                                                Next

                                                                                                ' Here the bar length follows the denominator: 13 px
                                                                                                ' per character plus 5, drawn from xx+kara+5 to
                                                                                                ' xx+kara+ggisuu+13. kara then advances by the bar
                                                                                                ' width plus 12, and saikai by the denominator
                                                                                                ' length plus 1. For "1" over "12", ggisuu is 31,
                                                                                                ' kara grows by 43 and saikai by 3.
                                                                                                ggisuu = za.ToString.Length * 13 + 5
                                                                                                g.DrawLine(pen1b, xx + kara + 5, 25 + yy - 12, xx + kara + ggisuu + 13, 25 + yy - 12)
                                                                                                kara += ggisuu + 7 + 5
                                                                                                saikai += za.ToString.Length + 1
                                                                                            Else
                                                                                                ' When the numerator is at least as long as the
                                                                                                ' denominator, the numerator starts at the
                                                                                                ' fraction's left edge, and the denominator is
                                                                                                ' shifted right by hosei + hosei2 instead.
                                                                                                hosei = (zz.ToString.Length - za.ToString.Length) * 7
                                                                                                justx = xx + kara + 5
                                                                                                sita = 0
                                                                                                ii = 0
                                                                                                suu = 0
                                                                                                hosei2 = 0
                                                                                                itt = 0
                                                                                                For i = 0 To zz.Length - 1
                                                                                                    ' The radical is handled as in the other branch, but
                                                                                                    ' the bar start is kept in ii. The bar is then drawn
                                                                                                    ' from ii to either itt or the end of the numerator.
                                                                                                    If zz.Substring(i, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, justx, yy - 12)

                                                                                                        ii = justx + 15 + 5
                                                                                                        justx += 15 + 2
                                                                                                        sita = 6
                                                                                                        hosei2 = 2

                                                                                                    Else
                                                                                                        If zz.Substring(i, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fnt, Brushes.Black, justx, yy - 14)
                                                                                                            g.DrawString("-", fnt, Brushes.Black, justx, yy - 4)

                                                                                                            justx += 14
                                                                                                        Else

                                                                                                            If zz.Substring(i, 1) = "^" Then
                                                                                                                g.DrawString("2", fntt, Brushes.Black, justx + 4, yy - 12)
                                                                                                                justx += 10
                                                                                                            Else
                                                                                                                If zz.Substring(i, 1) >= "a" And zz.Substring(i, 1) <= "z" Then
                                                                                                                    g.DrawString(zz.Substring(i, 1), fntcc, Brushes.Black, justx, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(zz.Substring(i, 1), fnt, Brushes.Black, justx, yy - 12)
                                                                                                                End If
                                                                                                                justx += 14
                                                                                                            End If
                                                                                                        End If
                                                                                                        If sita = 6 Then If zz.Substring(i, 1) = "+" Or zz.Substring(i, 1) = "-" Then itt = justx + 5 - 14
                                                                                                    End If
                                                                                                Next

                                                                                                ' If a + or - followed the radical (itt set and
                                                                                                ' before the end), the bar stops 5 px into that
                                                                                                ' sign's slot. Otherwise it runs to suu, 5 px past
                                                                                                ' the last numerator character.
                                                                                                If sita = 6 Then
                                                                                                    suu = justx + 5
                                                                                                    If suu > itt And itt > 0 Then
                                                                                                        g.DrawLine(pen1b, ii, yy - 11, itt, yy - 11)
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, ii, yy - 11, suu, yy - 11)
                                                                                                    End If
                                                                                                End If

                                                                                                For i = 0 To za.Length - 1
                                                                                                    If za.Substring(i, 1) >= "a" And za.Substring(i, 1) <= "z" Then
                                                                                                        ' Example: "12" over "3" gives hosei 7, so the 3
                                                                                                        ' sits 7 px to the right, centred under the two
                                                                                                        ' numerator digits. A radical in the numerator adds
                                                                                                        ' the 2 px of hosei2.
                                                                                                        g.DrawString(za.Substring(i, 1), fntcc, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If za.Substring(i, 1) = "^" Then
                                                                                                            g.DrawString("2", fntt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If za.Substring(i, 1) = "ß" Then
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 8)
                                                                                                                b10 = True
                                                                                                                g.DrawLine(pen1b, xx + kara + 15 + hosei + hosei2 + 15 * (i + 1), 25 + yy - 9, xx + kara + 15 + hosei + hosei2 + 15 * (i + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If za.Substring(i, 1) = "á" Then
                                                                                                                    g.DrawString("√", fnt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 8)
                                                                                                                    b10 = True
                                                                                                                    g.DrawLine(pen1b, xx + kara + 15 + hosei + hosei2 + 15 * (i + 1), 25 + yy - 9, xx + kara + 15 + hosei + hosei2 + 15 * (i + 1) + 25, 25 + yy - 9)


                                                                                                                Else
                                                                                                                    If b10 = False Then

                                                                                                                        g.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 12)

                                                                                                                    Else
                                                                                                                        g.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next

                                                                                                ' Here the bar length follows the numerator: 14 px
                                                                                                ' per character plus 5, plus sita (6) when a radical
                                                                                                ' is present. For "3" over "4", the bar runs from
                                                                                                ' xx+kara+5 to xx+kara+26, kara grows by 26 (after
                                                                                                ' the 2 added earlier) and saikai by 2.
                                                                                                ggisuu = zz.ToString.Length * 14 + 5
                                                                                                g.DrawLine(pen1b, xx + kara + 5, 25 + yy - 12, xx + kara + ggisuu + 7 + sita, 25 + yy - 12)
                                                                                                kara += ggisuu + 7 + 5 + sita - 5
                                                                                                saikai += zz.ToString.Length + 1

                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Else

                                                                                    ' Any other character is drawn as is in the body
                                                                                    ' face. Single-byte characters (Length equal to
                                                                                    ' LenB) advance 14 px and one unit. Double-byte
                                                                                    ' characters advance 28 px and two units, except °
                                                                                    ' which advances only 12 px but still counts two
                                                                                    ' units.
                                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kara, yy)
                                                                                    If Strings.Left(st, 1).ToString.Length = LenB(Strings.Left(st, 1)) Then
                                                                                        kara += 14
                                                                                        saikai += 1
                                                                                    Else
                                                                                        If Strings.Left(st, 1) = "°" Then
                                                                                            kara += 12
                                                                                        Else
                                                                                            kara += 28

                                                                                        End If
                                                                                        saikai += 2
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
            ' Wrap test: with su = 20, a line ends once it holds 40 half-width units or runs past
            ' 540 px. If the character after the current one is one of the listed punctuation
            ' marks, it is drawn at the end of this line, so such marks never open a new line.
            If saikai >= su * 2 Or kara > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kara, yy)

                    ' Appending a space and dropping the current character here puts the
                    ' punctuation at the front, where the loop's final Remove consumes it. This
                    ' keeps the net shrink of st at one character per pass.
                    st &= " "
                    st = st.Remove(0, 1)
                End If
                ggisuu = kara
                saikai = 0
                yy += d
                kara = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bitmap and its Graphics belong to this call; g is a form field and
        ' stays open.
        bg.Dispose()
        bp.Dispose()
    End Sub
    ''' <summary>
    ''' Applies the same layout rules as gyou2, but draws onto g3 for the answer panel. The
    ''' differences are: no Þ/Ý markers; no ß/á radicals or 4 px drop in denominators; in the
    ''' shorter-numerator fraction the radical bar runs from ii to itt or suu, shifted by hosei, and
    ''' a ^ there sits 2 px lower; and more padding is appended after each fraction cut.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim ii, sita, suu, itt, hosei, hosei2, kara, saikai, b, c, d, x, y, justx As Integer
        Dim zz, za, zan1, zan2 As String
        Dim bp As New Bitmap(50, 100)
        Dim bg As Graphics = Graphics.FromImage(bp)
        Dim wariai As Double
        d = 40
        yy = 12 + yy
        kara = 0
        saikai = 0
        Dim gisuu, ggisuu As Integer
        gisuu = st.Length
        For loopzz = 1 To gisuu
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, loopzz) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kara, yy - 6 + 2)

                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kara += 22
                Else
                    kara += 15
                End If
                saikai += 1
            Else

                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + kara + 3, yy)
                    kara += 12
                    saikai += 1
                Else

                    If Strings.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fntt, Brushes.Black, xx + kara + 3, yy)
                        kara += 12
                        saikai += 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then
                            bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            bg.DrawString("(", fnt, Brushes.Black, -7, 0)
                            g3.DrawImage(bp, xx + kara + 5, yy - 12, 50, 200)

                            kara += 11
                            saikai += 1
                        Else

                            If Strings.Left(st, 1) = "Ì" Then
                                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                bg.DrawString(")", fnt, Brushes.Black, -4, 0)
                                g3.DrawImage(bp, xx + kara + 3, yy - 12, 50, 200)

                                kara += 14 - 5 + 3
                                saikai += 1
                            Else

                                If Strings.Left(st, 1) = "Ú" Then
                                    bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    bg.DrawString("{", fnt, Brushes.Black, -7, 0)
                                    g3.DrawImage(bp, xx + kara + 5, yy - 12, 50, 200)

                                    kara += 11
                                    saikai += 1
                                Else

                                    If Strings.Left(st, 1) = "Ù" Then
                                        bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        bg.DrawString("}", fnt, Brushes.Black, -4, 0)
                                        g3.DrawImage(bp, xx + kara + 3, yy - 12, 50, 200)

                                        kara += 14 - 5 + 3
                                        saikai += 1
                                    Else

                                        If Strings.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) & "   "
                                            itt = st.IndexOf("&")
                                            zz = Strings.Left(st, itt)
                                            zan1 = ""
                                            For i = 1 To zz.Length + 2
                                                zan1 &= " "
                                            Next
                                            st = st.Remove(0, itt) & zan1
                                            g3.DrawString("√", fnt, Brushes.Black, xx + kara + 3, yy)
                                            g3.DrawString(zz, fnt, Brushes.Black, xx + kara + 3 + 19, yy)

                                            kara += zz.Length * 16 + 24
                                            saikai += zz.Length + 1
                                            g3.DrawLine(pen1b, xx + kara - zz.Length * 16, yy + 1, xx + kara, yy + 1)
                                        Else
                                            If Strings.Left(st, 1) = "@" Then
                                                st = st.Remove(0, 1) & "   "
                                                itt = st.IndexOf("@")
                                                zz = Strings.Left(st, itt)
                                                zan1 = ""
                                                For i = 1 To zz.Length + 2
                                                    zan1 &= " "
                                                Next
                                                st = st.Remove(0, itt) & zan1
                                                g3.DrawString(zz, fnt, Brushes.Black, xx + kara + 3, yy)

                                                kara += zz.Length * 16
                                                saikai += zz.Length
                                            Else
                                                If Strings.Left(st, 1) = "¢" Then
                                                    st = st.Remove(0, 1) & "   "
                                                    itt = st.IndexOf("¢")
                                                    zz = Strings.Left(st, itt)
                                                    zan1 = ""
                                                    For i = 1 To zz.Length + 2
                                                        zan1 &= " "
                                                    Next
                                                    st = st.Remove(0, itt) & zan1
                                                    g3.DrawString(zz, fnt, Brushes.Black, xx + kara + 3, yy)

                                                    kara += zz.Length * 16
                                                    saikai += zz.Length
                                                    g3.DrawArc(pen1b, xx + kara - zz.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                Else

                                                    If Strings.Left(st, 1) = "Æ" Then
                                                        g3.DrawString("+", fnt, Brushes.Black, xx + kara + 3, yy - 2)
                                                        g3.DrawString("-", fnt, Brushes.Black, xx + kara + 3, yy + 8)
                                                        kara += 17
                                                        saikai += 1
                                                    Else


                                                        If Strings.Left(st, 1) = "^" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + kara + 3, yy)
                                                            kara += 12
                                                            saikai += 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then
                                                                g3.DrawString("2", fntt, Brushes.Black, xx + kara + 3, yy - 12)
                                                                kara += 12
                                                                saikai += 1
                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString("3", fntt, Brushes.Black, xx + kara + 3, yy - 12)
                                                                    kara += 12
                                                                    saikai += 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) & "  "
                                                                        itt = st.IndexOf("/")
                                                                        zz = Strings.Left(st, itt)
                                                                        ' The longer padding is processed by the remaining
                                                                        ' passes as blanks. Each blank still advances kara
                                                                        ' by 14 px and can trigger further wraps after the
                                                                        ' visible text.
                                                                        st = st.Remove(0, itt + 1) & "                                       　  "
                                                                        itt = st.IndexOf("#")
                                                                        za = Strings.Left(st, itt)
                                                                        st = st.Remove(0, itt) & "                                    　 "
                                                                        kara += 2
                                                                        If zz = "0" Then
                                                                            g3.DrawString("0", fnt, Brushes.Black, xx + kara, yy)
                                                                            kara += 15
                                                                            saikai += 1
                                                                        Else

                                                                            If za = "1" Then
                                                                                g3.DrawString(zz, fnt, Brushes.Black, xx + kara, yy)
                                                                                kara += zz.Length * 15
                                                                                saikai += zz.ToString.Length
                                                                            Else

                                                                                If zz.ToString.Length < za.ToString.Length Then
                                                                                    hosei = (za.ToString.Length - zz.ToString.Length) * 7


                                                                                    justx = xx + kara + 5
                                                                                    sita = 0
                                                                                    ii = 0
                                                                                    suu = 0
                                                                                    hosei2 = 0
                                                                                    itt = 0
                                                                                    For i = 0 To zz.Length - 1
                                                                                        If zz.Substring(i, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, justx + hosei, yy - 12)
                                                                                            ii = justx + 15 + 5
                                                                                            justx += 15 + 2
                                                                                            sita = 6
                                                                                            hosei2 = 2
                                                                                        Else
                                                                                            If zz.Substring(i, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, justx + hosei, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, justx + hosei, yy - 4)
                                                                                                justx += 14
                                                                                            Else


                                                                                                If zz.Substring(i, 1) = "^" Then
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, justx + hosei + 4, yy - 12 + 2)
                                                                                                    justx += 10
                                                                                                Else
                                                                                                    If zz.Substring(i, 1) >= "a" And zz.Substring(i, 1) <= "z" Then
                                                                                                        g3.DrawString(zz.Substring(i, 1), fntcc, Brushes.Black, justx + hosei, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(zz.Substring(i, 1), fnt, Brushes.Black, justx + hosei, yy - 12)
                                                                                                    End If
                                                                                                    justx += 14
                                                                                                End If
                                                                                            End If
                                                                                            If sita = 6 Then If zz.Substring(i, 1) = "+" Or zz.Substring(i, 1) = "-" Then itt = justx + 5 - 14
                                                                                        End If
                                                                                    Next
                                                                                    ' In this branch the radical bar moves right by
                                                                                    ' hosei along with the numerator. It ends at itt
                                                                                    ' when a sign follows the radical, otherwise at suu.
                                                                                    If sita = 6 Then
                                                                                        suu = justx + 5
                                                                                        If suu > itt And itt > 0 Then
                                                                                            g3.DrawLine(pen1b, ii + hosei, yy - 11, itt + hosei, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, ii + hosei, yy - 11, suu + hosei, yy - 11)
                                                                                        End If
                                                                                    End If

                                                                                    For i = 0 To za.Length - 1
                                                                                        If za.Substring(i, 1) >= "a" And za.Substring(i, 1) <= "z" Then
                                                                                            g3.DrawString(za.Substring(i, 1), fntcc, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If za.Substring(i, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + 15 * i, 23 + yy - 12)
                                                                                            End If

                                                                                        End If

                                                                                    Next

                                                                                    ggisuu = za.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + kara + 5, 25 + yy - 12, xx + kara + ggisuu + 13, 25 + yy - 12)
                                                                                    kara += ggisuu + 7 + 5
                                                                                    saikai += za.ToString.Length + 1
                                                                                Else
                                                                                    hosei = (zz.ToString.Length - za.ToString.Length) * 7
                                                                                    justx = xx + kara + 5
                                                                                    sita = 0
                                                                                    ii = 0
                                                                                    suu = 0
                                                                                    hosei2 = 0
                                                                                    itt = 0
                                                                                    For i = 0 To zz.Length - 1
                                                                                        If zz.Substring(i, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, justx, yy - 12)
                                                                                            ii = justx + 15 + 5
                                                                                            justx += 15 + 2
                                                                                            sita = 6
                                                                                            hosei2 = 2

                                                                                        Else
                                                                                            If zz.Substring(i, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, justx, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, justx, yy - 4)

                                                                                                justx += 14
                                                                                            Else

                                                                                                If zz.Substring(i, 1) = "^" Then
                                                                                                    g3.DrawString("2", fntt, Brushes.Black, justx + 4, yy - 12)
                                                                                                    justx += 10
                                                                                                Else
                                                                                                    If zz.Substring(i, 1) >= "a" And zz.Substring(i, 1) <= "z" Then
                                                                                                        g3.DrawString(zz.Substring(i, 1), fntcc, Brushes.Black, justx, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(zz.Substring(i, 1), fnt, Brushes.Black, justx, yy - 12)
                                                                                                    End If
                                                                                                    justx += 14
                                                                                                End If
                                                                                            End If
                                                                                            If sita = 6 Then If zz.Substring(i, 1) = "+" Or zz.Substring(i, 1) = "-" Then itt = justx + 5 - 14
                                                                                        End If
                                                                                    Next

                                                                                    If sita = 6 Then
                                                                                        suu = justx + 5
                                                                                        If suu > itt And itt > 0 Then
                                                                                            g3.DrawLine(pen1b, ii, yy - 11, itt, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, ii, yy - 11, suu, yy - 11)
                                                                                        End If
                                                                                    End If

                                                                                    For i = 0 To za.Length - 1
                                                                                        If za.Substring(i, 1) >= "a" And za.Substring(i, 1) <= "z" Then
                                                                                            g3.DrawString(za.Substring(i, 1), fntcc, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If za.Substring(i, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(za.Substring(i, 1), fnt, Brushes.Black, xx + kara + 5 + hosei + hosei2 + 15 * i, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next

                                                                                    ggisuu = zz.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + kara + 5, 25 + yy - 12, xx + kara + ggisuu + 7 + sita, 25 + yy - 12)
                                                                                    kara += ggisuu + 7 + 5 + sita - 5
                                                                                    saikai += zz.ToString.Length + 1

                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Else

                                                                        g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kara, yy)
                                                                        If Strings.Left(st, 1).ToString.Length = LenB(Strings.Left(st, 1)) Then
                                                                            kara += 14
                                                                            saikai += 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                kara += 12
                                                                            Else
                                                                                kara += 28

                                                                            End If
                                                                            saikai += 2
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
            ' Same wrap rule as gyou2. Button7 passes su = 18, so lines end at 36 half-width units
            ' or beyond 486 px.
            If saikai >= su * 2 Or kara > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kara, yy)

                    st &= " "
                    st = st.Remove(0, 1)
                End If
                ggisuu = kara
                saikai = 0
                yy += d
                kara = 0
            End If
            st = st.Remove(0, 1)
        Next
        bg.Dispose()
        bp.Dispose()
    End Sub
    ''' <summary>
    ''' Measures the angle at vertex (x2, y2) between the rays to (x1, y1) and (x3, y3), and
    ''' optionally draws on pic. ka draws both rays and kei enables the arc and label. sen selects
    ''' the arc pens, siti is the arc radius, hyouji the label mode, hiti the label distance along
    ''' the bisector, and st the label text. The result is a 1-based array of both ray directions in
    ''' degrees, their signed difference, and the rounded absolute angle.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim kekka(4) As Single
        Dim ka1, ka2 As Single
        ' Atan2 gives each ray's direction in degrees from -180 to 180, measured clockwise on
        ' screen because y grows downward. A ray pointing right is 0 and one pointing down is 90.
        ka1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ka2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI

        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If

        ' When the directions are more than 180 apart, the short way round crosses ±180, so ka1 is
        ' moved by 360 to the other side. Example: rays at 174.3 and -174.3 differ by 348.6; ka1
        ' becomes -185.7, the difference becomes 11.4, and kekka(4) is 11.
        If Math.Abs(ka2 - ka1) > 180 Then
            If ka1 + 360 < 360 Then
                ka1 = 360 + ka1
            Else
                ka1 = -360 + ka1
            End If
        End If

        'ka1は直線
        Dim minang, maxang, betang As Single
        ' minang is the start angle and betang the positive sweep passed to DrawArc, so the arc
        ' always covers the smaller angle between the rays.
        If ka1 > ka2 Then
            maxang = ka1
            minang = ka2
            betang = ka1 - ka2
        Else
            maxang = ka2
            minang = ka1
            betang = ka2 - ka1
        End If
        Dim ii As String
        Dim z1 As Pen = pen1b
        Dim z2 As Pen = pen1b
        If kei = True Then
            Select Case sen
                Case 1
                    z1 = pen1b
                Case 2
                    z1 = pen2b
                Case 3
                    z1 = pen3b
                Case 4
                    z1 = pen4b

                ' Codes 5–7 draw two arcs, the second 3 px larger in radius with pen z2. The pairs
                ' are 1+1, 2+2 and 1+3 px widths.
                Case 5
                    z1 = pen1b
                    z2 = pen1b
                Case 6
                    z1 = pen2b
                    z2 = pen2b
                Case 7
                    z1 = pen1b
                    z2 = pen3b

            End Select
            ii = st
            Dim xx, yy, xx1, yy1, xx2, yy2, biti, best As Integer
            Select Case hyouji
                ' A negative hyouji draws nothing beyond the optional rays; 0 draws only the arcs,
                ' with no label.
                Case Is < 0

                Case 0
                    Select Case sen
                        Case Is = 0

                        Case 1 To 4
                            pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)

                        Case 5 To 7
                            pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)
                            pg.DrawArc(z2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, minang, betang)
                    End Select

                ' Mode 1 labels the measured angle. If it rounds to 90, a right-angle mark
                ' replaces the arc and label.
                Case 1
                    ii = Math.Round(Math.Abs(ka2 - ka1)).ToString
                    If ii = "90" Then
                        ' xx1/yy1 and xx/yy are the points at radius siti on the two rays. xx2/yy2
                        ' is the corner at 1.42·siti (about √2 times the radius) along minang +
                        ' 45, so the two segments close a small square in the angle.
                        xx1 = x2 + siti * Math.Cos(minang / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin(minang / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((minang + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((minang + 45) / 180 * Math.PI)
                        xx = x2 + siti * Math.Cos(maxang / 180 * Math.PI)
                        yy = y2 + siti * Math.Sin(maxang / 180 * Math.PI)
                        pg.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        pg.DrawLine(pen2b, xx, yy, xx2, yy2)
                    Else
                        ' For other angles, the label is placed hiti px out along the bisector and
                        ' shifted left by 7.5 px per character to roughly centre it; for "35" the
                        ' shift is 15 px. A negative hiti puts the label on the opposite side of
                        ' the vertex, outside the angle.
                        xx = x2 + hiti * Math.Cos((minang + maxang) / 2 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((minang + maxang) / 2 / 180 * Math.PI)
                        pg.DrawString(ii + "°", fnt1, Brushes.Black, xx - (ii.Length / 2 * 15), yy - 15)
                        Select Case sen
                            Case Is = 0

                            Case 1 To 4
                                pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)

                            Case 5 To 7
                                pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)
                                pg.DrawArc(z2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, minang, betang)
                        End Select
                    End If
                ' Mode 2 writes st itself, for example "x", in the italic Latin face instead of a
                ' number, 5 px further left and 20 px up.
                Case 2
                    xx = x2 + hiti * Math.Cos((minang + maxang) / 2 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((minang + maxang) / 2 / 180 * Math.PI)
                    pg.DrawString(ii, fntcc, Brushes.Black, xx - (ii.Length / 2 * 15) - 5, yy - 20)
                    Select Case sen
                        Case Is = 0

                        Case 1 To 4
                            pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)

                        Case 5 To 7
                            pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)
                            pg.DrawArc(z2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, minang, betang)
                    End Select

                ' Mode 3 behaves like mode 1 but shows st as the number, so a caller can label an
                ' angle it derived elsewhere. An st of "90" produces the right-angle mark.
                Case 3

                    ii = st
                    If ii = "90" Then
                        xx1 = x2 + siti * Math.Cos(minang / 180 * Math.PI)
                        yy1 = y2 + siti * Math.Sin(minang / 180 * Math.PI)
                        xx2 = x2 + siti * 1.42 * Math.Cos((minang + 45) / 180 * Math.PI)
                        yy2 = y2 + siti * 1.42 * Math.Sin((minang + 45) / 180 * Math.PI)
                        xx = x2 + siti * Math.Cos(maxang / 180 * Math.PI)
                        yy = y2 + siti * Math.Sin(maxang / 180 * Math.PI)
                        pg.DrawLine(pen2b, xx1, yy1, xx2, yy2)
                        pg.DrawLine(pen2b, xx, yy, xx2, yy2)

                    Else


                        xx = x2 + hiti * Math.Cos((minang + maxang) / 2 / 180 * Math.PI)
                        yy = y2 + hiti * Math.Sin((minang + maxang) / 2 / 180 * Math.PI)
                        pg.DrawString(ii + "°", fnt1, Brushes.Black, xx - (ii.Length / 2 * 15), yy - 15)
                        Select Case sen
                            Case Is = 0

                            Case 1 To 4
                                pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)

                            Case 5 To 7
                                pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)
                                pg.DrawArc(z2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, minang, betang)
                        End Select
                    End If
                ' Mode 4 writes st in the larger face, 10 px further left, at the bisector point's
                ' own y.
                Case 4
                    ii = st
                    xx = x2 + hiti * Math.Cos((minang + maxang) / 2 / 180 * Math.PI)
                    yy = y2 + hiti * Math.Sin((minang + maxang) / 2 / 180 * Math.PI)
                    pg.DrawString(ii, fntc, Brushes.Black, xx - (ii.Length / 2 * 15) - 10, yy)
                    Select Case sen
                        Case Is = 0

                        Case 1 To 4
                            pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)

                        Case 5 To 7
                            pg.DrawArc(z1, x2 - siti, y2 - siti, siti * 2, siti * 2, minang, betang)
                            pg.DrawArc(z2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, minang, betang)
                    End Select
            End Select

        End If

        ' Results fill indices 1–4, and index 0 stays 0. kekka(3) is signed and uses the adjusted
        ' ka1. kekka(4) is rounded with banker's rounding, so 44.5 becomes 44.
        kekka(1) = ka1
        kekka(2) = ka2
        kekka(3) = ka2 - ka1
        kekka(4) = Math.Round(Math.Abs(ka2 - ka1))
        Return kekka

    End Function

    ''' <summary>
    ''' Intersects the line through (x1,y1)-(x2,y2) with the line through (x3,y3)-(x4,y4), returning
    ''' the point in indices 1 and 2. x comes from the cross-multiplied line equations; y is then
    ''' read off the first line, or off the second when the first is vertical. Example:
    ''' (0,0)-(10,10) and (0,10)-(10,0) give denominator 200 and numerator 1000, so x = 5 and y = 5.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim kekka(2) As Integer
        Dim kousax As Integer
        Dim kousay As Integer

        ' The denominator is zero for parallel lines, so callers must pass non-parallel lines;
        ' Monq13 retries its chords until their slopes differ.
        kousax = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        kousay = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        ' Integer / Integer yields a Double, which is rounded back to Integer on assignment; the y
        ' computation rounds the same way.
        kousax = kousay / kousax
        If x1 <> x2 Then
            kousay = (y2 - y1) * (kousax - x1) / (x2 - x1) + y1
        Else
            kousay = (y4 - y3) * (kousax - x3) / (x4 - x3) + y3
        End If


        kekka(1) = kousax
        kekka(2) = kousay
        Return kekka
    End Function
    ''' <summary>
    ''' Returns the point dd px beyond (x2, y2) on the ray from (x1, y1) through (x2, y2), used to
    ''' run a drawn line past its end points. Since cos(180 - a) = -cos a and sin(180 - a) = sin a,
    ''' the result is (x2 - dd·cos a, y2 - dd·sin a), where a is the direction from point 2 back to
    ''' point 1. Example: (0,0), (10,0) and dd 5 give (15, 0).
    ''' </summary>
    Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()
        Dim kekka(2) As Integer
        Dim kousax, kousay As Integer
        Dim ka As Single
        ka = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        kousax = x2 + dd * Math.Cos((180 - ka) / 180 * Math.PI)
        kousay = y2 - dd * Math.Sin((180 - ka) / 180 * Math.PI)

        kekka(1) = kousax
        kekka(2) = kousay
        Return kekka
    End Function
    ''' <summary>
    ''' Marks the arc of circle (cx, cy, rr) at the angle halfway between an1 and an2 with two short
    ''' parallel strokes on pic. Each stroke is 16 px long and crosses the circle radially, and the
    ''' two are 6 px apart. They are built on the positive x axis and then rotated into place with
    ''' Tenkaiten.
    ''' </summary>
    Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim ex(4) As Integer
        Dim ey(4) As Integer
        Dim x2(4) As Integer
        Dim y2(4) As Integer
        Dim xy(2) As Integer
        ex(1) = cx + rr - 8
        ex(2) = cx + rr + 8
        ex(3) = cx + rr - 8
        ex(4) = cx + rr + 8
        ey(1) = cy - 3
        ey(2) = cy - 3
        ey(3) = cy + 3
        ey(4) = cy + 3
        For i = 1 To 4
            xy = Tenkaiten(cx, cy, ex(i), ey(i), (an1 + an2) / 2)
            x2(i) = xy(1)
            y2(i) = xy(2)
        Next
        pg.DrawLine(pen2b, x2(1), y2(1), x2(2), y2(2))
        pg.DrawLine(pen2b, x2(3), y2(3), x2(4), y2(4))
    End Sub
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees using the standard rotation matrix; with y
    ''' pointing down, a positive angle turns clockwise on screen. Example: (10, 0) about (0, 0) by
    ''' 90 gives (0, 10), directly below. Results are rounded to Integer and returned in indices 1
    ''' and 2.
    ''' </summary>
    Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()
        Dim x2, y2 As Integer
        Dim xy(2) As Integer
        Dim kaku As Single
        Dim dx, dy As Integer
        kaku = an / 180 * Math.PI
        dx = xx - cx
        dy = yy - cy
        x2 = cx + dx * Math.Cos(kaku) - dy * Math.Sin(kaku)
        y2 = cy + dx * Math.Sin(kaku) + dy * Math.Cos(kaku)
        xy(1) = x2
        xy(2) = y2
        Tenkaiten = xy
    End Function
    ''' <summary>
    ''' Resets state before each generation. It clears parts 1–4 of monst, mkota and itist, blanks
    ''' img3 and shows it, and paints pic white so the next figure starts on an empty surface.
    ''' </summary>
    Sub syoki()
        Dim z5, z6 As Integer
        For z5 = 1 To 4
            monst(z5) = ""
            mkota(z5) = ""
            itist(z5) = 0
        Next
        ' The fill uses PictureBox3's current size rather than img3's.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        PictureBox3.Image = img3

        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub
    ''' <summary>
    ''' Builds one problem on pic: four random points on a circle of radius 200 centred at (300,
    ''' 325), a line m through points 4 and 1, a line l through point 3 parallel to m, and angle
    ''' marks. The answer is the inscribed angle at point 2 minus the angle at point 1. Both values
    ''' are rounded measurements from Kakudo, so the drawn labels and the answer agree.
    ''' </summary>
    Sub Monq11()
        syoki()
        monnum = 1
        Dim ris, mkan, renzoku As Integer
        Dim ris1 As String
        Dim cx, cy, rr As Integer
        Dim nn(7) As Integer
        Dim x1(9) As Integer
        Dim y1(9) As Integer
        Dim ten As Integer
        Dim xy(2) As Integer
        Dim i_kaku1, b_kaku1, k_kaku1 As Integer
        Dim kaku1(4), kaku2(4), kaku3(4) As Single

        cx = 300
        cy = 325
        rr = 200
        ' Angles are in degrees clockwise from the positive x axis, and rnd.Next excludes its
        ' upper bound. nn(1) is 30–49; nn(2) is 180 - nn(1) plus 0–19; nn(3) is nn(2) plus 180
        ' minus 20–39; nn(4) is 25–34 degrees before nn(2).
        nn(1) = rnd.Next(30, 50)
        nn(2) = 180 - nn(1) + rnd.Next(0, 20)
        nn(3) = nn(2) + 180 - rnd.Next(20, 40)
        nn(4) = nn(2) - rnd.Next(25, 35)
        For i = 1 To 4

            ' Point i is the centre plus 200·(cos, sin) of its angle, rounded to whole pixels; an
            ' angle of 90 gives (300, 525).
            x1(i) = cx + rr * Math.Cos(nn(i) / 180 * Math.PI)
            y1(i) = cy + rr * Math.Sin(nn(i) / 180 * Math.PI)

        Next

        pg.DrawArc(pen2b, cx - rr, cy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy + 5)
        ' Measures the inscribed angle at point 2 between points 1 and 3 and draws its two chords,
        ' with no arc or label (kei False).
        kaku1 = Kakudo(x1(1), y1(1), x1(2), y1(2), x1(3), y1(3), 6, 25, 1, "x", 50, True, False)
        ' The central angle on the same arc is twice the inscribed one. Doubling the rounded value
        ' keeps the label an exact double, for example 37 gives 74, which mode 3 draws at the
        ' centre.
        b_kaku1 = kaku1(4) * 2
        Kakudo(x1(1), y1(1), cx, cy, x1(3), y1(3), 6, 25, 3, b_kaku1.ToString, 50, True, True)

        ' Line m is extended 100 px beyond point 4 and 80 px beyond point 1, so it visibly passes
        ' through both points.
        xy = Entyou(x1(1), y1(1), x1(4), y1(4), 100)
        x1(5) = xy(1)
        y1(5) = xy(2)
        xy = Entyou(x1(4), y1(4), x1(1), y1(1), 80)
        x1(6) = xy(1)
        y1(6) = xy(2)
        pg.DrawString("m", fntcc, Brushes.Black, x1(6) + 5, y1(6) - 20)
        pg.DrawLine(pen2b, x1(5), y1(5), x1(6), y1(6))
        ' Point 7 = point 3 + (point 4 - point 1), so the line through points 3 and 7 has the same
        ' direction as m.
        x1(7) = x1(3) - (x1(1) - x1(4))
        y1(7) = y1(3) + (y1(4) - y1(1))
        xy = Entyou(x1(3), y1(3), x1(7), y1(7), 100)
        x1(8) = xy(1)
        y1(8) = xy(2)
        xy = Entyou(x1(7), y1(7), x1(3), y1(3), 80)
        x1(9) = xy(1)
        y1(9) = xy(2)

        pg.DrawString("l", fntcc, Brushes.Black, x1(9) + 5, y1(9) - 20)
        pg.DrawLine(pen2b, x1(8), y1(8), x1(9), y1(9))
        ' Angle at point 1 between point 2 and point 4 (on line m), drawn with its measured value
        ' on a wide 80 px arc. Its rounded value feeds the answer.
        kaku2 = Kakudo(x1(2), y1(2), x1(1), y1(1), x1(4), y1(4), 4, 80, 1, "x", 120, False, True)
        ' Marks x at point 3, between line l and the chord to point 2, with a double arc and the
        ' label text x.
        Kakudo(x1(8), y1(8), x1(3), y1(3), x1(2), y1(2), 6, 35, 2, "x", 60, False, True)
        ' Example: an inscribed angle of 45 and an angle of 20 at point 1 give 25, stored as
        ' "25°".
        k_kaku1 = kaku1(4) - kaku2(4)
        mkota(1) = k_kaku1.ToString & "°"
        Dim mm As String
        mm = "　下図の∠xの大きさを求めなさい。"
        monst(1) = mm
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""


        ' The question text is laid out from offset 0, the top of the panel.
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Point 1 at 0° and point 2 at 180° form a diameter. Point 3 lies at 70–119° on the lower half
    ''' and point 4 at 310–329° on the upper right. The angle at point 1 between the diameter and
    ''' point 3 is labelled, x is marked at point 1 between the diameter and point 4, and the
    ''' crossing of the diameter with chord 3-4 carries a measured label.
    ''' </summary>
    Sub Monq12()
        syoki()
        monnum = 2
        Dim ris, mkan, renzoku As Integer
        Dim ris1 As String
        Dim cx, cy, rr As Integer
        Dim nn(4) As Integer
        Dim x1(4) As Integer
        Dim y1(4) As Integer
        Dim ten As Integer
        Dim xy(2) As Integer
        Dim i_kaku1, b_kaku1, k_kaku1 As Integer
        Dim kaku1(4), kaku2(4), kaku3(4) As Single

        cx = 300
        cy = 325
        rr = 200
        nn(1) = 0
        nn(2) = 180
        nn(3) = rnd.Next(70, 120)
        nn(4) = rnd.Next(310, 330)
        For i = 1 To 4

            x1(i) = cx + rr * Math.Cos(nn(i) / 180 * Math.PI)
            y1(i) = cy + rr * Math.Sin(nn(i) / 180 * Math.PI)

        Next
        pg.DrawArc(pen2b, cx - rr, cy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        ' These two calls draw only the rays: from point 3 to points 1 and 2, and from point 4 to
        ' points 1 and 3. kei is False, so no arcs are drawn.
        Kakudo(x1(1), y1(1), x1(3), y1(3), x1(2), y1(2), 4, 25, 1, "x", 50, True, False)
        Kakudo(x1(1), y1(1), x1(4), y1(4), x1(3), y1(3), 4, 25, 1, "x", 50, True, False)
        pg.DrawLine(pen2b, x1(1), y1(1), x1(3), y1(3))
        pg.DrawLine(pen2b, x1(1), y1(1), x1(2), y1(2))
        kaku2 = Kakudo(x1(2), y1(2), x1(1), y1(1), x1(3), y1(3), 4, 30, 1, "x", 60, False, True)
        Kakudo(x1(2), y1(2), x1(1), y1(1), x1(4), y1(4), 6, 25, 2, "x", 45, False, True)
        Dim yy(2) As Integer
        yy = Kouten(x1(2), y1(2), x1(1), y1(1), x1(3), y1(3), x1(4), y1(4))
        kaku3 = Kakudo(x1(2), y1(2), yy(1), yy(2), x1(3), y1(3), 2, 25, 1, "x", 55, False, True)

        ' In the triangle formed by point 1, the crossing and point 4, the angle at point 4 is 90
        ' - kaku2, since it stands on the same arc as the angle at point 2 in the right triangle
        ' on the diameter. The angle at the crossing equals kaku3 as a vertical angle. Example:
        ' kaku2 30 and kaku3 100 give 180 - 60 - 100 = 20.
        i_kaku1 = 180 - (90 - kaku2(4)) - kaku3(4)
        Dim mm As String
        mm = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = i_kaku1.ToString & "°"
        monst(1) = mm
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""


        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Places twelve points at 30° steps and two random chords, each with one end among points 1–5
    ''' and the other among points 7–11. x is marked where the chords meet, or at their shared end
    ''' point. Measured angles are snapped toward multiples of 5 by the last-digit adjustments,
    ''' which absorbs one-degree errors from pixel rounding.
    ''' </summary>
    Sub Monq13()
        syoki()
        monnum = 3
        Dim ris, mkan, renzoku As Integer
        Dim ris1, ris2 As String
        Dim cx, cy, rr As Integer
        Dim nn(4) As Integer
        Dim x1(12) As Integer
        Dim y1(12) As Integer
        Dim nen(12) As Integer
        Dim ten(4) As Integer
        Dim zz(2) As Integer
        Dim zz1, zz2 As Integer
        Dim xy(2) As Integer
        Dim i_kaku1, b_kaku1, k_kaku1 As Integer
        Dim kaku1(4), kaku2(4), kaku3(4) As Single
        Dim kaku_1, kaku_2 As Single

        cx = 300
        cy = 325
        rr = 200
        ' nen(12) is 360, so point 12 sits at 0° and points 6 and 12 form the horizontal diameter.
        For i = 1 To 12
            nen(i) = i * 30
        Next

        For i = 1 To 12
            x1(i) = cx + rr * Math.Cos(nen(i) / 180 * Math.PI)
            y1(i) = cy + rr * Math.Sin(nen(i) / 180 * Math.PI)
            pg.FillEllipse(Brushes.Black, x1(i) - 4, y1(i) - 4, 8, 8)
        Next
        pg.DrawArc(pen2b, cx - rr, cy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        ten(1) = rnd.Next(1, 6)
        ten(2) = rnd.Next(7, 12)
        pg.DrawLine(pen2b, x1(ten(1)), y1(ten(1)), x1(ten(2)), y1(ten(2)))
        ' Finds where the first chord crosses that diameter and measures the angle there; nothing
        ' is drawn for it.
        zz = Kouten(x1(ten(1)), y1(ten(1)), x1(ten(2)), y1(ten(2)), x1(6), y1(6), x1(12), y1(12))
        kaku1 = Kakudo(x1(ten(2)), y1(ten(2)), zz(1), zz(2), x1(6), y1(6), 6, 20, 1, "x", 50, False, False)
        Dim mkota1 As String
        Dim mkota2 As Single
        Dim x, y As Integer
        mkota1 = kaku1(4).ToString
        mkota2 = kaku1(4)
        ' Comparing the last character with a number converts the character, so a final 4 or 9
        ' rounds up and a final 1 or 6 rounds down: 44 becomes 45 and 61 becomes 60. Other final
        ' digits pass unchanged.
        If Strings.Right(mkota1, 1) = 4 Or Strings.Right(mkota1, 1) = 9 Then
            mkota2 += 1
        End If
        If Strings.Right(mkota1, 1) = 1 Or Strings.Right(mkota1, 1) = 6 Then
            mkota2 -= 1
        End If
        ' The inner loop redraws the second chord until its rounded slope differs from the first
        ' chord's, with a vertical chord counted as slope 0, so Kouten never receives parallel
        ' lines. The outer loop repeats until the crossing lies inside x 111–489 and y 136–514,
        ' within 190 px of the centre.
        Do
            Do
                ten(3) = rnd.Next(1, 6)
                ten(4) = rnd.Next(7, 12)
                If x1(ten(2)) = x1(ten(1)) Then
                    x = 0
                Else
                    ' Slopes are rounded to Integer on assignment, so the comparison is between
                    ' whole numbers.
                    x = (y1(ten(2)) - y1(ten(1))) / (x1(ten(2)) - x1(ten(1)))
                End If
                If x1(ten(4)) = x1(ten(3)) Then
                    y = 0
                Else
                    y = (y1(ten(4)) - y1(ten(3))) / (x1(ten(4)) - x1(ten(3)))
                End If
            Loop Until x <> y
            zz = Kouten(x1(ten(3)), y1(ten(3)), x1(ten(4)), y1(ten(4)), x1(ten(1)), y1(ten(1)), x1(ten(2)), y1(ten(2)))
        Loop Until zz(1) < 490 And zz(1) > 110 And zz(2) < 515 And zz(2) > 135


        pg.DrawLine(pen2b, x1(ten(3)), y1(ten(3)), x1(ten(4)), y1(ten(4)))
        zz = Kouten(x1(ten(3)), y1(ten(3)), x1(ten(4)), y1(ten(4)), x1(6), y1(6), x1(12), y1(12))
        kaku2 = Kakudo(x1(ten(4)), y1(ten(4)), zz(1), zz(2), x1(6), y1(6), 2, 20, 1, "x", 50, False, False)
        mkota1 = kaku2(4).ToString
        kaku_2 = kaku2(4)
        If Strings.Right(mkota1, 1) = 4 Or Strings.Right(mkota1, 1) = 9 Then
            kaku_2 += 1
        End If
        If Strings.Right(mkota1, 1) = 1 Or Strings.Right(mkota1, 1) = 6 Then
            kaku_2 -= 1
        End If

        zz = Kouten(x1(ten(3)), y1(ten(3)), x1(ten(4)), y1(ten(4)), x1(ten(1)), y1(ten(1)), x1(ten(2)), y1(ten(2)))

        ' When the chords cross just right of and below the centre, the label O moves to the left
        ' of the centre, clear of the crossing.
        If zz(1) > cx And zz(1) < cx + 80 And zz(2) > cy - 10 And zz(2) < cy + 100 Then
            pg.DrawString("O", fntc, Brushes.Black, cx - 45, cy - 20)
        Else
            pg.DrawString("O", fntc, Brushes.Black, cx + 5, cy - 20)

        End If
        ' When the chords share an end point, the angle is measured at that point itself.
        ' Otherwise it is measured at the crossing, between the directions to point ten(2) and
        ' point ten(4).
        If ten(1) = ten(3) Then
            kaku3 = Kakudo(x1(ten(2)), y1(ten(2)), x1(ten(1)), y1(ten(1)), x1(ten(4)), y1(ten(4)), 6, 20, 2, "x", 50, False, True)
        Else
            If ten(2) = ten(4) Then
                kaku3 = Kakudo(x1(ten(1)), y1(ten(1)), x1(ten(2)), y1(ten(2)), x1(ten(3)), y1(ten(3)), 6, 20, 2, "x", 50, False, True)
            Else
                kaku3 = Kakudo(x1(ten(2)), y1(ten(2)), zz(1), zz(2), x1(ten(4)), y1(ten(4)), 6, 20, 2, "x", 50, False, True)
            End If
        End If
        mkota1 = kaku3(4).ToString
        mkota2 = kaku3(4)
        ' This third measurement, after snapping, becomes the answer.
        If Strings.Right(mkota1, 1) = 4 Or Strings.Right(mkota1, 1) = 9 Then
            mkota2 += 1
        End If
        If Strings.Right(mkota1, 1) = 1 Or Strings.Right(mkota1, 1) = 6 Then
            mkota2 -= 1
        End If
        Dim mm As String
        mm = "　点が円周を12等分しているとき，∠xの大きさを求めなさい。"
        mkota(1) = mkota2.ToString & "°"
        monst(1) = mm
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""


        itist(1) = 0
    End Sub


    ''' <summary>
    ''' Point 2 mirrors point 1 across the horizontal diameter, so chord 1-2 is vertical. Point 4
    ''' mirrors point 3 across the vertical diameter, so chord 3-4 is horizontal, and the two chords
    ''' cross at right angles. Point 5 lies between points 1 and 4, at least 20° from each.
    ''' </summary>
    Sub Monq14()
        syoki()
        monnum = 4
        Dim ris, mkan, renzoku As Integer
        Dim ris1 As String
        Dim cx, cy, rr As Integer
        Dim nn(6) As Integer
        Dim x1(6) As Integer
        Dim y1(6) As Integer
        Dim ten As Integer
        Dim xy(2) As Integer
        Dim i_kaku1, b_kaku1, k_kaku1 As Integer
        Dim kaku1(4), kaku2(4), kaku3(4) As Single
        Dim kaku_1, kaku_2 As Single

        cx = 300
        cy = 325
        rr = 200
        nn(1) = rnd.Next(50, 70)
        nn(2) = 360 - nn(1)
        nn(3) = rnd.Next(0, 20)
        nn(4) = 180 - nn(3)
        ' Since nn(1) is at most 69 and nn(4) at least 161, the range for nn(5) is never empty.
        nn(5) = rnd.Next(nn(1) + 20, nn(4) - 20)
        For i = 1 To 5
            x1(i) = cx + rr * Math.Cos(nn(i) / 180 * Math.PI)
            y1(i) = cy + rr * Math.Sin(nn(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, cx - rr, cy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)

        ' Angle at point 4 between points 2 and 3, drawn with its measured label. Its rounded
        ' value is part of the answer.
        kaku1 = Kakudo(x1(2), y1(2), x1(4), y1(4), x1(3), y1(3), 2, 25, 1, "x", 50, True, True)


        ' x is the angle at point 5 between points 2 and 1, with rays drawn and the label x.
        Kakudo(x1(2), y1(2), x1(5), y1(5), x1(1), y1(1), 6, 25, 2, "x", 40, True, True)
        pg.DrawLine(pen2b, x1(1), y1(1), x1(2), y1(2))
        pg.DrawLine(pen2b, x1(3), y1(3), x1(2), y1(2))

        Dim zz(2) As Integer
        zz = Kouten(x1(1), y1(1), x1(2), y1(2), x1(3), y1(3), x1(4), y1(4))
        ' Mirrored angles give equal rounded coordinates, so the chords are exactly vertical and
        ' horizontal in pixels. The measured angle is 90 and mode 1 draws the right-angle mark.
        Kakudo(x1(3), y1(3), zz(1), zz(2), x1(1), y1(1), 2, 20, 1, "x", 40, False, True)
        ' Angle at point 3 between points 4 and 2, with rays and its measured label.
        kaku2 = Kakudo(x1(4), y1(4), x1(3), y1(3), x1(2), y1(2), 4, 25, 1, "x", 50, True, True)
        ' Example: kaku2 35 and kaku1 20 give 90 - 35 + 20 = 75.
        kaku_2 = 90 - kaku2(4) + kaku1(4)
        Dim mm As String
        mm = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = kaku_2.ToString & "°"
        monst(1) = mm
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""


        itist(1) = 0
    End Sub


    Sub Monq15()

        syoki()
        monnum = 5
        Dim ris, mkan, renzoku As Integer
        Dim ris1 As String
        Dim cx, cy, rr As Integer
        Dim nn(6) As Integer
        Dim x1(6) As Integer
        Dim y1(6) As Integer
        Dim ten As Integer
        Dim xy(2) As Integer
        Dim i_kaku1, b_kaku1, k_kaku1 As Integer
        Dim kaku1(4), kaku2(4), kaku3(4) As Single

        cx = 300
        cy = 325
        rr = 200
        nn(1) = rnd.Next(10, 20)
        nn(2) = rnd.Next(160, 200)
        nn(3) = rnd.Next(90, 120)
        nn(4) = nn(2) + nn(2) - nn(3)
        ' nn(4) is at most 2·199 - 90 = 308, so the range from nn(4) + 20 to 330 is never empty.
        nn(5) = rnd.Next(nn(4) + 20, 330)
        For i = 1 To 5
            x1(i) = cx + rr * Math.Cos(nn(i) / 180 * Math.PI)
            y1(i) = cy + rr * Math.Sin(nn(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, cx - rr, cy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)


        ' The angle is measured first without drawing so that the label side can be chosen. Angles
        ' of 30° or less get the label at -20, on the far side of the vertex, clear of the narrow
        ' wedge.
        kaku1 = Kakudo(x1(1), y1(1), x1(5), y1(5), x1(3), y1(3), 2, 25, 1, "x", 50, False, False)
        If kaku1(4) > 30 Then
            Kakudo(x1(1), y1(1), x1(5), y1(5), x1(3), y1(3), 2, 25, 1, "x", 50, True, True)
        Else
            Kakudo(x1(1), y1(1), x1(5), y1(5), x1(3), y1(3), 2, 25, 1, "x", -20, True, True)
        End If
        kaku2 = Kakudo(x1(2), y1(2), x1(4), y1(4), x1(3), y1(3), 4, 25, 1, "x", 50, False, False)
        If kaku2(4) > 30 Then
            Kakudo(x1(2), y1(2), x1(4), y1(4), x1(3), y1(3), 4, 25, 1, "x", 50, True, True)
        Else
            Kakudo(x1(2), y1(2), x1(4), y1(4), x1(3), y1(3), 4, 25, 1, "x", -20, True, True)

        End If

        Dim zz(2) As Integer
        zz = Kouten(x1(1), y1(1), x1(2), y1(2), x1(4), y1(4), x1(3), y1(3))
        Kakudo(x1(2), y1(2), zz(1), zz(2), x1(3), y1(3), 6, 25, 2, "x", 40, False, True)
        pg.DrawLine(pen2b, x1(1), y1(1), x1(2), y1(2))
        KoEkigo(cx, cy, rr, nn(3), nn(2))
        KoEkigo(cx, cy, rr, nn(2), nn(4))


        ' O goes above the centre when the crossing lies close around it, otherwise below.
        If zz(1) > cx - 10 And zz(1) < cx + 80 And zz(2) > cy - 25 And zz(2) < cy + 25 Then
            pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        Else
            pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy + 5)

        End If
        Dim ka1, ka2 As Integer
        ' Example: labelled angles of 40 and 25 give x = 115.
        ka1 = 180 - kaku1(4) - kaku2(4)
        Dim mm As String
        mm = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ka1.ToString & "°"
        monst(1) = mm
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""


        itist(1) = 0
    End Sub


    ''' <summary>
    ''' Point 2 mirrors point 1 across the vertical diameter, so chord 1-2 is horizontal. Point 3
    ''' lies 20–40° past the point opposite point 1, and point 4 lies at 280–299°. kaku2 is the
    ''' central angle on chord 1-2, labelled at the centre on a side chosen by its size. The answer
    ''' combines doubled kaku1 and kaku2.
    ''' </summary>
    Sub Monq16()
        syoki()
        monnum = 6
        Dim ris, mkan, renzoku As Integer
        Dim ris1 As String
        Dim cx, cy, rr As Integer
        Dim nn(6) As Integer
        Dim x1(6) As Integer
        Dim y1(6) As Integer
        Dim ten As Integer
        Dim xy(2) As Integer
        Dim i_kaku1, b_kaku1, k_kaku1 As Integer
        Dim kaku1(4), kaku2(4), kaku3(4) As Single

        cx = 300
        cy = 325
        rr = 200
        nn(1) = rnd.Next(20, 40)
        nn(2) = 180 - nn(1)
        nn(3) = 180 + nn(1) + rnd.Next(20, 41)
        nn(4) = rnd.Next(280, 300)
        For i = 1 To 4
            x1(i) = cx + rr * Math.Cos(nn(i) / 180 * Math.PI)
            y1(i) = cy + rr * Math.Sin(nn(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, cx - rr, cy - rr, 2 * rr, 2 * rr, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 40, cy + 5)

        ' Angle at point 4 between points 2 and 3, drawn with rays and its measured label.
        kaku1 = Kakudo(x1(2), y1(2), x1(4), y1(4), x1(3), y1(3), 2, 25, 1, "x", 50, True, True)
        kaku2 = Kakudo(cx, cy, x1(1), y1(1), x1(2), y1(2), 4, 25, 1, "x", 60, False, False)

        If kaku2(4) > 30 Then
            Kakudo(cx, cy, x1(1), y1(1), x1(2), y1(2), 4, 25, 1, "x", 60, True, True)
        Else
            Kakudo(cx, cy, x1(1), y1(1), x1(2), y1(2), 4, 25, 1, "x", -20, True, True)
        End If
        ' Draws only the rays from the centre to points 3 and 2 (kei False).
        Kakudo(cx, cy, x1(3), y1(3), x1(2), y1(2), 2, 25, 1, "x", 40, True, False)
        pg.DrawLine(pen2b, x1(1), y1(1), x1(4), y1(4))
        ' x is marked at point 3, between point 1 and the centre.
        Kakudo(x1(1), y1(1), cx, cy, x1(3), y1(3), 6, 25, 2, "x", 40, False, True)

        Dim ka1 As Integer

        ' Example: kaku1 40 and kaku2 100 give 360 - (180 - 200 + 80) = 300.
        ka1 = 360 - (180 - kaku2(4) * 2 + kaku1(4) * 2)
        Dim mm As String
        mm = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ka1.ToString & "°"
        monst(1) = mm
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""


        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Generates a set of six problems from Monq11. Each is regenerated until its answer differs
    ''' from those already kept; then its text, answers and offsets go into the part tables and its
    ''' figure into kotacan1–kotacan6. Finally pic, which still holds the last accepted figure, is
    ''' drawn onto img with the number label and question text, and img is shown.
    ''' </summary>
    Sub mon1()
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim renzoku As Integer
        Dim mkan As Integer = 6
        Dim ris1, ris2 As String
        Dim kaburi As Boolean
        ' Clearing the previous answers first means the duplicate test only compares answers
        ' within the new set.
        For i = 1 To mkan
            monkotas(i) = ""
        Next
        ' Copies itist(1)–itist(7) into moniti before the loop; the loop then overwrites the
        ' per-problem entries.
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        renzoku = 0
        For loopm = 1 To mkan
            renzoku += 1
            ' The new answer is compared with slots 1–5; slot 6 is filled last. The generator must
            ' be able to produce six distinct answers, or this loop cannot finish.
            Do
                ris2 = ""
                ris1 = ""
                kaburi = False
                Monq11()
                ris2 = mkota(1)
                For i = 1 To mkan - 1
                    If ris2 = monkotas(i) Then kaburi = True
                Next
            Loop While kaburi
            ' Part k of problem n is stored at index n + 10·(k - 1).
            mondai(renzoku) = monst(1)
            mondai(renzoku + 10) = monst(2)
            mondai(renzoku + 20) = monst(3)
            mondai(renzoku + 30) = monst(4)
            monkotas(renzoku) = ris2
            monkotas(renzoku + 10) = mkota(2)
            monkotas(renzoku + 20) = mkota(3)
            monkotas(renzoku + 30) = mkota(4)
            moniti(renzoku) = itist(1)
            moniti(renzoku + 10) = itist(2)
            moniti(renzoku + 20) = itist(3)
            moniti(renzoku + 30) = itist(4)
            mondai(renzoku + 40) = monst(5)
            mondai(renzoku + 50) = monst(6)
            monkotas(renzoku + 40) = mkota(5)
            monkotas(renzoku + 50) = mkota(6)
            moniti(renzoku + 40) = itist(5)
            moniti(renzoku + 50) = itist(6)
            ' The copy must happen here, before the next Monq11 call clears pic through syoki.
            Select Case renzoku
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
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same flow as mon1, using Monq12 and the label ２.
    ''' </summary>
    Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim renzoku As Integer
        Dim mkan As Integer = 6
        Dim ris1, ris2 As String
        Dim kaburi As Boolean
        For i = 1 To mkan
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        renzoku = 0
        For loopm = 1 To mkan
            renzoku += 1
            Do
                ris2 = ""
                ris1 = ""
                kaburi = False
                Monq12()
                ris2 = mkota(1)
                For i = 1 To mkan - 1
                    If ris2 = monkotas(i) Then kaburi = True
                Next
            Loop While kaburi
            mondai(renzoku) = monst(1)
            mondai(renzoku + 10) = monst(2)
            mondai(renzoku + 20) = monst(3)
            mondai(renzoku + 30) = monst(4)
            monkotas(renzoku) = ris2
            monkotas(renzoku + 10) = mkota(2)
            monkotas(renzoku + 20) = mkota(3)
            monkotas(renzoku + 30) = mkota(4)
            moniti(renzoku) = itist(1)
            moniti(renzoku + 10) = itist(2)
            moniti(renzoku + 20) = itist(3)
            moniti(renzoku + 30) = itist(4)
            mondai(renzoku + 40) = monst(5)
            mondai(renzoku + 50) = monst(6)
            monkotas(renzoku + 40) = mkota(5)
            monkotas(renzoku + 50) = mkota(6)
            moniti(renzoku + 40) = itist(5)
            moniti(renzoku + 50) = itist(6)
            Select Case renzoku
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
    ''' Same flow as mon1, using Monq13, whose answers are snapped toward multiples of 5.
    ''' </summary>
    Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim renzoku As Integer
        Dim mkan As Integer = 6
        Dim ris1, ris2 As String
        Dim kaburi As Boolean
        For i = 1 To mkan
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        renzoku = 0
        For loopm = 1 To mkan
            renzoku += 1
            Do
                ris2 = ""
                ris1 = ""
                kaburi = False
                Monq13()
                ris2 = mkota(1)
                For i = 1 To mkan - 1
                    If ris2 = monkotas(i) Then kaburi = True
                Next
            Loop While kaburi
            mondai(renzoku) = monst(1)
            mondai(renzoku + 10) = monst(2)
            mondai(renzoku + 20) = monst(3)
            mondai(renzoku + 30) = monst(4)
            monkotas(renzoku) = ris2
            monkotas(renzoku + 10) = mkota(2)
            monkotas(renzoku + 20) = mkota(3)
            monkotas(renzoku + 30) = mkota(4)
            moniti(renzoku) = itist(1)
            moniti(renzoku + 10) = itist(2)
            moniti(renzoku + 20) = itist(3)
            moniti(renzoku + 30) = itist(4)
            mondai(renzoku + 40) = monst(5)
            mondai(renzoku + 50) = monst(6)
            monkotas(renzoku + 40) = mkota(5)
            monkotas(renzoku + 50) = mkota(6)
            moniti(renzoku + 40) = itist(5)
            moniti(renzoku + 50) = itist(6)
            Select Case renzoku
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
    Sub mon4()
        ' Monq14 overwrites this value with 4 inside the loop, so monnum ends as 4 and Button8
        ' regenerates this kind.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim renzoku As Integer
        Dim mkan As Integer = 6
        Dim ris1, ris2 As String
        Dim kaburi As Boolean
        For i = 1 To mkan
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        renzoku = 0
        For loopm = 1 To mkan
            renzoku += 1
            Do
                ris2 = ""
                ris1 = ""
                kaburi = False
                Monq14()
                ris2 = mkota(1)
                For i = 1 To mkan - 1
                    If ris2 = monkotas(i) Then kaburi = True
                Next
            Loop While kaburi
            mondai(renzoku) = monst(1)
            mondai(renzoku + 10) = monst(2)
            mondai(renzoku + 20) = monst(3)
            mondai(renzoku + 30) = monst(4)
            monkotas(renzoku) = ris2
            monkotas(renzoku + 10) = mkota(2)
            monkotas(renzoku + 20) = mkota(3)
            monkotas(renzoku + 30) = mkota(4)
            moniti(renzoku) = itist(1)
            moniti(renzoku + 10) = itist(2)
            moniti(renzoku + 20) = itist(3)
            moniti(renzoku + 30) = itist(4)
            mondai(renzoku + 40) = monst(5)
            mondai(renzoku + 50) = monst(6)
            monkotas(renzoku + 40) = mkota(5)
            monkotas(renzoku + 50) = mkota(6)
            moniti(renzoku + 40) = itist(5)
            moniti(renzoku + 50) = itist(6)
            Select Case renzoku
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
    Sub mon5()
        ' Monq15 overwrites this value with 5, so monnum ends as 5.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim renzoku As Integer
        Dim mkan As Integer = 6
        Dim ris1, ris2 As String
        Dim kaburi As Boolean
        For i = 1 To mkan
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        renzoku = 0
        For loopm = 1 To mkan
            renzoku += 1
            Do
                ris2 = ""
                ris1 = ""
                kaburi = False
                Monq15()
                ris2 = mkota(1)
                For i = 1 To mkan - 1
                    If ris2 = monkotas(i) Then kaburi = True
                Next
            Loop While kaburi
            mondai(renzoku) = monst(1)
            mondai(renzoku + 10) = monst(2)
            mondai(renzoku + 20) = monst(3)
            mondai(renzoku + 30) = monst(4)
            monkotas(renzoku) = ris2
            monkotas(renzoku + 10) = mkota(2)
            monkotas(renzoku + 20) = mkota(3)
            monkotas(renzoku + 30) = mkota(4)
            moniti(renzoku) = itist(1)
            moniti(renzoku + 10) = itist(2)
            moniti(renzoku + 20) = itist(3)
            moniti(renzoku + 30) = itist(4)
            mondai(renzoku + 40) = monst(5)
            mondai(renzoku + 50) = monst(6)
            monkotas(renzoku + 40) = mkota(5)
            monkotas(renzoku + 50) = mkota(6)
            moniti(renzoku + 40) = itist(5)
            moniti(renzoku + 50) = itist(6)
            Select Case renzoku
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
    Sub mon6()
        ' Monq16 overwrites this value with 6, so monnum ends as 6.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim renzoku As Integer
        Dim mkan As Integer = 6
        Dim ris1, ris2 As String
        Dim kaburi As Boolean
        For i = 1 To mkan
            monkotas(i) = ""
        Next
        For i = 1 To 7
            moniti(i) = itist(i)
        Next
        renzoku = 0
        For loopm = 1 To mkan
            renzoku += 1
            Do
                ris2 = ""
                ris1 = ""
                kaburi = False
                Monq16()
                ris2 = mkota(1)
                For i = 1 To mkan - 1
                    If ris2 = monkotas(i) Then kaburi = True
                Next
            Loop While kaburi
            mondai(renzoku) = monst(1)
            mondai(renzoku + 10) = monst(2)
            mondai(renzoku + 20) = monst(3)
            mondai(renzoku + 30) = monst(4)
            monkotas(renzoku) = ris2
            monkotas(renzoku + 10) = mkota(2)
            monkotas(renzoku + 20) = mkota(3)
            monkotas(renzoku + 30) = mkota(4)
            moniti(renzoku) = itist(1)
            moniti(renzoku + 10) = itist(2)
            moniti(renzoku + 20) = itist(3)
            moniti(renzoku + 30) = itist(4)
            mondai(renzoku + 40) = monst(5)
            mondai(renzoku + 50) = monst(6)
            monkotas(renzoku + 40) = mkota(5)
            monkotas(renzoku + 50) = mkota(6)
            moniti(renzoku + 40) = itist(5)
            moniti(renzoku + 50) = itist(6)
            Select Case renzoku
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
    ''' Each of Button1–Button6 generates a fresh set of one kind.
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
    ''' Regenerates a new set of the kind last generated, then closes and shows Form62 and Form63
    ''' again so they reopen after the new set is in place.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' monnum is 0 only before any generator has run; the handler then shows an error dialog
        ' and stops.
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Select Case monnum
            Case Is = 1
                mon1()
            Case Is = 2
                mon2()
            Case Is = 3
                mon3()
            Case Is = 4
                mon4()
            Case Is = 5
                mon5()
            Case Is = 6
                mon6()
        End Select
        Form62.Close()
        Form62.Show()
        Form63.Close()
        Form63.Show()

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        If mkota(1) <> "" Then
            gyou23(0, 0, "答え", 18)
            gyou23(50, 40, monst(2) & mkota(1), 18)
        End If
        If mkota(2) <> "" Then
            gyou23(50, 80, monst(3) & mkota(2), 18)
        End If
        If mkota(3) <> "" Then
            gyou23(50, 120, monst(4) & mkota(3), 18)
        End If
        PictureBox3.Image = img3

    End Sub

    ''' <summary>
    ''' Asks before copying. Passing True to SetDataObject keeps the image on the clipboard after
    ''' the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            Dim pic = PictureBox1
            If Not IsNothing(pic.Image) Then
                Clipboard.SetDataObject(pic.Image, True)
            End If
            pic = Nothing
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation and copy as for PictureBox1, applied to the answer panel.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            Dim pic = PictureBox3
            If Not IsNothing(pic.Image) Then
                Clipboard.SetDataObject(pic.Image, True)
            End If
            pic = Nothing
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form62 and Form63.
    ''' </summary>
    Private Sub Form61_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form62.Close()
        Form63.Close()

    End Sub

    ''' <summary>
    ''' Close followed by Show reopens Form65 from its default instance; Button11 does the same for
    ''' Form64.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form65.Close()
        Form65.Show()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form64.Close()
        Form64.Show()
    End Sub
End Class
