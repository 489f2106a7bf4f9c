''' <summary>
''' Lets the user pick six set codes (A1 to C6) in ComboBox1 to ComboBox6 and turns them into shared
''' data. Button1 checks every choice against the list, then mon1 calls kensaku once per box.
''' kensaku runs the matching Monq method on Form11, Form21 or Form31 and packs that form's monst,
''' mkota and itist values, a one-character code and a picture into one Object array. mon1 spreads
''' these into the public mondai, monkotas, moniti and za arrays with a stride of 10 and paints each
''' picture onto kotacan1 to kotacan6, after which Form36 and Form37 are reopened. The six codes can
''' be saved to and loaded from comma-separated Shift_JIS files in a data3IA33 folder, while gyou2
''' and gyou23 lay out text containing inline math markup onto img and img3 with line wrapping.
''' </summary>
Public Class Form35

    ''' <summary>
    ''' canvas and the six kotacan bitmaps are public. Each Graphics field here is created once,
    ''' when the form object is built, and keeps drawing into its paired bitmap for the form's
    ''' lifetime.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1 to kotacan6 receive the pictures of sets 1 to 6 in mon1, through gc1 to gc6. gc3
    ''' paints kotacan3, while the similarly named g3 paints img3.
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
    ''' img is the 1300 by 600 surface that gyou2 draws on through g.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the 300 by 600 surface that gyou23 draws on through g3. Anything placed past x = 300
    ''' is clipped.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' kensaku and mon1 both reassign pic to the looked-up set's picture. After mon1 it therefore
    ''' refers to the last set's bitmap rather than the one created here.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23)   'cm
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)   '小文字
    Dim fnt As New Font("ＭＳ 明朝", 20)   '文字サイズ指定
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)  '全角変数文字用
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)  '全角変数文字用
    Dim fntg As New Font("ＭＳ 明朝", 16)       '文字サイズ指定
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    Dim pen1b As New Pen(Color.Black, 1) '黒色の１ピクセルペン
    Dim pen2b As New Pen(Color.Black, 2) '黒色の２ピクセルペン
    Dim pen3b As New Pen(Color.Black, 3) '黒色の３ピクセルペン
    Dim pen4b As New Pen(Color.Black, 4) '黒色の４ピクセルペン
    Dim hpen As New Pen(Color.Black, 1) '表の黒色の１ピクセルペン
    Dim npen As New Pen(Color.Black, 1) '表の黒色の１ピクセルペン
    Dim pen1r As New Pen(Color.Red, 1) '赤色の１ピクセルペン

    Dim rnd As New Random()

    ''' <summary>
    ''' mon1 fills these arrays with six values per set at a stride of 10. The k-th value of set n
    ''' sits at index n + 10 * (k - 1), so sets 1 to 6 occupy indexes 1 to 56.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monnum As Integer '問題番号
    Public dai As String '問題文
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public dai3 As String
    Public zan1 As String
    Public zan2 As String
    ''' <summary>
    ''' za(n) holds the code string that kensaku returned in slot 19 for set n.
    ''' </summary>
    Public za(100) As String
    Public kota1 As String
    Public kota2 As String
    Public kota11 As String
    Public kota22 As String
    Public kota33 As String

    ''' <summary>
    ''' Counts the bytes a string needs in Shift_JIS: 1 for ASCII or half-width katakana and 2 for
    ''' full-width characters, so LenB of Aあ is 3. gyou2 and gyou23 compare this count with the
    ''' character count to tell narrow glyphs from wide ones.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    'Rightの代用となる関数(MID$は遅い)
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Returns the last iLength characters; for example, abcde with 2 gives de. A length larger
        ' than the string returns the string whole. A negative length passes this test, and then
        ' Substring throws.
        If (iLength <= stTarget.Length) Then
            '指定された長さだけ取り出し
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters; for example, abcde with 2 gives ab.
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' A length larger than the string returns it unchanged. A negative length passes the test,
        ' and then Substring throws.
        If (iLength <= stTarget.Length) Then
            '指定された長さだけ取り出し
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function

    ''' <summary>
    ''' Draws st onto img through g, starting at (xx, yy), one character per pass, turning markup
    ''' into math layout and wrapping lines. The cursor state (now, nowl, yy) is local, so each call
    ''' starts a fresh block, and su sets the line limit. Lowercase letters are drawn italic. ~, ^,
    ''' Ò and Ó become small digits, Í, Ì, Ú and Ù become tall brackets, and Æ becomes a plus-minus
    ''' sign. The paired groups are &amp;..&amp; for a root, @..@ for a block, ¢..¢ for a block with
    ''' an arc, and #a/b# for a fraction.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' now is the x offset in pixels from xx along the current line. nowl is a width count in
        ' half-width units (1 per single-byte character, 2 per double-byte one), and together with
        ' su it decides wrapping.
        Dim now As Integer
        Dim nowl As Integer
        Dim nextg As Integer
        Dim nko As Integer
        Dim pos As Integer
        Dim xxx As Integer
        Dim xxy As Integer
        Dim xxx2, xxx3 As Integer
        Dim xx1, xx2, xx3 As Integer
        '
        Dim tmp1 As String
        Dim tmp2 As String
        '
        Dim bmp As New Bitmap(50, 100)
        ' A small scratch surface used only to render brackets before they are stretched onto g.
        Dim grf As Graphics = Graphics.FromImage(bmp)
        '
        nextg = 40
        ' Moves the first line down 12 pixels. Fraction numerators, drawn at yy - 12, and raised
        ' digits then land at the caller's y rather than above it.
        yy = 12 + yy
        now = 0
        nowl = 0
        ' The For bound is evaluated once, from the length on entry. Each pass removes the leading
        ' character at the bottom, and the group handlers append spaces so the string stays long
        ' enough for the remaining passes. Surplus passes draw those trailing spaces.
        For i As Integer = 1 To st.Length
            ' Lowercase ASCII letters use the italic font fntcc, placed 4 pixels lower than plain
            ' text (yy - 6 + 2). The chain below is tested in order, so a marker character is
            ' handled only when it is not a lowercase letter.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, CSng(xx + now), CSng(yy - 6 + 2))
                ' m and w advance 22 pixels instead of 15, but nowl still grows by 1, so they
                ' count as a single unit toward wrapping.
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    now = now + 22
                Else
                    now = now + 15
                End If
                nowl = nowl + 1
            Else

                ' A ~ prints a small 3 in fntt at the line's top y, 3 pixels right of the cursor,
                ' taking 12 pixels and one unit.
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                    now = now + 12
                    nowl = nowl + 1
                Else

                    '---括弧、数学記号----

                    If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                        ' The scratch bitmap is wiped white and the bracket glyph is drawn into it
                        ' shifted 7 pixels left, and only then is it copied onto g.
                        grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        grf.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' A 50 by 200 destination stretches the 100-pixel-tall scratch image to
                        ' twice its height, which gives a taller bracket. The copied block is
                        ' opaque white, so it covers whatever already lies under that 50 by 200
                        ' area; glyphs drawn later sit on top of it.
                        g.DrawImage(bmp, xx + now + 5, yy - 12, 50, 200)
                        now = now + 11
                        nowl = nowl + 1
                    Else
                        ' A closing bracket uses a 4-pixel shift in the scratch image and a
                        ' 3-pixel placement offset. It advances 14 - 5 + 3 = 12 pixels instead of
                        ' 11.
                        If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                            grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            grf.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g.DrawImage(bmp, xx + now + 3, yy - 12, 50, 200)
                            now = now + 14 - 5 + 3
                            nowl = nowl + 1
                        Else

                            ' Curly braces follow the same scheme as round brackets, with the same
                            ' offsets and advances.
                            If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                grf.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g.DrawImage(bmp, xx + now + 5, yy - 12, 50, 200)
                                now = now + 11
                                nowl = nowl + 1
                            Else
                                If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                    grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    grf.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g.DrawImage(bmp, xx + now + 3, yy - 12, 50, 200)
                                    now = now + 14 - 5 + 3
                                    nowl = nowl + 1
                                Else

                                    ' & opens a root group written as &content&. The content
                                    ' between the two markers is drawn after a √ sign, with a line
                                    ' over it, as one unit. A missing closing & leaves pos at -1,
                                    ' and Left then raises an exception.
                                    If Microsoft.VisualBasic.Left(st, 1) = "&" Then '√ルート上に線がある場合    
                                        ' Drops the opening marker and pads three spaces. IndexOf
                                        ' then finds the closing marker, so pos equals the content
                                        ' length.
                                        st = st.Remove(0, 1) + "   "
                                        pos = st.IndexOf("&")
                                        tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                        tmp2 = ""
                                        ' Builds content length + 2 spaces of padding. This makes
                                        ' up for the characters consumed in this single pass, so
                                        ' later passes of the fixed-count loop still have
                                        ' characters to remove.
                                        For k As Integer = 1 To (tmp1.Length + 2)
                                            tmp2 = tmp2 + " "
                                        Next
                                        ' Leaves the closing & at the front, and the Remove at the
                                        ' bottom of the loop discards it. Example: &12&x becomes
                                        ' 12&x plus padding; tmp1 is 12, and st restarts at &x.
                                        st = st.Remove(0, pos) + tmp2
                                        '
                                        g.DrawString("√", fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                        ' The content starts 19 pixels past the √ so that it
                                        ' clears the sign.
                                        g.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now + 3 + 19), CSng(yy))
                                        ' The advance is 16 pixels per content character plus 24
                                        ' for the sign. For tmp1 = 12 that is 56 pixels, and nowl
                                        ' rises by 3.
                                        now = now + (tmp1.Length * 16) + 24
                                        nowl = nowl + tmp1.Length + 1
                                        ' The overline covers the last tmp1.Length * 16 pixels,
                                        ' ending at the new cursor, at y = yy + 1. With tmp1 = 12
                                        ' it runs from now - 32 to now.
                                        g.DrawLine(pen1b, xx + now - (tmp1.Length * 16), yy + 1, xx + now, yy + 1) 'line
                                        '
                                        '
                                    Else '√

                                        ' @content@ draws the content as one block, 3 pixels right
                                        ' of the cursor, with no decoration. The string handling
                                        ' matches the & case.
                                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then

                                            st = st.Remove(0, 1) + "   "
                                            pos = st.IndexOf("@")
                                            '
                                            tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                            tmp2 = ""
                                            For k As Integer = 1 To (tmp1.Length + 2)
                                                tmp2 = tmp2 + " "
                                            Next
                                            st = st.Remove(0, pos) + tmp2
                                            '

                                            g.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                            ' A block of n characters takes 16n pixels and n
                                            ' units, whatever the real glyph widths are.
                                            now = now + (tmp1.Length * 16)
                                            nowl = nowl + tmp1.Length
                                        Else '指数@


                                            ' ¢content¢ is handled like @, but it also draws a
                                            ' small arc above the content.
                                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then

                                                st = st.Remove(0, 1) + "   "
                                                pos = st.IndexOf("¢")
                                                '
                                                tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                                tmp2 = ""
                                                For k As Integer = 1 To (tmp1.Length + 2)
                                                    tmp2 = tmp2 + " "
                                                Next
                                                st = st.Remove(0, pos) + tmp2
                                                '

                                                g.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                                now = now + (tmp1.Length * 16)
                                                nowl = nowl + tmp1.Length
                                                ' The arc's 24 by 10 box starts 8 pixels left of the
                                                ' content's horizontal centre, which is now minus 8
                                                ' per character. A start angle of 185 with a sweep
                                                ' of 170 traces the upper half of the ellipse.
                                                ' Example: two characters ending at now = 100 put
                                                ' the centre at 84 and the box at xx + 76.
                                                g.DrawArc(pen1b, xx + (now - (tmp1.Length * 8)) - 8, yy - 2, 24, 10, 185, 170)

                                            Else '指数¢

                                                ' Æ builds a plus-minus sign by stacking + (2 pixels
                                                ' up) over - (8 pixels down). It advances 17 pixels
                                                ' and one unit.
                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then '±
                                                    g.DrawString("+", fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy - 2))
                                                    g.DrawString("-", fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy + 8))
                                                    now = now + 17
                                                    nowl = nowl + 1
                                                Else '±

                                                    ' ^ prints a small 2 at the line's top y, placed the
                                                    ' same way as the 3 that ~ prints.
                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then

                                                        g.DrawString("2", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                                        now = now + 12
                                                        nowl = nowl + 1

                                                    Else

                                                        ' Ò and Ó print a small 2 or 3 placed 12 pixels
                                                        ' higher than the digits that ^ and ~ produce.
                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then '上付の2

                                                            g.DrawString("2", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy - 12))
                                                            now = now + 12
                                                            nowl = nowl + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then '上付の3
                                                                g.DrawString("3", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy - 12))
                                                                now = now + 12
                                                                nowl = nowl + 1
                                                            Else

                                                                ' #numerator/denominator# is a fraction: the slash
                                                                ' splits the two parts and the second # ends it. A
                                                                ' missing slash or a missing closing # makes pos -1,
                                                                ' and Left then raises an exception.
                                                                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                                                                    ' After the # is dropped, the index of / equals the
                                                                    ' numerator length.
                                                                    st = st.Remove(0, 1) + "  "
                                                                    pos = st.IndexOf("/")
                                                                    tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                                                    ' Removes the numerator and the slash, then pads the
                                                                    ' string so the fixed loop count still has
                                                                    ' characters to consume.
                                                                    st = st.Remove(0, pos + 1) + "                   　" + "  "
                                                                    pos = st.IndexOf("#")
                                                                    tmp2 = Microsoft.VisualBasic.Left(st, pos)
                                                                    ' Keeps the closing # at the front for the Remove at
                                                                    ' the bottom of the loop. Example: #1/2#a leaves
                                                                    ' tmp1 = 1, tmp2 = 2, and st starting with #a.
                                                                    st = st.Remove(0, pos) + "                    　" + " "

                                                                    ' A 2-pixel gap precedes every fraction form,
                                                                    ' including the two single-line cases below.
                                                                    now = now + 2
                                                                    '単項式
                                                                    If tmp1 = "0" Then
                                                                        ' A numerator of exactly 0 is drawn as a plain 0
                                                                        ' whatever the denominator is, taking 15 pixels and
                                                                        ' one unit.
                                                                        g.DrawString("0", fnt, Brushes.Black, CSng(xx + now), CSng(yy))
                                                                        now = now + 15
                                                                        nowl = nowl + 1
                                                                    Else
                                                                        ' A denominator of exactly 1 collapses the fraction
                                                                        ' to its numerator on the text line, at 15 pixels
                                                                        ' per character.
                                                                        If tmp2 = "1" Then
                                                                            g.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now), CSng(yy))
                                                                            now = now + (tmp1.Length * 15)
                                                                            nowl = nowl + tmp1.ToString.Length
                                                                        Else

                                                                            '分数
                                                                            If tmp1.ToString.Length < tmp2.ToString.Length Then '分子の文字数が分母の文字数より少ない場合、分子を右寄せ
                                                                                ' The numerator is shorter than the denominator
                                                                                ' here. xx1 shifts the numerator right by 7 pixels
                                                                                ' (half of a 14-pixel step) per missing character,
                                                                                ' which centres it over the denominator. Example:
                                                                                ' #3/12# gives xx1 = 7.
                                                                                xx1 = (tmp2.ToString.Length - tmp1.ToString.Length) * 7
                                                                                ' xxx is the numerator cursor. xxx2 (overline
                                                                                ' start), xxx3 (root flag and extra width), xx2, xx3
                                                                                ' (denominator nudge) and xxy (overline end at a
                                                                                ' sign) are reset for every fraction.
                                                                                xxx = xx + now + 5
                                                                                xxx2 = 0
                                                                                xxx3 = 0
                                                                                xx2 = 0
                                                                                xx3 = 0
                                                                                xxy = 0
                                                                                For j As Integer = 0 To (tmp1.Length - 1)
                                                                                    ' A √ in the numerator is drawn, and the overline
                                                                                    ' starts 20 pixels later, at xxx2. xxx3 = 6 records
                                                                                    ' that a root was seen, and xx3 = 2 feeds the
                                                                                    ' denominator shift in the other branch.
                                                                                    If tmp1.Substring(j, 1) = "√" Then '分子が√を含む場合
                                                                                        g.DrawString("√", fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 12))
                                                                                        xxx2 = xxx + 15 + 5
                                                                                        xxx = xxx + 15 + 2
                                                                                        xxx3 = 6
                                                                                        xx3 = 2
                                                                                    Else
                                                                                        ' Inside a numerator the plus-minus pair sits 12
                                                                                        ' pixels higher than on the text line (yy - 14 and
                                                                                        ' yy - 4) and takes 14 pixels.
                                                                                        If tmp1.Substring(j, 1) = "Æ" Then '±
                                                                                            g.DrawString("+", fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 14))
                                                                                            g.DrawString("-", fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 4))
                                                                                            xxx = xxx + 14
                                                                                        Else '±

                                                                                            ' ^ inside a numerator draws a small raised 2, 4
                                                                                            ' pixels right of the cursor, and advances only 10
                                                                                            ' pixels.
                                                                                            If tmp1.Substring(j, 1) = "^" Then '上付きべき乗
                                                                                                g.DrawString("2", fntt, Brushes.Black, CSng(xxx + xx1 + 4), CSng(yy - 12))
                                                                                                xxx = xxx + 10
                                                                                            Else

                                                                                                ' Other numerator characters advance 14 pixels.
                                                                                                ' Lowercase letters use fntcc with the same drop as
                                                                                                ' on the text line.
                                                                                                If tmp1.Substring(j, 1) >= "a" And tmp1.Substring(j, 1) <= "z" Then  '半角英文字
                                                                                                    g.DrawString(tmp1.Substring(j, 1), fntcc, Brushes.Black, CSng(xxx + xx1), CSng(yy - 12 - 5 + 2))
                                                                                                Else
                                                                                                    g.DrawString(tmp1.Substring(j, 1), fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 12))
                                                                                                End If
                                                                                                xxx = xxx + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    ' Once a root has been seen, each later + or - moves
                                                                                    ' the overline's end to that sign's left edge. The
                                                                                    ' cursor has already advanced 14, hence + 5 - 14,
                                                                                    ' and the last such sign wins. Signs before the √ do
                                                                                    ' not count, because xxx3 is still 0 at that point.
                                                                                    If xxx3 = 6 Then
                                                                                        If tmp1.Substring(j, 1) = "+" Or tmp1.Substring(j, 1) = "-" Then
                                                                                            xxy = xxx + 5 - 14
                                                                                        End If
                                                                                    End If

                                                                                Next
                                                                                ' With a root present, the overline is drawn 1 pixel
                                                                                ' below the numerator's y, with both ends shifted by
                                                                                ' xx1 like the glyphs. It ends at the last sign
                                                                                ' after the root when one exists left of the
                                                                                ' numerator's end; otherwise it ends 5 pixels past
                                                                                ' the last character.
                                                                                If xxx3 = 6 Then
                                                                                    xx2 = xxx + xx1 + 5
                                                                                    If xx2 > xxy + xx1 And xxy > 0 Then
                                                                                        g.DrawLine(pen1b, xxx2 + xx1, yy - 11, xxy + xx1, yy - 11) 'line
                                                                                    Else
                                                                                        g.DrawLine(pen1b, xxx2 + xx1, yy - 11, xx2, yy - 11) 'line
                                                                                    End If
                                                                                End If
                                                                                ' Denominator characters are placed 15 pixels apart
                                                                                ' from now + 5, 23 pixels below the numerator (at yy
                                                                                ' + 11). No centring shift applies here, because the
                                                                                ' denominator is the longer part.
                                                                                For k As Integer = 0 To (tmp2.Length - 1)
                                                                                    If tmp2.Substring(k, 1) >= "a" And tmp2.Substring(k, 1) <= "z" Then  '半角英文字
                                                                                        g.DrawString(tmp2.Substring(k, 1), fntcc, Brushes.Black, CSng(xx + now + 5 + (15 * k)), CSng(23 + yy - 12 - 5 + 2))
                                                                                    Else
                                                                                        g.DrawString(tmp2.Substring(k, 1), fnt, Brushes.Black, CSng(xx + now + 5 + (15 * k)), CSng(23 + yy - 12))
                                                                                    End If
                                                                                Next
                                                                                ' The bar length comes from the denominator: 13
                                                                                ' pixels per character plus 5. For #3/12#, xx2 = 31
                                                                                ' and the bar runs from now + 5 to now + 44 at yy +
                                                                                ' 13.
                                                                                xx2 = tmp2.ToString.Length * 13 + 5
                                                                                g.DrawLine(pen1b, xx + now + 5, 25 + yy - 12, xx + now + xx2 + 13, 25 + yy - 12) 'line
                                                                                ' The cursor moves past the bar plus 12 pixels,
                                                                                ' which is 43 in the #3/12# example.
                                                                                now = now + xx2 + 7 + 5
                                                                                ' nowl counts the denominator length plus one.
                                                                                nowl = nowl + tmp2.ToString.Length + 1
                                                                                '
                                                                            Else
                                                                                ' The numerator is at least as long as the
                                                                                ' denominator here, so xx1 shifts the denominator
                                                                                ' right instead, by 7 pixels per extra numerator
                                                                                ' character. Example: #ab/c# gives xx1 = 7.
                                                                                xx1 = (tmp1.ToString.Length - tmp2.ToString.Length) * 7
                                                                                xxx = xx + now + 5
                                                                                xxx2 = 0
                                                                                xxx3 = 0
                                                                                xx2 = 0
                                                                                xx3 = 0
                                                                                xxy = 0
                                                                                For j As Integer = 0 To (tmp1.Length - 1)
                                                                                    ' In this branch the numerator starts at the cursor
                                                                                    ' with no shift. Root and sign handling matches the
                                                                                    ' first branch.
                                                                                    If tmp1.Substring(j, 1) = "√" Then 'ルート
                                                                                        g.DrawString("√", fnt, Brushes.Black, CSng(xxx), CSng(yy - 12))
                                                                                        xxx2 = xxx + 15 + 5
                                                                                        xxx = xxx + 15 + 2
                                                                                        xxx3 = 6
                                                                                        xx3 = 2
                                                                                    Else
                                                                                        If tmp1.Substring(j, 1) = "Æ" Then '±
                                                                                            g.DrawString("+", fnt, Brushes.Black, CSng(xxx), CSng(yy - 14))
                                                                                            g.DrawString("-", fnt, Brushes.Black, CSng(xxx), CSng(yy - 4))
                                                                                            xxx = xxx + 14
                                                                                        Else '±

                                                                                            If tmp1.Substring(j, 1) = "^" Then
                                                                                                g.DrawString("2", fntt, Brushes.Black, CSng(xxx + 4), CSng(yy - 12))
                                                                                                xxx = xxx + 10
                                                                                            Else

                                                                                                If tmp1.Substring(j, 1) >= "a" And tmp1.Substring(j, 1) <= "z" Then   '半角英文字
                                                                                                    g.DrawString(tmp1.Substring(j, 1), fntcc, Brushes.Black, CSng(xxx), CSng(yy - 12 - 5 + 2))
                                                                                                Else
                                                                                                    g.DrawString(tmp1.Substring(j, 1), fnt, Brushes.Black, CSng(xxx), CSng(yy - 12))
                                                                                                End If
                                                                                                xxx = xxx + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    If xxx3 = 6 Then
                                                                                        If tmp1.Substring(j, 1) = "+" Or tmp1.Substring(j, 1) = "-" Then
                                                                                            xxy = xxx + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' Example: the numerator √3+1 starting at x0 draws √
                                                                                ' and sets xxx2 = x0 + 20. The 3 ends at x0 + 31.
                                                                                ' The + ends at x0 + 45 and sets xxy = x0 + 36. The
                                                                                ' 1 ends at x0 + 59. Since xx2 = x0 + 64 exceeds
                                                                                ' xxy, the overline spans x0 + 20 to x0 + 36,
                                                                                ' covering the 3 only.
                                                                                If xxx3 = 6 Then
                                                                                    xx2 = xxx + 5
                                                                                    If xx2 > xxy And xxy > 0 Then
                                                                                        g.DrawLine(pen1b, xxx2, yy - 11, xxy, yy - 11) 'line
                                                                                    Else
                                                                                        g.DrawLine(pen1b, xxx2, yy - 11, xx2, yy - 11) 'line
                                                                                    End If

                                                                                End If
                                                                                ' Denominator glyphs start at now + 5 + xx1 + xx3,
                                                                                ' so a root in the numerator pushes them a further 2
                                                                                ' pixels right.
                                                                                For k As Integer = 0 To (tmp2.Length - 1)
                                                                                    If tmp2.Substring(k, 1) >= "a" And tmp2.Substring(k, 1) <= "z" Then  '半角英文字
                                                                                        g.DrawString(tmp2.Substring(k, 1), fntcc, Brushes.Black, CSng(xx + now + 5 + xx1 + xx3 + (15 * k)), CSng(23 + yy - 12 - 5 + 2))
                                                                                    Else
                                                                                        g.DrawString(tmp2.Substring(k, 1), fnt, Brushes.Black, CSng(xx + now + 5 + xx1 + xx3 + (15 * k)), CSng(23 + yy - 12))
                                                                                    End If
                                                                                Next
                                                                                ' The bar length comes from the numerator here: 14
                                                                                ' pixels per character plus 5, with xxx3 (6 when a
                                                                                ' root is present) added at the end. For #ab/c#, xx2
                                                                                ' = 33 and the bar spans now + 5 to now + 40.
                                                                                xx2 = tmp1.ToString.Length * 14 + 5
                                                                                g.DrawLine(pen1b, xx + now + 5, 25 + yy - 12, xx + now + xx2 + 7 + xxx3, 25 + yy - 12) 'line
                                                                                ' The advance equals xx2 + 7 + xxx3, which is 40 for
                                                                                ' #ab/c#. nowl grows by the numerator length plus
                                                                                ' one.
                                                                                now = now + xx2 + 7 + 5 + xxx3 - 5
                                                                                nowl = nowl + tmp1.ToString.Length + 1
                                                                                '
                                                                            End If

                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Any other character is drawn in fnt on the text
                                                                    ' line, and its Shift_JIS byte count decides its
                                                                    ' width.
                                                                    g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, CSng(xx + now), CSng(yy))

                                                                    ' A character whose Shift_JIS byte count equals its
                                                                    ' length is single-byte and advances 14 pixels and
                                                                    ' one unit. Otherwise it is treated as full-width.
                                                                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                        now = now + 14
                                                                        nowl = nowl + 1
                                                                    Else
                                                                        ' ° reaches this double-byte branch yet is narrow,
                                                                        ' so it advances only 12 pixels but still adds 2
                                                                        ' units. Other double-byte characters take 28
                                                                        ' pixels.
                                                                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                            now = now + 12
                                                                        Else
                                                                            now = now + 28
                                                                        End If

                                                                        nowl = nowl + 2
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

            ' Wraps when the unit count reaches twice su or the pixel offset passes 27 pixels per
            ' su. Example: su = 10 wraps at 20 units or past 270 pixels, whichever comes first.
            ' The test runs after drawing, so a line can overshoot the limit by one character or
            ' group.
            If nowl >= su * 2 Or now > 27 * su Then
                '行頭移動禁則
                '。，、,｡以外
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "、" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' Line-start rule: when the next character is one of the listed commas or full
                    ' stops, it is drawn at the end of the current line instead of opening the
                    ' next one. It is drawn at the pre-wrap cursor without advancing it.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, CSng(xx + now), CSng(yy))
                    ' Padding one space and then removing the current character here lets the
                    ' Remove at the bottom drop the punctuation, so it is not drawn twice. The
                    ' added space keeps the fixed pass count covered.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                nko = now
                ' A new line starts at x = xx with zero units, 40 pixels lower.
                nowl = 0

                yy = yy + nextg
                now = 0
            End If
            ' Consumes the character just handled, or the closing marker that a group handler left
            ' at the front.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bitmap and its Graphics are local and released here. g, the fonts and
        ' the pens are fields and stay alive.
        grf.Dispose()
        bmp.Dispose()


        Exit Sub
    End Sub

    ''' <summary>
    ''' Uses the same layout engine as gyou2 but draws on g3, and so onto the 300-pixel-wide img3
    ''' instead of img. The markup, widths and wrapping rules are identical, so keeping the two in
    ''' step means editing both.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim now As Integer
        Dim nowl As Integer
        Dim nextg As Integer
        Dim nko As Integer
        Dim pos As Integer
        Dim xxx As Integer
        Dim xxy As Integer
        Dim xxx2, xxx3 As Integer
        Dim xx1, xx2, xx3 As Integer
        '
        Dim tmp1 As String
        Dim tmp2 As String
        '
        Dim bmp As New Bitmap(50, 100)
        Dim grf As Graphics = Graphics.FromImage(bmp)
        '
        nextg = 40
        ' The same 12-pixel drop as in gyou2 applies: raised parts drawn at yy - 12 then sit at
        ' the caller's y.
        yy = 12 + yy
        now = 0
        nowl = 0
        ' The pass count is fixed from the entry length. Group handlers pad the string, so passes
        ' after a group run over trailing spaces, and those spaces still advance 14 pixels each.
        For i As Integer = 1 To st.Length
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, CSng(xx + now), CSng(yy - 6 + 2))
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    now = now + 22
                Else
                    now = now + 15
                End If
                nowl = nowl + 1
            Else

                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                    now = now + 12
                    nowl = nowl + 1
                Else

                    '---括弧、数学記号----

                    If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                        grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        grf.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' The stretched white bracket block is 50 pixels wide, so near the right
                        ' edge of the 300-pixel img3 part of it is clipped.
                        g3.DrawImage(bmp, xx + now + 5, yy - 12, 50, 200)
                        now = now + 11
                        nowl = nowl + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                            grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            grf.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g3.DrawImage(bmp, xx + now + 3, yy - 12, 50, 200)
                            now = now + 14 - 5 + 3
                            nowl = nowl + 1
                        Else

                            If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                grf.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g3.DrawImage(bmp, xx + now + 5, yy - 12, 50, 200)
                                now = now + 11
                                nowl = nowl + 1
                            Else
                                If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                    grf.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    grf.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g3.DrawImage(bmp, xx + now + 3, yy - 12, 50, 200)
                                    now = now + 14 - 5 + 3
                                    nowl = nowl + 1
                                Else

                                    ' Example: &x+1&= gives tmp1 = x+1, drawn after √ with a
                                    ' 48-pixel overline. The cursor advances 72 and nowl by 4.
                                    If Microsoft.VisualBasic.Left(st, 1) = "&" Then '√ルート上に線がある場合    
                                        st = st.Remove(0, 1) + "   "
                                        pos = st.IndexOf("&")
                                        tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                        tmp2 = ""
                                        For k As Integer = 1 To (tmp1.Length + 2)
                                            tmp2 = tmp2 + " "
                                        Next
                                        st = st.Remove(0, pos) + tmp2
                                        '
                                        g3.DrawString("√", fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                        g3.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now + 3 + 19), CSng(yy))
                                        now = now + (tmp1.Length * 16) + 24
                                        nowl = nowl + tmp1.Length + 1
                                        g3.DrawLine(pen1b, xx + now - (tmp1.Length * 16), yy + 1, xx + now, yy + 1) 'line
                                        '
                                        '
                                    Else '√

                                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then

                                            st = st.Remove(0, 1) + "   "
                                            pos = st.IndexOf("@")
                                            '
                                            tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                            tmp2 = ""
                                            For k As Integer = 1 To (tmp1.Length + 2)
                                                tmp2 = tmp2 + " "
                                            Next
                                            st = st.Remove(0, pos) + tmp2
                                            '

                                            g3.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                            now = now + (tmp1.Length * 16)
                                            nowl = nowl + tmp1.Length
                                        Else '指数@


                                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then

                                                st = st.Remove(0, 1) + "   "
                                                pos = st.IndexOf("¢")
                                                '
                                                tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                                tmp2 = ""
                                                For k As Integer = 1 To (tmp1.Length + 2)
                                                    tmp2 = tmp2 + " "
                                                Next
                                                st = st.Remove(0, pos) + tmp2
                                                '

                                                g3.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                                now = now + (tmp1.Length * 16)
                                                nowl = nowl + tmp1.Length
                                                ' For a three-character block ending at now = 60,
                                                ' the content centre is 36 and the arc box starts at
                                                ' xx + 28.
                                                g3.DrawArc(pen1b, xx + (now - (tmp1.Length * 8)) - 8, yy - 2, 24, 10, 185, 170)

                                            Else '指数¢

                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then '±
                                                    g3.DrawString("+", fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy - 2))
                                                    g3.DrawString("-", fnt, Brushes.Black, CSng(xx + now + 3), CSng(yy + 8))
                                                    now = now + 17
                                                    nowl = nowl + 1
                                                Else '±

                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then

                                                        g3.DrawString("2", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy))
                                                        now = now + 12
                                                        nowl = nowl + 1

                                                    Else

                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then '上付の2

                                                            g3.DrawString("2", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy - 12))
                                                            now = now + 12
                                                            nowl = nowl + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then '上付の3
                                                                g3.DrawString("3", fntt, Brushes.Black, CSng(xx + now + 3), CSng(yy - 12))
                                                                now = now + 12
                                                                nowl = nowl + 1
                                                            Else

                                                                ' Example: #2/3# has equal-length parts, so the
                                                                ' second branch runs with xx1 = 0 and xx2 = 19. The
                                                                ' bar goes from now + 5 to now + 26, and the advance
                                                                ' is 26 after the 2-pixel gap.
                                                                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                                                                    st = st.Remove(0, 1) + "  "
                                                                    pos = st.IndexOf("/")
                                                                    tmp1 = Microsoft.VisualBasic.Left(st, pos)
                                                                    st = st.Remove(0, pos + 1) + "                   　" + "  "
                                                                    pos = st.IndexOf("#")
                                                                    tmp2 = Microsoft.VisualBasic.Left(st, pos)
                                                                    st = st.Remove(0, pos) + "                    　" + " "

                                                                    now = now + 2
                                                                    '単項式
                                                                    If tmp1 = "0" Then
                                                                        g3.DrawString("0", fnt, Brushes.Black, CSng(xx + now), CSng(yy))
                                                                        now = now + 15
                                                                        nowl = nowl + 1
                                                                    Else
                                                                        If tmp2 = "1" Then
                                                                            g3.DrawString(tmp1, fnt, Brushes.Black, CSng(xx + now), CSng(yy))
                                                                            now = now + (tmp1.Length * 15)
                                                                            nowl = nowl + tmp1.ToString.Length
                                                                        Else

                                                                            '分数
                                                                            If tmp1.ToString.Length < tmp2.ToString.Length Then '分子の文字数が分母の文字数より少ない場合、分子を右寄せ
                                                                                xx1 = (tmp2.ToString.Length - tmp1.ToString.Length) * 7
                                                                                xxx = xx + now + 5
                                                                                xxx2 = 0
                                                                                xxx3 = 0
                                                                                xx2 = 0
                                                                                xx3 = 0
                                                                                xxy = 0
                                                                                For j As Integer = 0 To (tmp1.Length - 1)
                                                                                    If tmp1.Substring(j, 1) = "√" Then '分子が√を含む場合
                                                                                        g3.DrawString("√", fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 12))
                                                                                        xxx2 = xxx + 15 + 5
                                                                                        xxx = xxx + 15 + 2
                                                                                        xxx3 = 6
                                                                                        xx3 = 2
                                                                                    Else
                                                                                        If tmp1.Substring(j, 1) = "Æ" Then '±
                                                                                            g3.DrawString("+", fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 14))
                                                                                            g3.DrawString("-", fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 4))
                                                                                            xxx = xxx + 14
                                                                                        Else '±

                                                                                            If tmp1.Substring(j, 1) = "^" Then '上付きべき乗
                                                                                                g3.DrawString("2", fntt, Brushes.Black, CSng(xxx + xx1 + 4), CSng(yy - 12))
                                                                                                xxx = xxx + 10
                                                                                            Else

                                                                                                If tmp1.Substring(j, 1) >= "a" And tmp1.Substring(j, 1) <= "z" Then  '半角英文字
                                                                                                    g3.DrawString(tmp1.Substring(j, 1), fntcc, Brushes.Black, CSng(xxx + xx1), CSng(yy - 12 - 5 + 2))
                                                                                                Else
                                                                                                    g3.DrawString(tmp1.Substring(j, 1), fnt, Brushes.Black, CSng(xxx + xx1), CSng(yy - 12))
                                                                                                End If
                                                                                                xxx = xxx + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    If xxx3 = 6 Then
                                                                                        If tmp1.Substring(j, 1) = "+" Or tmp1.Substring(j, 1) = "-" Then
                                                                                            xxy = xxx + 5 - 14
                                                                                        End If
                                                                                    End If

                                                                                Next
                                                                                If xxx3 = 6 Then
                                                                                    xx2 = xxx + xx1 + 5
                                                                                    If xx2 > xxy + xx1 And xxy > 0 Then
                                                                                        g3.DrawLine(pen1b, xxx2 + xx1, yy - 11, xxy + xx1, yy - 11) 'line
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, xxx2 + xx1, yy - 11, xx2, yy - 11) 'line
                                                                                    End If
                                                                                End If
                                                                                For k As Integer = 0 To (tmp2.Length - 1)
                                                                                    If tmp2.Substring(k, 1) >= "a" And tmp2.Substring(k, 1) <= "z" Then  '半角英文字
                                                                                        g3.DrawString(tmp2.Substring(k, 1), fntcc, Brushes.Black, CSng(xx + now + 5 + (15 * k)), CSng(23 + yy - 12 - 5 + 2))
                                                                                    Else
                                                                                        g3.DrawString(tmp2.Substring(k, 1), fnt, Brushes.Black, CSng(xx + now + 5 + (15 * k)), CSng(23 + yy - 12))
                                                                                    End If
                                                                                Next
                                                                                xx2 = tmp2.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + now + 5, 25 + yy - 12, xx + now + xx2 + 13, 25 + yy - 12) 'line
                                                                                now = now + xx2 + 7 + 5
                                                                                nowl = nowl + tmp2.ToString.Length + 1
                                                                                '
                                                                            Else
                                                                                xx1 = (tmp1.ToString.Length - tmp2.ToString.Length) * 7
                                                                                xxx = xx + now + 5
                                                                                xxx2 = 0
                                                                                xxx3 = 0
                                                                                xx2 = 0
                                                                                xx3 = 0
                                                                                xxy = 0
                                                                                For j As Integer = 0 To (tmp1.Length - 1)
                                                                                    If tmp1.Substring(j, 1) = "√" Then 'ルート
                                                                                        g3.DrawString("√", fnt, Brushes.Black, CSng(xxx), CSng(yy - 12))
                                                                                        xxx2 = xxx + 15 + 5
                                                                                        xxx = xxx + 15 + 2
                                                                                        xxx3 = 6
                                                                                        xx3 = 2
                                                                                    Else
                                                                                        If tmp1.Substring(j, 1) = "Æ" Then '±
                                                                                            g3.DrawString("+", fnt, Brushes.Black, CSng(xxx), CSng(yy - 14))
                                                                                            g3.DrawString("-", fnt, Brushes.Black, CSng(xxx), CSng(yy - 4))
                                                                                            xxx = xxx + 14
                                                                                        Else '±

                                                                                            If tmp1.Substring(j, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, CSng(xxx + 4), CSng(yy - 12))
                                                                                                xxx = xxx + 10
                                                                                            Else

                                                                                                If tmp1.Substring(j, 1) >= "a" And tmp1.Substring(j, 1) <= "z" Then   '半角英文字
                                                                                                    g3.DrawString(tmp1.Substring(j, 1), fntcc, Brushes.Black, CSng(xxx), CSng(yy - 12 - 5 + 2))
                                                                                                Else
                                                                                                    g3.DrawString(tmp1.Substring(j, 1), fnt, Brushes.Black, CSng(xxx), CSng(yy - 12))
                                                                                                End If
                                                                                                xxx = xxx + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    If xxx3 = 6 Then
                                                                                        If tmp1.Substring(j, 1) = "+" Or tmp1.Substring(j, 1) = "-" Then
                                                                                            xxy = xxx + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If xxx3 = 6 Then
                                                                                    xx2 = xxx + 5
                                                                                    If xx2 > xxy And xxy > 0 Then
                                                                                        g3.DrawLine(pen1b, xxx2, yy - 11, xxy, yy - 11) 'line
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, xxx2, yy - 11, xx2, yy - 11) 'line
                                                                                    End If

                                                                                End If
                                                                                For k As Integer = 0 To (tmp2.Length - 1)
                                                                                    If tmp2.Substring(k, 1) >= "a" And tmp2.Substring(k, 1) <= "z" Then  '半角英文字
                                                                                        g3.DrawString(tmp2.Substring(k, 1), fntcc, Brushes.Black, CSng(xx + now + 5 + xx1 + xx3 + (15 * k)), CSng(23 + yy - 12 - 5 + 2))
                                                                                    Else
                                                                                        g3.DrawString(tmp2.Substring(k, 1), fnt, Brushes.Black, CSng(xx + now + 5 + xx1 + xx3 + (15 * k)), CSng(23 + yy - 12))
                                                                                    End If
                                                                                Next
                                                                                xx2 = tmp1.ToString.Length * 14 + 5
                                                                                g3.DrawLine(pen1b, xx + now + 5, 25 + yy - 12, xx + now + xx2 + 7 + xxx3, 25 + yy - 12) 'line
                                                                                now = now + xx2 + 7 + 5 + xxx3 - 5
                                                                                nowl = nowl + tmp1.ToString.Length + 1
                                                                                '
                                                                            End If

                                                                        End If
                                                                    End If
                                                                Else
                                                                    g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, CSng(xx + now), CSng(yy))

                                                                    ' Example: A advances 14 pixels and 1 unit, while あ
                                                                    ' advances 28 pixels and 2 units.
                                                                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                        now = now + 14
                                                                        nowl = nowl + 1
                                                                    Else
                                                                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                            now = now + 12
                                                                        Else
                                                                            now = now + 28
                                                                        End If

                                                                        nowl = nowl + 2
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

            ' With su = 5 the line breaks at 10 units or past 135 pixels.
            If nowl >= su * 2 Or now > 27 * su Then
                '行頭移動禁則
                '。，、,｡以外
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "、" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The trailing punctuation is drawn on g3 at the current cursor before the
                    ' line breaks.
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, CSng(xx + now), CSng(yy))
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                nko = now
                nowl = 0

                yy = yy + nextg
                now = 0
            End If
            ' Drops the handled character, or the closing marker left at the front.
            st = st.Remove(0, 1)
        Next
        ' Releases only the local scratch bitmap and its Graphics.
        grf.Dispose()
        bmp.Dispose()


        Exit Sub
    End Sub
    ''' <summary>
    ''' Fills the shared arrays from the six combo boxes, one set per box, in box order. For each
    ''' box it resets the locals, looks the code up through kensaku and unpacks the result,
    ''' repeating while the first answer matches one already stored. It then writes the values into
    ''' the stride-10 layout and copies the picture onto the matching kotacan bitmap.
    ''' </summary>
    Public Sub mon1()
        Dim mondaisu As Integer
        ' The local arrays use indexes 1 to 6, matching kensaku's numbering; index 0 is unused.
        Dim moni(6) As Integer
        Dim day As Integer
        Dim mono As String
        Dim mons(6) As String
        Dim monk(6) As String
        Dim tmpza As String
        Dim cf As Boolean

        ' Declared with 15 slots, but each kensaku call replaces it with the 21-slot array that
        ' kensaku returns.
        Dim returnArray(14) As Object

        mono = ""
        ' day is the number of boxes read (1 to 6), and day - 1 is the number of stored answers
        ' compared against.
        day = 6 '問題数
        ' Clears mondai and monkotas slots 1 to 100 before refilling. moniti and za keep their
        ' earlier values until they are overwritten.
        For i = 1 To 100 '解答
            mondai(i) = ""
            monkotas(i) = ""
        Next
        tmpza = ""
        mondaisu = 0 '掲載問題数

        ' mondaisu climbs in step with i, so set n goes to base index n.
        For i = 1 To day 'c1-b6a1-a6
            mondaisu = mondaisu + 1

            ' Repeats the lookup while monk(1) equals any of monkotas(1) to monkotas(5), including
            ' slots still empty from the clearing above.
            Do '文字がかぶらないように
                For j = 1 To 6
                    mons(j) = ""
                    monk(j) = ""
                    moni(j) = 0
                Next

                cf = False

                Select Case i
                    Case 1
                        mono = ComboBox1.Text
                        returnArray = kensaku(mono)
                        ' Unpacking mirrors kensaku's layout: mons comes from slots 1 to 6, monk
                        ' from 7 to 12 and moni from 13 to 18. Slot 19 is the code string and slot
                        ' 20 the picture.
                        For x As Integer = 1 To 6
                            mons(x) = CStr(returnArray(x))
                            monk(x) = CStr(returnArray(x + 6))
                            moni(x) = CInt(returnArray(x + 12))
                        Next
                        tmpza = CStr(returnArray(19))
                        ' Stores the returned picture in pic. kensaku has already pointed pic at
                        ' the same object.
                        pic = returnArray(20)
                    Case 2
                        mono = ComboBox2.Text
                        returnArray = kensaku(mono)
                        For x As Integer = 1 To 6
                            mons(x) = CStr(returnArray(x))
                            monk(x) = CStr(returnArray(x + 6))
                            moni(x) = CInt(returnArray(x + 12))
                        Next
                        tmpza = CStr(returnArray(19))
                        pic = returnArray(20)
                    Case 3
                        mono = ComboBox3.Text
                        returnArray = kensaku(mono)
                        For x As Integer = 1 To 6
                            mons(x) = CStr(returnArray(x))
                            monk(x) = CStr(returnArray(x + 6))
                            moni(x) = CInt(returnArray(x + 12))
                        Next
                        tmpza = CStr(returnArray(19))
                        pic = returnArray(20)
                    Case 4
                        mono = ComboBox4.Text
                        returnArray = kensaku(mono)
                        For x As Integer = 1 To 6
                            mons(x) = CStr(returnArray(x))
                            monk(x) = CStr(returnArray(x + 6))
                            moni(x) = CInt(returnArray(x + 12))
                        Next
                        tmpza = CStr(returnArray(19))
                        pic = returnArray(20)
                    Case 5
                        mono = ComboBox5.Text
                        returnArray = kensaku(mono)
                        For x As Integer = 1 To 6
                            mons(x) = CStr(returnArray(x))
                            monk(x) = CStr(returnArray(x + 6))
                            moni(x) = CInt(returnArray(x + 12))
                        Next
                        tmpza = CStr(returnArray(19))
                        pic = returnArray(20)
                    Case 6
                        mono = ComboBox6.Text
                        returnArray = kensaku(mono)
                        For x As Integer = 1 To 6
                            mons(x) = CStr(returnArray(x))
                            monk(x) = CStr(returnArray(x + 6))
                            moni(x) = CInt(returnArray(x + 12))
                        Next
                        tmpza = CStr(returnArray(19))
                        pic = returnArray(20)
                End Select

                ' Only the first answer is compared; the other five may repeat freely across sets.
                For j = 1 To day - 1
                    If monk(1) = monkotas(j) Then
                        cf = True
                    End If
                Next

            Loop While cf = True
            ' Set n's six values go to n, n + 10, up to n + 50 in each array. Example: set 3's
            ' fourth value lands at index 33, and the largest index written is 56.
            mondai(mondaisu) = mons(1) '問題
            mondai(mondaisu + 10) = mons(2) '問題
            mondai(mondaisu + 20) = mons(3)
            mondai(mondaisu + 30) = mons(4)
            mondai(mondaisu + 40) = mons(5)
            mondai(mondaisu + 50) = mons(6)
            monkotas(mondaisu) = monk(1) '解答
            monkotas(mondaisu + 10) = monk(2) '解答
            monkotas(mondaisu + 20) = monk(3) '解答
            monkotas(mondaisu + 30) = monk(4) '解答
            monkotas(mondaisu + 40) = monk(5) '解答
            monkotas(mondaisu + 50) = monk(6) '解答
            moniti(mondaisu) = moni(1)
            moniti(mondaisu + 10) = moni(2)
            moniti(mondaisu + 20) = moni(3)
            moniti(mondaisu + 30) = moni(4)
            moniti(mondaisu + 40) = moni(5)
            moniti(mondaisu + 50) = moni(6)
            ' za(n) receives the one-character code that kensaku returned in slot 19.
            za(mondaisu) = tmpza
            ' Set n's picture is drawn at (0, 0) onto kotacan n through gc1 to gc6. Nothing wipes
            ' the bitmap first, so the new picture is laid over whatever the bitmap already held.
            Select Case mondaisu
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
    ''' Maps a set code to one generator call: Form11 for A, Form21 for B and Form31 for C, with
    ''' Monq11 to Monq16 covering digits 1 to 6. It then copies that form's monst, mkota and itist
    ''' entries 1 to 6 and its pic. Everything comes back in one Object array, so mon1 gets strings,
    ''' integers and a picture from a single call.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As Object()


        ' These locals shadow the form-level mondai and monkotas arrays, so those fields are not
        ' touched here.
        Dim moni(6) As Integer
        Dim mondai(6) As String
        Dim monkotas(6) As String
        Dim kot As String

        ' Slots 1 to 20 are filled, and slot 0 stays Nothing.
        Dim r As Object() = New Object(20) {}

        ' An unknown code leaves these empty strings and zeros in the result, with kot empty and
        ' pic unchanged from before.
        For x = 1 To 6
            mondai(x) = ""
            monkotas(x) = ""
            moni(x) = 0
        Next
        kot = ""
        ' UCase makes the match case-insensitive, so a1 selects the A1 generator.
        Select Case UCase(st)
            Case "A1"
                ' The Monq call runs first; the copy loop reads monst, mkota and itist only after
                ' that call has filled them.
                Form11.Monq11()
                For i = 1 To 6
                    mondai(i) = Form11.monst(i)
                    monkotas(i) = Form11.mkota(i)
                    moni(i) = Form11.itist(i)
                Next
                ' Assigns the form-level pic field, so the picture is left there as well as being
                ' returned in slot 20.
                pic = Form11.pic
                ' kot is a fixed value for each code: 3 for A1, and 2 or 1 for the other codes as
                ' each case sets it.
                kot = "3"

            Case "A2"
                Form11.Monq12()

                For i = 1 To 6
                    mondai(i) = Form11.monst(i)
                    monkotas(i) = Form11.mkota(i)
                    moni(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot = "2"
            Case "A3"
                Form11.Monq13()
                For i = 1 To 6
                    mondai(i) = Form11.monst(i)
                    monkotas(i) = Form11.mkota(i)
                    moni(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot = "2"
            Case "A4"
                Form11.Monq14()
                For i = 1 To 6
                    mondai(i) = Form11.monst(i)
                    monkotas(i) = Form11.mkota(i)
                    moni(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot = "2"
            Case "A5"  'A5
                Form11.Monq15()
                For i = 1 To 6
                    mondai(i) = Form11.monst(i)
                    monkotas(i) = Form11.mkota(i)
                    moni(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot = "2"
            Case "A6"  'A6
                Form11.Monq16()
                For i = 1 To 6
                    mondai(i) = Form11.monst(i)
                    monkotas(i) = Form11.mkota(i)
                    moni(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kot = "2"
            Case "B1"
                Form21.Monq11()
                For i = 1 To 6
                    mondai(i) = Form21.monst(i)
                    monkotas(i) = Form21.mkota(i)
                    moni(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot = "2"
            Case "B2"
                Form21.Monq12()
                For i = 1 To 6
                    mondai(i) = Form21.monst(i)
                    monkotas(i) = Form21.mkota(i)
                    moni(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot = "1"

            Case "B3"
                Form21.Monq13()
                For i = 1 To 6
                    mondai(i) = Form21.monst(i)
                    monkotas(i) = Form21.mkota(i)
                    moni(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot = "1"

            Case "B4"
                Form21.Monq14()
                For i = 1 To 6
                    mondai(i) = Form21.monst(i)
                    monkotas(i) = Form21.mkota(i)
                    moni(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot = "2"
            Case "B5"
                Form21.Monq15()
                For i = 1 To 6
                    mondai(i) = Form21.monst(i)
                    monkotas(i) = Form21.mkota(i)
                    moni(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot = "2"
            Case "B6"  'b6
                Form21.Monq16()
                For i = 1 To 6
                    mondai(i) = Form21.monst(i)
                    monkotas(i) = Form21.mkota(i)
                    moni(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kot = "1"
            Case "C1"  'c1
                Form31.Monq11()
                For i = 1 To 6
                    mondai(i) = Form31.monst(i)
                    monkotas(i) = Form31.mkota(i)
                    moni(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot = "2"
            Case "C2"  'c2
                Form31.Monq12()

                For i = 1 To 6
                    mondai(i) = Form31.monst(i)
                    monkotas(i) = Form31.mkota(i)
                    moni(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot = "1"

            Case "C3"  'c3
                Form31.Monq13()
                For i = 1 To 6
                    mondai(i) = Form31.monst(i)
                    monkotas(i) = Form31.mkota(i)
                    moni(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot = "1"
            Case "C4"  'c4
                Form31.Monq14()
                For i = 1 To 6
                    mondai(i) = Form31.monst(i)
                    monkotas(i) = Form31.mkota(i)
                    moni(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot = "2"
            Case "C5"  'c5
                Form31.Monq15()
                For i = 1 To 6
                    mondai(i) = Form31.monst(i)
                    monkotas(i) = Form31.mkota(i)
                    moni(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot = "2"
            Case "C6"  'c6
                Form31.Monq16()
                For i = 1 To 6
                    mondai(i) = Form31.monst(i)
                    monkotas(i) = Form31.mkota(i)
                    moni(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kot = "1"
        End Select

        ' Packs entries 1 to 6 of each local array into consecutive blocks of six. mon1 reads them
        ' back with offsets 0, 6 and 12.
        r(1) = mondai(1)
        r(2) = mondai(2)
        r(3) = mondai(3)
        r(4) = mondai(4)
        r(5) = mondai(5)
        r(6) = mondai(6)

        r(7) = monkotas(1)
        r(8) = monkotas(2)
        r(9) = monkotas(3)
        r(10) = monkotas(4)
        r(11) = monkotas(5)
        r(12) = monkotas(6)

        r(13) = moni(1)
        r(14) = moni(2)
        r(15) = moni(3)
        r(16) = moni(4)
        r(17) = moni(5)
        r(18) = moni(6)

        ' Slot 19 carries the code string and slot 20 the picture reference.
        r(19) = kot
        r(20) = pic


        Return r

    End Function

    ''' <summary>
    ''' Goes ahead only when all six boxes hold an exact list item. The first box that fails shows
    ''' its numbered message and ends the handler.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' FindStringExact returns -1 when no item matches. Its match ignores case, so a typed a1
        ' passes here and kensaku's UCase then resolves it.
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            MessageBox.Show("(1)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Exit Sub
        ElseIf ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
            MessageBox.Show("(2)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Exit Sub

        ElseIf ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
            MessageBox.Show("(3)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Exit Sub
        ElseIf ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
            MessageBox.Show("(4)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Exit Sub

        ElseIf ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
            MessageBox.Show("(5)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Exit Sub
        ElseIf ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
            MessageBox.Show("(6)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Exit Sub
        End If
        ' mon1 must finish before the two forms are shown again. Closing a default-instance form
        ' disposes it, so Show creates a fresh instance, whose Load event runs on the newly filled
        ' data.
        mon1()
        Form36.Close()
        Form36.Show()
        Form37.Close()
        Form37.Show()
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form36 and Form37.
    ''' </summary>
    Private Sub Form35_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form36.Close()
        Form37.Close()
    End Sub

    ''' <summary>
    ''' Copies ComboBox31's text into all six boxes. The text is not checked against the list here;
    ''' Button1 checks it before use.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
        ComboBox6.Text = ComboBox31.Text

    End Sub

    ''' <summary>
    ''' Saves the six current codes as one comma-terminated line with no line break, for example
    ''' C1,C2,B3,A1,A2,A6, in the file named by ComboBox37.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim objWriter As System.IO.StreamWriter = Nothing

        ' GetFullPath resolves the relative folder against the process's current directory. The
        ' result ends with a separator, so the file name can simply be appended.
        Dim path As String = System.IO.Path.GetFullPath(".\data3IA33\")
        Dim dirName As String = path

        'フォルダーが存在するか確認して、存在しない場合メッセージボックスを表示する
        If Not (System.IO.Directory.Exists(dirName)) Then
            ' The folder is created once the message is dismissed, before the file-name check
            ' runs.
            MessageBox.Show("フォルダー[" + dirName + "]は存在しませんので，作成します。")
            ' フォルダの作成
            System.IO.Directory.CreateDirectory(path)
        End If
        ' An empty name stops the save before any file is opened.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try
            ' Append is False, so an existing file of that name is overwritten. The text is
            ' encoded as Shift_JIS.
            objWriter = New System.IO.StreamWriter(path + ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
            ' Each code is followed by a comma, including the last one, and Button9's split relies
            ' on this order.
            objWriter.Write(ComboBox1.Text + ",")
            objWriter.Write(ComboBox2.Text + ",")
            objWriter.Write(ComboBox3.Text + ",")
            objWriter.Write(ComboBox4.Text + ",")
            objWriter.Write(ComboBox5.Text + ",")
            objWriter.Write(ComboBox6.Text + ",")


        Catch ex As Exception
            ' Any failure, such as an invalid file name, is reported in a message box instead of
            ' propagating.
            MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            ' The writer is flushed and released even after a failure. It stays Nothing if the
            ' constructor itself failed.
            If Not objWriter Is Nothing Then
                objWriter.Close()
                objWriter.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Loads six codes from the file chosen in ComboBox38 into ComboBox1 to ComboBox6, reading only
    ''' the first line.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim objReader As System.IO.StreamReader = Nothing

        Dim path As String = System.IO.Path.GetFullPath(".\data3IA33\")
        ' Unlike the save handler, this path neither creates the folder nor shows a folder
        ' message.
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If
        path += ComboBox38.Text
        Try
            objReader = New System.IO.StreamReader(path, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim sr As String()
            ' Splitting the saved line on commas yields seven parts, the last of them empty, and
            ' only parts 0 to 5 are used. A file with fewer than six fields raises an index error
            ' after the earlier boxes are already set. An empty file makes ReadLine return
            ' Nothing. Both cases end in the catch below.
            sr = objReader.ReadLine.Split(","c)

            ' The values are set as plain text without checking them against the list; Button1
            ' does that check.
            ComboBox1.Text = sr(0)
            ComboBox2.Text = sr(1)
            ComboBox3.Text = sr(2)
            ComboBox4.Text = sr(3)
            ComboBox5.Text = sr(4)
            ComboBox6.Text = sr(5)

        Catch ex As Exception
            ' Read failures appear in a message box, and the boxes keep whatever was assigned
            ' before the failure.
            MessageBox.Show(ex.Message, "呼込できませんでした。")
        Finally
            If Not objReader Is Nothing Then
                objReader.Close()
                objReader.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Re-lists the save folder into both file combo boxes whenever the mouse moves over
    ''' ComboBox37. If the folder is missing it is created first, so GetFiles does not fail.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim path As String = System.IO.Path.GetFullPath(".\data3IA33\")
        Dim dirName As String = path


        'フォルダーが存在するか確認して、存在しない場合メッセージボックスを表示する
        If Not (System.IO.Directory.Exists(dirName)) Then
            MessageBox.Show("フォルダー[" + dirName + "]は存在しませんので，作成します。")
            ' フォルダの作成
            System.IO.Directory.CreateDirectory(path)
        End If

        ' Clearing first keeps repeated mouse moves from adding duplicate entries.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        ' Only file names are listed, not full paths, because Button8 and Button9 prepend the
        ' folder path themselves.
        For Each f As String In System.IO.Directory.GetFiles(path)

            ComboBox37.Items.Add(System.IO.Path.GetFileName(f))
        Next

        ' The second pass reads the folder again and fills ComboBox38 with the same names.
        For Each f As String In System.IO.Directory.GetFiles(path)

            ComboBox38.Items.Add(System.IO.Path.GetFileName(f))
        Next

    End Sub

    ''' <summary>
    ''' Performs the same refresh when triggered from ComboBox38, so either box brings both lists up
    ''' to date.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim path As String = System.IO.Path.GetFullPath(".\data3IA33\")
        Dim dirName As String = path


        'フォルダーが存在するか確認して、存在しない場合メッセージボックスを表示する
        If Not (System.IO.Directory.Exists(dirName)) Then
            MessageBox.Show("フォルダー[" + dirName + "]は存在しませんので，作成します。")
            ' フォルダの作成
            System.IO.Directory.CreateDirectory(path)
        End If

        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        For Each f As String In System.IO.Directory.GetFiles(path)

            ComboBox37.Items.Add(System.IO.Path.GetFileName(f))
        Next

        For Each f As String In System.IO.Directory.GetFiles(path)

            ComboBox38.Items.Add(System.IO.Path.GetFileName(f))
        Next
    End Sub

    ''' <summary>
    ''' Fills the six position boxes and ComboBox31 with the same 18 codes, after clearing any
    ''' existing items.
    ''' </summary>
    Private Sub Form35_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tmp(17) As String

        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()

        ' The order is C1 to C6, then B1 to B6, then A1 to A6, and each code here has a matching
        ' case in kensaku.
        tmp = {"C1", "C2", "C3", "C4", "C5", "C6", "B1", "B2", "B3", "B4", "B5", "B6", "A1", "A2", "A3", "A4", "A5", "A6"}
        ComboBox1.Items.AddRange(tmp)
        ComboBox2.Items.AddRange(tmp)
        ComboBox3.Items.AddRange(tmp)
        ComboBox4.Items.AddRange(tmp)
        ComboBox5.Items.AddRange(tmp)
        ComboBox6.Items.AddRange(tmp)
        ComboBox31.Items.AddRange(tmp)
    End Sub
End Class
