''' <summary>
''' Generates circle-angle geometry exercises on a form. Each problem builder picks random points on
''' a circle and draws chords, arcs and labels into the shared bitmap pic through Kakudo and Entyou,
''' then records the question text in monst and the answer in mkota. The mon routines collect six
''' variants from one builder, rejecting any variant whose answer text repeats, and store each
''' variant's strings, answers and positions in the stride-10 arrays mondai, monkotas and moniti,
''' with its figure in kotacan1 to kotacan6. The last variant is pasted onto img, with its sentence
''' laid out by gyou2, and shown in PictureBox1; Button7 lays out the answers on img3 with gyou23.
''' All drawing goes through class-level Graphics objects, so syoki or a mon routine's clearing must
''' run before a new figure is drawn, and monnum must be set before Button8 can regenerate.
''' </summary>
Public Class Form31

    Public canvas As New Bitmap(1300, 1935)  'PictureBoxに表示するBitmap 
    ''' <summary>
    ''' Graphics bound to canvas for the whole life of the form; canvas is 1300×1935, much taller
    ''' than the 600-pixel working bitmaps declared below.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Six 600×600 slots, one per generated variant: mon1 to mon6 copy the finished figure from pic
    ''' into slot m through gc1 to gc6, so slot k always pairs with the k-th entries of mondai,
    ''' monkotas and moniti.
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
    ''' Working figure surface. syoki clears it to white, then the Monq builders and Kakudo draw the
    ''' circle, chords, arcs and labels on it through pg. At 600×600 it holds the circle centred at
    ''' (300, 325) with radius 200, which spans y 125 to 525 and leaves room for labels outside the
    ''' rim.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Main problem sheet shown in PictureBox1. The mon routines paste pic at its origin and gyou2
    ''' lays out the question text on it through g; gkakko also draws here.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3. gyou23, kakko and Button7 draw on it through g3, and
    ''' syoki and the mon routines clear it.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' gyou2 and gyou23 each declare a local img4 and g4 that shadow this pair, so their bracket
    ''' scratch work does not touch these fields.
    ''' </summary>
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Fonts by their role below: fntcc (italic Times New Roman) for lowercase letters, fntt (12
    ''' pt) for small raised digits, fnt for ordinary characters and runs, fnti for the italic-run
    ''' token, fntc for the centre label, kakko's brace and Kakudo's style-4 labels, and fnt1 for
    ''' Kakudo's degree labels.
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
    ''' Black pens of width 1 to 4. Kakudo picks among them by its sen argument, and pen2b also
    ''' draws the circles and the angle legs.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One generator for the lifetime of the form, so the repeated Monq calls inside the mon retry
    ''' loops keep drawing from a single random sequence.
    ''' </summary>
    Private rnd As New Random
    ''' <summary>
    ''' Per-variant storage laid out in blocks of ten: for variant m (1 to 6), field j sits at index
    ''' m + 10*(j-1). moniti holds the itist positions, monkotas the mkota answers (monkotas(m) is
    ''' the first answer and is what the duplicate check compares), and mondai holds the monst
    ''' strings. The highest index written is m + 50, that is 56.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Problem type last generated. It stays 0 until a Monq builder or mon routine sets it, and
    ''' Button8 checks that before regenerating.
    ''' </summary>
    Public monnum As Integer
    '
    Public dai, kota As String
    Public dai1, dai2, zan1, zan2 As String
    '
    Public za(100) As String
    ''' <summary>
    ''' Answers of the most recent variant, from index 1 (index 0 unused). syoki blanks indices 1 to
    ''' 4, and every Monq builder fills index 1 with text ending in "°", so index 1 is never empty
    ''' after a build.
    ''' </summary>
    Public mkota(6) As String
    ''' <summary>
    ''' Prompt strings of the latest variant: index 1 is the question sentence drawn by gyou2, and
    ''' indices 2 to 4 are the prefixes that Button7 puts before mkota(1) to mkota(3).
    ''' </summary>
    Public monst(6) As String
    ''' <summary>
    ''' Vertical positions for the text items. itist(1) is the y passed to gyou2 and to the number
    ''' label, and every Monq builder sets it to 0, which puts the text at the top of the sheet.
    ''' </summary>
    Public itist(8) As Integer
    Private b10 As Boolean

    ''' <summary>
    ''' Counts bytes in Shift_JIS, where half-width characters take one byte and full-width
    ''' characters take two. Comparing the result with Length tells the layout code whether a string
    ''' holds double-width characters: "ab" gives 2, equal to its Length, while "角a" gives 3.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function


    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is no longer than that. A
    ''' negative iLength skips the early return and Substring then throws; a null stTarget throws on
    ''' Length.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String,
    ByVal iLength As Integer) As String

        '文字列が指定された長さ以下なら、そのまま返す
        If stTarget.Length <= iLength Then
            Return stTarget
        End If

        Return stTarget.Substring(stTarget.Length - iLength)
    End Function
    ''' <summary>
    ''' Counterpart of sRight that takes the first iLength characters; the same edge cases apply.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String,
    ByVal iLength As Integer) As String

        '文字列が指定された長さ以下なら、そのまま返す
        If stTarget.Length <= iLength Then
            Return stTarget
        End If

        Return stTarget.Substring(0, iLength)
    End Function
    ''' <summary>
    ''' Draws a brace stretched to height bai on the answer panel. The glyph is rendered at normal
    ''' size into a 30×60 white bitmap, and DrawImage then scales that bitmap to 30 by bai at
    ''' (xx-10, yy-13). Because the scratch bitmap is filled white, its whole scaled rectangle
    ''' covers whatever was already under it.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img As New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(img)
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)
        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(img, xx - 10, yy - 13, 30, bai)
    End Sub
    ''' <summary>
    ''' Same stretched-brace drawing as kakko, but onto the main sheet through g.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim img As New Bitmap(30, 60)
        Dim gk As Graphics = Graphics.FromImage(img)
        gk.FillRectangle(Brushes.White, 0, 0, 30, 60)
        gk.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(img, xx - 10, yy - 13, 30, bai)
    End Sub

    ''' <summary>
    ''' Lays out st as wrapped text on img near (xx, yy), one character per pass. Single-character
    ''' markers and paired delimiters produce italics, small raised digits, tall brackets, roots,
    ''' arcs, stacked fractions and plus-minus signs. n0 is the pen's x offset from xx in pixels,
    ''' and i is the used width in half-width columns, with two per full-width character. A line
    ''' breaks when i reaches su*2 or n0 exceeds 27*su, and yy then moves down 40 px. Tokens are
    ''' consumed from the front of st, and every multi-character token pads st with spaces so the
    ''' fixed pass count never runs past its end.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        ' p centres the shorter part of a fraction, r and w2 add room when a numerator holds a
        ' root, w1, wr, wl, nn and wt locate a root's overbar, yy1 is the running x inside a
        ' numerator, and ya is a fraction's width.
        Dim n0, i, p, k, r, nn, ee, kk, w1, w2, yy1, wt, ib, ya, wr, wl As Integer
        Dim tb1, tb2, ms As String
        Dim baai As Integer
        ' bf is switched by two marker characters and also set by a root in a fraction
        ' denominator; while it is set, later denominator characters are drawn 4 px lower.
        Dim bf As Boolean
        ' Scratch bitmap for the tall brackets. Being local, it shadows the field of the same
        ' name, and it is disposed at the end of the method.
        Dim img4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        bf = False
        baai = 40
        ' The text baseline sits 12 px below the requested y. The fraction code draws numerators
        ' at yy-12, so a numerator lands exactly on the requested y.
        yy = 12 + yy
        n0 = 0
        i = 0

        ' VB evaluates st.Length once here, so the pass count is the original length even though
        ' st changes inside the loop. Each pass removes one character at the bottom. Tokens that
        ' swallow several characters append spaces, keeping st at least as long as the passes
        ' still to run, because Remove(0, 1) on an empty string would throw.
        For k = 1 To st.Length

            ' These two markers only switch bf on and off: nothing is drawn, and neither n0 nor i
            ' moves.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then
                bf = True
            Else
                If Microsoft.VisualBasic.Left(st, 1) = "Ý" Then
                    bf = False
                Else

                    ' A character that compares at or above "a", subject to the prefix test on the
                    ' right, is drawn in italic Times New Roman 4 px above the baseline. "m" and
                    ' "w" advance 22 px and other such characters 15 px, each counting as one
                    ' column.
                    If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, k) < "{" Then
                        g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + n0, yy - 6 + 2)
                        If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                            n0 = n0 + 22
                        Else
                            n0 = n0 + 15
                        End If
                        i = i + 1
                    Else
                        ' This marker and the next each draw one small digit in fntt on the
                        ' baseline and advance 12 px and one column.
                        If Microsoft.VisualBasic.Left(st, 1) = ChrW(&H7E) Then
                            g.DrawString(CHR(&H33), fntt, Brushes.Black, xx + n0 + 3, yy)
                            n0 = n0 + 12
                            i = i + 1
                        Else
                            If Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                                g.DrawString("4", fntt, Brushes.Black, xx + n0 + 3, yy)
                                n0 = n0 + 12
                                i = i + 1
                            Else
                                ' Tall-bracket markers: the bracket glyph is drawn into the 50×100
                                ' white scratch bitmap and stretched to 50×200 on img, twice its
                                ' drawn height. The white scratch background blanks that whole
                                ' 50×200 area, so only what is drawn afterwards stays visible over
                                ' it.
                                If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g4.DrawString("(", fnt, Brushes.Black, -7, 0)
                                    ' The glyph is drawn at x -7 inside the scratch bitmap, and
                                    ' the pen then advances only 11 px, much less than the 50 px
                                    ' box width.
                                    g.DrawImage(img4, xx + n0 + 5, yy - 12, 50, 200)
                                    n0 = n0 + 11
                                    i = i + 1
                                Else
                                    If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g4.DrawString(")", fnt, Brushes.Black, -4, 0)
                                        g.DrawImage(img4, xx + n0 + 3, yy - 12, 50, 200)
                                        ' Closing brackets advance 14 - 5 + 3 = 12 px.
                                        n0 = n0 + 14 - 5 + 3
                                        i = i + 1
                                    Else
                                        If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            g4.DrawString("{", fnt, Brushes.Black, -7, 0)
                                            g.DrawImage(img4, xx + n0 + 5, yy - 12, 50, 200)
                                            n0 = n0 + 11
                                            i = i + 1
                                        Else
                                            If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                g4.DrawString("}", fnt, Brushes.Black, -4, 0)
                                                g.DrawImage(img4, xx + n0 + 3, yy - 12, 50, 200)
                                                n0 = n0 + 14 - 5 + 3
                                                i = i + 1
                                            Else
                                                ' Root token, written as the marker, the radicand,
                                                ' then the delimiter again. The sign is drawn, the
                                                ' radicand follows 19 px to its right, and a 1 px
                                                ' overbar at yy+1 covers the last tb1.Length*16 px
                                                ' before the new pen position. For a 3-character
                                                ' radicand, n0 advances 3*16 + 24 = 72 px and i
                                                ' advances by 4.
                                                If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                                                    ' Drops the opening marker and appends three spaces;
                                                    ' kk then locates the closing delimiter. If no
                                                    ' closing delimiter exists, kk is -1 and Left with a
                                                    ' negative length throws.
                                                    st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                                    kk = st.IndexOf(CHR(&H26))
                                                    tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                    ms = ""
                                                    For e = 1 To tb1.Length + 2
                                                        ms += " "
                                                    Next
                                                    ' Keeps st from the closing delimiter onward, so the
                                                    ' Remove at the end of the pass consumes that
                                                    ' delimiter. It pads with tb1.Length + 2 spaces so
                                                    ' st stays longer than the passes still to come.
                                                    st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                                    g.DrawString("√", fnt, Brushes.Black, xx + n0 + 3, yy)
                                                    g.DrawString(tb1, fnt, Brushes.Black, xx + n0 + 3 + 19, yy)
                                                    n0 = n0 + tb1.Length * 16 + 16 + 8
                                                    i = i + tb1.Length + 1
                                                    g.DrawLine(pen1b, xx + n0 - tb1.Length * 16, yy + 1, xx + n0, yy + 1)
                                                Else
                                                    ' Plain-run token: everything up to the matching
                                                    ' delimiter is drawn as one string in fnt, advancing
                                                    ' 16 px and one column per character, with the same
                                                    ' padding as the root token.
                                                    If Microsoft.VisualBasic.Left(st, 1) = Chr(&H40) Then
                                                        st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                                        kk = st.IndexOf(Chr(&H40))
                                                        tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                        ms = ""
                                                        For e = 1 To tb1.Length + 2
                                                            ms += " "
                                                        Next
                                                        st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                                        g.DrawString(tb1, fnt, Brushes.Black, xx + n0 + 3, yy)
                                                        n0 = n0 + tb1.Length * 16
                                                        i = i + tb1.Length
                                                    Else
                                                        ' Arc token: the run is drawn like the plain-run
                                                        ' token and then marked with an arc above it.
                                                        If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                                            st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                                            kk = st.IndexOf("¢")
                                                            tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                            ms = ""
                                                            For e = 1 To tb1.Length + 2
                                                                ms += " "
                                                            Next
                                                            st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                                            g.DrawString(tb1, fnt, Brushes.Black, xx + n0 + 3, yy)
                                                            n0 = n0 + tb1.Length * 16
                                                            i = i + tb1.Length
                                                            ' The arc is the upper half of a 24×10 ellipse
                                                            ' (start 185°, sweep 170°), its box placed at n0 -
                                                            ' tb1.Length*8 - 8 so that it sits about halfway
                                                            ' back along the run just drawn.
                                                            g.DrawArc(pen1b, xx + n0 - tb1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                        Else
                                                            ' Italic-run token drawn in fnti; its advance
                                                            ' depends on the run's width class as reported by
                                                            ' LenB.
                                                            If Microsoft.VisualBasic.Left(st, 1) = "£" Then
                                                                st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                                                kk = st.IndexOf("£")
                                                                tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                                ms = ""
                                                                For e = 1 To tb1.Length + 2
                                                                    ms += " "
                                                                Next
                                                                st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                                                g.DrawString(tb1, fnti, Brushes.Black, xx + n0 + 3, yy)
                                                                ' An all-single-byte run takes 14 px and one column
                                                                ' per character. Otherwise d = LenB - Length is the
                                                                ' count of double-byte characters, which take 32 px
                                                                ' each while the rest take 14. For one full-width
                                                                ' and one half-width character, d = 1, so n0 grows
                                                                ' by 32 + 14 = 46 and i grows by 1 + 0.5, with the
                                                                ' half rounded when the sum is stored in the Integer
                                                                ' i.
                                                                If tb1.Length = LenB(tb1) Then
                                                                    n0 = n0 + tb1.Length * 14
                                                                    i = i + tb1.Length
                                                                Else
                                                                    n0 = n0 + (LenB(tb1) - tb1.Length) * 32 + (tb1.Length - (LenB(tb1) - tb1.Length)) * 14
                                                                    i = i + (LenB(tb1) - tb1.Length) + (tb1.Length - (LenB(tb1) - tb1.Length)) / 2
                                                                End If


                                                            Else
                                                                ' Plus-minus drawn as "+" over "-" placed 10 px
                                                                ' apart, advancing 17 px and one column.
                                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                                                                    g.DrawString("+", fnt, Brushes.Black, xx + n0 + 3, yy - 2)
                                                                    g.DrawString("-", fnt, Brushes.Black, xx + n0 + 3, yy + 8)
                                                                    n0 = n0 + 17
                                                                    i = i + 1
                                                                Else
                                                                    ' Small digit on the baseline, 12 px wide; the next
                                                                    ' two markers draw small digits 12 px higher, as
                                                                    ' raised indices.
                                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then

                                                                        g.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 3, yy)
                                                                        n0 = n0 + 12
                                                                        i = i + 1
                                                                    Else
                                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                                                                            g.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 3, yy - 12)
                                                                            n0 = n0 + 12
                                                                            i = i + 1
                                                                        Else
                                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                                                                                g.DrawString(CHR(&H33), fntt, Brushes.Black, xx + n0 + 3, yy - 12)
                                                                                n0 = n0 + 12
                                                                                i = i + 1
                                                                            Else


                                                                                ' Fraction token: the marker, numerator, "/",
                                                                                ' denominator, then the marker again. tb1 becomes
                                                                                ' the numerator and tb2 the denominator; each cut
                                                                                ' appends spaces, and the closing marker stays at
                                                                                ' the front of st for the Remove at the end of the
                                                                                ' pass. A missing "/" or closing marker leaves kk at
                                                                                ' -1, and Left then throws.
                                                                                If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                                                                    st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "  "
                                                                                    kk = st.IndexOf("/")
                                                                                    tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                                                    st = Microsoft.VisualBasic.Right(st, st.Length - kk - 1) + "                   　  "
                                                                                    kk = st.IndexOf("#")

                                                                                    tb2 = Microsoft.VisualBasic.Left(st, kk)
                                                                                    st = Microsoft.VisualBasic.Right(st, st.Length - kk) + "                    　 "
                                                                                    ' Two pixels of space before every fraction.
                                                                                    n0 = n0 + 2
                                                                                    ' One specific numerator value is drawn as a single
                                                                                    ' inline "0" instead of a fraction, advancing 15 px.
                                                                                    If tb1 = CHR(&H30) Then
                                                                                        g.DrawString("0", fnt, Brushes.Black, xx + n0, yy)
                                                                                        n0 = n0 + 15
                                                                                        i = i + 1
                                                                                    Else
                                                                                        ' One specific denominator value collapses the
                                                                                        ' fraction to its numerator written inline, at 15 px
                                                                                        ' per character.
                                                                                        If tb2 = CHR(&H31) Then
                                                                                            g.DrawString(tb1, fnt, Brushes.Black, xx + n0, yy)
                                                                                            n0 = n0 + tb1.Length * 15
                                                                                            i = i + tb1.ToString.Length
                                                                                        Else

                                                                                            ' Denominator longer: the denominator starts at the
                                                                                            ' box's left edge, and the numerator moves right by
                                                                                            ' p = 7 px per missing character, half of the 14 px
                                                                                            ' each numerator character takes, which centres it.
                                                                                            ' The numerator sits at yy-12, the denominator at
                                                                                            ' yy+11 and the bar at yy+13.
                                                                                            If tb1.ToString.Length < tb2.ToString.Length Then
                                                                                                p = (tb2.ToString.Length - tb1.ToString.Length) * 7
                                                                                                yy1 = xx + n0 + 5
                                                                                                r = 0
                                                                                                w1 = 0
                                                                                                wt = 0
                                                                                                w2 = 0
                                                                                                nn = 0
                                                                                                ' Numerator characters are drawn at the running x
                                                                                                ' yy1 plus the centring offset p. A root sign takes
                                                                                                ' 17 px, a plus-minus 14, a small raised digit 10,
                                                                                                ' and any other character 14.
                                                                                                For ib = 0 To tb1.Length - 1
                                                                                                    If tb1.Substring(ib, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, yy1 + p, yy - 12)
                                                                                                        w1 = yy1 + 15 + 5
                                                                                                        yy1 = yy1 + 15 + 2
                                                                                                        r = 6
                                                                                                        w2 = 2
                                                                                                        wr = yy1
                                                                                                        ' wr is where the radicand starts, and wl counts the
                                                                                                        ' characters from the root sign to the end of the
                                                                                                        ' numerator; together they size the overbar drawn
                                                                                                        ' after this loop.
                                                                                                        wl = tb1.Length - tb1.IndexOf("√")
                                                                                                    Else
                                                                                                        If tb1.Substring(ib, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fnt, Brushes.Black, yy1 + p, yy - 14)
                                                                                                            g.DrawString("-", fnt, Brushes.Black, yy1 + p, yy - 4)
                                                                                                            yy1 = yy1 + 14
                                                                                                        Else
                                                                                                            If tb1.Substring(ib, 1) = CHR(&H5E) Then
                                                                                                                g.DrawString(CHR(&H32), fntt, Brushes.Black, yy1 + p + 4, yy - 12)
                                                                                                                yy1 = yy1 + 10
                                                                                                            Else
                                                                                                                If tb1.Substring(ib, 1) >= CHR(&H61) And tb1.Substring(ib, 1) <= CHR(122) Then
                                                                                                                    g.DrawString(tb1.Substring(ib, 1), fntcc, Brushes.Black, yy1 + p, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(tb1.Substring(ib, 1), fnt, Brushes.Black, yy1 + p, yy - 12)
                                                                                                                End If
                                                                                                                yy1 = yy1 + 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                    ' After a root, a following "+" or "-" records in nn
                                                                                                    ' the x just before that sign, where an overbar can
                                                                                                    ' stop.
                                                                                                    If r = 6 Then
                                                                                                        If tb1.Substring(ib, 1) = "+" Or tb1.Substring(ib, 1) = "-" Then
                                                                                                            nn = yy1 + 5 - 14
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Overbar over the radicand at yy-11, just at the
                                                                                                ' numerator's top, from wr + p to 15 px per counted
                                                                                                ' character minus 7 beyond it. For the numerator
                                                                                                ' "√3", wl = 2 and the bar is 23 px long.
                                                                                                If tb1.IndexOf("√") >= 0 Then
                                                                                                    g.DrawLine(pen1b, wr + p, yy - 11, wr + p + 15 * wl - 7, yy - 11)
                                                                                                End If

                                                                                                ' Denominator characters go 15 px apart from the
                                                                                                ' box's left edge, one row (23 px) below the
                                                                                                ' numerator; italic letters and small digits follow
                                                                                                ' the same rules as in the numerator.
                                                                                                For t = 0 To tb2.Length - 1
                                                                                                    If tb2.Substring(t, 1) >= CHR(&H61) And tb2.Substring(t, 1) <= CHR(122) Then
                                                                                                        g.DrawString(tb2.Substring(t, 1), fntcc, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If tb2.Substring(t, 1) = CHR(&H5E) Then
                                                                                                            g.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            ' This marker and the next put a root sign in the
                                                                                                            ' denominator with a fixed overbar of 10 or 25 px,
                                                                                                            ' and they set bf, so the rest of the denominator is
                                                                                                            ' drawn 4 px lower.
                                                                                                            If tb2.Substring(t, 1) = "ß" Then
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 8)
                                                                                                                bf = True
                                                                                                                g.DrawLine(pen1b, xx + n0 + 15 + 15 * (t + 1), 25 + yy - 9, xx + n0 + 15 + 15 * (t + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If tb2.Substring(t, 1) = "á" Then
                                                                                                                    g.DrawString("√", fnt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 8)
                                                                                                                    bf = True
                                                                                                                    g.DrawLine(pen1b, xx + n0 + 15 + 15 * (t + 1), 25 + yy - 9, xx + n0 + 15 + 15 * (t + 1) + 25, 25 + yy - 9)
                                                                                                                Else
                                                                                                                    ' While bf is False, a denominator character sits at
                                                                                                                    ' yy+11; once it is set, at yy+15.
                                                                                                                    If bf = False Then
                                                                                                                        g.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12)
                                                                                                                        g.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 8)
                                                                                                                    End If

                                                                                                                End If
                                                                                                            End If

                                                                                                        End If
                                                                                                    End If
                                                                                                Next


                                                                                                ' A denominator-longer fraction is 13 px wide per
                                                                                                ' denominator character plus 5, and its bar runs 13
                                                                                                ' px further. For numerator "x" and denominator
                                                                                                ' "12": p = 7, ya = 31, the bar runs from xx+n0+5 to
                                                                                                ' xx+n0+44, n0 then advances 31 + 12 = 43 (45 with
                                                                                                ' the initial 2), and i advances by 3.
                                                                                                ya = tb2.ToString.Length * 13 + 5
                                                                                                g.DrawLine(pen1b, xx + n0 + 5, 25 + yy - 12, xx + n0 + ya + 13, 25 + yy - 12)

                                                                                                n0 = n0 + ya + 7 + 5
                                                                                                i = i + tb2.ToString.Length + 1
                                                                                            Else
                                                                                                ' Numerator at least as long: p now measures how far
                                                                                                ' the denominator shifts right, the numerator starts
                                                                                                ' at the box edge, and equal lengths give p = 0.
                                                                                                p = (tb1.ToString.Length - tb2.ToString.Length) * 7
                                                                                                yy1 = xx + n0 + 5
                                                                                                r = 0
                                                                                                w1 = 0
                                                                                                wt = 0
                                                                                                w2 = 0
                                                                                                nn = 0
                                                                                                For ib = 0 To tb1.Length - 1
                                                                                                    If tb1.Substring(ib, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, yy1, yy - 12)
                                                                                                        w1 = yy1 + 15 + 5
                                                                                                        yy1 = yy1 + 15 + 2
                                                                                                        r = 6
                                                                                                        w2 = 2
                                                                                                    Else
                                                                                                        If tb1.Substring(ib, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fnt, Brushes.Black, yy1, yy - 14)
                                                                                                            g.DrawString("-", fnt, Brushes.Black, yy1, yy - 4)
                                                                                                            yy1 = yy1 + 14
                                                                                                        Else
                                                                                                            If tb1.Substring(ib, 1) = CHR(&H5E) Then
                                                                                                                g.DrawString(CHR(&H32), fntt, Brushes.Black, yy1 + 4, yy - 12)

                                                                                                                yy1 = yy1 + 10
                                                                                                            Else
                                                                                                                If tb1.Substring(ib, 1) >= CHR(&H61) And tb1.Substring(ib, 1) <= CHR(122) Then
                                                                                                                    g.DrawString(tb1.Substring(ib, 1), fntcc, Brushes.Black, yy1, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(tb1.Substring(ib, 1), fnt, Brushes.Black, yy1, yy - 12)

                                                                                                                End If
                                                                                                                yy1 = yy1 + 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                    If r = 6 Then
                                                                                                        If tb1.Substring(ib, 1) = "+" Or tb1.Substring(ib, 1) = "-" Then
                                                                                                            nn = yy1 + 5 - 14
                                                                                                        End If
                                                                                                    End If
                                                                                                Next

                                                                                                ' With a root in the numerator, the overbar runs
                                                                                                ' from just after the sign (w1) to the end of the
                                                                                                ' numerator (wt), or only to nn when a "+" or "-"
                                                                                                ' followed the root before that end.
                                                                                                If r = 6 Then
                                                                                                    wt = yy1 + 5
                                                                                                    If wt > nn And nn > 0 Then
                                                                                                        g.DrawLine(pen1b, w1, yy - 11, nn, yy - 11)
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, w1, yy - 11, wt, yy - 11)
                                                                                                    End If
                                                                                                End If

                                                                                                ' w2 adds 2 px to every denominator position when
                                                                                                ' the numerator holds a root, on top of the centring
                                                                                                ' offset p.
                                                                                                For t = 0 To tb2.Length - 1
                                                                                                    If tb2.Substring(t, 1) >= CHR(&H61) And tb2.Substring(t, 1) <= CHR(122) Then
                                                                                                        g.DrawString(tb2.Substring(t, 1), fntcc, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If tb2.Substring(t, 1) = CHR(&H5E) Then
                                                                                                            g.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If tb2.Substring(t, 1) = "ß" Then
                                                                                                                g.DrawString("√", fnt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 8)
                                                                                                                bf = True
                                                                                                                g.DrawLine(pen1b, xx + n0 + 15 + p + w2 + 15 * (t + 1), 25 + yy - 9, xx + n0 + 15 + p + w2 + 15 * (t + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If tb2.Substring(t, 1) = "á" Then
                                                                                                                    g.DrawString("√", fnt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 8)
                                                                                                                    bf = True
                                                                                                                    g.DrawLine(pen1b, xx + n0 + 15 + p + w2 + 15 * (t + 1), 25 + yy - 9, xx + n0 + 15 + p + w2 + 15 * (t + 1) + 25, 25 + yy - 9)
                                                                                                                Else
                                                                                                                    If bf = False Then
                                                                                                                        g.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 12)
                                                                                                                    Else

                                                                                                                        g.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 8)
                                                                                                                    End If

                                                                                                                End If
                                                                                                            End If

                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Width is 14 px per numerator character plus 5, and
                                                                                                ' r (6 with a root) lengthens both the bar and the
                                                                                                ' advance. For numerator "ab" and denominator "c"
                                                                                                ' with no root: p = 7, ya = 33, the bar ends at
                                                                                                ' xx+n0+40, n0 grows by 40 and i by 3.
                                                                                                ya = tb1.ToString.Length * 14 + 5
                                                                                                g.DrawLine(pen1b, xx + n0 + 5, 25 + yy - 12, xx + n0 + ya + 7 + r, 25 + yy - 12)

                                                                                                n0 = n0 + ya + 7 + 5 + r - 5
                                                                                                i = i + tb1.ToString.Length + 1
                                                                                            End If
                                                                                        End If
                                                                                    End If


                                                                                Else

                                                                                    ' Any other character is drawn in fnt at the pen
                                                                                    ' position, and its width class comes from LenB.
                                                                                    g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + n0, yy)
                                                                                    ' Single-byte characters advance 14 px and one
                                                                                    ' column. Double-byte characters count two columns
                                                                                    ' and advance 28 px, except "°", which is
                                                                                    ' double-byte in Shift_JIS but advances only 12 px.
                                                                                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                                        n0 = n0 + 14
                                                                                        i = i + 1
                                                                                    Else
                                                                                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                                            n0 = n0 + 12
                                                                                        Else

                                                                                            n0 = n0 + 28
                                                                                        End If
                                                                                        i = i + 2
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

            ''改行させる処理
            If i >= su * 2 Or n0 > 27 * su Then

                ' A line is full once i reaches su*2 columns or n0 passes 27*su px; su = 20 gives
                ' 40 columns or 540 px. If the character after the current one is any of these
                ' periods or commas, it is drawn at the end of this line rather than opening the
                ' next. Appending a space and removing the current character lets the Remove at
                ' the bottom consume the punctuation without shortening st.
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + n0, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If


                ee = n0
                ' Start of the next line: the column count and x offset reset, and the baseline
                ' moves down by baai, which is 40 px.
                i = 0
                yy = yy + baai
                n0 = 0
            End If
            ' Consumes the character just handled, so Left(st, 1) gives the next one on the
            ' following pass.
            st = st.Remove(0, 1)
        Next
        g4.Dispose()
        img4.Dispose()
    End Sub


    ''' <summary>
    ''' Same layout engine as gyou2, drawing onto the answer panel through g3. It has no bf markers,
    ''' no italic-run token and no denominator root markers, and it pads fractions with longer runs
    ''' of spaces; the wrapping rule, column counting and 40 px line spacing are the same.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim n0, i, p, k, r, nn, ee, kk, w1, w2, yy1, wt, ib, ya As Integer
        Dim tb1, tb2, ms As String
        Dim baai As Integer
        Dim img4 As New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)

        baai = 40
        yy = 12 + yy
        n0 = 0
        i = 0

        ' Fixed pass count taken from the original length; the padding added by tokens keeps
        ' Remove(0, 1) from running out of characters.
        For k = 1 To st.Length

            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, k) < "{" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + n0, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    n0 = n0 + 22
                Else
                    n0 = n0 + 15
                End If
                i = i + 1
            Else
                If Microsoft.VisualBasic.Left(st, 1) = ChrW(&H7E) Then
                    g3.DrawString(CHR(&H33), fntt, Brushes.Black, xx + n0 + 3, yy)
                    n0 = n0 + 12
                    i = i + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fntt, Brushes.Black, xx + n0 + 3, yy)
                        n0 = n0 + 12
                        i = i + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g4.DrawString("(", fnt, Brushes.Black, -7, 0)
                            g3.DrawImage(img4, xx + n0 + 5, yy - 12, 50, 200)
                            n0 = n0 + 11
                            i = i + 1
                        Else
                            If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g4.DrawString(")", fnt, Brushes.Black, -4, 0)
                                g3.DrawImage(img4, xx + n0 + 3, yy - 12, 50, 200)
                                n0 = n0 + 14 - 5 + 3
                                i = i + 1
                            Else
                                If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g4.DrawString("{", fnt, Brushes.Black, -7, 0)
                                    g3.DrawImage(img4, xx + n0 + 5, yy - 12, 50, 200)
                                    n0 = n0 + 11
                                    i = i + 1
                                Else
                                    If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g4.DrawString("}", fnt, Brushes.Black, -4, 0)
                                        g3.DrawImage(img4, xx + n0 + 3, yy - 12, 50, 200)
                                        n0 = n0 + 14 - 5 + 3
                                        i = i + 1
                                    Else
                                        ' Root token, consumed and drawn as in gyou2 but onto
                                        ' img3.
                                        If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                                            st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                            kk = st.IndexOf("&")
                                            tb1 = Microsoft.VisualBasic.Left(st, kk)
                                            ms = ""
                                            For e = 1 To tb1.Length + 2
                                                ms += " "
                                            Next
                                            st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                            g3.DrawString("√", fnt, Brushes.Black, xx + n0 + 3, yy)
                                            g3.DrawString(tb1, fnt, Brushes.Black, xx + n0 + 3 + 19, yy)
                                            n0 = n0 + tb1.Length * 16 + 16 + 8
                                            i = i + tb1.Length + 1
                                            g3.DrawLine(pen1b, xx + n0 - tb1.Length * 16, yy + 1, xx + n0, yy + 1)

                                        Else
                                            If Microsoft.VisualBasic.Left(st, 1) = "@" Then
                                                st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                                kk = st.IndexOf(Chr(&H40))
                                                tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                ms = ""
                                                For e = 1 To tb1.Length + 2
                                                    ms += " "
                                                Next
                                                st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                                g3.DrawString(tb1, fnt, Brushes.Black, xx + n0 + 3, yy)
                                                n0 = n0 + tb1.Length * 16
                                                i = i + tb1.Length
                                            Else
                                                If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                                    st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "   "
                                                    kk = st.IndexOf("¢")
                                                    tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                    ms = ""
                                                    For e = 1 To tb1.Length + 2
                                                        ms += " "
                                                    Next
                                                    st = Microsoft.VisualBasic.Right(st, st.Length - kk) + ms
                                                    g3.DrawString(tb1, fnt, Brushes.Black, xx + n0 + 3, yy)
                                                    n0 = n0 + tb1.Length * 16
                                                    i = i + tb1.Length
                                                    g3.DrawArc(pen1b, xx + n0 - tb1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                Else
                                                    If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                                                        g3.DrawString("+", fnt, Brushes.Black, xx + n0 + 3, yy - 2)
                                                        g3.DrawString("-", fnt, Brushes.Black, xx + n0 + 3, yy + 8)
                                                        n0 = n0 + 17
                                                        i = i + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(st, 1) = "^" Then

                                                            g3.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 3, yy)
                                                            n0 = n0 + 12
                                                            i = i + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                                                                g3.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 3, yy - 12)
                                                                n0 = n0 + 12
                                                                i = i + 1
                                                            Else
                                                                If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString(CHR(&H33), fntt, Brushes.Black, xx + n0 + 3, yy - 12)
                                                                    n0 = n0 + 12
                                                                    i = i + 1
                                                                Else


                                                                    ' Fraction token; numerator and denominator are cut
                                                                    ' out as in gyou2, with longer space padding.
                                                                    If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                                                        st = Microsoft.VisualBasic.Right(st, st.Length - 1) & "  "
                                                                        kk = st.IndexOf("/")
                                                                        tb1 = Microsoft.VisualBasic.Left(st, kk)
                                                                        st = Microsoft.VisualBasic.Right(st, st.Length - kk - 1) + "                                       　  "
                                                                        kk = st.IndexOf("#")

                                                                        tb2 = Microsoft.VisualBasic.Left(st, kk)
                                                                        st = Microsoft.VisualBasic.Right(st, st.Length - kk) + "                                    　 "
                                                                        n0 = n0 + 2
                                                                        If tb1 = CHR(&H30) Then
                                                                            g3.DrawString("0", fnt, Brushes.Black, xx + n0, yy)
                                                                            n0 = n0 + 15
                                                                            i = i + 1
                                                                        Else
                                                                            If tb2 = CHR(&H31) Then
                                                                                g3.DrawString(tb1, fnt, Brushes.Black, xx + n0, yy)
                                                                                n0 = n0 + tb1.Length * 15
                                                                                i = i + tb1.ToString.Length
                                                                            Else

                                                                                If tb1.ToString.Length < tb2.ToString.Length Then
                                                                                    p = (tb2.ToString.Length - tb1.ToString.Length) * 7
                                                                                    yy1 = xx + n0 + 5
                                                                                    r = 0
                                                                                    w1 = 0
                                                                                    wt = 0
                                                                                    w2 = 0
                                                                                    nn = 0
                                                                                    For ib = 0 To tb1.Length - 1
                                                                                        If tb1.Substring(ib, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, yy1 + p, yy - 12)
                                                                                            w1 = yy1 + 15 + 5
                                                                                            yy1 = yy1 + 15 + 2
                                                                                            r = 6
                                                                                            w2 = 2
                                                                                        Else
                                                                                            If tb1.Substring(ib, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, yy1 + p, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, yy1 + p, yy - 4)
                                                                                                yy1 = yy1 + 14
                                                                                            Else
                                                                                                If tb1.Substring(ib, 1) = CHR(&H5E) Then
                                                                                                    g3.DrawString(CHR(&H32), fntt, Brushes.Black, yy1 + p + 4, yy - 12 + 2)
                                                                                                    yy1 = yy1 + 10
                                                                                                Else
                                                                                                    If tb1.Substring(ib, 1) >= CHR(&H61) And tb1.Substring(ib, 1) <= CHR(122) Then
                                                                                                        g3.DrawString(tb1.Substring(ib, 1), fntcc, Brushes.Black, yy1 + p, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(tb1.Substring(ib, 1), fnt, Brushes.Black, yy1 + p, yy - 12)
                                                                                                    End If
                                                                                                    yy1 = yy1 + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If r = 6 Then
                                                                                            If tb1.Substring(ib, 1) = "+" Or tb1.Substring(ib, 1) = "-" Then
                                                                                                nn = yy1 + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    ' In this denominator-longer branch, the numerator's
                                                                                    ' overbar also uses w1 and wt or nn, shifted by the
                                                                                    ' centring offset p because the numerator itself was
                                                                                    ' drawn p px to the right.
                                                                                    If r = 6 Then
                                                                                        wt = yy1 + 5
                                                                                        If wt > nn And nn > 0 Then
                                                                                            g3.DrawLine(pen1b, w1 + p, yy - 11, nn + p, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, w1 + p, yy - 11, wt + p, yy - 11)
                                                                                        End If
                                                                                    End If

                                                                                    For t = 0 To tb2.Length - 1
                                                                                        If tb2.Substring(t, 1) >= CHR(&H61) And tb2.Substring(t, 1) <= CHR(122) Then
                                                                                            g3.DrawString(tb2.Substring(t, 1), fntcc, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If tb2.Substring(t, 1) = CHR(&H5E) Then
                                                                                                g3.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12 + 2)
                                                                                            Else

                                                                                                g3.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + 15 * t, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next


                                                                                    ya = tb2.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + n0 + 5, 25 + yy - 12, xx + n0 + ya + 13, 25 + yy - 12)

                                                                                    n0 = n0 + ya + 7 + 5
                                                                                    i = i + tb2.ToString.Length + 1
                                                                                Else
                                                                                    p = (tb1.ToString.Length - tb2.ToString.Length) * 7
                                                                                    yy1 = xx + n0 + 5
                                                                                    r = 0
                                                                                    w1 = 0
                                                                                    wt = 0
                                                                                    w2 = 0
                                                                                    nn = 0
                                                                                    For ib = 0 To tb1.Length - 1
                                                                                        If tb1.Substring(ib, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, yy1, yy - 12)
                                                                                            w1 = yy1 + 15 + 5
                                                                                            yy1 = yy1 + 15 + 2
                                                                                            r = 6
                                                                                            w2 = 2
                                                                                        Else
                                                                                            If tb1.Substring(ib, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fnt, Brushes.Black, yy1, yy - 14)
                                                                                                g3.DrawString("-", fnt, Brushes.Black, yy1, yy - 4)
                                                                                                yy1 = yy1 + 14
                                                                                            Else
                                                                                                If tb1.Substring(ib, 1) = CHR(&H5E) Then
                                                                                                    g3.DrawString(CHR(&H32), fntt, Brushes.Black, yy1 + 4, yy - 12)

                                                                                                    yy1 = yy1 + 10
                                                                                                Else
                                                                                                    If tb1.Substring(ib, 1) >= CHR(&H61) And tb1.Substring(ib, 1) <= CHR(122) Then
                                                                                                        g3.DrawString(tb1.Substring(ib, 1), fntcc, Brushes.Black, yy1, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(tb1.Substring(ib, 1), fnt, Brushes.Black, yy1, yy - 12)

                                                                                                    End If
                                                                                                    yy1 = yy1 + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If r = 6 Then
                                                                                            If tb1.Substring(ib, 1) = "+" Or tb1.Substring(ib, 1) = "-" Then
                                                                                                nn = yy1 + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next

                                                                                    If r = 6 Then
                                                                                        wt = yy1 + 5
                                                                                        If wt > nn And nn > 0 Then
                                                                                            g3.DrawLine(pen1b, w1, yy - 11, nn, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, w1, yy - 11, wt, yy - 11)
                                                                                        End If
                                                                                    End If

                                                                                    For t = 0 To tb2.Length - 1
                                                                                        If tb2.Substring(t, 1) >= CHR(&H61) And tb2.Substring(t, 1) <= CHR(122) Then
                                                                                            g3.DrawString(tb2.Substring(t, 1), fntcc, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            If tb2.Substring(t, 1) = CHR(&H5E) Then
                                                                                                g3.DrawString(CHR(&H32), fntt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 12 + 2)
                                                                                            Else
                                                                                                g3.DrawString(tb2.Substring(t, 1), fnt, Brushes.Black, xx + n0 + 5 + p + w2 + 15 * t, 23 + yy - 12)
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    ya = tb1.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + n0 + 5, 25 + yy - 12, xx + n0 + ya + 7 + r, 25 + yy - 12)

                                                                                    n0 = n0 + ya + 7 + 5 + r - 5
                                                                                    i = i + tb1.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If


                                                                    Else

                                                                        ' Fallback character drawing with the same width
                                                                        ' classes as gyou2: 14 px single-byte, 28 px
                                                                        ' double-byte, 12 px for "°".
                                                                        g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + n0, yy)
                                                                        If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                            n0 = n0 + 14
                                                                            i = i + 1
                                                                        Else
                                                                            If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                                n0 = n0 + 12
                                                                            Else

                                                                                n0 = n0 + 28
                                                                            End If
                                                                            i = i + 2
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

            ''改行させる処理
            If i >= su * 2 Or n0 > 27 * su Then

                ' Same end-of-line punctuation rule as gyou2, drawn on the answer panel.
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + n0, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If


                ee = n0
                i = 0
                yy = yy + baai
                n0 = 0
            End If

            st = st.Remove(0, 1)
        Next
        g4.Dispose()
        img4.Dispose()
    End Sub
#Region "角度錯綜"

    ''' <summary>
    ''' Measures, and optionally marks on pic, the angle at vertex (x2, y2) between the rays to (x1,
    ''' y1) and (x3, y3). Both ray directions come from Atan2 in degrees on screen coordinates,
    ''' where y grows downward; DrawArc measures angles clockwise on screen the same way, so ss and
    ''' ang3 go straight into DrawArc with siti as the arc radius and hiti as the label's distance
    ''' from the vertex. ka draws both legs and kei enables the arc and label; with both False
    ''' nothing is drawn, which the Monq builders use to measure before choosing label placement.
    ''' </summary>
    Public Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        '(x1,y1)点Aの座標、（x2,y2）点Bの座標、(x3,y3)点Cの座標、siti 表示する場所を引き出し線からの距離
        '表示の指定、buai 2のとき表示する文字
        Dim deg As Single()
        ReDim deg(4)
        Dim ang1 As Single
        Dim ang2 As Single
        Dim ang3 As Single
        Dim ss As Single
        Dim bb As Single
        Dim ojix As Integer
        Dim ojiy As Integer
        Dim atx As Integer
        Dim aty As Integer
        Dim mlg As String
        ' Default pens for the arcs; sen can override them below.
        Dim pena As Pen = pen1b
        Dim penb As Pen = pen1b
        Dim px3, py3 As Integer

        '(x2,y2)が支点になる
        ang1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ang2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        ' Legs from the vertex to both points, drawn with the 2 px pen.
        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If

        ' When the two directions lie more than 180° apart, ang1 moves by a full turn so that the
        ' pair describes the smaller wedge. ang1 = 170 and ang2 = -170 differ by 340, so ang1
        ' becomes -190 and the wedge is 20°; ang1 = -170 and ang2 = 170 make ang1 190, again 20°.
        ' Only ang1 moves, and the resulting wedge is never above 180°, so reflex angles cannot be
        ' marked.
        If Math.Abs(ang2 - ang1) > 180 Then
            If ang1 + 360 < 360 Then
                ang1 = 360 + ang1
            Else
                ang1 = -360 + ang1
            End If
        End If

        ' ss is the smaller direction, bb the larger, and ang3 the sweep between them; each arc
        ' starts at ss and sweeps ang3.
        If ang1 > ang2 Then
            bb = ang1
            ss = ang2
            ang3 = ang1 - ang2
        Else
            bb = ang2
            ss = ang1
            ang3 = ang2 - ang1
        End If

        If kei = True Then

            ' sen 1 to 4 pick a single arc of width 1 to 4; sen 5 to 7 pick a double arc whose
            ' inner and outer pens are 1/1, 2/2 or 1/3, the outer one 3 px further out. sen 0
            ' draws no arc, and values outside 0 to 7 match none of the inner Select Case
            ' branches, so they draw no arc either.
            Select Case sen
                Case 1
                    pena = pen1b
                Case 2
                    pena = pen2b
                Case 3
                    pena = pen3b
                Case 4
                    pena = pen4b
                Case 5
                    pena = pen1b
                    penb = pen1b
                Case 6
                    pena = pen2b
                    penb = pen2b
                Case 7
                    pena = pen1b
                    penb = pen3b
            End Select
            mlg = st
            ' hyouji chooses the label: below 0 none at all, 0 arc only, 1 the measured degrees
            ' with "°", 2 the text st in italic, 3 the text st with "°", 4 the text st in fntc.
            ' Styles 1 and 3 replace both label and arc with a right-angle square when the text is
            ' exactly "90".
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                        Case 5 To 7
                            pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                            pg.DrawArc(penb, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss, ang3)
                    End Select

                Case 1
                    ' The label text is the measured angle rounded to whole degrees, so 59.6
                    ' becomes "60"; only a result of exactly "90" takes the square branch.
                    mlg = Math.Round(Math.Abs(ang2 - ang1)).ToString
                    If mlg = "90" Then    'mlg = "90の時だけ"
                        ' Right-angle square of side siti: one corner on the ss ray, the far
                        ' corner on the 45° line at siti*1.42 (about siti times the square root of
                        ' 2, the square's diagonal), and the third corner on the bb ray, joined by
                        ' two 2 px lines.
                        ojix = x2 + siti * Math.Cos(ss / 180 * Math.PI)
                        ojiy = y2 + siti * Math.Sin(ss / 180 * Math.PI)
                        atx = x2 + siti * 1.42 * Math.Cos((ss + 45) / 180 * Math.PI)
                        aty = y2 + siti * 1.42 * Math.Sin((ss + 45) / 180 * Math.PI)
                        px3 = x2 + siti * Math.Cos(bb / 180 * Math.PI)
                        py3 = y2 + siti * Math.Sin(bb / 180 * Math.PI)
                        pg.DrawLine(pen2b, ojix, ojiy, atx, aty)
                        pg.DrawLine(pen2b, px3, py3, atx, aty)
                    Else


                        '表示するmlg=の文字列を"°"つける
                        ojix = x2 + hiti * Math.Cos((ss + bb) / 2 / 180 * Math.PI)
                        ' The label anchor lies hiti px from the vertex along the bisector (ss +
                        ' bb)/2, and a negative hiti puts it on the far side of the vertex. The
                        ' text shifts left 7.5 px per character and up 15 px, so "60" starts 15 px
                        ' left of the anchor.
                        ojiy = y2 + hiti * Math.Sin((ss + bb) / 2 / 180 * Math.PI)
                        pg.DrawString(mlg & "°", fnt1, Brushes.Black, ojix - mlg.Length / 2 * 15, ojiy - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                            Case 5 To 7
                                pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                                pg.DrawArc(penb, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss, ang3)
                        End Select
                    End If
                Case 2

                    ojix = x2 + hiti * Math.Cos((ss + bb) / 2 / 180 * Math.PI)
                    ojiy = y2 + hiti * Math.Sin((ss + bb) / 2 / 180 * Math.PI)
                    ' Style 2 draws st itself, such as "x", in italic, 5 px further left and 20 px
                    ' up; this style has no 90° special case.
                    pg.DrawString(mlg, fntcc, Brushes.Black, ojix - mlg.Length / 2 * 15 - 5, ojiy - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                        Case 5 To 7
                            pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                            pg.DrawArc(penb, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss, ang3)
                    End Select
                Case 3
                    ' Style 3 prints the caller's st rather than the measured size, so a computed
                    ' value can be shown on the angle; an st of exactly "90" draws the square mark
                    ' instead.
                    mlg = st
                    If mlg = "90" Then    'mlg = "90の時だけ"
                        ojix = x2 + siti * Math.Cos(ss / 180 * Math.PI)
                        ojiy = y2 + siti * Math.Sin(ss / 180 * Math.PI)
                        atx = x2 + siti * 1.42 * Math.Cos((ss + 45) / 180 * Math.PI)
                        aty = y2 + siti * 1.42 * Math.Sin((ss + 45) / 180 * Math.PI)
                        px3 = x2 + siti * Math.Cos(bb / 180 * Math.PI)
                        py3 = y2 + siti * Math.Sin(bb / 180 * Math.PI)

                        pg.DrawLine(pen2b, ojix, ojiy, atx, aty)
                        pg.DrawLine(pen2b, px3, py3, atx, aty)
                    Else


                        '表示するmlg=の文字列を"°"つける
                        ojix = x2 + hiti * Math.Cos((ss + bb) / 2 / 180 * Math.PI)
                        ojiy = y2 + hiti * Math.Sin((ss + bb) / 2 / 180 * Math.PI)
                        pg.DrawString(mlg & "°", fnt1, Brushes.Black, ojix - mlg.Length / 2 * 15, ojiy - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                            Case 5 To 7
                                pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                                pg.DrawArc(penb, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss, ang3)
                        End Select
                    End If


                Case 4

                    mlg = st

                    ojix = x2 + hiti * Math.Cos((ss + bb) / 2 / 180 * Math.PI)
                    ojiy = y2 + hiti * Math.Sin((ss + bb) / 2 / 180 * Math.PI)
                    ' Style 4 draws st in fntc, 10 px further left and level with the anchor
                    ' rather than above it.
                    pg.DrawString(mlg, fntc, Brushes.Black, ojix - mlg.Length / 2 * 15 - 10, ojiy)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                        Case 5 To 7
                            pg.DrawArc(pena, x2 - siti, y2 - siti, siti * 2, siti * 2, ss, ang3)
                            pg.DrawArc(penb, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ss, ang3)
                    End Select


            End Select  '表示の指定、2のとき表示する文字
        End If
        ' The returned values are computed whether or not anything was drawn; index 0 is unused.
        ' deg(1) and deg(2) are the directions after wrapping, deg(3) keeps the sign of ang2 -
        ' ang1, and deg(4) is Math.Round of its absolute value, which rounds halves to even, so
        ' 44.5 gives 44.
        deg(1) = ang1
        deg(2) = ang2
        deg(3) = ang2 - ang1
        deg(4) = Math.Round(Math.Abs(ang2 - ang1))

        Return deg
    End Function
    ''' <summary>
    ''' Returns the point dd px beyond (x2, y2) on the line from (x1, y1) through (x2, y2), in
    ''' elements 1 and 2 of a 3-element array whose index 0 is unused. With (x1, y1) = (0, 0) and
    ''' (x2, y2) = (10, 0), ang1 is 180, so px = 10 + dd and py = 0. The Monq builders use it to
    ''' extend a chord past a point on the circle to form an exterior angle.
    ''' </summary>
    Public Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        'よくある（x2,y2)を中心とした問題の3点のうちの2つの点Aを通る半径一定の円を書く時
        Dim px, py As Integer
        Dim enten(2) As Integer

        Dim ang1 As Single
        ' Direction from (x2, y2) toward (x1, y1), in degrees.
        ang1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        px = x2 + dd * Math.Cos((180 - ang1) / 180 * Math.PI)  'cosもsinも＋で計算する（’y座標は定規の逆だから）
        py = y2 - dd * Math.Sin((180 - ang1) / 180 * Math.PI)   '（’y座標は定規の逆だから）のでここは－にしいる
        ' The coordinates are rounded to Integer when stored in px and py.
        enten(1) = px
        enten(2) = py
        Return enten
    End Function

#End Region
    ''' <summary>
    ''' Resets the per-variant outputs before a Monq builder draws. It clears monst, mkota and itist
    ''' at indices 1 to 4, blanks the answer panel and whitens pic so that the new figure does not
    ''' overlay the last one; index 0 and indices 5 and up are left as they were.
    ''' </summary>
    Public Sub syoki()
        Dim i As Integer
        For i = 1 To 4
            monst(i) = ""
            mkota(i) = ""
            itist(i) = 0

        Next
        ' The panel is cleared to PictureBox3's current size and reassigned to the box so the
        ' blank panel is displayed.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub
#Region "問題"

    ''' <summary>
    ''' Builds an exterior-angle problem from four points on a circle in fixed order of angle: x2 at
    ''' 0 to 19°, x1 at 60 to 109°, x4 at 160 to 199°, x3 at 200 to 349°. The angle at x1 between x2
    ''' and x4 is labelled with its measured value, and the exterior angle at x3, between the
    ''' extended chord x2–x3 and x3–x4, is marked x. The four points form a cyclic quadrilateral
    ''' with x1 and x3 opposite, so x equals the angle at x1, which becomes the answer.
    ''' </summary>
    Public Sub Monq11()
        syoki()
        monnum = 1
        Dim dai As String
        Dim cx, cy, r, kakudo1 As Integer
        Dim kakudo2, kakudo3, kakudo4, x1, y1, x3, y3, x2, y2, x4, y4, s As Integer
        Dim p() As Integer
        Dim kaku1() As Single
        Dim kaku2() As Single
        ReDim p(2)
        ReDim kaku1(4)
        ReDim kaku2(4)

        '円を中心から数字を書く
        cx = 300
        cy = 325
        r = 200

        kakudo1 = rnd.Next(0, 20)
        x2 = cx + r * Math.Cos(kakudo1 / 180 * Math.PI)
        y2 = cy + r * Math.Sin(kakudo1 / 180 * Math.PI)
        Do
            kakudo2 = 160 + rnd.Next(0, 40)
        Loop While kakudo2 - kakudo1 <= 30
        x4 = cx + r * Math.Cos(kakudo2 / 180 * Math.PI)
        y4 = cy + r * Math.Sin(kakudo2 / 180 * Math.PI)
        ' Circle outline and a filled 8 px dot at the centre.
        pg.DrawArc(pen2b, cx - r, cy - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        Dim a As Integer
        a = 0
        ' The outer loop re-picks the two free points whenever the rounded angle at x1 comes out
        ' as 0.
        Do
            Do
                kakudo3 = rnd.Next(60, 110)
                kakudo4 = rnd.Next(200, 350)
            Loop Until Math.Abs(kakudo3 - kakudo4) > 20 And kakudo3 > kakudo1 And kakudo3 < kakudo2 And kakudo4 > kakudo2   '開始線とｘの線の間は20°　xに線に被っていないか
            x1 = cx + r * Math.Cos(kakudo3 / 180 * Math.PI)
            y1 = cy + r * Math.Sin(kakudo3 / 180 * Math.PI)
            ' Measurement only, with ka and kei False: vertex x1, rays to x2 and x4.
            kaku1 = Kakudo(x2, y2, x1, y1, x4, y4, 6, 25, 2, "x", 40, False, False)

            x3 = cx + r * Math.Cos(kakudo4 / 180 * Math.PI)
            y3 = cy + r * Math.Sin(kakudo4 / 180 * Math.PI)
            kaku2 = Kakudo(x2, y2, x3, y3, x4, y4, 6, 25, 2, "x", 40, False, False)
        Loop While kaku1(4) <= 0
        ' Centre label "O", 20 px left of and 45 px above the centre.
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)

        ' An angle over 30° gets its label 50 px inside along the bisector; a narrower one gets
        ' -20, which puts the label beyond the vertex, outside the wedge.
        If kaku1(4) > 30 Then
            Kakudo(x2, y2, x1, y1, x4, y4, 6, 25, 1, "", 50, True, True)
        Else
            Kakudo(x2, y2, x1, y1, x4, y4, 6, 25, 1, "", -20, True, True)
        End If
        ' Draws the legs x3–x2 and x3–x4 only; kei False suppresses the arc and label here.
        Kakudo(x2, y2, x3, y3, x4, y4, 6, 25, 2, "x", 40, True, False)
        ' Point 50 px beyond x3 on the line from x2 through x3; the thin segment out to it is the
        ' extension that forms the exterior angle.
        p = Entyou(x2, y2, x3, y3, 50)
        pg.DrawLine(pen1b, x3, y3, p(1), p(2))
        ' Marks the exterior angle at x3, between the extension and x3–x4, with a double arc and
        ' the letter x placed 40 px along its bisector.
        Kakudo(p(1), p(2), x3, y3, x4, y4, 6, 25, 2, "x", 40, False, True)

        ' The answer is the rounded angle at x1: 70° at x1 leaves 110° inside at x3 and 70°
        ' outside. The Single converts to the Integer s on assignment.
        s = kaku1(4)

        ' Answer text such as "70°"; the mon routines compare this string to reject duplicate
        ' variants.
        mkota(1) = s.ToString & "°"
        dai = "　下図の∠xの大きさを求めなさい。"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        ' Places the question text at the top of the sheet.
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Same four-point layout as Monq11, but here the given value is the exterior angle at x1,
    ''' between x4 and the extension of x2–x1, and x is again the exterior angle at x3. The interior
    ''' angle at x1 is 180° minus the given value, and the exterior angle at x3 equals that interior
    ''' angle, so the answer is 180 - kaku1(4).
    ''' </summary>
    Public Sub Monq12()
        syoki()
        monnum = 2
        Dim dai As String
        Dim cx, cy, r, kakudo1 As Integer
        Dim kakudo2, kakudo3, kakudo4, x1, y1, x3, y3, x2, y2, x4, y4, s As Integer
        Dim p() As Integer
        Dim kaku1() As Single
        Dim kaku2() As Single
        ReDim p(2)
        ReDim kaku1(4)
        ReDim kaku2(4)

        '円を中心から数字を書く
        cx = 300
        cy = 325
        r = 200

        kakudo1 = rnd.Next(0, 20)
        x2 = cx + r * Math.Cos(kakudo1 / 180 * Math.PI)
        y2 = cy + r * Math.Sin(kakudo1 / 180 * Math.PI)
        Do
            kakudo2 = 160 + rnd.Next(0, 40)
        Loop While kakudo2 - kakudo1 <= 30
        x4 = cx + r * Math.Cos(kakudo2 / 180 * Math.PI)
        y4 = cy + r * Math.Sin(kakudo2 / 180 * Math.PI)
        pg.DrawArc(pen2b, cx - r, cy - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        Dim a As Integer
        a = 0
        Do
            Do
                kakudo3 = rnd.Next(60, 110)
                kakudo4 = rnd.Next(200, 350)
            Loop Until Math.Abs(kakudo3 - kakudo4) > 20 And kakudo3 > kakudo1 And kakudo3 < kakudo2 And kakudo4 > kakudo2   '開始線とｘの線の間は20°　xに線に被っていないか
            x1 = cx + r * Math.Cos(kakudo3 / 180 * Math.PI)
            y1 = cy + r * Math.Sin(kakudo3 / 180 * Math.PI)
            kaku1 = Kakudo(x2, y2, x1, y1, x4, y4, 6, 25, 2, "x", 40, False, False)

            x3 = cx + r * Math.Cos(kakudo4 / 180 * Math.PI)
            y3 = cy + r * Math.Sin(kakudo4 / 180 * Math.PI)
            kaku2 = Kakudo(x2, y2, x3, y3, x4, y4, 6, 25, 2, "x", 40, False, False)
        Loop While kaku1(4) <= 0
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)

        ' Extends the chord x2–x1 50 px past x1.
        p = Entyou(x2, y2, x1, y1, 50)
        pg.DrawLine(pen1b, x1, y1, p(1), p(2))
        ' Marks the exterior angle at x1 with a double arc. st is empty, so the style-2 label
        ' draws nothing, and the value is written near the end of the extension instead.
        kaku1 = Kakudo(x4, y4, x1, y1, p(1), p(2), 6, 25, 2, "", 60, False, True)
        pg.DrawString(kaku1(4).ToString & "°", fnt, Brushes.Black, p(1) - 40, p(2) - 20)
        ' Draws the legs at x3 only; kei False suppresses the mark.
        Kakudo(x2, y2, x3, y3, x4, y4, 6, 25, 2, "", 40, True, False)


        p = Entyou(x2, y2, x3, y3, 50)

        pg.DrawLine(pen1b, x3, y3, p(1), p(2))

        Kakudo(p(1), p(2), x3, y3, x4, y4, 6, 25, 2, "x", 40, False, True)
        ' Draws the legs at x1 only; kei False suppresses the mark.
        Kakudo(x2, y2, x1, y1, x4, y4, 6, 25, 1, "", 50, True, False)

        ' A given exterior angle of 65° at x1 leaves 115° inside at x1 and 65° inside at x3, so
        ' the exterior angle x at x3 is 115.
        s = 180 - kaku1(4)
        dai = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = s.ToString & "°"
        monst(1) = dai
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Inscribed-angle problem with six points in fixed angular order, in the ranges 30–49, 70–109,
    ''' 130–149, 210–229, 250–289 and 330–349°. Three inscribed angles are drawn: at point 6 on
    ''' chord 1–2, at point 5 on chord 1–3, and at point 4 on chord 2–3. Arc 1–3 is arc 1–2 plus arc
    ''' 2–3, so any one angle follows from the other two. seikei picks which one is marked x, and
    ''' the answer is computed from the two labelled values, so it matches the numbers the student
    ''' sees.
    ''' </summary>
    Public Sub Monq13()
        syoki()
        monnum = 3
        Dim cx, cy, r As Integer
        Dim s, kk(), xx(), yx() As Integer
        Dim sk1() As Single
        Dim sk2() As Single
        Dim sk3() As Single
        ReDim kk(6)
        ReDim xx(6)
        ReDim yx(6)
        ReDim sk1(4)
        ReDim sk2(4)
        ReDim sk3(4)

        '円を中心から数字を書く
        cx = 300
        cy = 325
        r = 200

        kk(1) = rnd.Next(30, 50)
        kk(2) = rnd.Next(70, 110)
        kk(3) = rnd.Next(130, 150)
        kk(4) = rnd.Next(210, 230)
        kk(5) = rnd.Next(250, 290)
        kk(6) = rnd.Next(330, 350)

        ' Point k lies at angle kk(k) on the circle of radius 200 around (300, 325); because y
        ' grows downward, increasing angles run clockwise on screen.
        For i = 1 To 6
            xx(i) = cx + r * Math.Cos(kk(i) / 180 * Math.PI)
            yx(i) = cy + r * Math.Sin(kk(i) / 180 * Math.PI)
        Next

        pg.DrawArc(pen2b, cx - r, cy - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)

        Dim seikei As Integer
        ' Yields 0, 1 or 2: which of the three angles becomes x.
        seikei = rnd.Next(0, 3)
        Select Case seikei
            Case 0
                ' Each angle is first measured with nothing drawn, to choose its label distance,
                ' and then drawn with legs and a double arc.
                sk1 = Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "", 50, False, False)
                If sk1(4) > 30 Then
                    Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 2, "x", 50, True, True)
                Else
                    Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 2, "x", -20, True, True)
                End If

                sk2 = Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "", 50, False, False)
                If sk2(4) > 30 Then
                    Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "", 50, True, True)
                Else
                    Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "", -20, True, True)
                End If
                sk3 = Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", 50, False, False)
                If sk3(4) > 30 Then
                    Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", 50, True, True)
                Else
                    Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", -20, True, True)
                End If
                ' x at point 6 is the angle at 5 minus the angle at 4, for example 55 - 20 = 35.
                s = sk2(4) - sk3(4)

            Case 1
                sk1 = Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "", 50, False, False)
                If sk1(4) > 30 Then
                    Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "x", -20, True, True)
                End If

                sk2 = Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "", 50, False, False)
                If sk2(4) > 30 Then
                    Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 2, "x", 50, True, True)
                Else
                    Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 2, "x", -20, True, True)
                End If
                sk3 = Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", 50, False, False)
                If sk3(4) > 30 Then
                    Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", 50, True, True)
                Else
                    Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", -20, True, True)
                End If
                ' x at point 5 is the sum of the angles at 4 and 6.
                s = sk3(4) + sk1(4)

            Case 2
                sk1 = Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "", 50, False, False)
                If sk1(4) > 30 Then
                    Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(1), yx(1), xx(6), yx(6), xx(2), yx(2), 6, 25, 1, "x", -20, True, True)
                End If

                sk2 = Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "", 50, False, False)
                If sk2(4) > 30 Then
                    Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(1), yx(1), xx(5), yx(5), xx(3), yx(3), 6, 25, 1, "x", -20, True, True)
                End If
                sk3 = Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 1, "", 50, False, False)
                If sk3(4) > 30 Then
                    Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 2, "x", 50, True, True)
                Else
                    Kakudo(xx(2), yx(2), xx(4), yx(4), xx(3), yx(3), 6, 25, 2, "x", -20, True, True)
                End If
                ' x at point 4 is the angle at 5 minus the angle at 6.
                s = sk2(4) - sk1(4)
        End Select



        Dim moji As String
        moji = "　下図の∠xの大きさを求めなさい。"

        mkota(1) = s.ToString & "°"


        monst(1) = moji
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Central and inscribed angle problem with xx(1) at 0–59°, xx(2) at 120–179° and xx(3) at
    ''' 260–279°. The angles at xx(1) and xx(2) between xx(3) and the centre are base angles of
    ''' isosceles triangles with two radii as sides. Together they make up the inscribed angle at
    ''' xx(3), and the central angle between xx(1) and xx(2) is twice their sum. seikei chooses x:
    ''' one base angle while the central angle is given, or the central angle itself.
    ''' </summary>
    Public Sub Monq14()
        syoki()
        monnum = 4
        Dim cx, cy, r As Integer
        Dim s, kk(), xx(), yx() As Integer
        Dim sk1() As Single
        Dim sk2() As Single
        Dim sk3() As Single
        ReDim kk(3)
        ReDim xx(3)
        ReDim yx(3)
        ReDim sk1(4)
        ReDim sk2(4)
        ReDim sk3(4)

        '円を中心から数字を書く
        cx = 300
        cy = 325
        r = 200

        kk(1) = rnd.Next(0, 60)
        kk(2) = rnd.Next(120, 180)
        kk(3) = rnd.Next(260, 280)


        For i = 1 To 3
            xx(i) = cx + r * Math.Cos(kk(i) / 180 * Math.PI)
            yx(i) = cy + r * Math.Sin(kk(i) / 180 * Math.PI)
        Next

        pg.DrawArc(pen2b, cx - r, cy - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)

        Dim seikei As Integer
        seikei = rnd.Next(0, 3)
        Select Case seikei
            Case 0
                ' Vertex xx(1), rays to xx(3) and the centre.
                sk1 = Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", 50, False, False)
                If sk1(4) > 30 Then
                    Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 2, "x", 50, True, True)
                Else
                    Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 2, "x", -20, True, True)
                End If

                sk2 = Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", 50, False, False)
                If sk2(4) > 30 Then
                    Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", -20, True, True)
                End If
                ' Central value shown to the student: base angles of 25 and 30 give 110. It is
                ' printed through style 3 rather than measured.
                sk3(4) = (sk1(4) + sk2(4)) * 2
                ' Central angle at the centre between xx(1) and xx(2), labelled with the computed
                ' value; a value of exactly 90 draws the square mark instead.
                Kakudo(xx(1), yx(1), cx, cy, xx(2), yx(2), 6, 25, 3, sk3(4).ToString, 50, False, True)

                s = sk1(4)

            Case 1
                sk1 = Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", 50, False, False)
                If sk1(4) > 30 Then
                    Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", -20, True, True)
                End If

                sk2 = Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", 50, False, False)
                If sk2(4) > 30 Then
                    Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 2, "x", 50, True, True)
                Else
                    Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 2, "x", -20, True, True)
                End If
                sk3(4) = (sk1(4) + sk2(4)) * 2
                Kakudo(xx(1), yx(1), cx, cy, xx(2), yx(2), 6, 25, 3, sk3(4).ToString, 50, False, True)

                s = sk2(4)
            Case 2
                sk1 = Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", 50, False, False)
                If sk1(4) > 30 Then
                    Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(3), yx(3), xx(1), yx(1), cx, cy, 6, 25, 1, "x", -20, True, True)
                End If

                sk2 = Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", 50, False, False)
                If sk2(4) > 30 Then
                    Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", 50, True, True)
                Else
                    Kakudo(xx(3), yx(3), xx(2), yx(2), cx, cy, 6, 25, 1, "x", -20, True, True)
                End If
                ' In this layout the central angle itself is marked x, and both base angles carry
                ' their measured values.
                Kakudo(xx(1), yx(1), cx, cy, xx(2), yx(2), 6, 25, 2, "x", 50, False, True)

                ' Base angles of 25 and 30 give x = 110.
                s = (sk1(4) + sk2(4)) * 2

        End Select

        Dim moji As String
        moji = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = s.ToString & "°"

        monst(1) = moji
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Isosceles-triangle problem with xx(1) at 10–59°, xx(2) at 120–169° and xx(3) at 260–279°. x
    ''' is the angle at xx(2) between the centre and xx(1), a base angle of the triangle made by two
    ''' radii and chord xx(1)–xx(2). The inscribed angle at xx(3) on the same chord is labelled with
    ''' 90 minus that base angle: the inscribed angle is half the central angle, and a base angle is
    ''' 90 minus half the central angle.
    ''' </summary>
    Public Sub Monq15()
        syoki()
        monnum = 5
        Dim cx, cy, r As Integer
        Dim kk(), xx(), yx(), aa, b1 As Integer
        Dim na() As Single
        Dim sk2() As Single
        ReDim kk(3)
        ReDim xx(3)
        ReDim yx(3)
        ReDim na(4)
        ReDim sk2(4)

        '円を中心から数字を書く
        cx = 300
        cy = 325
        r = 200

        kk(1) = rnd.Next(10, 60)
        kk(2) = rnd.Next(120, 170)
        kk(3) = rnd.Next(260, 280)
        For i = 1 To 3
            xx(i) = cx + r * Math.Cos(kk(i) / 180 * Math.PI)
            yx(i) = cy + r * Math.Sin(kk(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, cx - r, cy - r, 2 * r, 2 * r, 0, 360)

        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        ' Vertex xx(2), rays to the centre and xx(1). kei draws its arc and the x label, and with
        ' ka False its legs come from the lines drawn afterwards.
        na = Kakudo(cx, cy, xx(2), yx(2), xx(1), yx(1), 6, 25, 2, "x", 50, False, True)
        pg.DrawLine(pen2b, xx(1), yx(1), xx(2), yx(2))
        aa = na(4)
        ' Label value for the inscribed angle: x = 35 gives 55, with a central angle of 110.
        b1 = 90 - na(4)
        sk2 = Kakudo(xx(1), yx(1), xx(3), yx(3), xx(2), yx(2), 6, 25, 1, "x", 50, False, False)
        If sk2(4) > 30 Then
            ' Inscribed angle at xx(3), drawn with legs and labelled with b1 through style 3.
            Kakudo(xx(1), yx(1), xx(3), yx(3), xx(2), yx(2), 6, 25, 3, b1.ToString, 50, True, True)
        Else
            Kakudo(xx(1), yx(1), xx(3), yx(3), xx(2), yx(2), 6, 25, 3, b1.ToString, -20, True, True)
        End If
        ' Draws the radii from the centre to xx(1) and xx(2) only.
        Kakudo(xx(1), yx(1), cx, cy, xx(2), yx(2), 6, 25, 1, "x", 50, True, False)


        Dim moji As String
        moji = "　下図の∠xの大きさを求めなさい。"

        mkota(1) = aa.ToString & "°"
        monst(1) = moji
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Cyclic-quadrilateral problem with xx(1) at 0–9°, xx(2) at 170–199°, xx(3) at 80–99° and
    ''' xx(4) at 260–279°. x is the angle at xx(3) facing chord xx(1)–xx(2), and the labelled angles
    ''' are at xx(2) and xx(1) in triangle xx(1), xx(2), xx(4). The angle at xx(4) is 180 minus
    ''' their sum, and xx(3) sits opposite xx(4) in the cyclic quadrilateral, so x is the sum of the
    ''' two labels.
    ''' </summary>
    Public Sub Monq16()
        syoki()
        monnum = 6
        Dim cx, cy, r, s, kk(), xx(), yx() As Integer
        Dim sk1() As Single
        Dim sk2() As Single
        ReDim kk(4)
        ReDim xx(4)
        ReDim yx(4)
        ReDim sk1(4)
        ReDim sk2(4)

        '円を中心から数字を書く
        cx = 300
        cy = 325
        r = 200

        kk(1) = rnd.Next(0, 10)
        kk(2) = rnd.Next(170, 200)
        kk(3) = rnd.Next(80, 100)
        kk(4) = rnd.Next(260, 280)
        For i = 1 To 4
            xx(i) = cx + r * Math.Cos(kk(i) / 180 * Math.PI)
            yx(i) = cy + r * Math.Sin(kk(i) / 180 * Math.PI)
        Next
        pg.DrawArc(pen2b, cx - r, cy - r, 2 * r, 2 * r, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        ' Vertex xx(3), drawn with legs, a double arc and the letter x.
        Kakudo(xx(1), yx(1), xx(3), yx(3), xx(2), yx(2), 6, 25, 2, "x", 50, True, True)

        ' Measured angle at xx(2) between xx(1) and xx(4); it is redrawn with a single 2 px arc,
        ' its legs and its value.
        sk1 = Kakudo(xx(1), yx(1), xx(2), yx(2), xx(4), yx(4), 6, 25, 1, "x", 50, False, False)
        If sk1(4) > 30 Then
            Kakudo(xx(1), yx(1), xx(2), yx(2), xx(4), yx(4), 2, 25, 1, "x", 50, True, True)
        Else
            Kakudo(xx(1), yx(1), xx(2), yx(2), xx(4), yx(4), 2, 25, 1, "x", 50, True, True)
        End If

        ' Angle at xx(1) between xx(2) and xx(4), redrawn with a single 4 px arc and its value but
        ' without legs; the chord xx(1)–xx(4) is drawn separately.
        sk2 = Kakudo(xx(2), yx(2), xx(1), yx(1), xx(4), yx(4), 6, 25, 1, "x", 50, False, False)
        If sk2(4) > 30 Then
            Kakudo(xx(2), yx(2), xx(1), yx(1), xx(4), yx(4), 4, 25, 1, "x", 50, False, True)
        Else
            Kakudo(xx(2), yx(2), xx(1), yx(1), xx(4), yx(4), 4, 25, 1, "x", 50, False, True)
        End If
        pg.DrawLine(pen2b, xx(1), yx(1), xx(4), yx(4))
        ' Labels of 40 and 45 leave 95 at xx(4) and give x = 85.
        s = sk1(4) + sk2(4)

        Dim moji As String
        moji = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = s.ToString & "°"

        monst(1) = moji
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
#End Region
#Region "モンモン3：選択肢全部作る"

    ''' <summary>
    ''' Produces six variants of the first problem type. Each pass calls Monq11 until its answer
    ''' text differs from every answer already stored, then stores the variant's strings, answers
    ''' and positions in the stride-10 arrays and copies its figure into kotacan m. Afterwards the
    ''' last variant is shown on the main sheet with its number and question.
    ''' </summary>
    Public Sub mon1()
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600) '<-- 白抜き図をリセット
        PictureBox3.Image = img3
        Dim dai As String
        Dim t As String
        Dim su As Integer
        Dim tun As Boolean
        Dim m As Integer
        su = 6
        '全部のmonkota()を初期化して'
        For i = 1 To su
            ' Blanks the first answers of all six slots, so the duplicate check only sees answers
            ' accepted in this run.
            monkotas(i) = ""
        Next


        '全部の初期位置を後で戻せるよう記録'
        For i = 1 To 7
            ' Slots 1 to 7 of moniti take the current itist values; the loop below overwrites
            ' slots 1 to 6, and slot 7 keeps this value.
            moniti(i) = itist(i)
        Next


        m = 0
        For k = 1 To su
            m = m + 1
            ' Retry loop: a variant whose answer text already appears in slots 1 to 5 of monkotas
            ' is drawn again from scratch, since Monq11 begins with syoki. Slot m and the slots
            ' after it are still blank, and answers end in "°", so those slots never match.
            Do
                t = ""
                dai = ""
                tun = False
                Monq11()
                t = mkota(1)
                For i = 1 To su - 1
                    If t = monkotas(i) Then
                        tun = True
                    End If
                Next

            Loop While tun = True

            ' Variant m's fields go to m, m+10 and so on up to m+50: variant 2's question text
            ' lands in mondai(2), its answer prefix in mondai(12) and its first answer in
            ' monkotas(2).
            mondai(m) = monst(1)
            mondai(m + 10) = monst(2)
            mondai(m + 20) = monst(3)
            mondai(m + 30) = monst(4)
            monkotas(m) = t
            monkotas(m + 10) = mkota(2)
            monkotas(m + 20) = mkota(3)
            monkotas(m + 30) = mkota(4)
            moniti(m) = itist(1)
            moniti(m + 10) = itist(2)
            moniti(m + 20) = itist(3)
            moniti(m + 30) = itist(4)

            mondai(m + 40) = monst(5)
            mondai(m + 50) = monst(6)
            monkotas(m + 40) = mkota(5)
            monkotas(m + 50) = mkota(6)
            moniti(m + 40) = itist(5)
            moniti(m + 50) = itist(6)
            ' Copies the finished figure into slot m's bitmap; gc3 here is kotacan3's Graphics,
            ' separate from g3 of the answer panel.
            Select Case m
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
        ' pic still holds the sixth variant, so that one is pasted onto the main sheet. The number
        ' label sits 1 px below gyou2's baseline (y + 12), and with su = 20 the question wraps
        ' after 40 columns or 540 px.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same procedure as mon1, with Monq12 as the builder and "２." as the label.
    ''' </summary>
    Public Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600) '<-- 白抜き図をリセット
        PictureBox3.Image = img3
        Dim dai As String
        Dim t As String
        Dim su As Integer
        Dim tun As Boolean
        Dim m As Integer
        su = 6
        '全部のmonkota()を初期化して'
        For i = 1 To su
            monkotas(i) = ""
        Next


        '全部の初期位置を後で戻せるよう記録'
        For i = 1 To 7
            moniti(i) = itist(i)
        Next


        m = 0
        For k = 1 To su
            m = m + 1
            Do
                t = ""
                dai = ""
                tun = False
                Monq12()
                t = mkota(1)
                For i = 1 To su - 1
                    If t = monkotas(i) Then
                        tun = True
                    End If
                Next

            Loop While tun = True

            mondai(m) = monst(1)
            mondai(m + 10) = monst(2)
            mondai(m + 20) = monst(3)
            mondai(m + 30) = monst(4)
            monkotas(m) = t
            monkotas(m + 10) = mkota(2)
            monkotas(m + 20) = mkota(3)
            monkotas(m + 30) = mkota(4)
            moniti(m) = itist(1)
            moniti(m + 10) = itist(2)
            moniti(m + 20) = itist(3)
            moniti(m + 30) = itist(4)

            mondai(m + 40) = monst(5)
            mondai(m + 50) = monst(6)
            monkotas(m + 40) = mkota(5)
            monkotas(m + 50) = mkota(6)
            moniti(m + 40) = itist(5)
            moniti(m + 50) = itist(6)
            Select Case m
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
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g.DrawImage(pic, 0, 0)
        g.DrawString("２.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same procedure as mon1, with Monq13 as the builder and "３." as the label.
    ''' </summary>
    Public Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600) '<-- 白抜き図をリセット
        PictureBox3.Image = img3
        Dim dai As String
        Dim t As String
        Dim su As Integer
        Dim tun As Boolean
        Dim m As Integer
        su = 6
        '全部のmonkota()を初期化して'
        For i = 1 To su
            monkotas(i) = ""
        Next


        '全部の初期位置を後で戻せるよう記録'
        For i = 1 To 7
            moniti(i) = itist(i)
        Next


        m = 0
        For k = 1 To su
            m = m + 1
            Do
                t = ""
                dai = ""
                tun = False
                Monq13()
                t = mkota(1)
                For i = 1 To su - 1
                    If t = monkotas(i) Then
                        tun = True
                    End If
                Next

            Loop While tun = True

            mondai(m) = monst(1)
            mondai(m + 10) = monst(2)
            mondai(m + 20) = monst(3)
            mondai(m + 30) = monst(4)
            monkotas(m) = t
            monkotas(m + 10) = mkota(2)
            monkotas(m + 20) = mkota(3)
            monkotas(m + 30) = mkota(4)
            moniti(m) = itist(1)
            moniti(m + 10) = itist(2)
            moniti(m + 20) = itist(3)
            moniti(m + 30) = itist(4)

            mondai(m + 40) = monst(5)
            mondai(m + 50) = monst(6)
            monkotas(m + 40) = mkota(5)
            monkotas(m + 50) = mkota(6)
            moniti(m + 40) = itist(5)
            moniti(m + 50) = itist(6)
            Select Case m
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
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g.DrawImage(pic, 0, 0)
        g.DrawString("３.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same procedure as mon1, with Monq14 as the builder and "４." as the label; the monnum set on
    ''' entry is replaced by 4 each time Monq14 runs.
    ''' </summary>
    Public Sub mon4()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600) '<-- 白抜き図をリセット
        PictureBox3.Image = img3
        Dim dai As String
        Dim t As String
        Dim su As Integer
        Dim tun As Boolean
        Dim m As Integer
        su = 6
        '全部のmonkota()を初期化して'
        For i = 1 To su
            monkotas(i) = ""
        Next


        '全部の初期位置を後で戻せるよう記録'
        For i = 1 To 7
            moniti(i) = itist(i)
        Next


        m = 0
        For k = 1 To su
            m = m + 1
            Do
                t = ""
                dai = ""
                tun = False
                Monq14()
                t = mkota(1)
                For i = 1 To su - 1
                    If t = monkotas(i) Then
                        tun = True
                    End If
                Next

            Loop While tun = True

            mondai(m) = monst(1)
            mondai(m + 10) = monst(2)
            mondai(m + 20) = monst(3)
            mondai(m + 30) = monst(4)
            monkotas(m) = t
            monkotas(m + 10) = mkota(2)
            monkotas(m + 20) = mkota(3)
            monkotas(m + 30) = mkota(4)
            moniti(m) = itist(1)
            moniti(m + 10) = itist(2)
            moniti(m + 20) = itist(3)
            moniti(m + 30) = itist(4)

            mondai(m + 40) = monst(5)
            mondai(m + 50) = monst(6)
            monkotas(m + 40) = mkota(5)
            monkotas(m + 50) = mkota(6)
            moniti(m + 40) = itist(5)
            moniti(m + 50) = itist(6)
            Select Case m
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
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g.DrawImage(pic, 0, 0)
        g.DrawString("４.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same procedure as mon1, with Monq15 as the builder and "５." as the label; Monq15 sets monnum
    ''' to 5 on each build.
    ''' </summary>
    Public Sub mon5()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600) '<-- 白抜き図をリセット
        PictureBox3.Image = img3
        Dim dai As String
        Dim t As String
        Dim su As Integer
        Dim tun As Boolean
        Dim m As Integer
        su = 6
        '全部のmonkota()を初期化して'
        For i = 1 To su
            monkotas(i) = ""
        Next


        '全部の初期位置を後で戻せるよう記録'
        For i = 1 To 7
            moniti(i) = itist(i)
        Next


        m = 0
        For k = 1 To su
            m = m + 1
            Do
                t = ""
                dai = ""
                tun = False
                Monq15()
                t = mkota(1)
                For i = 1 To su - 1
                    If t = monkotas(i) Then
                        tun = True
                    End If
                Next

            Loop While tun = True

            mondai(m) = monst(1)
            mondai(m + 10) = monst(2)
            mondai(m + 20) = monst(3)
            mondai(m + 30) = monst(4)
            monkotas(m) = t
            monkotas(m + 10) = mkota(2)
            monkotas(m + 20) = mkota(3)
            monkotas(m + 30) = mkota(4)
            moniti(m) = itist(1)
            moniti(m + 10) = itist(2)
            moniti(m + 20) = itist(3)
            moniti(m + 30) = itist(4)

            mondai(m + 40) = monst(5)
            mondai(m + 50) = monst(6)
            monkotas(m + 40) = mkota(5)
            monkotas(m + 50) = mkota(6)
            moniti(m + 40) = itist(5)
            moniti(m + 50) = itist(6)
            Select Case m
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
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g.DrawImage(pic, 0, 0)
        g.DrawString("５.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same procedure as mon1, with Monq16 as the builder and "６." as the label; Monq16 sets monnum
    ''' to 6 on each build.
    ''' </summary>
    Public Sub mon6()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600) '<-- 白抜き図をリセット
        PictureBox3.Image = img3
        Dim dai As String
        Dim t As String
        Dim su As Integer
        Dim tun As Boolean
        Dim m As Integer
        su = 6
        '全部のmonkota()を初期化して'
        For i = 1 To su
            monkotas(i) = ""
        Next


        '全部の初期位置を後で戻せるよう記録'
        For i = 1 To 7
            moniti(i) = itist(i)
        Next


        m = 0
        For k = 1 To su
            m = m + 1
            Do
                t = ""
                dai = ""
                tun = False
                Monq16()
                t = mkota(1)
                For i = 1 To su - 1
                    If t = monkotas(i) Then
                        tun = True
                    End If
                Next

            Loop While tun = True

            mondai(m) = monst(1)
            mondai(m + 10) = monst(2)
            mondai(m + 20) = monst(3)
            mondai(m + 30) = monst(4)
            monkotas(m) = t
            monkotas(m + 10) = mkota(2)
            monkotas(m + 20) = mkota(3)
            monkotas(m + 30) = mkota(4)
            moniti(m) = itist(1)
            moniti(m + 10) = itist(2)
            moniti(m + 20) = itist(3)
            moniti(m + 30) = itist(4)

            mondai(m + 40) = monst(5)
            mondai(m + 50) = monst(6)
            monkotas(m + 40) = mkota(5)
            monkotas(m + 50) = mkota(6)
            moniti(m + 40) = itist(5)
            moniti(m + 50) = itist(6)
            Select Case m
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
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '<-- 白抜き図をリセット
        g.DrawImage(pic, 0, 0)
        g.DrawString("６.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Buttons 1 to 6 each generate the six-variant set of one problem type.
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
    ''' Regenerates the six variants of the current type, then closes and reopens Form32 and Form33.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' 0 means no problem type has been generated yet.
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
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

            ' The forms are closed and shown again only after the new variants are stored in the
            ' Public arrays.
            Form32.Close()
            Form32.Show()


            Form33.Close()
            Form33.Show()
        End If
    End Sub

    ''' <summary>
    ''' Writes the latest variant's answers onto the answer panel: a heading, then each non-empty
    ''' mkota entry after its monst prefix, 40 px apart, which matches the layout's line spacing.
    ''' With su = 18, gyou23 wraps after 36 columns or 486 px.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        ' Cleared 350 px wide, more than the 300 px panel bitmap, so its full width is covered.
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        ' The heading and first answer are drawn only when a first answer exists.
        If mkota(1) <> "" Then
            gyou23(0, 0, "答え", 18)  '書く場所76行、52がy座標、文字、文字数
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
    ''' Asks before copying PictureBox1's image to the clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？" _
    , "" _
    , MessageBoxButtons.YesNo _
    , MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    ' Passing True asks the clipboard to keep the image after the application
                    ' exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation and copy for the answer panel's image.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick

        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？" _
    , "" _
    , MessageBoxButtons.YesNo _
    , MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            With PictureBox3
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes the two companion forms that Button8 opens.
    ''' </summary>
    Private Sub Form31_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form32.Close()


        Form33.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Reopens Form35 by closing and then showing it, as Button8 does for Form32 and Form33.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form35.Close()
        Form35.Show()
    End Sub

    ''' <summary>
    ''' Reopens Form34 in the same way.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form34.Close()
        Form34.Show()
    End Sub
End Class
