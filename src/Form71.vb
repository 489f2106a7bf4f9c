''' <summary>
''' Generates sets of six circle-angle exercises. Each generator draws a random figure on a circle
''' of radius 200 into the shared bitmap pic and computes ∠x from the same random points. A button
''' handler calls a mon routine, which runs its generator until the answer differs from those
''' already kept. It then stores text, answer and text position per slot in mondai, monkotas and
''' moniti, and copies pic into kotacan1 to kotacan6. Kakudo measures and marks angles, Kouten
''' intersects lines, Tenkaiten rotates points and KoEkigo draws equal-arc ticks, while gyou2 and
''' gyou23 lay out marked-up text into the question and answer images.
''' </summary>
Public Class Form71
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    'グラフィック宣言
    Public kotacan1 As New Bitmap(600, 600)
    ''' <summary>
    ''' gc1 to gc6 are the surfaces through which each mon routine copies the accepted figure into
    ''' kotacan1 to kotacan6, and the problem number 1 to 6 chooses the slot. All are 600 by 600
    ''' like pic, so drawing pic at 0,0 replaces the whole slot image.
    ''' </summary>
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
    ''' Every generator draws its figure here through pg, and Kakudo, KoEkigo and KoEkigo1 draw into
    ''' it as well. syoki paints it white at the start of each generator run, so it holds only the
    ''' figure of the latest run, including rejected retries until the next run overwrites them.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Question image shown in PictureBox1. gyou2 and gkakko draw into it through g, and each mon
    ''' routine whitens only its left 600 by 600 area before pasting pic and the problem text.
    ''' Inside gyou23 the name g is a local scratch surface, not this field.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Answer image shown in PictureBox3, drawn through g3 by gyou23, kakko and Button7_Click.
    ''' syoki and the mon routines whiten it, so an answer from an earlier problem is not left
    ''' beside a new one.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    'フォント
    Dim fntcm As New Font("Times New Roman", 23)
    ''' <summary>
    ''' Roles of the fonts below: fntc labels the centre O, the stretched brace and Kakudo label
    ''' mode 4. fntcc is the italic face for Latin letters and mode 2 labels, and fntt is the small
    ''' face for raised exponent digits. fnt is the default text face, fnti its italic variant for
    ''' runs marked with £, and fnt1 prints measured degree labels.
    ''' </summary>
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

    'ペン
    Dim pen1b As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Black pens of width 1 to 4, chosen by Kakudo through its sen argument. pen2b outlines
    ''' circles, chords and tick marks, while pen1b draws fraction bars, root overlines and the arc
    ''' over ¢ runs.
    ''' </summary>
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)

    ''' <summary>
    ''' One Random shared by all generators. The retry loops call the generators many times in quick
    ''' succession, and a single instance keeps producing one continuing sequence rather than
    ''' starting over for each call.
    ''' </summary>
    Dim rnd As New Random
    ''' <summary>
    ''' Text positions per problem slot, stored at index slot + 10 × part with part 0 to 5, so slot
    ''' 3's fourth part is at 33. With six slots the highest index used is 56. The mon routines
    ''' first seed entries 1 to 7 from itist, and the slot writes then overwrite entries 1 to 6.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' Answers in the same slot + 10 × part layout as moniti. Entries 1 to 6 hold each slot's main
    ''' answer, and the mon routines compare against these to reject duplicates, so they are reset
    ''' to empty at the start of every set.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' Question strings per slot in the same slot + 10 × part layout. Part 0 is the sentence, part
    ''' 1 the answer label such as ∠x=, and parts 2 to 5 take monst(3) to monst(6).
    ''' </summary>
    Public mondai(120) As String
    ''' <summary>
    ''' Problem type of the latest generator run, 1 to 6. Button8_Click redraws that type and shows
    ''' an error while it is still 0, its starting value.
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
    ''' Answers of the current problem, filled by the generator. Element 1 is the main answer, and
    ''' Button7_Click shows elements 2 and 3 only when they are non-empty. syoki clears elements 1
    ''' to 4.
    ''' </summary>
    Public mkota(6) As String
    ''' <summary>
    ''' Text pieces of the current problem. Element 1 is the sentence drawn by gyou2, element 2 the
    ''' label placed before mkota(1) in the answer panel, and elements 3 and 4 the labels for
    ''' mkota(2) and mkota(3).
    ''' </summary>
    Public monst(6) As String
    ''' <summary>
    ''' Vertical offsets for the problem text. Every generator here sets element 1 to 0, and the mon
    ''' routines draw the problem number and the sentence at that offset.
    ''' </summary>
    Public itist(8) As Integer
    Dim b10 As Boolean

    ''' <summary>
    ''' Byte length in Shift_JIS, where ASCII and half-width characters take one byte and full-width
    ''' characters two. LenB(s) therefore equals s.Length exactly when s has no wide characters; for
    ''' example LenB("x角") is 3 while the length is 2. gyou2 and gyou23 use this to choose glyph
    ''' widths.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("12345",
    ''' 2) gives "45" and sRight("ab", 5) gives "ab". A negative iLength makes Substring start past
    ''' the end and throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If

    End Function


    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter: sLeft("12345",
    ''' 2) gives "12". A negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If

    End Function


    ''' <summary>
    ''' Draws an opening brace on the answer image, stretched to bai pixels tall. The glyph is
    ''' rendered once into a white 30 by 60 scratch bitmap and then scaled onto g3, so a larger bai
    ''' gives a brace spanning several lines. The -10 and -13 offsets line the glyph box up with
    ''' text drawn at xx, yy, and the white background overwrites whatever lies under the 30-pixel
    ''' strip.
    ''' </summary>
    Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim bit As New Bitmap(30, 60)
        Dim g As Graphics = Graphics.FromImage(bit)
        g.FillRectangle(Brushes.White, 0, 0, 30, 60)

        g.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(bit, xx - 10, yy - 13, 30, bai)

    End Sub
    ''' <summary>
    ''' Same stretched brace as kakko, but drawn onto the question image through g instead of the
    ''' answer image.
    ''' </summary>
    Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim bit As New Bitmap(30, 60)
        Dim gb As Graphics = Graphics.FromImage(bit)
        gb.FillRectangle(Brushes.White, 0, 0, 30, 60)

        gb.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(bit, xx - 10, yy - 13, 30, bai)

    End Sub

    ''' <summary>
    ''' Lays out the marked-up string st on the question image from (xx, yy), taking one character
    ''' off the front of st on each pass. b is the pen offset in pixels along the line and c a width
    ''' tally in half-width units. Marker characters select special layouts: exponents, big
    ''' brackets, roots, arcs, italics, ± and fractions. A line wraps 40 pixels down once c reaches
    ''' 2 × su or b exceeds 27 × su. gyou23 repeats this logic for the answer image.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim a As Integer
        Dim b As Integer, c As Integer
        Dim e As Integer, f As Integer, h As Integer, i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, n As Integer, o As Integer, p As String
        Dim q As String, r As String, s As String
        Dim ds As Integer
        Dim dd As Integer
        ' Scratch bitmap for the big brackets. A glyph drawn at 50 by 100 is pasted at 50 by 200,
        ' which doubles its height so it spans a two-row fraction.
        Dim bit As New Bitmap(50, 100)
        Dim gb As Graphics = Graphics.FromImage(bit)
        ' Set by the Þ marker and by a ß or á root in a denominator, and cleared only by Ý. Only
        ' the denominator drawing reads it, where True lowers the following plain denominator
        ' characters by 4 pixels, and it keeps its value from one fraction to the next.
        Dim bb As Boolean
        bb = False

        a = 40
        ' Moves the working baseline 12 pixels down. Numerators drawn at yy - 12 then land on the
        ' caller's row, and denominators 23 pixels lower sit below it.
        yy = 12 + yy

        b = 0 : c = 0
        ' The pass count is fixed from the starting length, but multi-character constructs consume
        ' a whole run in one pass. Each of them appends spaces to st, so the leftover passes find
        ' padding instead of an empty string, where Remove(0, 1) would throw. Those spare passes
        ' draw only blanks, which still advance b and c.
        For cnt As Integer = 1 To st.Length
            ' Þ and Ý only switch bb; they draw nothing and leave b and c unchanged.
            If Strings.Left(st, 1) = "Þ" Then
                bb = True

            Else
                If Strings.Left(st, 1) = "Ý" Then
                    bb = False
                Else
                    ' This branch draws its character in the italic face, 4 pixels higher than
                    ' plain text. m and w are wide in that face and advance 22 pixels, every other
                    ' character 15, and each counts as one unit in c.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, cnt) < "{" Then
                        '小文字アルファベット
                        g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + b, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            b = b + 22
                        Else
                            b = b + 15
                        End If

                        c = c + 1
                    Else
                        ' Each exponent marker advances only 12 pixels and one unit of c, narrower
                        ' than an ordinary character, so the next symbol sits close to the
                        ' exponent.
                        If Strings.Left(st, 1) = "~" Then
                            '上付き文字'3乗
                            g.DrawString("3", fntt, Brushes.Black, xx + b + 3, yy)
                            b = b + 12
                            c = c + 1
                        Else
                            If Strings.Left(st, 1) = "¡" Then
                                '上付き文字'4乗
                                g.DrawString("4", fntt, Brushes.Black, xx + b + 3, yy)
                                b = b + 12
                                c = c + 1
                            Else
                                ' Big-bracket markers whiten the scratch bitmap and stretch one
                                ' glyph to twice its height. The white 50 by 200 paste blanks
                                ' anything already drawn in that area to the right and below, and
                                ' text that follows is drawn over it afterwards. Opening brackets
                                ' advance 11 pixels and closing ones 12.
                                If Strings.Left(st, 1) = "Í" Then
                                    '大きい（　カッコ
                                    gb.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    gb.DrawString("(", fnt, Brushes.Black, -7, 0)
                                    g.DrawImage(bit, xx + b + 5, yy - 12, 50, 200)
                                    b = b + 11
                                    c = c + 1
                                Else
                                    If Strings.Left(st, 1) = "Ì" Then
                                        '大きい）　カッコ
                                        gb.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        gb.DrawString(")", fnt, Brushes.Black, -4, 0)
                                        g.DrawImage(bit, xx + b + 3, yy - 12, 50, 200)
                                        b = b + 14 - 5 + 3
                                        c = c + 1
                                    Else
                                        If Strings.Left(st, 1) = "Ú" Then
                                            '大きい｛　カッコ
                                            gb.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            gb.DrawString("{", fnt, Brushes.Black, -7, 0)
                                            g.DrawImage(bit, xx + b + 5, yy - 12, 50, 200)
                                            b = b + 11
                                            c = c + 1
                                        Else
                                            If Strings.Left(st, 1) = "Ù" Then
                                                '大きい｝　カッコ
                                                gb.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                gb.DrawString("}", fnt, Brushes.Black, -4, 0)
                                                g.DrawImage(bit, xx + b + 3, yy - 12, 50, 200)
                                                b = b + 14 - 5 + 3
                                                c = c + 1
                                            Else
                                                ' Root marker: &text& prints √ followed by the text
                                                ' under an overline. Example: st = "&3&+1" gives r =
                                                ' "3"; √ goes at b + 3 and the 3 at b + 22, b grows
                                                ' by 1 × 16 + 24 = 40, and the overline covers the
                                                ' last 16 pixels, above the 3. The closing & stays
                                                ' at the front of st for the Remove at the end of
                                                ' the pass.
                                                If Strings.Left(st, 1) = "&" Then
                                                    '根号付き文字
                                                    st = st.Remove(0, 1) + "   "
                                                    ' IndexOf finds the closing & in the rest of the
                                                    ' text. Without one it returns -1, and Strings.Left
                                                    ' with a negative length throws, so every opening
                                                    ' marker needs its partner.
                                                    f = st.IndexOf("&")
                                                    r = Strings.Left(st, f)
                                                    s = ""
                                                    For l = 1 To r.Length + 2
                                                        s += " "
                                                    Next l
                                                    st = st.Remove(0, f) + s

                                                    g.DrawString("√", fnt, Brushes.Black, xx + b + 3, yy)
                                                    g.DrawString(r, fnt, Brushes.Black, xx + b + 3 + 19, yy)
                                                    b = b + r.Length * 16 + 24
                                                    c = c + r.Length + 1
                                                    g.DrawLine(pen1b, xx + b - r.Length * 16, yy + 1, xx + b, yy + 1)
                                                Else
                                                    ' @text@ prints a plain run at 16 pixels per
                                                    ' character, the same width rule as a root run but
                                                    ' without the √ and the overline.
                                                    If Strings.Left(st, 1) = "@" Then
                                                        '分子根号
                                                        st = st.Remove(0, 1) + "   "
                                                        f = st.IndexOf("@")
                                                        r = Strings.Left(st, f)
                                                        s = ""
                                                        For l = 1 To r.Length + 2
                                                            s += " "
                                                        Next l
                                                        st = st.Remove(0, f) + s

                                                        g.DrawString(r, fnt, Brushes.Black, xx + b + 3, yy)
                                                        b = b + r.Length * 16
                                                        c = c + r.Length

                                                    Else
                                                        ' ¢text¢ prints the run and then an arc above it.
                                                        ' After b has moved past the run, xx + b - len × 8
                                                        ' is the run's middle, and the 24 by 10 arc box
                                                        ' starts 8 pixels left of that. The 185° to 355°
                                                        ' sweep is the upper half because screen angles grow
                                                        ' clockwise with y pointing down.
                                                        If Strings.Left(st, 1) = "¢" Then
                                                            '弧付き文字
                                                            st = st.Remove(0, 1) + "   "
                                                            f = st.IndexOf("¢")
                                                            r = Strings.Left(st, f)
                                                            s = ""
                                                            For l = 1 To r.Length + 2
                                                                s += " "
                                                            Next l
                                                            st = st.Remove(0, f) + s

                                                            g.DrawString(r, fnt, Brushes.Black, xx + b + 3, yy)
                                                            b = b + r.Length * 16
                                                            c = c + r.Length

                                                            g.DrawArc(pen1b, xx + b - r.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

                                                        Else
                                                            If Strings.Left(st, 1) = "£" Then
                                                                '斜体
                                                                st = st.Remove(0, 1) + "   "
                                                                f = st.IndexOf("£")
                                                                r = Strings.Left(st, f)
                                                                s = ""
                                                                For l = 1 To r.Length + 2
                                                                    s += " "
                                                                Next l
                                                                st = st.Remove(0, f) + s

                                                                g.DrawString(r, fnti, Brushes.Black, xx + b + 3, yy)
                                                                ' Width of italic text. Text that is all single-byte
                                                                ' takes 14 px per character. Otherwise each
                                                                ' double-byte character (LenB − Length of them)
                                                                ' takes 32 px and each single-byte one 14 px.
                                                                ' Example: r = "x角" has LenB 3 and Length 2, so 32 +
                                                                ' 14 = 46 px.
                                                                If r.Length = LenB(r) Then
                                                                    b = b + r.Length * 14
                                                                    c = c + r.Length
                                                                Else
                                                                    b = b + (LenB(r) - r.Length) * 32 + (r.Length - (LenB(r) - r.Length)) * 14
                                                                    ' c gets the double-byte count plus half the
                                                                    ' single-byte count. The half is a Double, and
                                                                    ' assigning the sum back to the Integer c rounds it,
                                                                    ' with exact halves going to the even neighbour; for
                                                                    ' "x角" this adds 1 + 0.5 and rounds.
                                                                    c = c + (LenB(r) - r.Length) + (r.Length - (LenB(r) - r.Length)) / 2
                                                                End If

                                                            Else
                                                                ' ± is built from a + and a - drawn 10 pixels apart
                                                                ' in the same column, advancing 17 pixels.
                                                                If Strings.Left(st, 1) = "Æ" Then
                                                                    '±
                                                                    g.DrawString("+", fnt, Brushes.Black, xx + b + 3, yy - 2)
                                                                    g.DrawString("-", fnt, Brushes.Black, xx + b + 3, yy + 8)
                                                                    b = b + 17
                                                                    c = c + 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "^" Then
                                                                        '上付き文字'2乗
                                                                        g.DrawString("2", fntt, Brushes.Black, xx + b + 3, yy)
                                                                        b = b + 12
                                                                        c = c + 1

                                                                    Else
                                                                        ' Ò and Ó place the exponent 12 pixels higher than ^
                                                                        ' and ~ do, level with the numerator row of a
                                                                        ' fraction.
                                                                        If Strings.Left(st, 1) = "Ò" Then
                                                                            '一つ上にある上付き文字'2乗
                                                                            g.DrawString("2", fntt, Brushes.Black, xx + b + 3, yy - 12)
                                                                            b = b + 12
                                                                            c = c + 1

                                                                        Else
                                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                                '一つ上にある上付き文字'3乗
                                                                                g.DrawString("3", fntt, Brushes.Black, xx + b + 3, yy - 12)
                                                                                b = b + 12
                                                                                c = c + 1

                                                                            Else
                                                                                ' Fraction marker: #p/q# gives numerator p and
                                                                                ' denominator q. Example: "#3/4#" yields p = "3" and
                                                                                ' q = "4" and leaves the closing # at the front of
                                                                                ' st. Each Remove is followed by padding of spaces,
                                                                                ' some of them full-width, so the fixed pass count
                                                                                ' never runs out of characters.
                                                                                If Strings.Left(st, 1) = "#" Then
                                                                                    '分数
                                                                                    st = st.Remove(0, 1) + "  "
                                                                                    ' Without a / or a closing #, IndexOf returns -1 and
                                                                                    ' the negative Strings.Left length throws, so both
                                                                                    ' delimiters must be present.
                                                                                    f = st.IndexOf("/")
                                                                                    p = Strings.Left(st, f)
                                                                                    st = st.Remove(0, f + 1) + "                   " + "　  "
                                                                                    f = st.IndexOf("#")
                                                                                    q = Strings.Left(st, f)
                                                                                    st = st.Remove(0, f) + "                    " + "　 "

                                                                                    b = b + 2
                                                                                    ' A numerator of 0 prints just 0, and a denominator
                                                                                    ' of 1 prints the numerator alone, so such fractions
                                                                                    ' come out as whole numbers without a bar. The
                                                                                    ' second case advances 15 pixels per character.
                                                                                    If p = "0" Then
                                                                                        g.DrawString("0", fnt, Brushes.Black, xx + b, yy)
                                                                                        b = b + 15
                                                                                        c = c + 1
                                                                                    Else
                                                                                        If q = "1" Then
                                                                                            g.DrawString(p, fnt, Brushes.Black, xx + b, yy)
                                                                                            b = b + p.Length * 15
                                                                                            c = c + p.ToString.Length
                                                                                        Else

                                                                                            ' Numerator shorter than denominator: h = 7 pixels
                                                                                            ' per missing character centres the numerator over
                                                                                            ' the wider denominator. Example: p = "1", q = "12"
                                                                                            ' gives h = 7, so the numerator starts 7 pixels
                                                                                            ' right of the bar's left end.
                                                                                            If p.ToString.Length < q.ToString.Length Then
                                                                                                h = (q.ToString.Length - p.ToString.Length) * 7
                                                                                                i = xx + b + 5
                                                                                                k = 0
                                                                                                l = 0
                                                                                                m = 0
                                                                                                o = 0
                                                                                                n = 0

                                                                                                ' Numerator glyphs sit on the row above the bar and
                                                                                                ' advance 14 pixels each, or 10 after a ^ exponent.
                                                                                                ' Meeting √ records ds, the overline start, and dd,
                                                                                                ' the count of characters from √ to the end. It also
                                                                                                ' sets k = 6, which makes the loop note where a
                                                                                                ' following + or - begins.
                                                                                                For j = 0 To p.Length - 1
                                                                                                    If p.Substring(j, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, i + h, yy - 12)
                                                                                                        l = i + 15 + 5
                                                                                                        i = i + 15 + 2
                                                                                                        k = 6
                                                                                                        o = 2
                                                                                                        ds = i
                                                                                                        dd = p.Length - p.IndexOf("√")
                                                                                                    ElseIf p.Substring(j, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fnt, Brushes.Black, i + h, yy - 14)
                                                                                                        g.DrawString("-", fnt, Brushes.Black, i + h, yy - 4)
                                                                                                        i = i + 14
                                                                                                    ElseIf p.Substring(j, 1) = "^" Then
                                                                                                        g.DrawString("2", fntt, Brushes.Black, i + h + 4, yy - 12)
                                                                                                        i = i + 10
                                                                                                    ElseIf p.Substring(j, 1) >= "a" And p.Substring(j, 1) <= "z" Then
                                                                                                        g.DrawString(p.Substring(j, 1), fntcc, Brushes.Black, i + h, yy - 12 - 5 + 2)
                                                                                                        i = i + 14

                                                                                                    Else
                                                                                                        g.DrawString(p.Substring(j, 1), fnt, Brushes.Black, i + h, yy - 12)
                                                                                                        i = i + 14
                                                                                                    End If
                                                                                                    ' After a root, n remembers where a + or - starts,
                                                                                                    ' so an overline can stop before the sign. This
                                                                                                    ' branch computes n but draws its overline from ds
                                                                                                    ' and dd below.
                                                                                                    If k = 6 Then
                                                                                                        If p.Substring(j, 1) = "+" Or p.Substring(j, 1) = "-" Then
                                                                                                            n = i + 5 - 14
                                                                                                        End If

                                                                                                    End If


                                                                                                Next
                                                                                                If p.IndexOf("√") >= 0 Then
                                                                                                    g.DrawLine(pen1b, ds + h, yy - 11, ds + h + 15 * dd - 7, yy - 11)
                                                                                                End If

                                                                                                ' Denominator glyphs sit 23 pixels below the
                                                                                                ' numerator row at a fixed 15 pixels each. ß and á
                                                                                                ' draw their own √ with a 10 or 25 pixel overline
                                                                                                ' and set bb, which lowers the remaining plain
                                                                                                ' denominator characters 4 pixels to match the root.
                                                                                                For j = 0 To q.Length - 1

                                                                                                    If q.Substring(j, 1) >= "a" And q.Substring(j, 1) <= "z" Then
                                                                                                        g.DrawString(q.Substring(j, 1), fntcc, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                                    ElseIf q.Substring(j, 1) = "^" Then
                                                                                                        g.DrawString("2", fntt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12 + 2)
                                                                                                    ElseIf q.Substring(j, 1) = "ß" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 8)
                                                                                                        bb = True
                                                                                                        g.DrawLine(pen1b, xx + b + 15 + 15 * (j + 1), 25 + yy - 9, xx + b + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                                                                                                    ElseIf q.Substring(j, 1) = "á" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 8)
                                                                                                        bb = True
                                                                                                        g.DrawLine(pen1b, xx + b + 15 + 15 * (j + 1), 25 + yy - 9, xx + b + 15 + 15 * (j + 1) + 25, 25 + yy - 9)

                                                                                                    Else
                                                                                                        If bb = False Then
                                                                                                            g.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12)

                                                                                                            g.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12)

                                                                                                        Else
                                                                                                            g.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 8)

                                                                                                        End If


                                                                                                    End If
                                                                                                Next
                                                                                                ' With the longer denominator, bar length and
                                                                                                ' advance depend on it alone: i = len(q) × 13 + 5,
                                                                                                ' the bar runs from b + 5 to b + i + 13, and b grows
                                                                                                ' by i + 12. Example: q = "12" gives i = 31, a
                                                                                                ' 39-pixel bar and an advance of 43, while c grows
                                                                                                ' by len(q) + 1.
                                                                                                i = q.ToString.Length * 13 + 5
                                                                                                g.DrawLine(pen1b, xx + b + 5, 25 + yy - 12, xx + b + i + 13, 25 + yy - 12)
                                                                                                b = b + i + 7 + 5
                                                                                                c = c + q.ToString.Length + 1
                                                                                            Else
                                                                                                ' Numerator at least as long as the denominator: the
                                                                                                ' numerator starts at the bar's left end. h now
                                                                                                ' shifts the denominator right to centre it, plus o
                                                                                                ' = 2 when a root was drawn above.
                                                                                                h = (p.ToString.Length - q.ToString.Length) * 7
                                                                                                i = xx + b + 5
                                                                                                k = 0
                                                                                                l = 0
                                                                                                m = 0
                                                                                                o = 0
                                                                                                n = 0

                                                                                                For j = 0 To p.Length - 1
                                                                                                    If p.Substring(j, 1) = "√" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, i, yy - 12)
                                                                                                        l = i + 15 + 5
                                                                                                        i = i + 15 + 2
                                                                                                        k = 6
                                                                                                        o = 2
                                                                                                    ElseIf p.Substring(j, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fnt, Brushes.Black, i, yy - 14)
                                                                                                        g.DrawString("-", fnt, Brushes.Black, i, yy - 4)
                                                                                                        i = i + 14
                                                                                                    ElseIf p.Substring(j, 1) = "^" Then
                                                                                                        g.DrawString("2", fntt, Brushes.Black, i + 4, yy - 12)
                                                                                                        i = i + 10
                                                                                                    Else
                                                                                                        If p.Substring(j, 1) >= "a" And p.Substring(j, 1) <= "z" Then
                                                                                                            g.DrawString(p.Substring(j, 1), fntcc, Brushes.Black, i, yy - 12 - 5 + 2)
                                                                                                            i = i + 14
                                                                                                        Else
                                                                                                            g.DrawString(p.Substring(j, 1), fnt, Brushes.Black, i, yy - 12)
                                                                                                            i = i + 14
                                                                                                        End If

                                                                                                    End If
                                                                                                    If k = 6 Then
                                                                                                        If p.Substring(j, 1) = "+" Or p.Substring(j, 1) = "-" Then
                                                                                                            n = i + 5 - 14
                                                                                                        End If
                                                                                                    End If
                                                                                                Next


                                                                                                ' Root overline in the numerator. It runs from l,
                                                                                                ' just past the √, to n when a + or - followed the
                                                                                                ' root, and otherwise to m, 5 pixels past the last
                                                                                                ' glyph. Example: p = "√3+1" ends the line near the
                                                                                                ' start of the +, so only the 3 is covered.
                                                                                                If k = 6 Then
                                                                                                    m = i + 5
                                                                                                    If m > n And n > 0 Then
                                                                                                        g.DrawLine(pen1b, l, yy - 11, n, yy - 11)
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, l, yy - 11, m, yy - 11)
                                                                                                    End If
                                                                                                End If

                                                                                                For j = 0 To q.Length - 1
                                                                                                    If q.Substring(j, 1) >= "a" And q.Substring(j, 1) <= "z" Then
                                                                                                        g.DrawString(q.Substring(j, 1), fntcc, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                                    ElseIf q.Substring(j, 1) = "^" Then
                                                                                                        g.DrawString("2", fntt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 12 + 2)
                                                                                                    ElseIf q.Substring(j, 1) = "ß" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 8)
                                                                                                        bb = True
                                                                                                        g.DrawLine(pen1b, xx + b + 15 + h + o + 15 * (j + 1), 25 + yy - 9, xx + b + 15 + h + o + 15 * (j + 1) + 10, 25 + yy - 9)
                                                                                                    ElseIf q.Substring(j, 1) = "á" Then
                                                                                                        g.DrawString("√", fnt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 8)
                                                                                                        bb = True
                                                                                                        g.DrawLine(pen1b, xx + b + 15 + h + o + 15 * (j + 1), 25 + yy - 9, xx + b + 15 + h + o + 15 * (j + 1) + 25, 25 + yy - 9)

                                                                                                    Else

                                                                                                        If bb = False Then
                                                                                                            g.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 12)

                                                                                                        Else
                                                                                                            g.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 8)

                                                                                                        End If

                                                                                                    End If
                                                                                                Next
                                                                                                ' Bar length follows the numerator: i = len(p) × 14
                                                                                                ' + 5, lengthened by k = 6 when the numerator holds
                                                                                                ' a root, and b advances by i + 7 + k. Example: p =
                                                                                                ' "12" without a root gives i = 33, a bar from b + 5
                                                                                                ' to b + 40 and an advance of 40.
                                                                                                i = p.ToString.Length * 14 + 5
                                                                                                g.DrawLine(pen1b, xx + b + 5, 25 + yy - 12, xx + b + i + 7 + k, 25 + yy - 12)
                                                                                                b = b + i + 7 + 5 + k - 5
                                                                                                c = c + p.ToString.Length + 1
                                                                                            End If
                                                                                        End If

                                                                                    End If
                                                                                Else
                                                                                    '通常文字
                                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + b, yy)
                                                                                    ' Plain characters advance by width class: a
                                                                                    ' one-byte character takes 14 pixels and one unit of
                                                                                    ' c, a two-byte one 28 pixels and two units. ° falls
                                                                                    ' in the two-byte branch but gets only 12 pixels,
                                                                                    ' while still counting two units.
                                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                        b = b + 14
                                                                                        c = c + 1
                                                                                    Else
                                                                                        If Strings.Left(st, 1) = "°" Then
                                                                                            b = b + 12
                                                                                        Else
                                                                                            b = b + 28
                                                                                        End If
                                                                                        c = c + 2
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

            ' Wrap test: with su = 20, a line breaks once c reaches 40 half-width units or b
            ' passes 540 pixels. If the next character is a comma or full stop of either width, it
            ' is drawn at the end of the current line and dropped from st, so no line starts with
            ' that punctuation. One space is appended to keep the pass count covered.
            If c >= su * 2 Or b > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + b, yy)
                    st = st & " ": st = st.Remove(0, 1)
                End If
                e = b
                c = 0
                yy = yy + a
                b = 0
            End If
            st = st.Remove(0, 1)

        Next
        ' Only the scratch bitmap and its surface are disposed; g belongs to the form and stays
        ' open for later calls.
        gb.Dispose()
        bit.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout engine as gyou2, but drawing on the answer image through g3. It has no Þ, Ý, ß
    ''' or á handling and pads fractions with longer runs of spaces. In the shorter-numerator case
    ''' it draws the root overline from l, n and m shifted by h, instead of from ds and dd.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim a As Integer
        Dim b As Integer, c As Integer
        Dim e As Integer, f As Integer, h As Integer, i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, n As Integer, o As Integer, p As String
        Dim q As String, r As String, s As String
        Dim bit As New Bitmap(50, 100)
        ' This local g hides the form's field g: every g call in this method paints the 50 by 100
        ' bracket scratch bitmap, while text goes to g3.
        Dim g As Graphics = Graphics.FromImage(bit)
        a = 40
        yy = 12 + yy

        b = 0 : c = 0
        For cnt As Integer = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, cnt) < "{" Then
                '小文字アルファベット
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + b, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    b = b + 22
                Else
                    b = b + 15
                End If

                c = c + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    '上付き文字'3乗
                    g3.DrawString("3", fntt, Brushes.Black, xx + b + 3, yy)
                    b = b + 12
                    c = c + 1
                Else
                    If Strings.Left(st, 1) = "¡" Then
                        '上付き文字'4乗
                        g3.DrawString("4", fntt, Brushes.Black, xx + b + 3, yy)
                        b = b + 12
                        c = c + 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then
                            '大きい（　カッコ
                            g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g.DrawString("(", fnt, Brushes.Black, -7, 0)
                            g3.DrawImage(bit, xx + b + 5, yy - 12, 50, 200)
                            b = b + 11
                            c = c + 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then
                                '大きい）　カッコ
                                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g.DrawString(")", fnt, Brushes.Black, -4, 0)
                                g3.DrawImage(bit, xx + b + 3, yy - 12, 50, 200)
                                b = b + 14 - 5 + 3
                                c = c + 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then
                                    '大きい｛　カッコ
                                    g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g.DrawString("{", fnt, Brushes.Black, -7, 0)
                                    g3.DrawImage(bit, xx + b + 5, yy - 12, 50, 200)
                                    b = b + 11
                                    c = c + 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then
                                        '大きい｝　カッコ
                                        g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g.DrawString("}", fnt, Brushes.Black, -4, 0)
                                        g3.DrawImage(bit, xx + b + 3, yy - 12, 50, 200)
                                        b = b + 14 - 5 + 3
                                        c = c + 1
                                    Else
                                        If Strings.Left(st, 1) = "&" Then
                                            '根号付き文字
                                            st = st.Remove(0, 1) + "   "
                                            f = st.IndexOf("&")
                                            r = Strings.Left(st, f)
                                            s = ""
                                            For l = 1 To r.Length + 2
                                                s += " "
                                            Next l
                                            st = st.Remove(0, f) + s

                                            g3.DrawString("√", fnt, Brushes.Black, xx + b + 3, yy)
                                            g3.DrawString(r, fnt, Brushes.Black, xx + b + 3 + 19, yy)
                                            b = b + r.Length * 16 + 24
                                            c = c + r.Length + 1
                                            g3.DrawLine(pen1b, xx + b - r.Length * 16, yy + 1, xx + b, yy + 1)
                                        Else
                                            If Strings.Left(st, 1) = "@" Then
                                                '分子根号
                                                st = st.Remove(0, 1) + "   "
                                                f = st.IndexOf("@")
                                                r = Strings.Left(st, f)
                                                s = ""
                                                For l = 1 To r.Length + 2
                                                    s += " "
                                                Next l
                                                st = st.Remove(0, f) + s

                                                g3.DrawString(r, fnt, Brushes.Black, xx + b + 3, yy)
                                                b = b + r.Length * 16
                                                c = c + r.Length

                                            Else
                                                If Strings.Left(st, 1) = "¢" Then
                                                    '弧付き文字
                                                    st = st.Remove(0, 1) + "   "
                                                    f = st.IndexOf("¢")
                                                    r = Strings.Left(st, f)
                                                    s = ""
                                                    For l = 1 To r.Length + 2
                                                        s += " "
                                                    Next l
                                                    st = st.Remove(0, f) + s

                                                    g3.DrawString(r, fnt, Brushes.Black, xx + b + 3, yy)
                                                    b = b + r.Length * 16
                                                    c = c + r.Length

                                                    g3.DrawArc(pen1b, xx + b - r.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

                                                Else
                                                    If Strings.Left(st, 1) = "Æ" Then
                                                        '±
                                                        g3.DrawString("+", fnt, Brushes.Black, xx + b + 3, yy - 2)
                                                        g3.DrawString("-", fnt, Brushes.Black, xx + b + 3, yy + 8)
                                                        b = b + 17
                                                        c = c + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "^" Then
                                                            '上付き文字'2乗
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + b + 3, yy)
                                                            b = b + 12
                                                            c = c + 1

                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then
                                                                '一つ上にある上付き文字'2乗
                                                                g3.DrawString("2", fntt, Brushes.Black, xx + b + 3, yy - 12)
                                                                b = b + 12
                                                                c = c + 1

                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    '一つ上にある上付き文字'3乗
                                                                    g3.DrawString("3", fntt, Brushes.Black, xx + b + 3, yy - 12)
                                                                    b = b + 12
                                                                    c = c + 1

                                                                Else
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        '分数
                                                                        st = st.Remove(0, 1) + "  "
                                                                        f = st.IndexOf("/")
                                                                        p = Strings.Left(st, f)
                                                                        ' The padding after each fraction part is longer
                                                                        ' here than in gyou2, which leaves the fixed pass
                                                                        ' count more spare characters after a fraction.
                                                                        st = st.Remove(0, f + 1) + "                                       " + "　  "
                                                                        f = st.IndexOf("#")
                                                                        q = Strings.Left(st, f)
                                                                        st = st.Remove(0, f) + "                                    " + "　 "

                                                                        b = b + 2
                                                                        If p = "0" Then
                                                                            g3.DrawString("0", fnt, Brushes.Black, xx + b, yy)
                                                                            b = b + 15
                                                                            c = c + 1
                                                                        Else
                                                                            If q = "1" Then
                                                                                g3.DrawString(p, fnt, Brushes.Black, xx + b, yy)
                                                                                b = b + p.Length * 15
                                                                                c = c + p.ToString.Length
                                                                            Else

                                                                                If p.ToString.Length < q.ToString.Length Then
                                                                                    h = (q.ToString.Length - p.ToString.Length) * 7
                                                                                    i = xx + b + 5
                                                                                    k = 0
                                                                                    l = 0
                                                                                    m = 0
                                                                                    o = 0
                                                                                    n = 0

                                                                                    For j = 0 To p.Length - 1
                                                                                        If p.Substring(j, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, i + h, yy - 12)
                                                                                            l = i + 15 + 5
                                                                                            i = i + 15 + 2
                                                                                            k = 6
                                                                                            o = 2
                                                                                        ElseIf p.Substring(j, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, i + h, yy - 14)
                                                                                            g3.DrawString("-", fnt, Brushes.Black, i + h, yy - 4)
                                                                                            i = i + 14
                                                                                        ElseIf p.Substring(j, 1) = "^" Then
                                                                                            g3.DrawString("2", fntt, Brushes.Black, i + h + 4, yy - 12 + 2)
                                                                                            i = i + 10
                                                                                        ElseIf p.Substring(j, 1) >= "a" And p.Substring(j, 1) <= "z" Then
                                                                                            g3.DrawString(p.Substring(j, 1), fntcc, Brushes.Black, i + h, yy - 12 - 5 + 2)
                                                                                            i = i + 14

                                                                                        Else
                                                                                            g3.DrawString(p.Substring(j, 1), fnt, Brushes.Black, i + h, yy - 12)
                                                                                            i = i + 14
                                                                                        End If
                                                                                        If k = 6 Then
                                                                                            If p.Substring(j, 1) = "+" Or p.Substring(j, 1) = "-" Then
                                                                                                n = i + 5 - 14
                                                                                            End If

                                                                                        End If


                                                                                    Next
                                                                                    ' The shorter-numerator case draws its root overline
                                                                                    ' from l to n or m, shifted by the centring offset h
                                                                                    ' because the numerator itself was drawn h pixels to
                                                                                    ' the right.
                                                                                    If k = 6 Then
                                                                                        m = i + 5
                                                                                        If m > n And n > 0 Then
                                                                                            g3.DrawLine(pen1b, l + h, yy - 11, n + h, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, l + h, yy - 11, m + h, yy - 11)
                                                                                        End If

                                                                                    End If
                                                                                    For j = 0 To q.Length - 1

                                                                                        If q.Substring(j, 1) >= "a" And q.Substring(j, 1) <= "z" Then
                                                                                            g3.DrawString(q.Substring(j, 1), fntcc, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                        ElseIf q.Substring(j, 1) = "^" Then
                                                                                            g3.DrawString("2", fntt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12 + 2)

                                                                                        Else
                                                                                            g3.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + 15 * j, 23 + yy - 12)

                                                                                        End If
                                                                                    Next
                                                                                    ' Bar length and advance follow the longer
                                                                                    ' denominator exactly as in gyou2, so q = "12" again
                                                                                    ' gives a 39-pixel bar and an advance of 43.
                                                                                    i = q.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + b + 5, 25 + yy - 12, xx + b + i + 13, 25 + yy - 12)
                                                                                    b = b + i + 7 + 5
                                                                                    c = c + q.ToString.Length + 1
                                                                                Else
                                                                                    h = (p.ToString.Length - q.ToString.Length) * 7
                                                                                    i = xx + b + 5
                                                                                    k = 0
                                                                                    l = 0
                                                                                    m = 0
                                                                                    o = 0
                                                                                    n = 0

                                                                                    For j = 0 To p.Length - 1
                                                                                        If p.Substring(j, 1) = "√" Then
                                                                                            g3.DrawString("√", fnt, Brushes.Black, i, yy - 12)
                                                                                            l = i + 15 + 5
                                                                                            i = i + 15 + 2
                                                                                            k = 6
                                                                                            o = 2
                                                                                        ElseIf p.Substring(j, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, i, yy - 14)
                                                                                            g3.DrawString("-", fnt, Brushes.Black, i, yy - 4)
                                                                                            i = i + 14
                                                                                        ElseIf p.Substring(j, 1) = "^" Then
                                                                                            g3.DrawString("2", fntt, Brushes.Black, i + 4, yy - 12)
                                                                                            i = i + 10
                                                                                        Else
                                                                                            If p.Substring(j, 1) >= "a" And p.Substring(j, 1) <= "z" Then
                                                                                                g3.DrawString(p.Substring(j, 1), fntcc, Brushes.Black, i, yy - 12 - 5 + 2)
                                                                                                i = i + 14
                                                                                            Else
                                                                                                g3.DrawString(p.Substring(j, 1), fnt, Brushes.Black, i, yy - 12)
                                                                                                i = i + 14
                                                                                            End If

                                                                                        End If
                                                                                        If k = 6 Then
                                                                                            If p.Substring(j, 1) = "+" Or p.Substring(j, 1) = "-" Then
                                                                                                n = i + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next


                                                                                    If k = 6 Then
                                                                                        m = i + 5
                                                                                        If m > n And n > 0 Then
                                                                                            g3.DrawLine(pen1b, l, yy - 11, n, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, l, yy - 11, m, yy - 11)
                                                                                        End If

                                                                                    End If

                                                                                    For j = 0 To q.Length - 1
                                                                                        If q.Substring(j, 1) >= "a" And q.Substring(j, 1) <= "z" Then
                                                                                            g3.DrawString(q.Substring(j, 1), fntcc, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                        ElseIf q.Substring(j, 1) = "^" Then
                                                                                            g3.DrawString("2", fntt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 12 + 2)

                                                                                        Else
                                                                                            g3.DrawString(q.Substring(j, 1), fnt, Brushes.Black, xx + b + 5 + h + o + 15 * j, 23 + yy - 12)

                                                                                        End If
                                                                                    Next

                                                                                    i = p.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + b + 5, 25 + yy - 12, xx + b + i + 7 + k, 25 + yy - 12)
                                                                                    b = b + i + 7 + 5 + k - 5
                                                                                    c = c + p.ToString.Length + 1
                                                                                End If
                                                                            End If

                                                                        End If
                                                                    Else
                                                                        '通常文字
                                                                        g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + b, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            b = b + 14
                                                                            c = c + 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                b = b + 12
                                                                            Else
                                                                                b = b + 28
                                                                            End If
                                                                            c = c + 2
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

            ' Wraps under the same rule as gyou2. Button7_Click passes su = 18, so its lines break
            ' at 36 units or past 486 pixels.
            If c >= su * 2 Or b > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + b, yy)
                    st = st & " ": st = st.Remove(0, 1)
                End If
                e = b
                c = 0
                yy = yy + a
                b = 0
            End If
            st = st.Remove(0, 1)

        Next
        g.Dispose()
        bit.Dispose()
    End Sub
    ''' <summary>
    ''' Measures the angle at vertex (x2, y2) between the rays to (x1, y1) and (x3, y3), and marks
    ''' it on pic when kei is True. sen picks the arc style (0 none, 1 to 4 a single arc of that pen
    ''' width, 5 to 7 a double arc), siti is the arc radius and hyouji the label mode. st is the
    ''' label text, and hiti the label's distance from the vertex along the bisector; a negative
    ''' hiti puts the label on the opposite side. ka draws the two rays. The result holds the ray
    ''' directions in elements 1 and 2, their signed difference in 3 and the rounded size in 4.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, _
                    ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, _
                    ByVal kei As Boolean) As Single()
        Dim a(4) As Single
        Dim k1 As Single, k3 As Single
        Dim sk2 As Integer, sk3 As Integer, yk As Single
        Dim tx1 As Integer, ty1 As Integer
        Dim yh As Integer
        Dim xh As Integer
        Dim t As Integer, s As Integer, ue As Single, sita As Single


        '角の大きさを求める
        k1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        k3 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI

        If ka = True Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' When the directions differ by more than 180 degrees, k1 is moved by 360 so the
        ' difference describes the smaller angle. Example: k1 = -170 and k3 = 170 differ by 340;
        ' k1 becomes 190 and the angle is 20. With k1 = 170 and k3 = -170, k1 becomes -190
        ' instead.
        If Math.Abs(k3 - k1) > 180 Then
            If k1 + 360 < 360 Then
                k1 = 360 + k1
            Else
                k1 = -360 + k1
            End If
        End If

        ' sita is the smaller direction and yk the sweep, so each DrawArc below starts at sita and
        ' sweeps yk degrees clockwise across the inside of the angle.
        If k1 > k3 Then
            ue = k1
            sita = k3
            yk = k1 - k3
        Else

            ue = k3
            sita = k1
            yk = k3 - k1
        End If

        ' Both pens default to the 1-pixel pen. Styles 5 to 7 pair an inner arc of radius siti
        ' with an outer one 3 pixels larger, drawn with pen2.
        Dim pen1 As Pen = pen1b
        Dim pen2 As Pen = pen1b
        Dim hstr As String
        If kei = True Then
            Select Case sen
                Case 1
                    pen1 = pen1b
                Case 2
                    pen1 = pen2b
                Case 3
                    pen1 = pen3b
                Case 4
                    pen1 = pen4b

                Case 5
                    pen1 = pen1b : pen2 = pen1b

                Case 6
                    pen1 = pen2b : pen2 = pen2b


                Case 7
                    pen1 = pen1b : pen2 = pen3b

            End Select
            hstr = st
            ' Label modes: a negative hyouji draws nothing, and 0 draws only the arc. 1 prints the
            ' measured degrees, 2 prints st in the italic face, 3 prints st with a degree sign,
            ' and 4 prints st in the larger face. Modes 1 and 3 draw a square right-angle mark
            ' instead of an arc and label when the value is 90.
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)

                        Case 5 To 7
                            pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)
                            pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sita, yk)

                    End Select
                Case 1
                    ' Rounds the absolute difference, so an angle of 89.6 becomes "90" and takes
                    ' the right-angle branch.
                    hstr = Math.Round((Math.Abs(k3 - k1))).ToString
                    If hstr = "90" Then
                        ' Right-angle mark: one point on each ray at radius siti, and a corner on
                        ' the bisector at sita + 45 degrees, 1.42 × siti from the vertex, close to
                        ' the diagonal of a square with side siti. Example: siti = 25 puts the
                        ' corner about 35 pixels out.
                        sk2 = x2 + siti * Math.Cos(sita / 180 * Math.PI)
                        s = y2 + siti * Math.Sin(sita / 180 * Math.PI)
                        xh = x2 + siti * 1.42 * Math.Cos((sita + 45) / 180 * Math.PI)
                        yh = y2 + siti * 1.42 * Math.Sin((sita + 45) / 180 * Math.PI)
                        sk3 = x2 + siti * Math.Cos(ue / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(ue / 180 * Math.PI)
                        pg.DrawLine(pen2b, sk2, s, xh, yh)
                        pg.DrawLine(pen2b, sk3, t, xh, yh)

                    Else
                        ' The label is placed on the bisector direction (sita + ue) / 2 at
                        ' distance hiti, then shifted left 7.5 pixels per character so that its
                        ' middle lands there. A negative hiti points through the vertex into the
                        ' opposite angle.
                        tx1 = x2 + hiti * Math.Cos((sita + ue) / 2 / 180 * Math.PI)
                        ty1 = y2 + hiti * Math.Sin((sita + ue) / 2 / 180 * Math.PI)
                        pg.DrawString(hstr + "°", fnt1, Brushes.Black, tx1 - hstr.Length / 2 * 15, ty1 - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)

                            Case 5 To 7
                                pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)
                                pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sita, yk)

                        End Select
                    End If

                Case 2
                    tx1 = x2 + hiti * Math.Cos((sita + ue) / 2 / 180 * Math.PI)
                    ty1 = y2 + hiti * Math.Sin((sita + ue) / 2 / 180 * Math.PI)
                    pg.DrawString(hstr, fntcc, Brushes.Black, tx1 - hstr.Length / 2 * 15 - 5, ty1 - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)

                        Case 5 To 7
                            pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)
                            pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sita, yk)

                    End Select
                Case 3
                    hstr = st
                    If hstr = "90" Then
                        sk2 = x2 + siti * Math.Cos(sita / 180 * Math.PI)
                        s = y2 + siti * Math.Sin(sita / 180 * Math.PI)
                        xh = x2 + siti * 1.42 * Math.Cos((sita + 45) / 180 * Math.PI)
                        yh = y2 + siti * 1.42 * Math.Sin((sita + 45) / 180 * Math.PI)
                        sk3 = x2 + siti * Math.Cos(ue / 180 * Math.PI)
                        t = y2 + siti * Math.Sin(ue / 180 * Math.PI)
                        pg.DrawLine(pen2b, sk2, s, xh, yh)
                        pg.DrawLine(pen2b, sk3, t, xh, yh)

                    Else
                        tx1 = x2 + hiti * Math.Cos((sita + ue) / 2 / 180 * Math.PI)
                        ty1 = y2 + hiti * Math.Sin((sita + ue) / 2 / 180 * Math.PI)
                        pg.DrawString(hstr + "°", fnt1, Brushes.Black, tx1 - hstr.Length / 2 * 15, ty1 - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)

                            Case 5 To 7
                                pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)
                                pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sita, yk)

                        End Select

                    End If
                Case 4
                    hstr = st
                    tx1 = x2 + hiti * Math.Cos((sita + ue) / 2 / 180 * Math.PI)
                    ty1 = y2 + hiti * Math.Sin((sita + ue) / 2 / 180 * Math.PI)
                    pg.DrawString(hstr, fntc, Brushes.Black, tx1 - hstr.Length / 2 * 15 - 10, ty1)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)

                        Case 5 To 7
                            pg.DrawArc(pen1, x2 - siti, y2 - siti, siti * 2, siti * 2, sita, yk)
                            pg.DrawArc(pen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sita, yk)

                    End Select

            End Select


        End If

        ' a(0) stays 0, and a(3) keeps its sign. The callers shown read a(4), the rounded size,
        ' for their answers; for example an 89.6 degree angle comes back as 90.
        a(1) = k1
        a(2) = k3
        a(3) = k3 - k1
        a(4) = Math.Round((Math.Abs(k3 - k1)))
        Return a
    End Function
    ''' <summary>
    ''' Intersection of the line through (x1, y1) and (x2, y2) with the line through (x3, y3) and
    ''' (x4, y4). Writing each line as y = y1 + slope × (x - x1) and clearing both denominators
    ''' gives s and t, so x = t / s. y then comes from the first line, or from the second when the
    ''' first is vertical. Element 1 holds x and element 2 y, each rounded to Integer.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        '交点を求める
        Dim s As Integer, t As Integer
        Dim a(2) As Integer
        s = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        ' Example: lines (0,0)–(10,10) and (0,10)–(10,0) give s = 100 + 100 = 200 and t = 10 × 10
        ' × 10 = 1000, so x = 5 and y = 10 × 5 / 10 = 5. For coordinates within the 600-pixel
        ' figure, the triple products stay near 2 × 10^8, inside the Integer range.
        t = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        ' s is reused to hold x, rounded to the nearest integer. Parallel or coincident lines make
        ' s 0; the quotient is then infinite or NaN, and converting it to Integer throws
        ' OverflowException. Monq13 rejects chord pairs whose rounded slopes match before calling
        ' here.
        s = t / s
        If x1 <> x2 Then
            t = (y2 - y1) * (s - x1) / (x2 - x1) + y1

        Else
            t = (y4 - y3) * (s - x3) / (x4 - x3) + y3

        End If

        a(1) = s
        a(2) = t

        Return a


    End Function

    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix; since
    ''' screen y points down, a positive angle turns clockwise on screen. Example: centre (300,
    ''' 325), point (500, 325) and an = 90 give (300, 525), straight below the centre. Element 1
    ''' holds x and element 2 y, rounded to Integer.
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()

        Dim RAD As Single = an / 180 * Math.PI
        Dim x0, y0, RX, RY As Integer
        Dim b(2) As Integer

        RX = xx - cx
        RY = yy - cy

        '座標RX, RY をラジアン分だけ回転する
        x0 = cx + RX * Math.Cos(RAD) - RY * Math.Sin(RAD)
        y0 = cy + RX * Math.Sin(RAD) + RY * Math.Cos(RAD)


        b(1) = x0
        b(2) = y0
        Return b
    End Function

    ''' <summary>
    ''' Draws the double tick that marks equal arcs: two 16-pixel radial strokes 6 pixels apart.
    ''' They are laid out crossing the circle at (cx + rr, cy) and then rotated about the centre to
    ''' the mid-angle of an1 and an2. Example: an1 = 0 and an2 = 60 put the tick across the circle
    ''' at 30 degrees.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim xx(4) As Integer, yy(4) As Integer
        Dim wax(4) As Integer, way(4) As Integer
        Dim a(2) As Integer

        xx(1) = cx + rr - 8
        xx(2) = cx + rr + 8
        xx(3) = cx + rr - 8
        xx(4) = cx + rr + 8
        yy(1) = cy - 3
        yy(2) = cy - 3
        yy(3) = cy + 3
        yy(4) = cy + 3

        For j = 1 To 4
            a = Tenkaiten(cx, cy, xx(j), yy(j), (an1 + an2) / 2)
            wax(j) = a(1)
            way(j) = a(2)

        Next j
        pg.DrawLine(pen2b, wax(1), way(1), wax(2), way(2))
        pg.DrawLine(pen2b, wax(3), way(3), wax(4), way(4))

    End Sub
    ''' <summary>
    ''' Single-stroke version of KoEkigo: one 16-pixel radial stroke across the circle at the
    ''' mid-angle of an1 and an2.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim xx(2) As Integer, yy(2) As Integer
        Dim wax(2) As Integer, way(2) As Integer
        Dim a(2) As Integer

        xx(1) = cx + rr - 8
        xx(2) = cx + rr + 8
        yy(1) = cy
        yy(2) = cy

        For j = 1 To 2
            a = Tenkaiten(cx, cy, xx(j), yy(j), (an1 + an2) / 2)
            wax(j) = a(1)
            way(j) = a(2)

        Next j
        pg.DrawLine(pen2b, wax(1), way(1), wax(2), way(2))

    End Sub


    ''' <summary>
    ''' Resets state before each generator run. It clears elements 1 to 4 of monst, mkota and itist
    ''' and whitens the answer image and the figure bitmap pic. Elements 5 and 6 keep their earlier
    ''' values, which the mon routines still copy into the slot tables.
    ''' </summary>
    Sub syoki()
        'グラフィック初期化
        Dim r As Integer
        For r = 1 To 4
            monst(r) = "" : mkota(r) = "" : itist(r) = 0
        Next
        ' Fills an area the size of PictureBox3; any part beyond the bitmap's 300 by 600 pixels is
        ' clipped.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)

    End Sub
    ''' <summary>
    ''' Inscribed angles on one arc: A, B, C and D lie on the circle at random angles. ∠ABC and ∠CAB
    ''' are shown with their measured degrees, and ∠x = ∠ADB is asked. ∠ADB and ∠ACB stand on the
    ''' same arc AB, so the answer is 180 − ∠ABC − ∠CAB from triangle ABC.
    ''' </summary>
    Sub Monq11()
        syoki()
        Dim s As String
        Dim i As Integer
        monnum = 1
        Dim r As Integer, x As Integer, y As Integer

        Dim SX(6) As Integer
        Dim sy(6) As Integer
        Dim SR(6) As Integer
        Dim WX(2) As Integer   '交点座標
        Dim sa As Integer
        Dim SA1(4) As Single, SA2(4) As Single

        ' Centre (300, 325) and radius 200 put the circle at x 100 to 500 and y 125 to 525 in the
        ' 600 by 600 figure; every generator uses the same values.
        x = 300 : y = 325 : r = 200
        ' Random.Next excludes its upper bound, so A lies at 10 to 34 degrees, B at 146 to 170, C
        ' at 220 to 259 and D at 290 to 319. Screen angles run clockwise, so A and B sit below the
        ' centre and C and D above it.
        SR(1) = rnd.Next(10, 35)

        SR(2) = 180 - rnd.Next(10, 35)
        SR(3) = rnd.Next(220, 260)
        SR(4) = rnd.Next(290, 320)

        ' Points are placed at x + r·cos and y + r·sin and rounded on assignment to Integer.
        ' Because y grows downward, this is the same clockwise convention that Kakudo uses.
        For i = 1 To 4
            SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
            sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
        Next i

        pg.DrawArc(pen2b, x - r, y - r, r * 2, r * 2, 0, 360)
        pg.FillEllipse(Brushes.Black, x - 4, y - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, x - 20, y + 5)

        ' First call: vertex B with rays to A and C, drawn with a 4-pixel arc and a degree label
        ' placed 30 pixels into the opposite angle. Second call: vertex D with rays to A and B,
        ' labelled x. Chord CA is drawn separately because the third call, at vertex A between C
        ' and B, passes ka = False.
        SA1 = Kakudo(SX(1), sy(1), SX(2), sy(2), SX(3), sy(3), 4, 25, 1, "x", -30, True, True)
        Kakudo(SX(1), sy(1), SX(4), sy(4), SX(2), sy(2), 2, 25, 2, "x", 40, True, True)
        pg.DrawLine(pen2b, SX(3), sy(3), SX(1), sy(1))
        SA2 = Kakudo(SX(3), sy(3), SX(1), sy(1), SX(2), sy(2), 2, 25, 1, "x", 50, False, True)
        ' Example: ∠ABC = 48 and ∠CAB = 70 give ∠x = 180 − 48 − 70 = 62. Both inputs are rounded
        ' to whole degrees first, and the Integer result gets a degree sign for mkota(1).
        sa = (180 - SA1(4) - SA2(4))


        mkota(1) = sa.ToString + "°"

        s = "　下図の∠xの大きさを求めなさい。"
        monst(1) = s
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Angle in a semicircle: A is random, B is diametrically opposite, and C lies on the arc
    ''' between them. ∠ABC is shown and ∠x = ∠OCA is asked. OA = OC makes ∠OCA = ∠OAC, and ∠ACB is
    ''' 90 on the diameter, so the answer is 90 − ∠ABC.
    ''' </summary>
    Sub Monq12()
        syoki()
        Dim s As String
        Dim i As Integer
        monnum = 2
        Dim r As Integer, x As Integer, y As Integer

        Dim SX(4) As Integer
        Dim sy(4) As Integer
        Dim SR(4) As Integer
        Dim sa As Integer
        Dim SA1(4) As Single, SA2(4) As Single

        x = 300 : y = 325 : r = 200
        SR(1) = rnd.Next(10, 40)
        SR(2) = 180 + SR(1)
        ' C lies at least 30 degrees past A and more than 30 degrees short of B, which keeps both
        ' ∠ABC and ∠x away from zero.
        SR(3) = rnd.Next(SR(1) + 30, SR(2) - 30)
        For i = 1 To 3
            SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
            sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
        Next i

        pg.DrawArc(pen2b, x - r, y - r, r * 2, r * 2, 0, 360)
        pg.FillEllipse(Brushes.Black, x - 4, y - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, x - 20, y - 45)

        ' A first call with ka and kei False only measures the angle. Above 30 degrees the redrawn
        ' mark puts the label 50 pixels inside the angle; otherwise the label goes 25 pixels
        ' beyond B.
        SA1 = Kakudo(SX(1), sy(1), SX(2), sy(2), SX(3), sy(3), 2, 25, 1, "x", 50, False, False)
        If SA1(4) > 30 Then
            Kakudo(SX(1), sy(1), SX(2), sy(2), SX(3), sy(3), 2, 25, 1, "x", 50, True, True)
        Else
            Kakudo(SX(1), sy(1), SX(2), sy(2), SX(3), sy(3), 2, 25, 1, "x", -25, True, True)
        End If

        ' Vertex C with rays to the centre and to A, drawn as a double arc of radius 35 and
        ' labelled x.
        Kakudo(x, y, SX(3), sy(3), SX(1), sy(1), 6, 35, 2, "x", 60, True, True)
        sa = (90 - SA1(4))

        s = "　下図の∠xの大きさを求めなさい。"

        mkota(1) = sa.ToString + "°"

        monst(1) = s
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' Two chords between nine equally spaced points meet at a shared point on the circle or cross
    ''' inside it, and ∠x is the angle between them there. Each chord joins points at least three
    ''' steps apart, and the crossing must land near the middle of the figure. The answer is the
    ''' measured angle, with a trailing 9 or 1 moved to the neighbouring multiple of ten.
    ''' </summary>
    Sub Monq13()
        syoki()
        Dim s As String
        Dim i As Integer
        monnum = 3
        Dim r As Integer, x As Integer, y As Integer

        Dim SX(12) As Integer
        Dim sy(12) As Integer
        Dim SR(12) As Integer
        Dim SK(4) As Integer
        Dim WX(2) As Integer   '交点座標
        Dim sa As Integer
        Dim ka1, ka2 As Integer
        Dim SA1(4) As Single, SA2(4) As Single
        Dim sa3(4) As Single

        x = 300 : y = 325 : r = 200
        ' SR(i) = 40 i puts points every 40 degrees; the ninth is at 360, the same place as 0
        ' degrees.
        For i = 1 To 9
            SR(i) = i * 40
        Next i
        For i = 1 To 9
            SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
            sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
            pg.FillEllipse(Brushes.Black, SX(i) - 4, sy(i) - 4, 8, 8)
        Next i
        pg.DrawArc(pen2b, x - r, y - r, r * 2, r * 2, 0, 360)
        pg.FillEllipse(Brushes.Black, x - 4, y - 4, 8, 8)

        ' Next(1, 9) yields 1 to 8, so index 9 is never an endpoint. Requiring the indices to
        ' differ by more than 2 keeps each chord spanning at least three steps of 40 degrees.
        SK(1) = rnd.Next(1, 9)

        Do
            SK(2) = rnd.Next(1, 9)
        Loop While Math.Abs(SK(1) - SK(2)) <= 2
        pg.DrawLine(pen2b, SX(SK(1)), sy(SK(1)), SX(SK(2)), sy(SK(2)))

        ' The outer loop retries until the crossing lies within x 111 to 489 and y 136 to 514. The
        ' inner loop retries while the two slopes match after rounding to Integer, with vertical
        ' chords counted as slope 0, since Kouten cannot intersect parallel lines.
        Do
            Do
                SK(3) = rnd.Next(1, 9)
                Do

                    SK(4) = rnd.Next(1, 9)
                Loop While Math.Abs(SK(3) - SK(4)) <= 2
                If SX(SK(2)) = SX(SK(1)) Then
                    ka1 = 0
                Else
                    ka1 = (sy(SK(2)) - sy(SK(1))) / (SX(SK(2)) - SX(SK(1)))
                End If
                If SX(SK(4)) = SX(SK(3)) Then
                    ka2 = 0
                Else
                    ka2 = (sy(SK(4)) - sy(SK(3))) / (SX(SK(4)) - SX(SK(3)))
                End If
            Loop While ka1 = ka2
            WX = Kouten(SX(SK(3)), sy(SK(3)), SX(SK(4)), sy(SK(4)), SX(SK(1)), sy(SK(1)), SX(SK(2)), sy(SK(2)))
        Loop While WX(1) >= 490 Or WX(1) <= 110 Or WX(2) >= 515 Or WX(2) <= 135

        pg.DrawLine(pen2b, SX(SK(3)), sy(SK(3)), SX(SK(4)), sy(SK(4)))
        WX = Kouten(SX(SK(3)), sy(SK(3)), SX(SK(4)), sy(SK(4)), SX(SK(1)), sy(SK(1)), SX(SK(2)), sy(SK(2)))
        ' Moves the centre label O to the left of the centre when the crossing lies up to 80
        ' pixels right of it and between 10 pixels above and 100 below.
        If WX(1) > x And WX(1) < (x + 80) And WX(2) > (y - 10) And WX(2) < (y + 100) Then

            pg.DrawString("O", fntc, Brushes.Black, x - 45, y - 20)
        Else
            pg.DrawString("O", fntc, Brushes.Black, x + 5, y - 20)

        End If


        ' When the chords share an endpoint, the angle is measured at that point between the two
        ' other endpoints; otherwise it is measured at the crossing between the rays toward SK(2)
        ' and SK(4). Each nested test checks a different pair of indices for the shared point.
        If SK(1) = SK(3) Then
            SA1 = Kakudo(SX(SK(2)), sy(SK(2)), SX(SK(1)), sy(SK(1)), SX(SK(4)), sy(SK(4)), 6, 20, 2, "x", 50, False, True)
        Else
            If SK(2) = SK(4) Then
                SA1 = Kakudo(SX(SK(1)), sy(SK(1)), SX(SK(2)), sy(SK(2)), SX(SK(3)), sy(SK(3)), 6, 20, 2, "x", 50, False, True)
            Else
                If SK(1) = SK(4) Then
                    SA1 = Kakudo(SX(SK(2)), sy(SK(2)), SX(SK(1)), sy(SK(1)), SX(SK(3)), sy(SK(3)), 6, 20, 2, "x", 50, False, True)
                Else
                    If SK(2) = SK(3) Then
                        SA1 = Kakudo(SX(SK(1)), sy(SK(1)), SX(SK(2)), sy(SK(2)), SX(SK(4)), sy(SK(4)), 6, 20, 2, "x", 50, False, True)
                    Else
                        SA1 = Kakudo(SX(SK(2)), sy(SK(2)), WX(1), WX(2), SX(SK(4)), sy(SK(4)), 6, 20, 2, "x", 50, False, True)
                    End If
                End If
            End If
        End If

        Dim saStr As String
        ' Angles come from rounded pixel coordinates, so a result such as 59 or 61 is moved to 60
        ' by checking the last digit of the value's text; any other last digit is kept. The Right
        ' result is compared with the numbers 9 and 1 through VB's implicit conversion.
        saStr = SA1(4).ToString
        sa = SA1(4)
        If Microsoft.VisualBasic.Right(saStr, 1) = 9 Then
            sa = sa + 1
        End If
        If Microsoft.VisualBasic.Right(saStr, 1) = 1 Then
            sa = sa - 1
        End If
        s = "　点が円周の9等分のとき，∠xの大きさを求めなさい。"

        mkota(1) = sa.ToString + "°"

        monst(1) = s
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Equal arcs: F is placed so that arc FA equals arc CB, and both arcs get double ticks. ∠CBA
    ''' and ∠BDA are shown, and ∠x = ∠AEF is asked. ∠BDA stands on arc AB and ∠CBA on arc AC, so
    ''' their difference is the angle on arc CB, which matches arc AF.
    ''' </summary>
    Sub Monq14()
        syoki()
        Dim s As String
        Dim i As Integer
        monnum = 4
        Dim r As Integer, x As Integer, y As Integer

        Dim SX(6) As Integer
        Dim sy(6) As Integer
        Dim SR(6) As Integer
        Dim sa As Integer
        Dim SA1(4) As Single, SA2(4) As Single

        x = 300 : y = 325 : r = 200
        ' A lies at 70 to 89 degrees and B at 170 to 209, with C at least 10 past A and more than
        ' 30 short of B. D lies at 230 to 259 and E at 280 to 309, while F = A − (B − C) sits one
        ' arc CB before A. Example: A = 80, B = 190 and C = 120 give F = 10.
        SR(1) = rnd.Next(70, 90)
        SR(2) = rnd.Next(170, 210)
        SR(3) = rnd.Next(SR(1) + 10, SR(2) - 30)
        SR(4) = rnd.Next(230, 260)
        SR(5) = rnd.Next(280, 310)
        SR(6) = SR(1) - SR(2) + SR(3)
        For i = 1 To 6
            SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
            sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
        Next i

        pg.DrawArc(pen2b, x - r, y - r, r * 2, r * 2, 0, 360)
        pg.FillEllipse(Brushes.Black, x - 4, y - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, x - 20, y - 45)

        ' ∠CBA is measured first, then drawn with the degree label inside the angle when it
        ' exceeds 30 degrees, and 30 pixels beyond B otherwise. The second call of each pair adds
        ' an unlabelled arc of larger radius.
        SA1 = Kakudo(SX(3), sy(3), SX(2), sy(2), SX(1), sy(1), 6, 25, 2, "x", 50, False, False)
        If SA1(4) > 30 Then
            Kakudo(SX(3), sy(3), SX(2), sy(2), SX(1), sy(1), 3, 25, 1, "x", 50, True, True)
            Kakudo(SX(3), sy(3), SX(2), sy(2), SX(1), sy(1), 3, 30, 2, "", 50, False, True)
        Else
            Kakudo(SX(3), sy(3), SX(2), sy(2), SX(1), sy(1), 3, 45, 1, "x", -30, True, True)
            Kakudo(SX(3), sy(3), SX(2), sy(2), SX(1), sy(1), 3, 50, 2, "", 50, False, True)
        End If
        SA2 = Kakudo(SX(2), sy(2), SX(4), sy(4), SX(1), sy(1), 2, 25, 1, "x", 50, False, False)
        If SA2(4) > 30 Then
            Kakudo(SX(2), sy(2), SX(4), sy(4), SX(1), sy(1), 2, 25, 1, "x", 50, True, True)
        Else

            Kakudo(SX(2), sy(2), SX(4), sy(4), SX(1), sy(1), 2, 25, 1, "x", -20, True, True)

        End If
        Kakudo(SX(1), sy(1), SX(5), sy(5), SX(6), sy(6), 6, 25, 2, "x", 50, True, True)

        ' Double ticks at the middles of arc CB and arc FA, marking the two arcs as equal.
        KoEkigo(x, y, r, SR(3), SR(2))
        KoEkigo(x, y, r, SR(6), SR(1))
        ' Example: ∠BDA = 55 and ∠CBA = 20 give ∠x = 35.
        sa = (SA2(4) - SA1(4))

        s = "　弧の長さが等しいとき，∠xの大きさを求めなさい。"

        mkota(1) = sa.ToString + "°"

        monst(1) = s
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0

    End Sub
    ''' <summary>
    ''' A and B lie below the centre O and C to its right. ∠OAC and ∠OBC are shown, and ∠x is asked
    ''' at the point where line AO meets chord BC, between the rays toward B and A.
    ''' </summary>
    Sub Monq15()
        syoki()
        Dim s As String
        Dim i As Integer
        monnum = 5
        Dim r As Integer, x As Integer, y As Integer

        Dim SX(4) As Integer
        Dim sy(4) As Integer
        Dim SR(4) As Integer
        Dim WX(2) As Integer   '交点座標
        Dim sa As Integer
        Dim SA1(4) As Single, SA2(4) As Single

        x = 300 : y = 325 : r = 200
        SR(1) = rnd.Next(40, 70)
        SR(2) = rnd.Next(130, 150)
        ' C lies from SR(2) + 190 up to 379 degrees, and values past 360 wrap around. C therefore
        ' falls between 320 and 19 degrees, right of the centre.
        SR(3) = rnd.Next(SR(2) + 190, 380)
        For i = 1 To 3
            SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
            sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
        Next i

        pg.DrawArc(pen2b, x - r, y - r, r * 2, r * 2, 0, 360)
        pg.FillEllipse(Brushes.Black, x - 4, y - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, x - 20, y - 45)
        ' Kakudo's vertex is its middle point, so SA1 is ∠OAC at A and SA2 is ∠OBC at B. SA2 is
        ' measured first so its label can be placed according to its size.
        SA1 = Kakudo(x, y, SX(1), sy(1), SX(3), sy(3), 2, 25, 1, "", 50, True, True)
        SA2 = Kakudo(x, y, SX(2), sy(2), SX(3), sy(3), 2, 25, 1, "", 50, False, False)
        If SA2(4) > 30 Then


            Kakudo(x, y, SX(2), sy(2), SX(3), sy(3), 2, 25, 1, "", 50, True, True)
        Else

            Kakudo(x, y, SX(2), sy(2), SX(3), sy(3), 2, 25, 1, "", -30, True, True)
        End If
        ' W is where line A–O crosses line B–C, and the x mark is drawn there between the rays
        ' toward B and A.
        WX = Kouten(SX(1), sy(1), x, y, SX(2), sy(2), SX(3), sy(3))

        Kakudo(SX(2), sy(2), WX(1), WX(2), SX(1), sy(1), 6, 25, 2, "x", 40, False, True)


        ' OA and OC are radii, so ∠AOC = 180 − 2·SA1, and the answer reduces to 2·SA1 − SA2.
        ' Example: SA1 = 50 and SA2 = 30 give 180 − (80 + 30) = 70.
        sa = (180 - (180 - SA1(4) * 2 + SA2(4)))
        s = "　下図の∠xの大きさを求めなさい。"

        mkota(1) = sa.ToString + "°"

        monst(1) = s
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub
    ''' <summary>
    ''' Equal arcs along a diameter: points at equal steps from 0 degrees cover the lower
    ''' semicircle, a chord joins P0 to the far end P11, W is one of the points and P10 a random
    ''' point above. ∠x is at the crossing kou of chords W–P10 and P11–P0. It equals 180 − ∠P11 P0
    ''' P10 − taikaku, where taikaku = ∠W P10 P0 is half the arc from P0 to W.
    ''' </summary>
    Sub Monq16()
        syoki()
        Dim s As String
        Dim i As Integer

        monnum = 6
        Dim r As Integer, x As Integer, y As Integer

        Dim SX(11) As Integer
        Dim sy(11) As Integer
        Dim SR(11) As Integer
        Dim WX As Integer, WY As Integer
        Dim kou(2) As Integer   '交点座標

        Dim SA1(4) As Single, SA2(4) As Single
        Dim SA3(4) As Single
        Dim sa As Integer
        Dim taikaku As Integer
        Dim sai As Integer
        Dim ss As String = ""
        x = 300 : y = 325 : r = 200

        ' Case 0 splits 180 degrees into three arcs of 60, and cases 1 and 2 into five arcs of 36.
        ' sai is then set to 2, so case 2 runs.
        sai = rnd.Next(0, 3)
        sai = 2
        Select Case sai
            Case 0
                '4等分
                For i = 0 To 3
                    SR(i) = i * 60
                Next i
                For i = 0 To 3
                    SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
                    sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
                Next i
                For i = 0 To 2
                    KoEkigo(x, y, r, SR(i), SR(i + 1))
                    pg.FillEllipse(Brushes.Black, SX(i) - 4, sy(i) - 4, 8, 8)


                Next i
                pg.FillEllipse(Brushes.Black, SX(3) - 4, sy(3) - 4, 8, 8)

                pg.DrawLine(pen2b, SX(0), sy(0), SX(3), sy(3))

                WX = SX(2)
                WY = sy(2)
                ' P10 is drawn from 270 to 329 and redrawn while it is not above SR(2) + 190 =
                ' 310, which leaves 311 to 329.
                Do
                    SR(10) = rnd.Next(270, 330)
                Loop While SR(10) <= SR(2) + 190
                ss = "　3つの弧の長さが等しい"
                ' W = P2 at 120 degrees, so the arc from P0 to W is 120 and the inscribed angle at
                ' P10 is 60.
                taikaku = 60
                SX(11) = SX(3)
                sy(11) = sy(3)
            Case 1
                '5等分
                For i = 0 To 5
                    SR(i) = i * 36
                Next i
                For i = 0 To 5
                    SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
                    sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
                Next i
                For i = 0 To 4
                    KoEkigo(x, y, r, SR(i), SR(i + 1))
                    pg.FillEllipse(Brushes.Black, SX(i) - 4, sy(i) - 4, 8, 8)


                Next i
                pg.FillEllipse(Brushes.Black, SX(5) - 4, sy(5) - 4, 8, 8)

                pg.DrawLine(pen2b, SX(0), sy(0), SX(5), sy(5))
                ss = "　5つの弧の長さが等しい"
                WX = SX(4)
                WY = sy(4)
                SR(10) = rnd.Next(270, 340)
                ' W = P4 at 144 degrees, so the inscribed angle at P10 is 72.
                taikaku = 72
                SX(11) = SX(5)
                sy(11) = sy(5)


            Case 2
                '5等分
                For i = 0 To 5
                    SR(i) = i * 36
                Next i
                For i = 0 To 5
                    SX(i) = x + r * Math.Cos(SR(i) / 180 * Math.PI)
                    sy(i) = y + r * Math.Sin(SR(i) / 180 * Math.PI)
                Next i
                For i = 0 To 4
                    KoEkigo(x, y, r, SR(i), SR(i + 1))
                    pg.FillEllipse(Brushes.Black, SX(i) - 4, sy(i) - 4, 8, 8)


                Next i
                pg.FillEllipse(Brushes.Black, SX(5) - 4, sy(5) - 4, 8, 8)

                pg.DrawLine(pen2b, SX(0), sy(0), SX(5), sy(5))
                ss = "　5つの弧の長さが等しい"
                WX = SX(3)
                WY = sy(3)
                SR(10) = rnd.Next(270, 340)
                ' W = P3 at 108 degrees, so the inscribed angle at P10 is 54.
                taikaku = 54
                SX(11) = SX(5)
                sy(11) = sy(5)

        End Select

        ' P10's coordinates are computed after the Select because every case sets SR(10) first.
        SX(10) = x + r * Math.Cos(SR(10) / 180 * Math.PI)
        sy(10) = y + r * Math.Sin(SR(10) / 180 * Math.PI)

        pg.DrawArc(pen2b, x - r, y - r, r * 2, r * 2, 0, 360)
        pg.FillEllipse(Brushes.Black, x - 4, y - 4, 8, 8)

        pg.DrawString("O", fntc, Brushes.Black, x - 20, y - 45)

        ' Draws chords P10–W and P10–P0 only; kei False leaves out the arc and the label.
        Kakudo(WX, WY, SX(10), sy(10), SX(0), sy(0), 6, 25, 1, "x", 50, True, False)

        ' SA1 = ∠P11 P0 P10, at P0 between the diameter's far end and P10, shown in degrees.
        SA1 = Kakudo(SX(11), sy(11), SX(0), sy(0), SX(10), sy(10), 6, 25, 1, "x", 50, True, True)

        ' kou is the crossing of W–P10 with the diameter P11–P0. The x mark there lies between the
        ' rays toward W and P11, which point opposite the rays toward P10 and P0, so it equals the
        ' triangle's angle at kou.
        kou = Kouten(WX, WY, SX(10), sy(10), SX(11), sy(11), SX(0), sy(0))
        Kakudo(WX, WY, kou(1), kou(2), SX(11), sy(11), 6, 25, 2, "x", 50, False, True)
        ' Example in case 2: SA1 = 40 gives 180 − 40 − 54 = 86.
        sa = (180 - SA1(4) - taikaku)

        ' Shows img in PictureBox1 during generation; the calling mon routine repaints img and
        ' assigns it again afterwards.
        PictureBox1.Image = img
        s = ss & "とき，∠xの大きさを求めなさい。"

        mkota(1) = sa.ToString + "°"

        monst(1) = s
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Builds a set of six Monq11 problems. For each slot it generates until the answer differs
    ''' from those of earlier slots, stores the slot's text, answers and positions, and copies the
    ''' figure into that slot's kotacan bitmap. Afterwards the last figure and its sentence are
    ''' shown in PictureBox1. mon2 to mon6 repeat this with the other generators.
    ''' </summary>
    Sub mon1()
        monnum = 1
        ' Whitens only the left 600 by 600 of the 1300-wide question image, and the whole answer
        ' image.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3

        Dim wmaisuh As Integer
        Dim wmaisu As Integer
        Dim c As Integer : Dim dd As String : Dim d As String : Dim f As Boolean : Dim lenms As Integer
        ' Six problems per set, one for each kotacan bitmap.
        wmaisuh = 6

        For c = 1 To wmaisuh
            monkotas(c) = ""
        Next

        ' Seeds moniti(1) to moniti(7) from itist(1) to itist(7); the slot writes below then
        ' overwrite elements 1 to 6.
        For a = 1 To 7
            moniti(a) = itist(a)
        Next

        wmaisu = 0
        For lenms = 1 To wmaisuh
            wmaisu = wmaisu + 1
            ' Each retry regenerates the whole figure, because every attempt overwrites pic. The
            ' comparison covers monkotas(1) to monkotas(5); unfilled slots are empty and cannot
            ' equal an answer with a degree sign. The loop therefore ends only when an answer new
            ' to the set appears, so the generator must be able to reach at least six distinct
            ' answers.
            Do
                'ここから問題作成
                dd = "" : d = "" : f = False
                Monq11()

                d = mkota(1)

                For c = 1 To wmaisuh - 1
                    If d = monkotas(c) Then
                        f = True
                    End If
                Next
            Loop While f

            ' Slot parts are stored 10 apart. Slot 4's sentence goes to mondai(4) and its label to
            ' mondai(14), with its third and fourth parts at 24 and 34 and the fifth and sixth at
            ' 44 and 54.
            mondai(wmaisu) = monst(1)
            mondai(wmaisu + 10) = monst(2)
            mondai(wmaisu + 20) = monst(3)
            mondai(wmaisu + 30) = monst(4)
            monkotas(wmaisu) = d
            monkotas(wmaisu + 10) = mkota(2)
            monkotas(wmaisu + 20) = mkota(3)
            monkotas(wmaisu + 30) = mkota(4)

            moniti(wmaisu) = itist(1)
            moniti(wmaisu + 10) = itist(2)
            moniti(wmaisu + 20) = itist(3)
            moniti(wmaisu + 30) = itist(4)

            mondai(wmaisu + 40) = monst(5)
            mondai(wmaisu + 50) = monst(6)
            monkotas(wmaisu + 40) = mkota(5)
            monkotas(wmaisu + 50) = mkota(6)
            moniti(wmaisu + 40) = itist(5)
            moniti(wmaisu + 50) = itist(6)

            ' Copies the accepted figure into the slot's bitmap; pic is reused for the next slot,
            ' so this copy is the only one kept.
            Select Case wmaisu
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

        ' Shows the sixth figure with the number label and its sentence. gyou2 with su = 20 starts
        ' 20 pixels right of the number and wraps at 40 units or past 540 pixels.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same set-building as mon1, using Monq12, the semicircle problem, and the label ２.
    ''' </summary>
    Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim wmaisuh As Integer
        Dim wmaisu As Integer
        Dim c As Integer : Dim dd As String : Dim d As String : Dim f As Boolean : Dim lenms As Integer
        wmaisuh = 6
        For c = 1 To wmaisuh
            monkotas(c) = ""
        Next

        For a = 1 To 7
            moniti(a) = itist(a)
        Next

        wmaisu = 0
        For lenms = 1 To wmaisuh
            wmaisu = wmaisu + 1
            Do
                'ここから問題作成
                dd = "" : d = "" : f = False
                Monq12()

                d = mkota(1)

                For c = 1 To wmaisuh - 1
                    If d = monkotas(c) Then
                        f = True
                    End If
                Next
            Loop While f

            mondai(wmaisu) = monst(1)
            mondai(wmaisu + 10) = monst(2)
            mondai(wmaisu + 20) = monst(3)
            mondai(wmaisu + 30) = monst(4)
            monkotas(wmaisu) = d
            monkotas(wmaisu + 10) = mkota(2)
            monkotas(wmaisu + 20) = mkota(3)
            monkotas(wmaisu + 30) = mkota(4)

            moniti(wmaisu) = itist(1)
            moniti(wmaisu + 10) = itist(2)
            moniti(wmaisu + 20) = itist(3)
            moniti(wmaisu + 30) = itist(4)

            mondai(wmaisu + 40) = monst(5)
            mondai(wmaisu + 50) = monst(6)
            monkotas(wmaisu + 40) = mkota(5)
            monkotas(wmaisu + 50) = mkota(6)
            moniti(wmaisu + 40) = itist(5)
            moniti(wmaisu + 50) = itist(6)

            Select Case wmaisu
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
    ''' Same set-building as mon1, using Monq13, the nine-point chord problem, and the label ３.
    ''' </summary>
    Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim wmaisuh As Integer
        Dim wmaisu As Integer
        Dim c As Integer : Dim dd As String : Dim d As String : Dim f As Boolean : Dim lenms As Integer
        wmaisuh = 6
        For c = 1 To wmaisuh
            monkotas(c) = ""
        Next

        For a = 1 To 7
            moniti(a) = itist(a)
        Next

        wmaisu = 0
        For lenms = 1 To wmaisuh
            wmaisu = wmaisu + 1
            Do
                'ここから問題作成
                dd = "" : d = "" : f = False
                Monq13()

                ' Monq13 has already moved a trailing 9 or 1 to the neighbouring multiple of ten,
                ' so the duplicate check compares the adjusted value.
                d = mkota(1)

                For c = 1 To wmaisuh - 1
                    If d = monkotas(c) Then
                        f = True
                    End If
                Next
            Loop While f

            mondai(wmaisu) = monst(1)
            mondai(wmaisu + 10) = monst(2)
            mondai(wmaisu + 20) = monst(3)
            mondai(wmaisu + 30) = monst(4)
            monkotas(wmaisu) = d
            monkotas(wmaisu + 10) = mkota(2)
            monkotas(wmaisu + 20) = mkota(3)
            monkotas(wmaisu + 30) = mkota(4)

            moniti(wmaisu) = itist(1)
            moniti(wmaisu + 10) = itist(2)
            moniti(wmaisu + 20) = itist(3)
            moniti(wmaisu + 30) = itist(4)

            mondai(wmaisu + 40) = monst(5)
            mondai(wmaisu + 50) = monst(6)
            monkotas(wmaisu + 40) = mkota(5)
            monkotas(wmaisu + 50) = mkota(6)
            moniti(wmaisu + 40) = itist(5)
            moniti(wmaisu + 50) = itist(6)

            Select Case wmaisu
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
    ''' Same set-building as mon1 using Monq14. The 3 assigned to monnum here is replaced when
    ''' Monq14 sets monnum to 4, so Button8_Click later dispatches to mon4.
    ''' </summary>
    Sub mon4()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim wmaisuh As Integer
        Dim wmaisu As Integer
        Dim c As Integer : Dim dd As String : Dim d As String : Dim f As Boolean : Dim lenms As Integer
        wmaisuh = 6
        For c = 1 To wmaisuh
            monkotas(c) = ""
        Next

        For a = 1 To 7
            moniti(a) = itist(a)
        Next

        wmaisu = 0
        For lenms = 1 To wmaisuh
            wmaisu = wmaisu + 1
            Do
                'ここから問題作成
                dd = "" : d = "" : f = False
                Monq14()

                d = mkota(1)

                For c = 1 To wmaisuh - 1
                    If d = monkotas(c) Then
                        f = True
                    End If
                Next
            Loop While f

            mondai(wmaisu) = monst(1)
            mondai(wmaisu + 10) = monst(2)
            mondai(wmaisu + 20) = monst(3)
            mondai(wmaisu + 30) = monst(4)
            monkotas(wmaisu) = d
            monkotas(wmaisu + 10) = mkota(2)
            monkotas(wmaisu + 20) = mkota(3)
            monkotas(wmaisu + 30) = mkota(4)

            moniti(wmaisu) = itist(1)
            moniti(wmaisu + 10) = itist(2)
            moniti(wmaisu + 20) = itist(3)
            moniti(wmaisu + 30) = itist(4)

            mondai(wmaisu + 40) = monst(5)
            mondai(wmaisu + 50) = monst(6)
            monkotas(wmaisu + 40) = mkota(5)
            monkotas(wmaisu + 50) = mkota(6)
            moniti(wmaisu + 40) = itist(5)
            moniti(wmaisu + 50) = itist(6)

            Select Case wmaisu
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
    ''' Same set-building as mon1 using Monq15. Monq15 sets monnum to 5, replacing the 3 assigned
    ''' here.
    ''' </summary>
    Sub mon5()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim wmaisuh As Integer
        Dim wmaisu As Integer
        Dim c As Integer : Dim dd As String : Dim d As String : Dim f As Boolean : Dim lenms As Integer
        wmaisuh = 6
        For c = 1 To wmaisuh
            monkotas(c) = ""
        Next

        For a = 1 To 7
            moniti(a) = itist(a)
        Next

        wmaisu = 0
        For lenms = 1 To wmaisuh
            wmaisu = wmaisu + 1
            Do
                'ここから問題作成
                dd = "" : d = "" : f = False
                ' Monq15's answers are 2·SA1 − SA2, compared as text such as "70°".
                Monq15()

                d = mkota(1)

                For c = 1 To wmaisuh - 1
                    If d = monkotas(c) Then
                        f = True
                    End If
                Next
            Loop While f

            mondai(wmaisu) = monst(1)
            mondai(wmaisu + 10) = monst(2)
            mondai(wmaisu + 20) = monst(3)
            mondai(wmaisu + 30) = monst(4)
            monkotas(wmaisu) = d
            monkotas(wmaisu + 10) = mkota(2)
            monkotas(wmaisu + 20) = mkota(3)
            monkotas(wmaisu + 30) = mkota(4)

            moniti(wmaisu) = itist(1)
            moniti(wmaisu + 10) = itist(2)
            moniti(wmaisu + 20) = itist(3)
            moniti(wmaisu + 30) = itist(4)

            mondai(wmaisu + 40) = monst(5)
            mondai(wmaisu + 50) = monst(6)
            monkotas(wmaisu + 40) = mkota(5)
            monkotas(wmaisu + 50) = mkota(6)
            moniti(wmaisu + 40) = itist(5)
            moniti(wmaisu + 50) = itist(6)

            Select Case wmaisu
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
    ''' Same set-building as mon1 using Monq16. Monq16 sets monnum to 6, replacing the 3 assigned
    ''' here.
    ''' </summary>
    Sub mon6()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim wmaisuh As Integer
        Dim wmaisu As Integer
        Dim c As Integer : Dim dd As String : Dim d As String : Dim f As Boolean : Dim lenms As Integer
        wmaisuh = 6
        For c = 1 To wmaisuh
            monkotas(c) = ""
        Next

        For a = 1 To 7
            moniti(a) = itist(a)
        Next

        wmaisu = 0
        For lenms = 1 To wmaisuh
            wmaisu = wmaisu + 1
            Do
                'ここから問題作成
                dd = "" : d = "" : f = False
                ' Monq16 also assigns img to PictureBox1 during each attempt; the assignment at
                ' the end of this routine shows the repainted image.
                Monq16()

                d = mkota(1)

                For c = 1 To wmaisuh - 1
                    If d = monkotas(c) Then
                        f = True
                    End If
                Next
            Loop While f

            mondai(wmaisu) = monst(1)
            mondai(wmaisu + 10) = monst(2)
            mondai(wmaisu + 20) = monst(3)
            mondai(wmaisu + 30) = monst(4)
            monkotas(wmaisu) = d
            monkotas(wmaisu + 10) = mkota(2)
            monkotas(wmaisu + 20) = mkota(3)
            monkotas(wmaisu + 30) = mkota(4)

            moniti(wmaisu) = itist(1)
            moniti(wmaisu + 10) = itist(2)
            moniti(wmaisu + 20) = itist(3)
            moniti(wmaisu + 30) = itist(4)

            mondai(wmaisu + 40) = monst(5)
            mondai(wmaisu + 50) = monst(6)
            monkotas(wmaisu + 40) = mkota(5)
            monkotas(wmaisu + 50) = mkota(6)
            moniti(wmaisu + 40) = itist(5)
            moniti(wmaisu + 50) = itist(6)

            Select Case wmaisu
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
    ''' Buttons 1 to 6 each build a set of the matching problem type.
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
    ''' Rebuilds a set of the most recent problem type, then reopens Form72 and Form73. With VB
    ''' default form instances, Close disposes the current instance and the next reference creates a
    ''' new one, so each Show displays a freshly constructed form.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' monnum starts at 0, so before any set has been built the handler only shows an error.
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
            Form72.Close()
            Form72.Show()
            Form73.Close()
            Form73.Show()

        End If
    End Sub

    ''' <summary>
    ''' Draws the answer panel: a heading at the top, then the label and main answer 40 pixels down,
    ''' and the second and third answers each 40 pixels further down when present. su = 18 wraps
    ''' lines at 36 units or past 486 pixels.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim ss As String
        ' Fills 350 pixels wide; the 300-pixel bitmap clips the rest.
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        ' Before any generator has run, mkota(1) is Nothing, which VB's = treats as equal to an
        ' empty string, so only the blank panel is shown.
        If mkota(1) = "" Then
        Else

            gyou23(0, 0, "答え", 18)

            ss = monst(2) + mkota(1)

            gyou23(50, 40, ss, 18)

        End If


        If mkota(2) = "" Then
        Else
            ss = monst(3) + mkota(2)

            gyou23(50, 40 + 40, ss, 18)

        End If
        If mkota(3) = "" Then
        Else
            ss = monst(4) + mkota(3)

            gyou23(50, 40 + 80, ss, 18)

        End If


        PictureBox3.Image = img3
    End Sub


    ''' <summary>
    ''' Offers to copy the displayed question image to the clipboard. Passing True to SetDataObject
    ''' keeps the data available after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        'クリックしたときクリップボードにコピーする
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                                 "",
                                                 MessageBoxButtons.YesNo,
                                                 MessageBoxIcon.Information)

        '何が選択されたか調べる
        If result = DialogResult.Yes Then
            '「はい」が選択された時
            With PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub


    ''' <summary>
    ''' Same copy prompt for the answer image shown in PictureBox3.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        'クリックしたときクリップボードにコピーする
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                                 "",
                                                 MessageBoxButtons.YesNo,
                                                 MessageBoxIcon.Information)

        '何が選択されたか調べる
        If result = DialogResult.Yes Then
            '「はい」が選択された時
            With PictureBox3
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form72 and Form73.
    ''' </summary>
    Private Sub Form71_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form72.Close()
        Form73.Close()
    End Sub


    ''' <summary>
    ''' Reopens Form75 as a fresh default instance, in the same way Button8_Click does for Form72
    ''' and Form73.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form75.Close()
        Form75.Show()

    End Sub

    ''' <summary>
    ''' Reopens Form74 as a fresh default instance.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form74.Close()
        Form74.Show()

    End Sub
End Class
