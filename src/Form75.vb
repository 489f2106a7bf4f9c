''' <summary>
''' Lets the user choose six keys in combo boxes, fetches the data for each key from one of seven
''' other forms, and stores the results in public arrays and six bitmaps. Button1_Click first checks
''' all six choices. mon1 then calls kensaku once per box. kensaku runs the matching Monq method on
''' Form11 through Form71 and packs six strings, six more strings, six integers, a tag and a picture
''' into one array. mon1 spreads that array over mondai, monkotas, moniti, za and kotacan1 to
''' kotacan6, and Form76 and Form77 are then closed and shown again. The six choices can be saved to
''' and reloaded from a comma-separated Shift_JIS file in the data3IA77 folder, and gyou2 and gyou23
''' lay out text with inline fraction, root, exponent and bracket marks onto img and img3.
''' </summary>
Public Class Form75

    ''' <summary>
    ''' gc is created once from canvas and stays bound to that bitmap for the life of the form, so
    ''' anything drawn through gc lands on this 1300x1935 image.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' kotacan1 to kotacan6 each receive one slot's picture in mon1, drawn through the matching gc1
    ''' to gc6 at the origin; slot k always goes to kotacan k.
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

    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' img, through g, is the only surface gyou2 draws on, and img3 (300 px wide), through g3, is
    ''' the only one gyou23 draws on; callers pick positions in these bitmaps' pixel coordinates.
    ''' </summary>
    Private img As New Bitmap(1300, 600)
    Private g As Graphics = Graphics.FromImage(img)
    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    Private img3 As New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' pic starts as a blank 600x600 bitmap, but kensaku and mon1 later replace the reference with
    ''' another form's picture; pg stays bound to the bitmap made here, not to whatever pic later
    ''' points at.
    ''' </summary>
    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' In gyou2 and gyou23, fnt is the regular face for ordinary characters and fraction parts,
    ''' fntcc the italic face for lowercase a to z, and fntt the small face for the raised or
    ''' lowered 2 and 3.
    ''' </summary>
    Private fntcm As New Font("Times New Roman", 23)
    Private fnts As New Font("ＭＳ Ｐ明朝", 16)
    Private fnt As New Font("ＭＳ 明朝", 20)
    Private fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Private fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fntc As New Font("Times New Roman", 26)
    Private fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Private fntg As New Font("ＭＳ 明朝", 16)
    Private fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Private fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Private fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Private fntt As New Font("ＭＳ Ｐゴシック", 12)
    Private fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in the two layout methods.
    ''' </summary>
    Private pen1b As New Pen(Color.Black, 1)
    Private pen2b As New Pen(Color.Black, 2)
    Private pen3b As New Pen(Color.Black, 3)
    Private pen4b As New Pen(Color.Black, 4)
    Private hpen As New Pen(Color.Black, 1)
    Private npen As New Pen(Color.Black, 1)
    Private pen1r As New Pen(Color.Red, 1)
    Private rnd As New Random

    ''' <summary>
    ''' mon1 stores each of its six slots with a stride of 10: slot k's n-th entry goes to index k +
    ''' 10 * (n - 1), so only indexes 1 to 56 are written and index 0 is never set there. Example:
    ''' slot 3's fourth entry lands at index 33.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monnum As Integer
    Public dai As String
    Public kota As String
    Public dai1, dai2, dai3 As String
    Public zan1, zan2 As String
    ''' <summary>
    ''' za(k) receives the tag string kensaku returns for slot k, so za(1) to za(6) are filled by
    ''' each mon1 run.
    ''' </summary>
    Public za(100) As String
    Public kota1, kota2, kota11, kota22, kota33 As String

    ''' <summary>
    ''' Counts the bytes the string needs in Shift_JIS, so a half-width character such as "A" gives
    ''' 1 and a full-width one such as "あ" gives 2; the layout methods compare this with Length to
    ''' decide a character's width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length. Example: sRight("abcde", 2) gives "de", while sRight("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget _
  As String, ByVal iLength As Integer) As String
        If Not iLength > stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)

        Else
            sRight = stTarget

        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is larger than its
    ''' length. Example: sLeft("abcde", 2) gives "ab", while sLeft("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget _
        As String, ByVal iLength As Integer) As String
        If Not iLength > stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)

        Else
            sLeft = stTarget

        End If
    End Function

    ''' <summary>
    ''' Draws st onto img through g, starting at (xx, yy + 12), one token per pass. k1 holds the
    ''' horizontal offset in pixels and i holds a width count in half-width units. A line wraps when
    ''' i reaches su * 2 or k1 passes 27 * su, and the next line starts 40 px lower; with su = 20
    ''' that is 40 units or 540 px. Multi-character tokens are consumed in a single pass and
    ''' replaced by trailing spaces, so st stays longer than the passes still to run.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer,
                     ByVal st As String, ByVal su As Integer)

        Dim k1 As Integer
        Dim i, h, n, n1, na, m, m1 As Integer
        Dim n11, na1, m11 As Integer
        Dim su1, ys, zs, cnt As Integer
        Dim mo1, mo2 As String

        Dim hanis As String, hanis1 As String

        ' Scratch bitmap for brackets: each bracket is drawn into it and then stretched from
        ' 50x100 to 50x200, so it prints at twice its normal height.
        Dim txtBitmap As New Bitmap(50, 100)
        Dim txtg As Graphics = Graphics.FromImage(txtBitmap)

        ' zs is the line pitch: each wrap moves yy down by 40 px.
        zs = 40

        ' Numerators are drawn at yy - 12, so after this 12-px shift a fraction on the first line
        ' starts at the caller's own y.
        yy = 12 + yy
        k1 = 0
        i = 0
        ' The bound st.Length is read only once, at the start, while st loses its first character
        ' every pass, so each pass starts from whatever character is now first.
        For cnt = 1 To st.Length
            ' Lowercase a to z is drawn in the italic face 4 px above the line. m and w advance 22
            ' px and other letters 15 px, and each counts as one unit.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), Me.fntcc, Brushes.Black, xx + k1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    k1 = k1 + 22
                Else
                    k1 = k1 + 15

                End If

                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", Me.fntt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                ' Filling the scratch bitmap with white first wipes the bracket drawn there by the
                ' previous use.
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString("(", Me.fnt, Brushes.Black, -7, 0)
                g.DrawImage(txtBitmap, xx + k1 + 5, yy - 12, 50, 200)
                k1 = k1 + 11
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString(")", Me.fnt, Brushes.Black, -4, 0)
                g.DrawImage(txtBitmap, xx + k1 + 3, yy - 12, 50, 200)
                k1 = k1 + 14 - 5 + 3
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString("{", Me.fnt, Brushes.Black, -7, 0)
                g.DrawImage(txtBitmap, xx + k1 + 5, yy - 12, 50, 200)
                k1 = k1 + 11
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString("}", Me.fnt, Brushes.Black, -4, 0)
                g.DrawImage(txtBitmap, xx + k1 + 3, yy - 12, 50, 200)
                k1 = k1 + 14 - 5 + 3
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then

                ' After the opening & is dropped, n is the position of the closing &, and hanis is
                ' the text in between. Removing n characters leaves the closing & in front for the
                ' Remove at the end of the pass. The pass consumes n + 2 characters, which the
                ' appended 3 and hanis.Length + 2 spaces make up for.
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("&")
                hanis = Microsoft.VisualBasic.Left(st, n)
                hanis1 = ""
                For n1 = 1 To hanis.Length + 2
                    hanis1 = hanis1 + " "
                Next
                st = st.Remove(0, n) + hanis1

                g.DrawString("√", Me.fnt, Brushes.Black, xx + k1 + 3, yy)
                g.DrawString(hanis, Me.fnt, Brushes.Black, xx + k1 + 3 + 19, yy)
                ' Example: "&12&" draws √ and then "12" 19 px further on, advances k1 by 2 * 16 +
                ' 24 = 56, and adds 3 to i.
                k1 = k1 + hanis.Length * 16 + 24
                i = i + hanis.Length + 1
                ' The overline is drawn after k1 moves, so it is measured back from the new k1 and
                ' covers the last hanis.Length * 16 px. In the "&12&" example that is the final 32
                ' px.
                g.DrawLine(pen1b, xx + k1 - hanis.Length * 16, yy + 1, xx + k1, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then

                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("@")
                hanis = Microsoft.VisualBasic.Left(st, n)
                hanis1 = ""
                For n1 = 1 To hanis.Length + 2
                    hanis1 = hanis1 + " "
                Next
                st = st.Remove(0, n) + hanis1

                g.DrawString(hanis, Me.fnt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + hanis.Length * 16
                i = i + hanis.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then

                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("¢")
                hanis = Microsoft.VisualBasic.Left(st, n)
                hanis1 = ""
                For n1 = 1 To hanis.Length + 2
                    hanis1 = hanis1 + " "
                Next
                st = st.Remove(0, n) + hanis1

                g.DrawString(hanis, Me.fnt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + hanis.Length * 16
                i = i + hanis.Length
                g.DrawArc(pen1b, xx + k1 - hanis.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g.DrawString("+", Me.fnt, Brushes.Black, xx + k1 + 3, yy - 2)
                g.DrawString("-", Me.fnt, Brushes.Black, xx + k1 + 3, yy + 8)
                k1 = k1 + 17
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g.DrawString("2", Me.fntt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g.DrawString("2", Me.fntt, Brushes.Black, xx + k1 + 3, yy - 12)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g.DrawString("3", Me.fntt, Brushes.Black, xx + k1 + 3, yy - 12)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                n = st.IndexOf("/")
                mo1 = Microsoft.VisualBasic.Left(st, n)
                st = st.Remove(0, n + 1) + "                   　  "
                n = st.IndexOf("#")
                mo2 = Microsoft.VisualBasic.Left(st, n)
                st = st.Remove(0, n) + "                    　 "

                ' Every fraction or number from a # token starts 2 px after the previous token.
                k1 = k1 + 2

                ' A numerator of "0" prints only "0", and a denominator of "1" prints the
                ' numerator inline with no bar. Any other pair becomes a stacked fraction: the
                ' numerator 12 px above the line, the denominator 11 px below it and the bar 13 px
                ' below it.
                If mo1 = "0" Then
                    g.DrawString(mo1, Me.fnt, Brushes.Black, xx + k1, yy)
                    k1 = k1 + 15
                    i = i + 1
                Else
                    If mo2 = "1" Then
                        g.DrawString(mo1, Me.fnt, Brushes.Black, xx + k1, yy)
                        k1 = k1 + mo1.Length * 15
                        i = i + mo1.ToString.Length
                    Else
                        ' With a shorter numerator, su1 is reused as an offset: it moves every
                        ' numerator glyph and the root overline right by 7 px per character of
                        ' difference. Example: "1" over "123" shifts the numerator by 14 px.
                        If mo1.ToString.Length < mo2.ToString.Length Then

                            su1 = (mo2.ToString.Length - mo1.ToString.Length) * 7

                            n11 = xx + k1 + 5
                            m11 = 0
                            n = 0
                            m1 = 0
                            na1 = 0
                            na = 0

                            ' Numerator glyphs advance by their own widths: √ 17 px, Æ 14 px, ^ 10
                            ' px and any other character 14 px, lowercase letters italic.
                            For h = 0 To mo1.Length - 1
                                ' n records where the root overline starts, 20 px past the √
                                ' position. m11 = 6 records that a root was seen, and na1 = 2 is
                                ' the denominator nudge that only the other branch applies.
                                If mo1.Substring(h, 1) = "√" Then
                                    g.DrawString("√", Me.fnt, Brushes.Black, n11 + su1, yy - 12)
                                    n = n11 + 15 + 5
                                    n11 = n11 + 15 + 2
                                    m11 = 6
                                    na1 = 2
                                Else

                                    If mo1.Substring(h, 1) = "Æ" Then
                                        g.DrawString("+", Me.fnt, Brushes.Black, n11 + su1, yy - 14)
                                        g.DrawString("-", Me.fnt, Brushes.Black, n11 + su1, yy - 4)
                                        n11 = n11 + 14

                                    Else

                                        If mo1.Substring(h, 1) = "^" Then
                                            g.DrawString("2", Me.fntt, Brushes.Black, n11 + su1 + 4, yy - 12)
                                            n11 = n11 + 10
                                        Else

                                            If mo1.Substring(h, 1) >= "a" And mo1.Substring(h, 1) <= "z" Then
                                                g.DrawString(mo1.Substring(h, 1), Me.fntcc, Brushes.Black, n11 + su1, yy - 12 - 5 + 2)
                                            Else
                                                g.DrawString(mo1.Substring(h, 1), Me.fnt, Brushes.Black, n11 + su1, yy - 12)

                                            End If

                                            n11 = n11 + 14
                                        End If
                                    End If

                                End If
                                ' After a root, each + or - moves na to 5 px past that sign's left
                                ' edge, so the last sign after the root is where the overline
                                ' stops.
                                If m11 = 6 Then
                                    If mo1.Substring(h, 1) = "+" Or mo1.Substring(h, 1) = "-" Then
                                        na = n11 + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overline ends at na when a sign followed the root, or else 5 px
                            ' past the numerator's end. m1 is never left of na, so na > 0 alone
                            ' decides which end is used.
                            If m11 = 6 Then

                                m1 = n11 + 5
                                If m1 > na And na > 0 Then
                                    g.DrawLine(pen1b, n + su1, yy - 11, na + su1, yy - 11)
                                Else
                                    g.DrawLine(pen1b, n + su1, yy - 11, m1 + su1, yy - 11)
                                End If
                            End If

                            ' Denominator glyphs go at 15-px steps from xx + k1 + 5, unshifted,
                            ' with lowercase letters in italic.
                            For h = 0 To mo2.Length - 1
                                If mo2.Substring(h, 1) >= "a" And mo2.Substring(h, 1) <= "z" Then
                                    g.DrawString(mo2.Substring(h, 1), Me.fntcc, Brushes.Black, xx + k1 + 5 + 15 * h, 23 + yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(mo2.Substring(h, 1), Me.fnt, Brushes.Black, xx + k1 + 5 + 15 * h, 23 + yy - 12)
                                End If

                            Next

                            ' The bar length follows the denominator. Example: "1" over "12" gives
                            ' m = 2*13+5 = 31, a bar from +5 to +44, and k1 advances 31+12 = 43.
                            m = mo2.ToString.Length * 13 + 5
                            g.DrawLine(pen1b, xx + k1 + 5, 25 + yy - 12, xx + k1 + m + 13, 25 + yy - 12)

                            k1 = k1 + m + 7 + 5
                            ' i grows by the denominator's length plus one for the bar, so
                            ' fractions count toward the wrap limit by their wider part.
                            i = i + mo2.ToString.Length + 1
                        Else


                            ' With a numerator at least as long as the denominator, the
                            ' denominator is shifted instead, by su1 (7 px per extra numerator
                            ' character) plus na1 (2 when a root is present). Example: "12" over
                            ' "5" gives su1 = 7 and puts "5" at xx + k1 + 12.
                            su1 = (mo1.ToString.Length - mo2.ToString.Length) * 7

                            n11 = xx + k1 + 5
                            m11 = 0
                            n = 0
                            m1 = 0
                            na1 = 0
                            na = 0
                            ' The numerator here is drawn from xx + k1 + 5 with no shift, using
                            ' the same per-glyph widths as the other branch.
                            For h = 0 To mo1.Length - 1
                                If mo1.Substring(h, 1) = "√" Then
                                    g.DrawString("√", Me.fnt, Brushes.Black, n11, yy - 12)
                                    n = n11 + 15 + 5
                                    n11 = n11 + 15 + 2
                                    m11 = 6
                                    na1 = 2
                                Else

                                    If mo1.Substring(h, 1) = "Æ" Then
                                        g.DrawString("+", Me.fnt, Brushes.Black, n11, yy - 14)
                                        g.DrawString("-", Me.fnt, Brushes.Black, n11, yy - 4)
                                        n11 = n11 + 14

                                    Else

                                        If mo1.Substring(h, 1) = "^" Then
                                            g.DrawString("2", Me.fntt, Brushes.Black, n11 + 4, yy - 12)
                                            n11 = n11 + 10
                                        Else

                                            If mo1.Substring(h, 1) >= "a" And mo1.Substring(h, 1) <= "z" Then
                                                g.DrawString(mo1.Substring(h, 1), Me.fntcc, Brushes.Black, n11, yy - 12 - 5 + 2)
                                            Else
                                                g.DrawString(mo1.Substring(h, 1), Me.fnt, Brushes.Black, n11, yy - 12)

                                            End If

                                            n11 = n11 + 14
                                        End If
                                    End If
                                End If

                                If m11 = 6 Then
                                    If mo1.Substring(h, 1) = "+" Or mo1.Substring(h, 1) = "-" Then
                                        na = n11 + 5 - 14
                                    End If
                                End If
                            Next

                            ' The overline rule is the same as in the shorter-numerator branch,
                            ' without the su1 shift.
                            If m11 = 6 Then

                                m1 = n11 + 5
                                If m1 > na And na > 0 Then
                                    g.DrawLine(pen1b, n, yy - 11, na, yy - 11)
                                Else
                                    g.DrawLine(pen1b, n, yy - 11, m1, yy - 11)
                                End If
                            End If
                            For h = 0 To mo2.Length - 1
                                If mo2.Substring(h, 1) >= "a" And mo2.Substring(h, 1) <= "z" Then
                                    g.DrawString(mo2.Substring(h, 1), Me.fntcc, Brushes.Black, xx + k1 + 5 + su1 + na1 + 15 * h, 23 + yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(mo2.Substring(h, 1), Me.fnt, Brushes.Black, xx + k1 + 5 + su1 + na1 + 15 * h, 23 + yy - 12)
                                End If
                            Next

                            ' Here the bar length follows the numerator: 14 px per character plus
                            ' 5, lengthened by m11 when a root is present. Example: "12" over "5"
                            ' gives m = 33, a bar from +5 to +40, and k1 advancing 33 + 7 + 5 + 0
                            ' - 5 = 40.
                            m = mo1.ToString.Length * 14 + 5
                            g.DrawLine(pen1b, xx + k1 + 5, 25 + yy - 12, xx + k1 + m + 7 + m11, 25 + yy - 12)

                            k1 = k1 + m + 7 + 5 + m11 - 5
                            i = i + mo1.ToString.Length + 1

                        End If
                    End If
                End If

            Else

                ' Any other character is drawn in the regular face at the line's own y.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), Me.fnt, Brushes.Black, xx + k1, yy)

                ' A character that needs one Shift_JIS byte counts as half-width: it advances 14
                ' px and adds 1 to i. Any other character adds 2 to i and advances 28 px, except °
                ' which advances only 12 px.
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    k1 = k1 + 14
                    i = i + 1

                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        k1 = k1 + 12
                    Else
                        k1 = k1 + 28

                    End If
                    i = i + 2
                End If

            End If


            ' Wrap check after each token. If the next character is 。, ，, , or ｡, it is drawn at
            ' the end of this line and consumed now, so it never starts the new line. The space
            ' appended here makes up for the extra character taken.
            If i >= su * 2 Or k1 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or
                Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), Me.fnt, Brushes.Black, xx + k1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                su1 = k1
                i = 0
                yy = yy + zs
                k1 = 0
            End If
            ' Dropping the first character is what moves the loop forward. For multi-character
            ' tokens this removes only the closing mark left in front.
            st = st.Remove(0, 1)


        Next

        ' The scratch bitmap and its Graphics are local to each call and are released here.
        txtg.Dispose()
        txtBitmap.Dispose()

    End Sub
    ''' <summary>
    ''' Same layout as gyou2, but drawn onto img3 through g3. The token rules, widths, fraction
    ''' placement and wrap test match gyou2 line for line, so any layout change needs making in both
    ''' methods for them to stay alike.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer,
                     ByVal st As String, ByVal su As Integer)

        Dim k1 As Integer
        Dim i, h, n, n1, na, m, m1 As Integer
        Dim n11, na1, m11 As Integer
        Dim su1, ys, zs, cnt As Integer
        Dim mo1, mo2 As String

        Dim hanis As String, hanis1 As String

        ' Per-call scratch bitmap for the stretched brackets, cleared to white before each use as
        ' in gyou2.
        Dim txtBitmap As New Bitmap(50, 100)
        Dim txtg As Graphics = Graphics.FromImage(txtBitmap)

        ' The same 40-px line pitch as gyou2, with the same 12-px start shift that lets first-line
        ' numerators begin at the caller's y.
        zs = 40

        yy = 12 + yy
        k1 = 0
        i = 0
        For cnt = 1 To st.Length
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), Me.fntcc, Brushes.Black, xx + k1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    k1 = k1 + 22
                Else
                    k1 = k1 + 15

                End If

                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", Me.fntt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString("(", Me.fnt, Brushes.Black, -7, 0)
                g3.DrawImage(txtBitmap, xx + k1 + 5, yy - 12, 50, 200)
                k1 = k1 + 11
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString(")", Me.fnt, Brushes.Black, -4, 0)
                g3.DrawImage(txtBitmap, xx + k1 + 3, yy - 12, 50, 200)
                k1 = k1 + 14 - 5 + 3
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString("{", Me.fnt, Brushes.Black, -7, 0)
                g3.DrawImage(txtBitmap, xx + k1 + 5, yy - 12, 50, 200)
                k1 = k1 + 11
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                txtg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                txtg.DrawString("}", Me.fnt, Brushes.Black, -4, 0)
                g3.DrawImage(txtBitmap, xx + k1 + 3, yy - 12, 50, 200)
                k1 = k1 + 14 - 5 + 3
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then

                ' The &, @ and ¢ runs are parsed as in gyou2: the closing mark is left in front
                ' for the pass-end Remove, and spaces are appended to make up for the characters
                ' consumed.
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("&")
                hanis = Microsoft.VisualBasic.Left(st, n)
                hanis1 = ""
                For n1 = 1 To hanis.Length + 2
                    hanis1 = hanis1 + " "
                Next
                st = st.Remove(0, n) + hanis1

                g3.DrawString("√", Me.fnt, Brushes.Black, xx + k1 + 3, yy)
                g3.DrawString(hanis, Me.fnt, Brushes.Black, xx + k1 + 3 + 19, yy)
                k1 = k1 + hanis.Length * 16 + 24
                i = i + hanis.Length + 1
                g3.DrawLine(pen1b, xx + k1 - hanis.Length * 16, yy + 1, xx + k1, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then

                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("@")
                hanis = Microsoft.VisualBasic.Left(st, n)
                hanis1 = ""
                For n1 = 1 To hanis.Length + 2
                    hanis1 = hanis1 + " "
                Next
                st = st.Remove(0, n) + hanis1

                g3.DrawString(hanis, Me.fnt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + hanis.Length * 16
                i = i + hanis.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then

                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("¢")
                hanis = Microsoft.VisualBasic.Left(st, n)
                hanis1 = ""
                For n1 = 1 To hanis.Length + 2
                    hanis1 = hanis1 + " "
                Next
                st = st.Remove(0, n) + hanis1

                g3.DrawString(hanis, Me.fnt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + hanis.Length * 16
                i = i + hanis.Length
                g3.DrawArc(pen1b, xx + k1 - hanis.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g3.DrawString("+", Me.fnt, Brushes.Black, xx + k1 + 3, yy - 2)
                g3.DrawString("-", Me.fnt, Brushes.Black, xx + k1 + 3, yy + 8)
                k1 = k1 + 17
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g3.DrawString("2", Me.fntt, Brushes.Black, xx + k1 + 3, yy)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g3.DrawString("2", Me.fntt, Brushes.Black, xx + k1 + 3, yy - 12)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g3.DrawString("3", Me.fntt, Brushes.Black, xx + k1 + 3, yy - 12)
                k1 = k1 + 12
                i = i + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                ' A #num/den# token splits at the / and the closing #. The "0" numerator and "1"
                ' denominator cases print inline; every other pair stacks around a bar 13 px below
                ' the line.
                st = st.Remove(0, 1) + "  "
                n = st.IndexOf("/")
                mo1 = Microsoft.VisualBasic.Left(st, n)
                st = st.Remove(0, n + 1) + "                   　  "
                n = st.IndexOf("#")
                mo2 = Microsoft.VisualBasic.Left(st, n)
                st = st.Remove(0, n) + "                    　 "

                k1 = k1 + 2

                If mo1 = "0" Then
                    g3.DrawString(mo1, Me.fnt, Brushes.Black, xx + k1, yy)
                    k1 = k1 + 15
                    i = i + 1
                Else
                    If mo2 = "1" Then
                        g3.DrawString(mo1, Me.fnt, Brushes.Black, xx + k1, yy)
                        k1 = k1 + mo1.Length * 15
                        i = i + mo1.ToString.Length
                    Else
                        If mo1.ToString.Length < mo2.ToString.Length Then

                            su1 = (mo2.ToString.Length - mo1.ToString.Length) * 7

                            n11 = xx + k1 + 5
                            m11 = 0
                            n = 0
                            m1 = 0
                            na1 = 0
                            na = 0

                            For h = 0 To mo1.Length - 1
                                If mo1.Substring(h, 1) = "√" Then
                                    g3.DrawString("√", Me.fnt, Brushes.Black, n11 + su1, yy - 12)
                                    n = n11 + 15 + 5
                                    n11 = n11 + 15 + 2
                                    m11 = 6
                                    na1 = 2
                                Else

                                    If mo1.Substring(h, 1) = "Æ" Then
                                        g3.DrawString("+", Me.fnt, Brushes.Black, n11 + su1, yy - 14)
                                        g3.DrawString("-", Me.fnt, Brushes.Black, n11 + su1, yy - 4)
                                        n11 = n11 + 14

                                    Else

                                        If mo1.Substring(h, 1) = "^" Then
                                            g3.DrawString("2", Me.fntt, Brushes.Black, n11 + su1 + 4, yy - 12)
                                            n11 = n11 + 10
                                        Else

                                            If mo1.Substring(h, 1) >= "a" And mo1.Substring(h, 1) <= "z" Then
                                                g3.DrawString(mo1.Substring(h, 1), Me.fntcc, Brushes.Black, n11 + su1, yy - 12 - 5 + 2)
                                            Else
                                                g3.DrawString(mo1.Substring(h, 1), Me.fnt, Brushes.Black, n11 + su1, yy - 12)

                                            End If

                                            n11 = n11 + 14
                                        End If
                                    End If

                                End If
                                If m11 = 6 Then
                                    If mo1.Substring(h, 1) = "+" Or mo1.Substring(h, 1) = "-" Then
                                        na = n11 + 5 - 14
                                    End If
                                End If
                            Next
                            If m11 = 6 Then

                                m1 = n11 + 5
                                If m1 > na And na > 0 Then
                                    g3.DrawLine(pen1b, n + su1, yy - 11, na + su1, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, n + su1, yy - 11, m1 + su1, yy - 11)
                                End If
                            End If

                            For h = 0 To mo2.Length - 1
                                If mo2.Substring(h, 1) >= "a" And mo2.Substring(h, 1) <= "z" Then
                                    g3.DrawString(mo2.Substring(h, 1), Me.fntcc, Brushes.Black, xx + k1 + 5 + 15 * h, 23 + yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(mo2.Substring(h, 1), Me.fnt, Brushes.Black, xx + k1 + 5 + 15 * h, 23 + yy - 12)
                                End If

                            Next

                            m = mo2.ToString.Length * 13 + 5
                            g3.DrawLine(pen1b, xx + k1 + 5, 25 + yy - 12, xx + k1 + m + 13, 25 + yy - 12)

                            k1 = k1 + m + 7 + 5
                            i = i + mo2.ToString.Length + 1
                        Else


                            su1 = (mo1.ToString.Length - mo2.ToString.Length) * 7

                            n11 = xx + k1 + 5
                            m11 = 0
                            n = 0
                            m1 = 0
                            na1 = 0
                            na = 0
                            For h = 0 To mo1.Length - 1
                                If mo1.Substring(h, 1) = "√" Then
                                    g3.DrawString("√", Me.fnt, Brushes.Black, n11, yy - 12)
                                    n = n11 + 15 + 5
                                    n11 = n11 + 15 + 2
                                    m11 = 6
                                    na1 = 2
                                Else

                                    If mo1.Substring(h, 1) = "Æ" Then
                                        g3.DrawString("+", Me.fnt, Brushes.Black, n11, yy - 14)
                                        g3.DrawString("-", Me.fnt, Brushes.Black, n11, yy - 4)
                                        n11 = n11 + 14

                                    Else

                                        If mo1.Substring(h, 1) = "^" Then
                                            g3.DrawString("2", Me.fntt, Brushes.Black, n11 + 4, yy - 12)
                                            n11 = n11 + 10
                                        Else

                                            If mo1.Substring(h, 1) >= "a" And mo1.Substring(h, 1) <= "z" Then
                                                g3.DrawString(mo1.Substring(h, 1), Me.fntcc, Brushes.Black, n11, yy - 12 - 5 + 2)
                                            Else
                                                g3.DrawString(mo1.Substring(h, 1), Me.fnt, Brushes.Black, n11, yy - 12)

                                            End If

                                            n11 = n11 + 14
                                        End If
                                    End If
                                End If

                                If m11 = 6 Then
                                    If mo1.Substring(h, 1) = "+" Or mo1.Substring(h, 1) = "-" Then
                                        na = n11 + 5 - 14
                                    End If
                                End If
                            Next

                            If m11 = 6 Then

                                m1 = n11 + 5
                                If m1 > na And na > 0 Then
                                    g3.DrawLine(pen1b, n, yy - 11, na, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, n, yy - 11, m1, yy - 11)
                                End If
                            End If
                            For h = 0 To mo2.Length - 1
                                If mo2.Substring(h, 1) >= "a" And mo2.Substring(h, 1) <= "z" Then
                                    g3.DrawString(mo2.Substring(h, 1), Me.fntcc, Brushes.Black, xx + k1 + 5 + su1 + na1 + 15 * h, 23 + yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(mo2.Substring(h, 1), Me.fnt, Brushes.Black, xx + k1 + 5 + su1 + na1 + 15 * h, 23 + yy - 12)
                                End If
                            Next

                            m = mo1.ToString.Length * 14 + 5
                            g3.DrawLine(pen1b, xx + k1 + 5, 25 + yy - 12, xx + k1 + m + 7 + m11, 25 + yy - 12)

                            k1 = k1 + m + 7 + 5 + m11 - 5
                            i = i + mo1.ToString.Length + 1

                        End If
                    End If
                End If

            Else

                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), Me.fnt, Brushes.Black, xx + k1, yy)

                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    k1 = k1 + 14
                    i = i + 1

                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        k1 = k1 + 12
                    Else
                        k1 = k1 + 28

                    End If
                    i = i + 2
                End If

            End If


            ' With su = 10, for example, a line on img3 wraps after 20 units or once k1 passes 270
            ' px. Trailing 。 ， , or ｡ is pulled onto the current line as in gyou2.
            If i >= su * 2 Or k1 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or
                Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), Me.fnt, Brushes.Black, xx + k1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                su1 = k1
                i = 0
                yy = yy + zs
                k1 = 0
            End If
            st = st.Remove(0, 1)


        Next

        txtg.Dispose()
        txtBitmap.Dispose()

    End Sub
    ''' <summary>
    ''' Fills six slots from ComboBox1 to ComboBox6 in order. For each slot it looks the key up with
    ''' kensaku, and it repeats the lookup while the slot's first answer string equals one already
    ''' held in monkotas(1) to monkotas(5). It then spreads the result over the strided arrays and
    ''' draws the slot's picture into kotacan k.
    ''' </summary>
    Public Sub mon1()


        Dim k, i1, i2, i21 As Integer
        Dim ita(6) As Integer, min As Integer
        Dim DataSt As String
        Dim mo21(6), mo22(6) As String
        Dim kot21 As String
        Dim hant As Boolean
        Dim kennum(14) As Object

        DataSt = ""
        ' min is the slot count: it bounds the outer loop, and min - 1 is how many stored entries
        ' the repeat check reads.
        min = 6

        ' Only indexes 1 to 100 of mondai and monkotas are cleared; index 0 and mondai(101) to
        ' mondai(120) keep their previous contents.
        For i = 1 To 100
            mondai(i) = ""
            monkotas(i) = ""
        Next

        kot21 = ""

        ' k climbs with i1, so slot k is filled from the k-th combo box.
        k = 0
        For i1 = 1 To min
            k = k + 1
            ' Each attempt starts from empty strings, zeros and hant = False, so nothing from the
            ' previous attempt carries into the check below.
            Do
                For i2 = 1 To 6
                    mo21(i2) = ""
                    mo22(i2) = ""
                    ita(i2) = 0
                Next
                hant = False

                Select Case i1
                    Case 1
                        DataSt = ComboBox1.Text
                        ' kennum is replaced by kensaku's 21-element array, so its declared size
                        ' of 14 does not limit the reads of indexes 19 and 20. Indexes 1 to 6, 7
                        ' to 12 and 13 to 18 fill mo21, mo22 and ita.
                        kennum = kensaku(DataSt)
                        For i21 = 1 To 6
                            mo21(i21) = kennum(i21)
                            mo22(i21) = kennum(i21 + 6)
                            ita(i21) = kennum(i21 + 12)
                        Next
                        kot21 = kennum(19)
                        ' This sets the form's pic field to the returned picture, the same object
                        ' kensaku already stored there.
                        pic = kennum(20)

                    Case 2
                        DataSt = ComboBox2.Text
                        kennum = kensaku(DataSt)
                        For i21 = 1 To 6
                            mo21(i21) = kennum(i21)
                            mo22(i21) = kennum(i21 + 6)
                            ita(i21) = kennum(i21 + 12)
                        Next
                        kot21 = kennum(19)
                        pic = kennum(20)

                    Case 3
                        DataSt = ComboBox3.Text
                        kennum = kensaku(DataSt)
                        For i21 = 1 To 6
                            mo21(i21) = kennum(i21)
                            mo22(i21) = kennum(i21 + 6)
                            ita(i21) = kennum(i21 + 12)
                        Next
                        kot21 = kennum(19)
                        pic = kennum(20)

                    Case 4
                        DataSt = ComboBox4.Text
                        kennum = kensaku(DataSt)
                        For i21 = 1 To 6
                            mo21(i21) = kennum(i21)
                            mo22(i21) = kennum(i21 + 6)
                            ita(i21) = kennum(i21 + 12)
                        Next
                        kot21 = kennum(19)
                        pic = kennum(20)

                    Case 5
                        DataSt = ComboBox5.Text
                        kennum = kensaku(DataSt)
                        For i21 = 1 To 6
                            mo21(i21) = kennum(i21)
                            mo22(i21) = kennum(i21 + 6)
                            ita(i21) = kennum(i21 + 12)
                        Next
                        kot21 = kennum(19)
                        pic = kennum(20)

                    Case 6
                        DataSt = ComboBox6.Text
                        kennum = kensaku(DataSt)
                        For i21 = 1 To 6
                            mo21(i21) = kennum(i21)
                            mo22(i21) = kennum(i21 + 6)
                            ita(i21) = kennum(i21 + 12)
                        Next
                        kot21 = kennum(19)
                        pic = kennum(20)

                End Select

                ' hant becomes True when mo22(1) equals any of monkotas(1) to monkotas(5), and the
                ' Do loop then repeats the lookup for this slot.
                For i2 = 1 To min - 1

                    If mo22(1) = monkotas(i2) Then
                        hant = True
                    End If
                Next

            Loop While hant = True

            ' Strided storage. Example: with k = 2, the six strings go to mondai(2), mondai(12),
            ' up to mondai(52), and monkotas and moniti use the same indexes.
            mondai(k) = mo21(1)
            mondai(k + 10) = mo21(2)
            mondai(k + 20) = mo21(3)
            mondai(k + 30) = mo21(4)
            mondai(k + 40) = mo21(5)
            mondai(k + 50) = mo21(6)

            monkotas(k) = mo22(1)
            monkotas(k + 10) = mo22(2)
            monkotas(k + 20) = mo22(3)
            monkotas(k + 30) = mo22(4)
            monkotas(k + 40) = mo22(5)
            monkotas(k + 50) = mo22(6)

            moniti(k) = ita(1)
            moniti(k + 10) = ita(2)
            moniti(k + 20) = ita(3)
            moniti(k + 30) = ita(4)
            moniti(k + 40) = ita(5)
            moniti(k + 50) = ita(6)

            za(k) = kot21

            ' The picture is drawn at the origin of the slot's bitmap at its own size, through the
            ' Graphics object bound to that bitmap.
            Select Case k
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

    End Sub
    ''' <summary>
    ''' Maps a key such as "C4" to one source. The letter A to G picks Form11, Form21 and so on up
    ''' to Form71, and the digit 1 to 6 picks Monq11 to Monq16. The chosen method is called first,
    ''' and only then are that form's monst, mkota and itist (indexes 1 to 6) and pic copied, so the
    ''' copies see what the call left there.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As Object()

        Dim to1(6) As Integer
        Dim mo31(6), mo32(6) As String
        Dim kot23 As String
        Dim getNum(20) As Object

        ' The reset means a key with no matching case returns empty strings, zeros and an empty
        ' tag.
        For i = 1 To 6
            mo31(i) = ""
            mo32(i) = ""
            to1(i) = 0
        Next

        kot23 = ""

        ' UCase makes the match case-insensitive, so "c4" behaves like "C4".
        Select Case UCase(st)

            ' A keys read Form11; A1 sets the tag "3", and A2 to A6 set "2".
            Case "A1"
                Form11.Monq11()
                For i = 1 To 6
                    mo31(i) = Form11.monst(i)
                    mo32(i) = Form11.mkota(i)
                    to1(i) = Form11.itist(i)
                Next
                ' The picture goes into this form's pic field, not into a local, so it stays in
                ' Me.pic after the call as well as being returned. A key with no matching case
                ' leaves pic as it was.
                pic = Form11.pic
                kot23 = "3"
            Case "A2"
                Form11.Monq12()
                For i = 1 To 6
                    mo31(i) = Form11.monst(i)
                    to1(i) = Form11.itist(i)
                    mo32(i) = Form11.mkota(i)
                Next
                pic = Form11.pic
                kot23 = "2"

            Case "A3"
                Form11.Monq13()
                For i = 1 To 6
                    mo31(i) = Form11.monst(i)
                    to1(i) = Form11.itist(i)
                    mo32(i) = Form11.mkota(i)
                Next
                pic = Form11.pic
                kot23 = "2"

            Case "A4"
                Form11.Monq14()
                For i = 1 To 6
                    mo31(i) = Form11.monst(i)
                    mo32(i) = Form11.mkota(i)
                    to1(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot23 = "2"

            Case "A5"
                Form11.Monq15()
                For i = 1 To 6
                    mo31(i) = Form11.monst(i)
                    mo32(i) = Form11.mkota(i)
                    to1(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot23 = "2"

            Case "A6"
                Form11.Monq16()
                For i = 1 To 6
                    mo31(i) = Form11.monst(i)
                    mo32(i) = Form11.mkota(i)
                    to1(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot23 = "2"

            ' B keys read Form21. From B through G the tag follows one pattern: digits 2, 3 and 6
            ' give "1", and digits 1, 4 and 5 give "2".
            Case "B1"
                Form21.Monq11()
                For i = 1 To 6
                    mo31(i) = Form21.monst(i)
                    mo32(i) = Form21.mkota(i)
                    to1(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot23 = "2"

            Case "B2"
                Form21.Monq12()
                For i = 1 To 6
                    mo31(i) = Form21.monst(i)
                    to1(i) = Form21.itist(i)
                    mo32(i) = Form21.mkota(i)
                Next
                pic = Form21.pic
                kot23 = "1"

            Case "B3"
                Form21.Monq13()
                For i = 1 To 6
                    mo31(i) = Form21.monst(i)
                    to1(i) = Form21.itist(i)
                    mo32(i) = Form21.mkota(i)
                Next
                pic = Form21.pic
                kot23 = "1"

            Case "B4"
                Form21.Monq14()
                For i = 1 To 6
                    mo31(i) = Form21.monst(i)
                    mo32(i) = Form21.mkota(i)
                    to1(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot23 = "2"

            Case "B5"
                Form21.Monq15()
                For i = 1 To 6
                    mo31(i) = Form21.monst(i)
                    mo32(i) = Form21.mkota(i)
                    to1(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot23 = "2"

            Case "B6"
                Form21.Monq16()
                For i = 1 To 6
                    mo31(i) = Form21.monst(i)
                    mo32(i) = Form21.mkota(i)
                    to1(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot23 = "1"

            ' C keys read Form31, with the same tag pattern as B.
            Case "C1"
                Form31.Monq11()
                For i = 1 To 6
                    mo31(i) = Form31.monst(i)
                    mo32(i) = Form31.mkota(i)
                    to1(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot23 = "2"

            Case "C2"
                Form31.Monq12()
                For i = 1 To 6
                    mo31(i) = Form31.monst(i)
                    to1(i) = Form31.itist(i)
                    mo32(i) = Form31.mkota(i)
                Next
                pic = Form31.pic
                kot23 = "1"

            Case "C3"
                Form31.Monq13()
                For i = 1 To 6
                    mo31(i) = Form31.monst(i)
                    to1(i) = Form31.itist(i)
                    mo32(i) = Form31.mkota(i)
                Next
                pic = Form31.pic
                kot23 = "1"

            Case "C4"
                Form31.Monq14()
                For i = 1 To 6
                    mo31(i) = Form31.monst(i)
                    mo32(i) = Form31.mkota(i)
                    to1(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot23 = "2"

            Case "C5"
                Form31.Monq15()
                For i = 1 To 6
                    mo31(i) = Form31.monst(i)
                    mo32(i) = Form31.mkota(i)
                    to1(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot23 = "2"

            Case "C6"
                Form31.Monq16()
                For i = 1 To 6
                    mo31(i) = Form31.monst(i)
                    mo32(i) = Form31.mkota(i)
                    to1(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot23 = "1"

            ' D keys read Form41, with the same tag pattern.
            Case "D1"
                Form41.Monq11()
                For i = 1 To 6
                    mo31(i) = Form41.monst(i)
                    mo32(i) = Form41.mkota(i)
                    to1(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kot23 = "2"

            Case "D2"
                Form41.Monq12()
                For i = 1 To 6
                    mo31(i) = Form41.monst(i)
                    to1(i) = Form41.itist(i)
                    mo32(i) = Form41.mkota(i)
                Next
                pic = Form41.pic
                kot23 = "1"

            Case "D3"
                Form41.Monq13()
                For i = 1 To 6
                    mo31(i) = Form41.monst(i)
                    to1(i) = Form41.itist(i)
                    mo32(i) = Form41.mkota(i)
                Next
                pic = Form41.pic
                kot23 = "1"

            Case "D4"
                Form41.Monq14()
                For i = 1 To 6
                    mo31(i) = Form41.monst(i)
                    mo32(i) = Form41.mkota(i)
                    to1(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kot23 = "2"

            Case "D5"
                Form41.Monq15()
                For i = 1 To 6
                    mo31(i) = Form41.monst(i)
                    mo32(i) = Form41.mkota(i)
                    to1(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kot23 = "2"

            Case "D6"
                Form41.Monq16()
                For i = 1 To 6
                    mo31(i) = Form41.monst(i)
                    mo32(i) = Form41.mkota(i)
                    to1(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kot23 = "1"

            ' E keys read Form51, with the same tag pattern.
            Case "E1"
                Form51.Monq11()
                For i = 1 To 6
                    mo31(i) = Form51.monst(i)
                    mo32(i) = Form51.mkota(i)
                    to1(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                kot23 = "2"

            Case "E2"
                Form51.Monq12()
                For i = 1 To 6
                    mo31(i) = Form51.monst(i)
                    to1(i) = Form51.itist(i)
                    mo32(i) = Form51.mkota(i)
                Next
                pic = Form51.pic
                kot23 = "1"

            Case "E3"
                Form51.Monq13()
                For i = 1 To 6
                    mo31(i) = Form51.monst(i)
                    to1(i) = Form51.itist(i)
                    mo32(i) = Form51.mkota(i)
                Next
                pic = Form51.pic
                kot23 = "1"

            Case "E4"
                Form51.Monq14()
                For i = 1 To 6
                    mo31(i) = Form51.monst(i)
                    mo32(i) = Form51.mkota(i)
                    to1(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                kot23 = "2"

            Case "E5"
                Form51.Monq15()
                For i = 1 To 6
                    mo31(i) = Form51.monst(i)
                    mo32(i) = Form51.mkota(i)
                    to1(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                kot23 = "2"

            Case "E6"
                Form51.Monq16()
                For i = 1 To 6
                    mo31(i) = Form51.monst(i)
                    mo32(i) = Form51.mkota(i)
                    to1(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                kot23 = "1"


            ' F keys read Form61, with the same tag pattern.
            Case "F1"
                Form61.Monq11()
                For i = 1 To 6
                    mo31(i) = Form61.monst(i)
                    mo32(i) = Form61.mkota(i)
                    to1(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                kot23 = "2"

            Case "F2"
                Form61.Monq12()
                For i = 1 To 6
                    mo31(i) = Form61.monst(i)
                    to1(i) = Form61.itist(i)
                    mo32(i) = Form61.mkota(i)
                Next
                pic = Form61.pic
                kot23 = "1"

            Case "F3"
                Form61.Monq13()
                For i = 1 To 6
                    mo31(i) = Form61.monst(i)
                    to1(i) = Form61.itist(i)
                    mo32(i) = Form61.mkota(i)
                Next
                pic = Form61.pic
                kot23 = "1"

            Case "F4"
                Form61.Monq14()
                For i = 1 To 6
                    mo31(i) = Form61.monst(i)
                    mo32(i) = Form61.mkota(i)
                    to1(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                kot23 = "2"

            Case "F5"
                Form61.Monq15()
                For i = 1 To 6
                    mo31(i) = Form61.monst(i)
                    mo32(i) = Form61.mkota(i)
                    to1(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                kot23 = "2"

            Case "F6"
                Form61.Monq16()
                For i = 1 To 6
                    mo31(i) = Form61.monst(i)
                    mo32(i) = Form61.mkota(i)
                    to1(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                kot23 = "1"

            ' G keys read Form71, with the same tag pattern.
            Case "G1"
                Form71.Monq11()
                For i = 1 To 6
                    mo31(i) = Form71.monst(i)
                    mo32(i) = Form71.mkota(i)
                    to1(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                kot23 = "2"

            Case "G2"
                Form71.Monq12()
                For i = 1 To 6
                    mo31(i) = Form71.monst(i)
                    to1(i) = Form71.itist(i)
                    mo32(i) = Form71.mkota(i)
                Next
                pic = Form71.pic
                kot23 = "1"

            Case "G3"
                Form71.Monq13()
                For i = 1 To 6
                    mo31(i) = Form71.monst(i)
                    to1(i) = Form71.itist(i)
                    mo32(i) = Form71.mkota(i)
                Next
                pic = Form71.pic
                kot23 = "1"

            Case "G4"
                Form71.Monq14()
                For i = 1 To 6
                    mo31(i) = Form71.monst(i)
                    mo32(i) = Form71.mkota(i)
                    to1(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                kot23 = "2"

            Case "G5"
                Form71.Monq15()
                For i = 1 To 6
                    mo31(i) = Form71.monst(i)
                    mo32(i) = Form71.mkota(i)
                    to1(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                kot23 = "2"

            Case "G6"
                Form71.Monq16()
                For i = 1 To 6
                    mo31(i) = Form71.monst(i)
                    mo32(i) = Form71.mkota(i)
                    to1(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                kot23 = "1"

        End Select

        ' Array layout that mon1 reads back: 1 to 6 from monst, 7 to 12 from mkota, 13 to 18 the
        ' itist integers, 19 the tag and 20 the picture. Index 0 stays Nothing.
        getNum(1) = mo31(1)
        getNum(2) = mo31(2)
        getNum(3) = mo31(3)
        getNum(4) = mo31(4)
        getNum(5) = mo31(5)
        getNum(6) = mo31(6)

        getNum(7) = mo32(1)
        getNum(8) = mo32(2)
        getNum(9) = mo32(3)
        getNum(10) = mo32(4)
        getNum(11) = mo32(5)
        getNum(12) = mo32(6)

        getNum(13) = to1(1)
        getNum(14) = to1(2)
        getNum(15) = to1(3)
        getNum(16) = to1(4)
        getNum(17) = to1(5)
        getNum(18) = to1(6)

        getNum(19) = kot23
        getNum(20) = pic

        Return getNum

    End Function

    ''' <summary>
    ''' Checks the boxes in order and stops at the first one whose text is not exactly one of its
    ''' list items, naming that box in the message. Only when all six pass does mon1 run.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If Me.ComboBox1.FindStringExact(Me.ComboBox1.Text) = -1 Then
            MessageBox.Show("(1)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        Else
            If Me.ComboBox2.FindStringExact(Me.ComboBox2.Text) = -1 Then
                MessageBox.Show("(2)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Else
                If Me.ComboBox3.FindStringExact(Me.ComboBox3.Text) = -1 Then
                    MessageBox.Show("(3)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
                Else
                    If Me.ComboBox4.FindStringExact(Me.ComboBox4.Text) = -1 Then
                        MessageBox.Show("(4)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
                    Else
                        If Me.ComboBox5.FindStringExact(Me.ComboBox5.Text) = -1 Then
                            MessageBox.Show("(5)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
                        Else
                            If Me.ComboBox6.FindStringExact(Me.ComboBox6.Text) = -1 Then
                                MessageBox.Show("(6)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
                            Else

                                ' Form76 and Form77 are closed and then shown only after mon1 has
                                ' filled the public arrays and bitmaps. Closing first makes each
                                ' default instance come back as a new form rather than just being
                                ' re-shown.
                                mon1()
                                Form76.Close()
                                Form76.Show()
                                Form77.Close()
                                Form77.Show()

                            End If
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Closing this form also closes Form76 and Form77.
    ''' </summary>
    Private Sub Form75_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        Form76.Close()
        Form77.Close()

    End Sub

    ''' <summary>
    ''' Copies ComboBox31's text into all six slot boxes, so one choice can fill every slot before
    ''' Button1 is pressed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
        ComboBox6.Text = ComboBox31.Text

    End Sub

    ''' <summary>
    ''' Saves the six box texts to the file named in ComboBox37, inside the data3IA77 folder,
    ''' creating the folder first if it does not exist.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim sCurrentDirectory As String
        Dim sFullName As String
        Dim sw As System.IO.StreamWriter = Nothing
        Dim DataSt As String

        ' The folder path is resolved against the process's current directory, not the
        ' executable's folder.
        sCurrentDirectory =
               System.IO.Path.GetFullPath(".\" + "data3IA77" + "\")

        If System.IO.Directory.Exists(sCurrentDirectory) = False Then

            MessageBox.Show("フォルダー[" + sCurrentDirectory +
                    "]は存在しませんので，作成します。")

            System.IO.Directory.CreateDirectory(sCurrentDirectory)
        End If

        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
        Else

            Try
                sFullName = sCurrentDirectory & ComboBox37.Text
                ' False means an existing file of the same name is overwritten, written in
                ' Shift_JIS.
                sw = New System.IO.StreamWriter(sFullName, False,
                                            System.Text.Encoding.GetEncoding("shift_jis"))
                ' The file holds one line with no line end, each value followed by a comma, for
                ' example "G1,A2,B3,C4,D5,E6,". Button9 reads fields 0 to 5 and ignores the empty
                ' seventh.
                DataSt = ComboBox1.Text
                sw.Write(DataSt & ",")
                DataSt = ComboBox2.Text
                sw.Write(DataSt & ",")
                DataSt = ComboBox3.Text
                sw.Write(DataSt & ",")
                DataSt = ComboBox4.Text
                sw.Write(DataSt & ",")
                DataSt = ComboBox5.Text
                sw.Write(DataSt & ",")
                DataSt = ComboBox6.Text
                sw.Write(DataSt & ",")

            Catch ex As System.Exception

                MessageBox.Show(ex.Message(),
                    "保存できませんでした。")

            Finally
                'Close()がエラーを発生させる場合があるので注意
                'オブジェクトを破棄する
                If sw IsNot Nothing Then
                    ' The writer is closed in Finally, so a failed write still releases the file.
                    ' The check for Nothing covers a constructor that threw before sw was set.
                    sw.Close()
                    sw.Dispose()
                End If

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Loads six keys from the file named in ComboBox38 in data3IA77 back into the slot boxes. Any
    ''' failure, including a missing folder or file, ends in the caught message box.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim sCurrentDirectory As String
        Dim sFullName As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim DataSt As String

        sCurrentDirectory =
               System.IO.Path.GetFullPath(".\" + "data3IA77" + "\")

        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else

            sFullName = sCurrentDirectory + ComboBox38.Text

            Try

                sr = New System.IO.StreamReader(sFullName,
                    System.Text.Encoding.GetEncoding("shift_jis"))

                Dim stArray As String()
                ' An empty file makes ReadLine return Nothing, so Split throws. A line with fewer
                ' than six fields throws at the first missing index, after the earlier boxes have
                ' already been set; both cases are caught below.
                stArray = sr.ReadLine().Split(",")
                ' Values are placed in the boxes without checking them against the lists; Button1
                ' does that check later.
                ComboBox1.Text = stArray(0)
                ComboBox2.Text = stArray(1)
                ComboBox3.Text = stArray(2)
                ComboBox4.Text = stArray(3)
                ComboBox5.Text = stArray(4)
                ComboBox6.Text = stArray(5)

            Catch ex As System.Exception

                MessageBox.Show(ex.Message(),
                "呼込できませんでした。")

            Finally

                'Close()がエラーを発生させる場合があるので注意
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Each mouse move over the box creates the folder if it is missing and rebuilds both file
    ''' lists from disk, so ComboBox37 and ComboBox38 always show the same names.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sCurrentDirectory As String
        Dim sFullName As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim DataSt As String

        'ドライブ、ディレクトリを指定する
        sCurrentDirectory =
               System.IO.Path.GetFullPath(".\" + "data3IA77" + "\")

        If System.IO.Directory.Exists(sCurrentDirectory) = False Then

            MessageBox.Show("フォルダー[" + sCurrentDirectory +
                    "]は存在しませんので，作成します。")

            System.IO.Directory.CreateDirectory(sCurrentDirectory)

        End If

        ' Both lists are cleared first, so repeated refreshes do not add duplicates.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        ' GetFiles returns files only, not subfolders, and GetFileName strips the folder, so the
        ' items are bare names that Button8 and Button9 join back onto the folder path.
        For Each sFileName As String In
           System.IO.Directory.GetFiles(sCurrentDirectory)

            'ファイルだけを列挙する
            ComboBox37.Items.Add(System.IO.Path.GetFileName(sFileName))

        Next

        For Each sFileName As String In
            System.IO.Directory.GetFiles(sCurrentDirectory)

            'ファイルだけを列挙する
            ComboBox38.Items.Add(System.IO.Path.GetFileName(sFileName))

        Next

    End Sub

    ''' <summary>
    ''' Does the same refresh as ComboBox37's handler, so moving over either box updates both lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sCurrentDirectory As String
        Dim sFullName As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim DataSt As String

        'ドライブ、ディレクトリを指定する
        sCurrentDirectory =
               System.IO.Path.GetFullPath(".\" + "data3IA77" + "\")

        If System.IO.Directory.Exists(sCurrentDirectory) = False Then

            MessageBox.Show("フォルダー[" + sCurrentDirectory +
                    "]は存在しませんので，作成します。")

            System.IO.Directory.CreateDirectory(sCurrentDirectory)

        End If

        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        For Each sFileName As String In
           System.IO.Directory.GetFiles(sCurrentDirectory)

            'ファイルだけを列挙する
            ComboBox37.Items.Add(System.IO.Path.GetFileName(sFileName))

        Next

        For Each sFileName As String In
            System.IO.Directory.GetFiles(sCurrentDirectory)

            'ファイルだけを列挙する
            ComboBox38.Items.Add(System.IO.Path.GetFileName(sFileName))

        Next

    End Sub

    ''' <summary>
    ''' Fills the six slot boxes and ComboBox31 with the same keys. Clearing first keeps a reload
    ''' from duplicating items.
    ''' </summary>
    Private Sub Form75_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()

        Dim setm As String()
        ' 42 keys, G1 to G6 down to A1 to A6, which are the same keys kensaku has cases for.
        ' Button1's exact-match check only accepts these.
        setm = {"G1", "G2", "G3", "G4", "G5", "G6", "F1", "F2", "F3", "F4", "F5", "F6", "E1", "E2", "E3", "E4", "E5", "E6",
            "D1", "D2", "D3", "D4", "D5", "D6", "C1", "C2", "C3", "C4", "C5", "C6", "B1", "B2", "B3", "B4", "B5", "B6",
            "A1", "A2", "A3", "A4", "A5", "A6"}

        Me.ComboBox1.Items.AddRange(setm)
        Me.ComboBox2.Items.AddRange(setm)
        Me.ComboBox3.Items.AddRange(setm)
        Me.ComboBox4.Items.AddRange(setm)
        Me.ComboBox5.Items.AddRange(setm)
        Me.ComboBox6.Items.AddRange(setm)

        ' ComboBox31 gets the same list because Button2 copies its text into all six slot boxes.
        Me.ComboBox31.Items.AddRange(setm)

    End Sub
End Class
