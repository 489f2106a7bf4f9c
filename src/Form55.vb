Option Explicit On
Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path

Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

''' <summary>
''' Picks six problems, one per ComboBox1 to ComboBox6 code, and keeps their texts, answers and
''' figures for Form56 and Form57.
''' </summary>
Public Class Form55

    ''' <summary>
    ''' canvas and gc are public and built with the form instance; gc stays bound to canvas for the
    ''' form's lifetime, so anything drawn through it builds up on canvas until something paints
    ''' over it.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' kotacan1 to kotacan6 hold the figures of slots 1 to 6, written by mon1 through gc1 to gc6.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    ''' <summary>
    ''' gc1 is private, and only mon1 draws through it. Nothing clears kotacan1 between runs, so a
    ''' new figure replaces the old one only where pic covers it with opaque pixels.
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
    ''' g4can1 is a public 600x50 strip. Its Graphics, g4c1, is built at the same time, and like the
    ''' slot bitmaps it lives as long as the form instance.
    ''' </summary>
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' img (1300x600) is gyou2's drawing surface through g; img3 (300x600) is gyou23's through g3.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    ''' <summary>
    ''' img is private and is never cleared in this class, so each gyou2 call draws on top of what
    ''' earlier calls left. Code that wants a fresh area has to fill img first, through g.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)

    ''' <summary>
    ''' img2 with g2, and img4 with g4, are further private 600x600 surfaces, each bound to its
    ''' Graphics once when the form is built.
    ''' </summary>
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' As with img, gyou23 never clears img3, so repeated calls overlay each other. At 300 px wide
    ''' it holds about ten 28 px full-width characters per line.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)


    ''' <summary>
    ''' pg stays bound to the 600x600 bitmap made here. kensaku and mon1 later point pic at the
    ''' bitmap a generator form holds, so after mon1 runs with a known code, pic and pg refer to
    ''' different bitmaps and drawing through pg no longer reaches pic.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt at 20 points is the body face. gyou2 and gyou23 advance by fixed pixel steps instead of
    ''' measuring glyphs (14 px half-width, 28 px full-width, 16 px in @..@ and &amp;..&amp; runs).
    ''' Those steps assume this size, so changing the size here means revising the steps too.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' fntcc is for lowercase variables, fntt for small exponents, and fnt for body text in gyou2
    ''' and gyou23.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' fntt at 12 points draws the small 2 and 3 for ^, ~, Ò and Ó, on the main line and inside
    ''' fraction numerators. Their 12 px or 10 px advances are sized to it.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b, one pixel wide, draws every root overline, every fraction bar and the arc of ¢..¢
    ''' runs in both text routines, so a wider pen here thickens all of them at once.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)

    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New System.Random
    '
    Public moniti(100) As Integer
    ''' <summary>
    ''' mondai, monkotas and moniti are indexed ii + 10*(j-1) for slot ii and sub-item j, both 1 to
    ''' 6, so the highest index used is 56.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' mon1 clears only indices 1 to 100, so mondai(0) and mondai(101) to mondai(120) keep whatever
    ''' was last stored there. All slot data lies within 1 to 56.
    ''' </summary>
    Public mondai(120) As String
    Public monnum As Integer
    Public dai, kota, dai1, dai2, dai3, zan1, zan2 As String

    ''' <summary>
    ''' za(1) to za(6) each get the slot's choice-count string from haireto(19). mon1 does not clear
    ''' za, but a completed run writes all six, so no older value survives it.
    ''' </summary>
    Public za(100) As String
    Public kota1, kota2, kota11, kota22, kota33 As String
    ''' <summary>
    ''' Shift_JIS byte count: 1 for half-width and 2 for full-width characters.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Example: LenB("a") is 1, LenB("あ") is 2 and LenB("a2") is 2. gyou2 and gyou23 call it on
        ' one character at a time and compare the result with Length 1, so a result of 1 means
        ' half-width. A Nothing argument throws.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' sRight and sLeft return the whole string when iLength exceeds its length.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sRight("abcdef", 2) gives "ef" and sRight("ab", 5) gives "ab". A negative
        ' iLength passes the test and makes Substring start past the end, which throws.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sLeft("abcdef", 2) gives "ab". A negative iLength reaches Substring as a
        ' negative length, which throws. A Nothing stTarget throws at .Length in both helpers.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function


    ''' <summary>
    ''' Draws st onto img through g, starting at (xx, yy), and wraps at su full-width characters per
    ''' line. The markup is: a to z italic, ^ ~ Ò Ó small 2 or 3, Æ ±, Í Ì Ú Ù tall brackets,
    ''' &amp;..&amp; root, @..@ plain run, ¢..¢ arched run, #a/b# fraction. img is 1300x600, so
    ''' anything past that is clipped.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        '-------------------------------------------------------------------------------------------
        'gyou2
        Dim img5 As New Bitmap(50, 100)
        ' img5 is local to the call and disposed at the end, so every call starts with a fresh
        ' buffer. Only the four bracket branches draw on it.
        Dim g5 As Graphics = Graphics.FromImage(img5)
        ' n only counts passes. The character being handled is always the first of st, because st
        ' loses its head at the bottom of every pass and the group branches shorten it further.
        Dim i, k, kk, n, h, ss, cnt, startxs, hannyu, suki, suu, zero As Integer
        Dim bun, s1, s001 As String
        Dim hspc As Integer
        hspc = 40
        ' Text is drawn 12 px below yy. Each wrapped line goes another 40 px (hspc) down.
        yy = 12 + yy

        ' i is the pen position in pixels from xx on the current line, and k is the width used so
        ' far in half-width units. Both go back to 0 on every wrap, while yy keeps growing.
        i = 0
        k = 0
        ' The loop count is fixed from the length st has on entry, and each pass removes one
        ' character at the bottom. A group (&..&, @..@, ¢..¢, #../..#) uses up several characters
        ' in one pass, so each group appends spaces to keep st from running empty before the count
        ' is used up. The extra spaces are then drawn as blank half-width steps at the end.
        For n = 1 To st.Length
            ' Lowercase a to z are variables, drawn in italic Times New Roman 2 px higher than
            ' body text. Each takes one k unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6 + 2)
                ' m and w advance 22 px and other letters 15 px, yet each counts one k unit, so
                ' runs of m or w wrap on the pixel limit first. With su = 10 that limit is 270 px:
                ' the thirteenth m takes i to 286 and wraps while k is only 13 of 20.
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then 'm,wは太文字のため，スペースを多くとる
                    i = i + 22
                Else
                    i = i + 15
                End If
                k = k + 1

            Else
                ' "~" draws a small "3" level with the line, the cube counterpart of "^".
                If Strings.Left(st, 1) = "~" Then  '5~　　or~5
                    g.DrawString("3", fntt, System.Drawing.Brushes.Black, xx + i + 3, yy)
                    ' As with ^, the ~ step is 12 px and one k unit, narrower than the 14 px of an
                    ' ordinary half-width character.
                    i = i + 12
                    k = k + 1
                Else
                    ' Í, Ì, Ú and Ù draw (, ), { and } at twice the normal height. The glyph is
                    ' drawn into the 50x100 img5, which is then stretched to 50x200.
                    If Strings.Left(st, 1) = "Í" Then
                        ' img5 is reused for every bracket in the call, so it is cleared first.
                        ' The white background is copied as well, so the 50x200 area hides
                        ' anything already drawn under it.
                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g5.DrawString("(", fnt, System.Drawing.Brushes.Black, -7, 0)
                        ' The 50x100 buffer is drawn into a 50x200 box, so the width stays and the
                        ' height doubles. The box starts at yy - 12, the unshifted line top, and
                        ' runs 200 px down across about five 40 px lines. Text drawn later in the
                        ' call lands on top of it; only what was already there is blanked.
                        g.DrawImage(img5, xx + i + 5, yy - 12, 50, 200)
                        ' CInt(0.54 * 20) is CInt(10.8), so ( and { advance 11 px, while ) and }
                        ' advance CInt(14) - 5 + 3 = 12 px. Each counts one k unit.
                        i = i + CInt(0.54 * 20)
                        k = k + 1
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            ' g5 is cleared before each of the other three brackets too. Otherwise
                            ' the previous bracket would show through in the stretched copy.
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString(")", fnt, System.Drawing.Brushes.Black, -4, 0)
                            g.DrawImage(img5, xx + i + 3, yy - 12, 50, 200)
                            i = i + CInt(0.7 * 20) - 5 + 3
                            k = k + 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString("{", fnt, System.Drawing.Brushes.Black, -7, 0)
                                g.DrawImage(img5, xx + i + 5, yy - 12, 50, 200)
                                i = i + CInt(0.54 * 20)
                                k = k + 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("}", fnt, System.Drawing.Brushes.Black, -4, 0)
                                    g.DrawImage(img5, xx + i + 3, yy - 12, 50, 200)
                                    i = i + CInt(0.7 * 20) - 5 + 3
                                    k = k + 1
                                Else
                                    If Strings.Left(st, 1) = "&" Then  '√のシンボル開始
                                        ' The closing "&" is required: without it IndexOf gives -1
                                        ' and Strings.Left throws. Example: "&3&" becomes "3&   ",
                                        ' hannyu is 1 and bun is "3". After the next Remove, st is
                                        ' "&" plus six spaces, and its leading "&" goes at the
                                        ' bottom of this pass.
                                        st = st.Remove(0, 1) & "   "  '+3はダミー
                                        hannyu = st.IndexOf("&")
                                        ' An empty root "&&" gives hannyu 0 and bun "". Only the
                                        ' sign is drawn, i advances 24 px, k one unit, and the
                                        ' overline has zero length.
                                        bun = Strings.Left(st, hannyu)
                                        s001 = ""
                                        ' The bun.Length + 2 spaces match the bun.Length + 2
                                        ' characters the group takes out in this pass (the opening
                                        ' mark, bun, and the closing mark removed at the bottom).
                                        ' The three spaces added by the first Remove are further
                                        ' slack.
                                        For ss = 1 To bun.Length + 2
                                            s001 = s001 & " "
                                        Next
                                        st = st.Remove(0, hannyu) & s001
                                        ' The radicand is drawn 19 px right of the √ so that it
                                        ' sits under the sign's top stroke.
                                        g.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                                        g.DrawString(bun, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                                        ' The advance is 16 px per character plus 24 for the sign,
                                        ' so "&12&" moves i by 56. k counts the sign as one more
                                        ' unit.
                                        i = i + bun.Length * 16 + 16 * 1.5           '√で隠されるので，16ドットの1.5倍をプラス
                                        ' The overline is drawn after i has moved, so it spans the
                                        ' last bun.Length*16 px, over the radicand and not over
                                        ' the sign.
                                        k = k + bun.Length + 1
                                        '
                                        g.DrawLine(pen1b, xx + i - bun.Length * 16, yy + 1, xx + i, yy + 1)
                                    Else
                                        ' "@..@" draws the enclosed run as one plain string, with
                                        ' no markup inside, at 16 px and one k unit per character.
                                        If Strings.Left(st, 1) = "@" Then
                                            ' A missing closing @ makes IndexOf return -1, and
                                            ' Strings.Left then throws, as with &..&. Inside the
                                            ' run every character steps 16 px and one k unit:
                                            ' "@あい@" moves i by 32 and k by 2, while plain あい
                                            ' would take 56 px and four units.
                                            st = st.Remove(0, 1) & "   "
                                            hannyu = st.IndexOf("@")
                                            bun = Strings.Left(st, hannyu)
                                            s001 = ""
                                            For ss = 1 To bun.Length + 2
                                                s001 = s001 & " "
                                            Next
                                            st = st.Remove(0, hannyu) & s001
                                            ' The run is drawn by one DrawString call, so its
                                            ' characters keep the font's own spacing. The 16 px
                                            ' step only decides where the next character starts.
                                            g.DrawString(bun, fnt, Brushes.Black, xx + i + 3, yy)
                                            i = i + bun.Length * 16
                                            k = k + bun.Length
                                        Else
                                            ' "¢..¢" works like "@..@" and adds an arc from 185°
                                            ' sweeping 170° on a 24x10 box. That is the upper half
                                            ' of the ellipse, so it arches over the text.
                                            If Strings.Left(st, 1) = "¢" Then
                                                ' The ¢ group needs its closing ¢ as well, and its
                                                ' padding follows the same count as the @ group.
                                                st = st.Remove(0, 1) & "   "
                                                hannyu = st.IndexOf("¢")
                                                bun = Strings.Left(st, hannyu)
                                                s001 = ""
                                                For ss = 1 To bun.Length + 2
                                                    s001 = s001 & " "
                                                Next
                                                st = st.Remove(0, hannyu) & s001
                                                g.DrawString(bun, fnt, Brushes.Black, xx + i + 3, yy)
                                                i = i + bun.Length * 16
                                                k = k + bun.Length
                                                ' After the advance the run spans i - bun.Length*16
                                                ' to i, so the arc box starts 8 px left of the run's
                                                ' middle. Example "¢AB¢" at i = 0: i becomes 32, and
                                                ' the box runs from xx+8 to xx+32, top at yy-2 and
                                                ' 10 px tall. The width is fixed, so long runs get
                                                ' the same short arc.
                                                g.DrawArc(pen1b, xx + i - bun.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                '
                                                If Strings.Left(st, 1) = "Æ" Then  'プラマイ
                                                    ' ± is made by stacking "+" 10 px above "-"; the
                                                    ' pair advances 17 px.
                                                    g.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                                                    g.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                                                    i = i + 17
                                                    k = k + 1
                                                Else
                                                    ' "^" draws a small "2" level with the line. Ò and Ó
                                                    ' lift a small 2 or 3 by 12 px instead.
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                                                        i = i + 12
                                                        k = k + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            ' Ò and Ó differ from ^ and ~ only in their y, yy -
                                                            ' 12. That is the unshifted line top, so their digit
                                                            ' sits above the body text.
                                                            g.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy - 12)
                                                            i = i + 12
                                                            k = k + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy - 12)
                                                                i = i + 12
                                                                k = k + 1
                                                            Else
                                                                ' Fractions are written "#numerator/denominator#",
                                                                ' e.g. "#1/3#". The two spaces here and the longer
                                                                ' runs below pad st for the characters this pass
                                                                ' takes out. A missing "/" or closing "#" gives
                                                                ' IndexOf -1 and Strings.Left throws.
                                                                If Strings.Left(st, 1) = "#" Then           '分数の書き方  /前は分子.#前は分母の入力
                                                                    ' Example "#1/3#" at the start of st: this Remove
                                                                    ' gives "1/3#  ", hannyu is 1 and bun is "1". The
                                                                    ' next Remove leaves "3#" plus padding, so hannyu is
                                                                    ' 1 and s1 is "3". The Remove after that leaves "#"
                                                                    ' plus padding, and the bottom of the pass takes
                                                                    ' that "#".
                                                                    st = st.Remove(0, 1) & "  "   '2個分をセット

                                                                    ' IndexOf counts from just after the opening #, so
                                                                    ' hannyu is the numerator's length, e.g. 2 for
                                                                    ' "#12/5#".
                                                                    hannyu = st.IndexOf("/")            '  / までの入力長
                                                                    bun = Strings.Left(st, hannyu)              '分子分母の判定のため，別名に入れ替え（分子）
                                                                    ' After this, st starts just past "/", so the next
                                                                    ' IndexOf("#") measures the denominator's length.
                                                                    st = st.Remove(0, hannyu + 1) & "                   　  "   '消す部分を拡張

                                                                    hannyu = st.IndexOf("#")            '　#まで入力長
                                                                    ' s1 is the denominator, the text between "/" and
                                                                    ' the closing "#". The padding runs appended around
                                                                    ' it each hold one full-width space; any such space
                                                                    ' still reached before the loop ends is stepped over
                                                                    ' as 28 px and two k units.
                                                                    s1 = Strings.Left(st, hannyu)               '分子から分母までを s1　に入れる

                                                                    ' st is left starting at the closing "#", which the
                                                                    ' Remove at the bottom of the pass takes away.
                                                                    st = st.Remove(0, hannyu) & "                    　 " '入力部分を拡張

                                                                    '--------------------------------------------------------------
                                                                    i = i + 2
                                                                    '+---------------------+  共通の７ドットにする

                                                                    If bun = "0" Then    '0の場合は15ドット分とする
                                                                        ' A zero numerator prints a single "0" in place of
                                                                        ' the whole fraction, whatever the denominator.
                                                                        g.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                                                                        ' The numerator must be exactly "0" for this case.
                                                                        ' "00" or "0x" goes on to the fraction drawing.
                                                                        i = i + 15
                                                                        k = k + 1
                                                                    Else

                                                                        ' A denominator of exactly "1" prints only the
                                                                        ' numerator, at 15 px per character.
                                                                        If s1 = "1" Then    '1の場合は15ドット分をセットし，１だけ書く
                                                                            ' Example "#12/1#": i moves 2 + 30 = 32 px and k
                                                                            ' moves 2. Only the exact denominator "1" takes this
                                                                            ' path, so "01" is drawn as a fraction.
                                                                            g.DrawString(bun, fnt, Brushes.Black, xx + i, yy)
                                                                            i = i + bun.Length * 15
                                                                            ' ToString on a String gives the same text, so this
                                                                            ' adds bun.Length.
                                                                            k = k + bun.ToString.Length
                                                                        Else
                                                                            '-------------------------------------------------------------------------

                                                                            If bun.ToString.Length < s1.ToString.Length Then
                                                                                ' The shorter row is shifted half of a 14 px
                                                                                ' character for each character it lacks. Example
                                                                                ' "#1/12#": the numerator "1" moves 7 px right.
                                                                                suki = (s1.ToString.Length - bun.ToString.Length) * 7       ' 7はドット数 

                                                                                ' The numerator row sits 12 px above the line and
                                                                                ' the denominator 11 px below it (23 + yy - 12). The
                                                                                ' bar at yy + 13 runs between them.
                                                                                startxs = xx + i + 5
                                                                                ' kk, zero and cnt are reset for each fraction, so a
                                                                                ' root in one fraction does not widen the next.
                                                                                ' hannyu is reset here too and then reused as a
                                                                                ' pixel position.
                                                                                kk = 0           '√の幅をとるためのインデックス
                                                                                hannyu = 0           '√の開始を記録
                                                                                suu = 0
                                                                                zero = 0
                                                                                cnt = 0
                                                                                ' Inside a fraction the root is the literal √
                                                                                ' character, not the &..& markup. Everything after
                                                                                ' it in the numerator lies under the overline unless
                                                                                ' a + or - follows.
                                                                                For ss = 0 To bun.Length - 1
                                                                                    If bun.Substring(ss, 1) = "√" Then   '√
                                                                                        ' In this branch every numerator glyph and the
                                                                                        ' overline carry the same suki shift; the
                                                                                        ' denominator does not.
                                                                                        g.DrawString("√", fnt, Brushes.Black, startxs + suki, yy - 12)
                                                                                        ' hannyu is reused as a pixel x here, 20 px right of
                                                                                        ' the √.
                                                                                        hannyu = startxs + 15 + 5
                                                                                        ' √ advances 17 px, while the overline starts 3 px
                                                                                        ' further on, at 20, so the line begins just past
                                                                                        ' the sign.
                                                                                        startxs = startxs + 15 + 2
                                                                                        kk = 6
                                                                                        zero = 2
                                                                                    ElseIf bun.Substring(ss, 1) = "Æ" Then   'プラマイ
                                                                                        g.DrawString("+", fnt, Brushes.Black, startxs + suki, yy - 14)
                                                                                        g.DrawString("-", fnt, Brushes.Black, startxs + suki, yy - 4)
                                                                                        ' ± inside a numerator stacks its strokes 10 px
                                                                                        ' apart, at yy - 14 and yy - 4, and advances 14 px,
                                                                                        ' which is 3 px less than a standalone Æ.
                                                                                        startxs = startxs + 14
                                                                                    ElseIf bun.Substring(ss, 1) = "^" Then   '２乗
                                                                                        g.DrawString("2", fntt, Brushes.Black, startxs + suki + 4, yy - 12)
                                                                                        ' The squared 2 is drawn 4 px into its cell and
                                                                                        ' advances only 10 px.
                                                                                        startxs = startxs + 10
                                                                                    Else
                                                                                        If bun.Substring(ss, 1) >= "a" And bun.Substring(ss, 1) <= "z" Then
                                                                                            ' Letters in the numerator sit at yy - 15, 3 px
                                                                                            ' above the other numerator glyphs at yy - 12.
                                                                                            g.DrawString(bun.Substring(ss, 1), fntcc, Brushes.Black, startxs + suki, yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            ' Every other numerator glyph, full-width or not,
                                                                                            ' steps 14 px, so a full-width character here is
                                                                                            ' half as wide as on the main line.
                                                                                            g.DrawString(bun.Substring(ss, 1), fnt, Brushes.Black, startxs + suki, yy - 12)
                                                                                        End If
                                                                                        startxs = startxs + 14
                                                                                    End If
                                                                                    If kk = 6 Then
                                                                                        ' Each later + or - overwrites cnt, so the overline
                                                                                        ' stops at the last sign. Example "√3+1-2", measured
                                                                                        ' from the first startxs s: the line runs from s+20
                                                                                        ' to s+64, 5 px into the "-", so "3+1" lies under
                                                                                        ' it.
                                                                                        If bun.Substring(ss, 1) = "+" Or bun.Substring(ss, 1) = "-" Then
                                                                                            cnt = startxs + 5 - 14     'cntは，その記載の最後を記録
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' suu here is the x 5 px past the end of the
                                                                                ' numerator's last 14 px cell. It is overwritten
                                                                                ' below for the bar length.
                                                                                If kk = 6 Then
                                                                                    suu = startxs + 5              '  suu :最後の+-ではない文字
                                                                                    If suu > cnt And cnt > 0 Then
                                                                                        g.DrawLine(pen1b, hannyu + suki, yy - 11, cnt + suki, yy - 11)
                                                                                    Else
                                                                                        ' With no sign after the root, the overline runs to
                                                                                        ' suu. Both ends carry suki, as the numerator does.
                                                                                        g.DrawLine(pen1b, hannyu + suki, yy - 11, suu + suki, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                '
                                                                                For ss = 0 To s1.Length - 1
                                                                                    ' The denominator has no marks of its own: √, ^ and
                                                                                    ' Æ are drawn as plain glyphs. Letters sit at yy + 8
                                                                                    ' and other glyphs at yy + 11, each 15 px apart.
                                                                                    If s1.Substring(ss, 1) >= "a" And s1.Substring(ss, 1) <= "z" Then
                                                                                        g.DrawString(s1.Substring(ss, 1), fntcc, Brushes.Black, xx + i + 5 + 15 * ss, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g.DrawString(s1.Substring(ss, 1), fnt, Brushes.Black, xx + i + 5 + 15 * ss, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                '
                                                                                '-------------------------------------------------------------------------------
                                                                                suu = s1.ToString.Length * 13 + 5
                                                                                ' The bar runs from xx+i+5 to xx+i+len(s1)*13+18.
                                                                                ' Example "#1/12#": suu is 31, the bar is 39 px
                                                                                ' long, and i advances 43.
                                                                                g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + suu + 13, 25 + yy - 12)
                                                                                '-------------------------------------------------------------------------------
                                                                                i = i + suu + 7 + 5
                                                                                ' k counts the denominator's characters plus one for
                                                                                ' the whole group.
                                                                                k = k + s1.ToString.Length + 1
                                                                            Else
                                                                                '-------------------------------------------------------------------------
                                                                                suki = (bun.ToString.Length - s1.ToString.Length) * 7       ' 7はドット数 

                                                                                ' In this branch the denominator is shifted by suki
                                                                                ' instead, half of 14 px for each character it
                                                                                ' lacks, and the numerator starts unshifted at xx +
                                                                                ' i + 5.
                                                                                startxs = xx + i + 5
                                                                                kk = 0           '√の幅をとるためのインデックス
                                                                                hannyu = 0           '√の開始を記録
                                                                                suu = 0
                                                                                zero = 0
                                                                                cnt = 0
                                                                                ' Same numerator drawing as the first branch,
                                                                                ' without suki.
                                                                                For ss = 0 To bun.Length - 1
                                                                                    If bun.Substring(ss, 1) = "√" Then   '√
                                                                                        g.DrawString("√", fnt, Brushes.Black, startxs, yy - 12)
                                                                                        ' hannyu is reused here as a pixel x: the overline
                                                                                        ' starts 20 px right of where √ was drawn. kk = 6
                                                                                        ' lengthens both the fraction bar and the advance by
                                                                                        ' 6 px. zero = 2 moves the denominator 2 px right
                                                                                        ' when the numerator holds a root.
                                                                                        hannyu = startxs + 15 + 5
                                                                                        startxs = startxs + 15 + 2
                                                                                        kk = 6
                                                                                        zero = 2
                                                                                    ElseIf bun.Substring(ss, 1) = "Æ" Then   'プラマイ
                                                                                        g.DrawString("+", fnt, Brushes.Black, startxs, yy - 14)
                                                                                        g.DrawString("-", fnt, Brushes.Black, startxs, yy - 4)
                                                                                        startxs = startxs + 14
                                                                                    ElseIf bun.Substring(ss, 1) = "^" Then   '２乗
                                                                                        g.DrawString("2", fntt, Brushes.Black, startxs + 4, yy - 12)
                                                                                        startxs = startxs + 10
                                                                                    Else
                                                                                        If bun.Substring(ss, 1) >= "a" And bun.Substring(ss, 1) <= "z" Then
                                                                                            g.DrawString(bun.Substring(ss, 1), fntcc, Brushes.Black, startxs, yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g.DrawString(bun.Substring(ss, 1), fnt, Brushes.Black, startxs, yy - 12)
                                                                                        End If

                                                                                        startxs = startxs + 14
                                                                                    End If
                                                                                    If kk = 6 Then
                                                                                        If bun.Substring(ss, 1) = "+" Or bun.Substring(ss, 1) = "-" Then
                                                                                            ' cnt becomes the x 5 px into a + or - met after the
                                                                                            ' root. With "√3+1" the overline then stops at the
                                                                                            ' "+", so only "3" sits under it.
                                                                                            cnt = startxs + 5 - 14     'cntは，その記載の最後を記録
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                '
                                                                                If kk = 6 Then
                                                                                    suu = startxs + 5              '  suu :最後の+-ではない文字
                                                                                    ' cnt stays 0 when no sign follows the root, and the
                                                                                    ' overline then runs to 5 px past the last numerator
                                                                                    ' character.
                                                                                    If suu > cnt And cnt > 0 Then
                                                                                        g.DrawLine(pen1b, hannyu, yy - 11, cnt, yy - 11)
                                                                                    Else
                                                                                        g.DrawLine(pen1b, hannyu, yy - 11, suu, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                '
                                                                                For ss = 0 To s1.Length - 1
                                                                                    ' The denominator's x adds suki and zero, so for
                                                                                    ' "#√3/2#" the 2 sits at xx + i + 14. Letters sit 3
                                                                                    ' px above other glyphs, as in the numerator.
                                                                                    If s1.Substring(ss, 1) >= "a" And s1.Substring(ss, 1) <= "z" Then
                                                                                        g.DrawString(s1.Substring(ss, 1), fntcc, Brushes.Black, xx + i + 5 + suki + zero + 15 * ss, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g.DrawString(s1.Substring(ss, 1), fnt, Brushes.Black, xx + i + 5 + suki + zero + 15 * ss, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                '
                                                                                '-------------------------------------------------------------------------------
                                                                                suu = bun.ToString.Length * 14 + 5
                                                                                ' Example "#√3/2#": the bar runs from xx+i+5 to
                                                                                ' xx+i+46 and i advances 46. The denominator is
                                                                                ' shifted by 7 (suki) plus 2 (zero).
                                                                                g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + suu + 7 + kk, 25 + yy - 12)
                                                                                '-------------------------------------------------------------------------------
                                                                                i = i + suu + 7 + 5 + kk - 5
                                                                                ' k counts the numerator's characters plus one for
                                                                                ' the whole group.
                                                                                k = k + bun.ToString.Length + 1
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Any other character is drawn as it is, in the body
                                                                    ' font.
                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                                                                    ' The Shift_JIS byte count gives the width. One byte
                                                                    ' is half-width (14 px, one k unit) and two bytes
                                                                    ' are full-width (28 px, two units). "°" takes two
                                                                    ' bytes but is narrow, so it gets 12 px while still
                                                                    ' counting two units.
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        i = i + CInt(0.7 * 20)          '半角
                                                                        k = k + 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            i = i + 12     '°の時
                                                                        Else
                                                                            i = i + CInt(0.7 * 40)      '全角
                                                                        End If
                                                                        ' ° and other full-width characters count two units,
                                                                        ' even though ° moves only 12 px. A line of °
                                                                        ' therefore wraps on k well before the pixel limit.
                                                                        k = k + 2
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
            ' su is the line width in full-width characters. The line wraps once k reaches 2*su
            ' half-width units or i passes 27*su px. For su = 20 that is 40 units or 540 px. The
            ' check runs after drawing, so the last character can reach past that width.
            If k >= su * 2 Or i > 27 * su Then
                ' Mid(st, 2, 1) is the character after the one just drawn. A following 。, ，, ","
                ' or ｡ is drawn at the end of this line so the next line does not start with it.
                ' The appended space keeps the length, and this Remove plus the one at the bottom
                ' of the pass take away both characters.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The punctuation is drawn at the current i without advancing it, since i is
                    ' reset to 0 just below, so it can stick out past the wrap width.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    ' Only one following mark is pulled back. A second mark right after it still
                    ' starts the next line.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                h = i
                k = 0
                ' With hspc 40, a text that wraps twice draws its third line at the caller's y +
                ' 92, because 12 was added on entry.
                yy = yy + hspc                      ' 1行hspcドットずつ（プリントで確認）

                ' Each new line starts again at xx, so xx is the left margin for every wrapped
                ' line.
                i = 0

            End If
            '
            st = st.Remove(0, 1)
        Next

        ' Both are local, so disposing them after the loop releases the bracket buffer once
        ' everything drawn on it has been copied onto img.
        g5.Dispose()
        img5.Dispose()

    End Sub


    ''' <summary>
    ''' Same markup, widths and wrapping as gyou2, but it draws onto img3 (300x600) through g3. A
    ''' change to one normally needs the same change in the other.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        '-------------------------------------------------------------------------------------------
        'gyou23
        Dim img5 As New Bitmap(50, 100)
        ' img5 and g5 play the same part as in gyou2 and are released at the end of each call.
        Dim g5 As Graphics = Graphics.FromImage(img5)
        Dim i, k, kk, n, h, ss, cnt, startxs, hannyu, suki, suu, zero As Integer
        Dim bun, s1, s001 As String
        Dim hspc As Integer
        hspc = 40
        ' Wrap points depend only on su and the character widths, not on the bitmap, so the same
        ' st and su break into the same lines here as in gyou2.
        yy = 12 + yy

        i = 0
        k = 0
        ' The loop count again comes from st's length on entry, and each group pads st as in
        ' gyou2.
        For n = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then 'm,wは太文字のため，スペースを多くとる
                    i = i + 22
                Else
                    i = i + 15
                End If
                k = k + 1

            Else
                If Strings.Left(st, 1) = "~" Then  '5~　　or~5
                    g3.DrawString("3", fntt, System.Drawing.Brushes.Black, xx + i + 3, yy)
                    i = i + 12
                    k = k + 1
                Else
                    If Strings.Left(st, 1) = "Í" Then
                        ' The buffer is cleared before each bracket, as in gyou2, so an earlier
                        ' bracket cannot show through.
                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g5.DrawString("(", fnt, System.Drawing.Brushes.Black, -7, 0)
                        ' As in gyou2, the bracket is stretched from 50x100 to 50x200. Its white
                        ' box hides what is under it on img3.
                        g3.DrawImage(img5, xx + i + 5, yy - 12, 50, 200)
                        ' Advances match gyou2: 11 px for ( and {, 12 px for ) and }.
                        i = i + CInt(0.54 * 20)
                        k = k + 1
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString(")", fnt, System.Drawing.Brushes.Black, -4, 0)
                            g3.DrawImage(img5, xx + i + 3, yy - 12, 50, 200)
                            i = i + CInt(0.7 * 20) - 5 + 3
                            k = k + 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString("{", fnt, System.Drawing.Brushes.Black, -7, 0)
                                g3.DrawImage(img5, xx + i + 5, yy - 12, 50, 200)
                                i = i + CInt(0.54 * 20)
                                k = k + 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("}", fnt, System.Drawing.Brushes.Black, -4, 0)
                                    g3.DrawImage(img5, xx + i + 3, yy - 12, 50, 200)
                                    i = i + CInt(0.7 * 20) - 5 + 3
                                    k = k + 1
                                Else
                                    If Strings.Left(st, 1) = "&" Then  '√のシンボル開始
                                        ' As in gyou2, the closing "&" is required, and the
                                        ' padding keeps st long enough for the fixed loop count.
                                        st = st.Remove(0, 1) & "   "  '+3はダミー
                                        ' A missing closing & gives -1 here, and Strings.Left
                                        ' throws, leaving the call stopped partway with the
                                        ' earlier characters already on img3.
                                        hannyu = st.IndexOf("&")
                                        bun = Strings.Left(st, hannyu)
                                        s001 = ""
                                        For ss = 1 To bun.Length + 2
                                            s001 = s001 & " "
                                        Next
                                        st = st.Remove(0, hannyu) & s001
                                        g3.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                                        g3.DrawString(bun, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                                        ' With "&12&", i again moves 56 px and k moves 3.
                                        i = i + bun.Length * 16 + 16 * 1.5           '√で隠されるので，16ドットの1.5倍をプラス
                                        k = k + bun.Length + 1
                                        '
                                        g3.DrawLine(pen1b, xx + i - bun.Length * 16, yy + 1, xx + i, yy + 1)
                                    Else
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) & "   "
                                            ' The @ and ¢ groups need their closing mark here too,
                                            ' or Strings.Left throws.
                                            hannyu = st.IndexOf("@")
                                            bun = Strings.Left(st, hannyu)
                                            s001 = ""
                                            For ss = 1 To bun.Length + 2
                                                s001 = s001 & " "
                                            Next
                                            st = st.Remove(0, hannyu) & s001
                                            g3.DrawString(bun, fnt, Brushes.Black, xx + i + 3, yy)
                                            i = i + bun.Length * 16
                                            k = k + bun.Length
                                        Else
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) & "   "
                                                hannyu = st.IndexOf("¢")
                                                bun = Strings.Left(st, hannyu)
                                                s001 = ""
                                                For ss = 1 To bun.Length + 2
                                                    s001 = s001 & " "
                                                Next
                                                st = st.Remove(0, hannyu) & s001
                                                g3.DrawString(bun, fnt, Brushes.Black, xx + i + 3, yy)
                                                i = i + bun.Length * 16
                                                k = k + bun.Length
                                                ' Same arc geometry as gyou2: a 24x10 box from 185°
                                                ' sweeping 170°, starting 8 px left of the run's
                                                ' middle.
                                                g3.DrawArc(pen1b, xx + i - bun.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                '
                                                If Strings.Left(st, 1) = "Æ" Then  'プラマイ
                                                    g3.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                                                    g3.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                                                    i = i + 17
                                                    k = k + 1
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                                                        i = i + 12
                                                        k = k + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy - 12)
                                                            i = i + 12
                                                            k = k + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy - 12)
                                                                i = i + 12
                                                                k = k + 1
                                                            Else
                                                                ' As in gyou2, fractions are
                                                                ' "#numerator/denominator#", and both "/" and the
                                                                ' closing "#" must be present.
                                                                If Strings.Left(st, 1) = "#" Then           '分数の書き方  /前は分子.#前は分母の入力
                                                                    ' Parsing matches gyou2, so "#1/3#" again gives bun
                                                                    ' "1" and s1 "3".
                                                                    st = st.Remove(0, 1) & "  "   '2個分をセット

                                                                    hannyu = st.IndexOf("/")            '  / までの入力長
                                                                    bun = Strings.Left(st, hannyu)              '分子分母の判定のため，別名に入れ替え（分子）
                                                                    st = st.Remove(0, hannyu + 1) & "                   　  "   '消す部分を拡張

                                                                    hannyu = st.IndexOf("#")            '　#まで入力長
                                                                    s1 = Strings.Left(st, hannyu)               '分子から分母までを s1　に入れる

                                                                    st = st.Remove(0, hannyu) & "                    　 " '入力部分を拡張

                                                                    '--------------------------------------------------------------
                                                                    i = i + 2
                                                                    '+---------------------+  共通の７ドットにする

                                                                    If bun = "0" Then    '0の場合は15ドット分とする
                                                                        ' An exact "0" numerator prints a single zero and
                                                                        ' advances 15 px after the 2 px start.
                                                                        g3.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                                                                        i = i + 15
                                                                        k = k + 1
                                                                    Else

                                                                        ' An exact "1" denominator prints only the
                                                                        ' numerator, at 15 px per character.
                                                                        If s1 = "1" Then    '1の場合は15ドット分をセットし，１だけ書く
                                                                            g3.DrawString(bun, fnt, Brushes.Black, xx + i, yy)
                                                                            i = i + bun.Length * 15
                                                                            k = k + bun.ToString.Length
                                                                        Else
                                                                            '-------------------------------------------------------------------------

                                                                            If bun.ToString.Length < s1.ToString.Length Then
                                                                                ' When the numerator is shorter, it is shifted by
                                                                                ' suki and the denominator starts at xx + i + 5.
                                                                                suki = (s1.ToString.Length - bun.ToString.Length) * 7       ' 7はドット数 

                                                                                startxs = xx + i + 5
                                                                                kk = 0           '√の幅をとるためのインデックス
                                                                                hannyu = 0           '√の開始を記録
                                                                                suu = 0
                                                                                zero = 0
                                                                                cnt = 0
                                                                                For ss = 0 To bun.Length - 1
                                                                                    If bun.Substring(ss, 1) = "√" Then   '√
                                                                                        g3.DrawString("√", fnt, Brushes.Black, startxs + suki, yy - 12)
                                                                                        hannyu = startxs + 15 + 5
                                                                                        startxs = startxs + 15 + 2
                                                                                        kk = 6
                                                                                        zero = 2
                                                                                    ElseIf bun.Substring(ss, 1) = "Æ" Then   'プラマイ
                                                                                        g3.DrawString("+", fnt, Brushes.Black, startxs + suki, yy - 14)
                                                                                        g3.DrawString("-", fnt, Brushes.Black, startxs + suki, yy - 4)
                                                                                        startxs = startxs + 14
                                                                                    ElseIf bun.Substring(ss, 1) = "^" Then   '２乗
                                                                                        g3.DrawString("2", fntt, Brushes.Black, startxs + suki + 4, yy - 12)
                                                                                        startxs = startxs + 10
                                                                                    Else
                                                                                        If bun.Substring(ss, 1) >= "a" And bun.Substring(ss, 1) <= "z" Then
                                                                                            g3.DrawString(bun.Substring(ss, 1), fntcc, Brushes.Black, startxs + suki, yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(bun.Substring(ss, 1), fnt, Brushes.Black, startxs + suki, yy - 12)
                                                                                        End If
                                                                                        startxs = startxs + 14
                                                                                    End If
                                                                                    If kk = 6 Then
                                                                                        If bun.Substring(ss, 1) = "+" Or bun.Substring(ss, 1) = "-" Then
                                                                                            cnt = startxs + 5 - 14     'cntは，その記載の最後を記録
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If kk = 6 Then
                                                                                    suu = startxs + 5              '  suu :最後の+-ではない文字
                                                                                    If suu > cnt And cnt > 0 Then
                                                                                        g3.DrawLine(pen1b, hannyu + suki, yy - 11, cnt + suki, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, hannyu + suki, yy - 11, suu + suki, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                '
                                                                                For ss = 0 To s1.Length - 1
                                                                                    If s1.Substring(ss, 1) >= "a" And s1.Substring(ss, 1) <= "z" Then
                                                                                        g3.DrawString(s1.Substring(ss, 1), fntcc, Brushes.Black, xx + i + 5 + 15 * ss, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(s1.Substring(ss, 1), fnt, Brushes.Black, xx + i + 5 + 15 * ss, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                '
                                                                                '-------------------------------------------------------------------------------
                                                                                suu = s1.ToString.Length * 13 + 5
                                                                                ' The bar length comes from the denominator: 13 px
                                                                                ' per character plus 18. For "#1/12#" the bar is 39
                                                                                ' px long.
                                                                                g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + suu + 13, 25 + yy - 12)
                                                                                '-------------------------------------------------------------------------------
                                                                                i = i + suu + 7 + 5
                                                                                k = k + s1.ToString.Length + 1
                                                                            Else
                                                                                '-------------------------------------------------------------------------
                                                                                suki = (bun.ToString.Length - s1.ToString.Length) * 7       ' 7はドット数 

                                                                                ' When the numerator is as long or longer, the
                                                                                ' denominator is shifted instead, plus 2 px more
                                                                                ' when the numerator holds a root.
                                                                                startxs = xx + i + 5
                                                                                kk = 0           '√の幅をとるためのインデックス
                                                                                hannyu = 0           '√の開始を記録
                                                                                suu = 0
                                                                                zero = 0
                                                                                cnt = 0
                                                                                For ss = 0 To bun.Length - 1
                                                                                    If bun.Substring(ss, 1) = "√" Then   '√
                                                                                        g3.DrawString("√", fnt, Brushes.Black, startxs, yy - 12)
                                                                                        hannyu = startxs + 15 + 5
                                                                                        startxs = startxs + 15 + 2
                                                                                        kk = 6
                                                                                        zero = 2
                                                                                    ElseIf bun.Substring(ss, 1) = "Æ" Then   'プラマイ
                                                                                        g3.DrawString("+", fnt, Brushes.Black, startxs, yy - 14)
                                                                                        g3.DrawString("-", fnt, Brushes.Black, startxs, yy - 4)
                                                                                        startxs = startxs + 14
                                                                                    ElseIf bun.Substring(ss, 1) = "^" Then   '２乗
                                                                                        g3.DrawString("2", fntt, Brushes.Black, startxs + 4, yy - 12)
                                                                                        startxs = startxs + 10
                                                                                    Else
                                                                                        If bun.Substring(ss, 1) >= "a" And bun.Substring(ss, 1) <= "z" Then
                                                                                            g3.DrawString(bun.Substring(ss, 1), fntcc, Brushes.Black, startxs, yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(bun.Substring(ss, 1), fnt, Brushes.Black, startxs, yy - 12)
                                                                                        End If

                                                                                        startxs = startxs + 14
                                                                                    End If
                                                                                    If kk = 6 Then
                                                                                        If bun.Substring(ss, 1) = "+" Or bun.Substring(ss, 1) = "-" Then
                                                                                            cnt = startxs + 5 - 14     'cntは，その記載の最後を記録
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                '
                                                                                If kk = 6 Then
                                                                                    suu = startxs + 5              '  suu :最後の+-ではない文字
                                                                                    If suu > cnt And cnt > 0 Then
                                                                                        g3.DrawLine(pen1b, hannyu, yy - 11, cnt, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, hannyu, yy - 11, suu, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                '
                                                                                For ss = 0 To s1.Length - 1
                                                                                    If s1.Substring(ss, 1) >= "a" And s1.Substring(ss, 1) <= "z" Then
                                                                                        g3.DrawString(s1.Substring(ss, 1), fntcc, Brushes.Black, xx + i + 5 + suki + zero + 15 * ss, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(s1.Substring(ss, 1), fnt, Brushes.Black, xx + i + 5 + suki + zero + 15 * ss, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                '
                                                                                '-------------------------------------------------------------------------------
                                                                                suu = bun.ToString.Length * 14 + 5
                                                                                ' For "#2/3#" the bar runs from xx+i+5 to xx+i+26,
                                                                                ' and i advances 26 here, 28 with the earlier 2 px.
                                                                                g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + suu + 7 + kk, 25 + yy - 12)
                                                                                '-------------------------------------------------------------------------------
                                                                                i = i + suu + 7 + 5 + kk - 5
                                                                                k = k + bun.ToString.Length + 1
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Any unmarked character goes onto img3 in the body
                                                                    ' font.
                                                                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                                                                    ' One Shift_JIS byte is half-width (14 px), two
                                                                    ' bytes are full-width (28 px), and "°" gets 12 px.
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        i = i + CInt(0.7 * 20)          '半角
                                                                        k = k + 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            i = i + 12     '°の時
                                                                        Else
                                                                            i = i + CInt(0.7 * 40)      '全角
                                                                        End If
                                                                        ' ° counts two k units here too, despite its 12 px
                                                                        ' step.
                                                                        k = k + 2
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
            ' Same wrap rule as gyou2. On the 300 px wide img3, su above 11 lets i pass the
            ' bitmap's width before the line wraps.
            If k >= su * 2 Or i > 27 * su Then
                ' Same punctuation carry-over as gyou2, drawn on img3.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                h = i
                k = 0
                ' The next line starts 40 px lower on img3, so su and the text length decide how
                ' far down the 600 px bitmap the text reaches.
                yy = yy + hspc                      ' 1行hspcドットずつ（プリントで確認）

                i = 0

            End If
            '
            st = st.Remove(0, 1)
        Next

        ' The bracket buffer is released once the loop has copied everything onto img3.
        g5.Dispose()
        img5.Dispose()
    End Sub


    '　以下Kensakuのための処理です。

    Public Sub mon1()
        ' mon1 fills slots 1 to 6 from ComboBox1 to ComboBox6. For each slot it keeps six
        ' sub-questions, answers and positions, the choice count and the figure.
        Dim k, ii, itizen(6), irl, sousuwk As Integer
        ' k only drives the clearing loop. ii counts slots and equals irl on every pass, since
        ' both start together and rise by one.
        Dim myst As String
        ' mst and mkotazzz hold the current slot's six texts and answers at 1 to 6; index 0 is not
        ' used.
        Dim mst(6), mkotazzz(6) As String
        ' swk carries the choice count, haireto(19), from kensaku to za.
        Dim swk As String
        ' nofuru is set True when the first answer repeats a kept one, which sends the Do loop
        ' round again.
        Dim nofuru As Boolean
        '
        Dim haireto(14) As Object
        '
        myst = ""
        ' sousuwk is the slot count, and sousuwk - 1 is the number of kept answers compared in the
        ' repeat check.
        sousuwk = 6

        ' Clearing monkotas matters for the repeat check below, which compares against every slot
        ' from 1 to 5, filled or not.
        For k = 1 To 100
            ' Clearing both arrays means nothing from the previous run is left at indices 1 to 100
            ' once this loop ends.
            mondai(k) = ""
            monkotas(k) = ""
        Next

        swk = ""

        ii = 0

        ' Slots are filled strictly in order 1 to 6. Each finished slot's first answer then takes
        ' part in the checks of every later slot.
        For irl = 1 To sousuwk

            ii = ii + 1

            Dim j As Integer

            ' The generator is called again until its first answer differs from the first answers
            ' already kept in slots 1 to 5. Unfilled slots hold "" (cleared above). So an entry
            ' whose first answer is "" matches them and is drawn again for as long as any of those
            ' slots is unfilled. The loop ends only when the bank can give a different first
            ' answer.
            Do
                ' These are reset on every retry, so a retry never mixes values from the previous
                ' draw.
                For j = 1 To 6
                    mst(j) = ""
                    mkotazzz(j) = ""
                    itizen(j) = 0
                Next
                ' nofuru must be reset inside the loop. Otherwise one repeat would make every
                ' later draw look like a repeat, and the loop would never end.
                nofuru = False
                Select Case irl
                    Case 1
                        ' The Cases differ only in the ComboBox read. The code goes through
                        ' kensaku, which runs the matching generator again on every retry.
                        myst = ComboBox1.Text
                        ' haireto is replaced by the 21-element array kensaku returns. Its layout
                        ' is 1 to 6 question text, 7 to 12 answers, 13 to 18 positions, 19 choice
                        ' count and 20 figure.
                        haireto = kensaku(myst)
                        ' haireto(j) and haireto(j + 6) hold Strings and haireto(j + 12) holds
                        ' boxed Integers inside an Object array; the assignments convert them back
                        ' implicitly.
                        For j = 1 To 6
                            mst(j) = haireto(j)
                            mkotazzz(j) = haireto(j + 6)
                            itizen(j) = haireto(j + 12)
                        Next
                        swk = haireto(19)
                        ' kensaku has already set pic to this same object, so for a known code
                        ' this assignment changes nothing.
                        pic = haireto(20)

                    Case 2
                        myst = ComboBox2.Text
                        haireto = kensaku(myst)
                        For j = 1 To 6
                            mst(j) = haireto(j)
                            mkotazzz(j) = haireto(j + 6)
                            itizen(j) = haireto(j + 12)
                        Next
                        swk = haireto(19)
                        pic = haireto(20)

                    Case 3
                        myst = ComboBox3.Text
                        haireto = kensaku(myst)
                        For j = 1 To 6
                            mst(j) = haireto(j)
                            mkotazzz(j) = haireto(j + 6)
                            itizen(j) = haireto(j + 12)
                        Next
                        swk = haireto(19)
                        pic = haireto(20)

                    Case 4
                        myst = ComboBox4.Text
                        haireto = kensaku(myst)
                        For j = 1 To 6
                            mst(j) = haireto(j)
                            mkotazzz(j) = haireto(j + 6)
                            itizen(j) = haireto(j + 12)
                        Next
                        swk = haireto(19)
                        pic = haireto(20)

                    Case 5
                        myst = ComboBox5.Text
                        haireto = kensaku(myst)
                        For j = 1 To 6
                            mst(j) = haireto(j)
                            mkotazzz(j) = haireto(j + 6)
                            itizen(j) = haireto(j + 12)
                        Next
                        swk = haireto(19)
                        pic = haireto(20)

                    Case 6
                        myst = ComboBox6.Text
                        haireto = kensaku(myst)
                        For j = 1 To 6
                            mst(j) = haireto(j)
                            mkotazzz(j) = haireto(j + 6)
                            itizen(j) = haireto(j + 12)
                        Next
                        swk = haireto(19)
                        pic = haireto(20)

                End Select

                For j = 1 To sousuwk - 1

                    ' Only the first answer is compared. A slot may repeat another slot's text or
                    ' its second to sixth answers.
                    If mkotazzz(1) = monkotas(j) Then
                        ' Once set, nofuru stays True for the rest of the For, so one match is
                        ' enough to draw again.
                        nofuru = True
                    End If

                Next
            Loop While nofuru

            ' Sub-item j of slot ii is kept at index ii + 10*(j-1), so slot 3's fourth item is at
            ' 33. mondai, monkotas and moniti all share this layout. Indices 0, 7 to 10, 17 to 20
            ' and so on are not filled here.
            mondai(ii) = mst(1)
            ' Example: slot 2's texts go to mondai 2, 12, 22, 32, 42 and 52.
            mondai(ii + 10) = mst(2)
            mondai(ii + 20) = mst(3)
            mondai(ii + 30) = mst(4)
            mondai(ii + 40) = mst(5)
            mondai(ii + 50) = mst(6)

            ' monkotas(ii) is written only after the Do loop ends, so the slot being drawn is
            ' never compared with its own earlier attempts.
            monkotas(ii) = mkotazzz(1)
            monkotas(ii + 10) = mkotazzz(2)
            monkotas(ii + 20) = mkotazzz(3)
            monkotas(ii + 30) = mkotazzz(4)
            monkotas(ii + 40) = mkotazzz(5)
            monkotas(ii + 50) = mkotazzz(6)

            ' Positions follow the same stride of 10 in moniti.
            moniti(ii) = itizen(1)
            moniti(ii + 10) = itizen(2)
            moniti(ii + 20) = itizen(3)
            moniti(ii + 30) = itizen(4)
            moniti(ii + 40) = itizen(5)
            moniti(ii + 50) = itizen(6)

            ' za(ii) keeps the choice-count string for the slot.
            za(ii) = swk

            ' Slot ii's figure goes into kotacan ii through gc ii. Both are 600x600, the size of
            ' pic.
            Select Case ii
                ' ii picks the target bitmap. pic is drawn at 0,0 at its own size, so anything
                ' beyond 600x600 is cut off at the kotacan edge.
                Case 1
                    ' DrawImage copies the pixels, so each kotacan keeps its own slot's figure
                    ' after pic changes for the next slot.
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
    ''' The code's letter picks Form11, Form21, Form31, Form41 or Form51, and its digit picks Monq11
    ''' to Monq16. Each call runs that generator and reads back entries 1 to 6 of monst, mkota and
    ''' itist plus pic. An unknown code returns "" texts, zero positions, myst "" and whatever pic
    ''' already held.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As Object()
        ' The arrays run 0 to 6, and only 1 to 6 are filled and read.
        Dim mst(6), mkotazzz(6) As String
        Dim j, itizen(6) As Integer
        Dim myst As String
        ' Index 0 is left empty; callers read 1 to 20.
        Dim haireto(20) As Object

        For j = 1 To 6
            mst(j) = ""
            mkotazzz(j) = ""
            itizen(j) = 0
        Next
        myst = ""
        '
        Select Case UCase(st)
            ' A1 reports 3 choices; every other entry reports 1 or 2.
            Case "A1"
                ' UCase lets lower-case codes match too, so "a1" runs this branch. The generator
                ' is reached through Form11's default instance, and its monst, mkota and itist are
                ' read only after the call returns, so the reads see what this call left.
                Form11.Monq11()
                For j = 1 To 6
                    mst(j) = Form11.monst(j)
                    mkotazzz(j) = Form11.mkota(j)
                    itizen(j) = Form11.itist(j)
                Next
                ' This also sets this form's pic field, which mon1 reads again from haireto(20).
                pic = Form11.pic
                ' myst is a string, not a number; mon1 stores it unchanged in za.
                myst = "3"

            ' A2 to A6 run the next generators on Form11, Monq12 to Monq16, and each reports 2.
            Case "A2"
                Form11.Monq12()
                For j = 1 To 6
                    mst(j) = Form11.monst(j)
                    mkotazzz(j) = Form11.mkota(j)
                    itizen(j) = Form11.itist(j)
                Next
                pic = Form11.pic
                myst = "2"  '選択肢の件数


            Case "A3"
                Form11.Monq13()
                For j = 1 To 6
                    mst(j) = Form11.monst(j)
                    mkotazzz(j) = Form11.mkota(j)
                    itizen(j) = Form11.itist(j)
                Next
                pic = Form11.pic
                myst = "2"  '選択肢の件数

            Case "A4"
                Form11.Monq14()
                For j = 1 To 6
                    mst(j) = Form11.monst(j)
                    mkotazzz(j) = Form11.mkota(j)
                    itizen(j) = Form11.itist(j)
                Next
                pic = Form11.pic
                myst = "2"  '選択肢の件数

            Case "A5"
                Form11.Monq15()
                For j = 1 To 6
                    mst(j) = Form11.monst(j)
                    mkotazzz(j) = Form11.mkota(j)
                    itizen(j) = Form11.itist(j)
                Next
                pic = Form11.pic
                myst = "2"  '選択肢の件数

            Case "A6"
                Form11.Monq16()
                For j = 1 To 6
                    mst(j) = Form11.monst(j)
                    mkotazzz(j) = Form11.mkota(j)
                    itizen(j) = Form11.itist(j)
                Next
                pic = Form11.pic
                myst = "2"  '選択肢の件数

            ' Bank B follows the same pattern on Form21, with counts 2, 1, 1, 2, 2 and 1 for B1 to
            ' B6.
            Case "B1"
                Form21.Monq11()
                For j = 1 To 6
                    mst(j) = Form21.monst(j)
                    mkotazzz(j) = Form21.mkota(j)
                    itizen(j) = Form21.itist(j)
                Next
                pic = Form21.pic
                myst = "2"

            Case "B2"
                Form21.Monq12()
                For j = 1 To 6
                    mst(j) = Form21.monst(j)
                    mkotazzz(j) = Form21.mkota(j)
                    itizen(j) = Form21.itist(j)
                Next
                pic = Form21.pic
                myst = "1"

            Case "B3"
                Form21.Monq13()
                For j = 1 To 6
                    mst(j) = Form21.monst(j)
                    mkotazzz(j) = Form21.mkota(j)
                    itizen(j) = Form21.itist(j)
                Next
                pic = Form21.pic
                myst = "1"

            Case "B4"
                Form21.Monq14()
                For j = 1 To 6
                    mst(j) = Form21.monst(j)
                    mkotazzz(j) = Form21.mkota(j)
                    itizen(j) = Form21.itist(j)
                Next
                pic = Form21.pic
                myst = "2"

            Case "B5"
                Form21.Monq15()
                For j = 1 To 6
                    mst(j) = Form21.monst(j)
                    mkotazzz(j) = Form21.mkota(j)
                    itizen(j) = Form21.itist(j)
                Next
                pic = Form21.pic
                myst = "2"

            Case "B6"
                Form21.Monq16()
                For j = 1 To 6
                    mst(j) = Form21.monst(j)
                    mkotazzz(j) = Form21.mkota(j)
                    itizen(j) = Form21.itist(j)
                Next
                pic = Form21.pic
                myst = "1"

            ' Bank C on Form31 uses the same count pattern as bank B.
            Case "C1"
                Form31.Monq11()
                For j = 1 To 6
                    mst(j) = Form31.monst(j)
                    mkotazzz(j) = Form31.mkota(j)
                    itizen(j) = Form31.itist(j)
                Next
                pic = Form31.pic
                myst = "2"

            Case "C2"
                Form31.Monq12()
                For j = 1 To 6
                    mst(j) = Form31.monst(j)
                    mkotazzz(j) = Form31.mkota(j)
                    itizen(j) = Form31.itist(j)
                Next
                pic = Form31.pic
                myst = "1"

            Case "C3"
                Form31.Monq13()
                For j = 1 To 6
                    mst(j) = Form31.monst(j)
                    mkotazzz(j) = Form31.mkota(j)
                    itizen(j) = Form31.itist(j)
                Next
                pic = Form31.pic
                myst = "1"

            Case "C4"
                Form31.Monq14()
                For j = 1 To 6
                    mst(j) = Form31.monst(j)
                    mkotazzz(j) = Form31.mkota(j)
                    itizen(j) = Form31.itist(j)
                Next
                pic = Form31.pic
                myst = "2"

            Case "C5"
                Form31.Monq15()
                For j = 1 To 6
                    mst(j) = Form31.monst(j)
                    mkotazzz(j) = Form31.mkota(j)
                    itizen(j) = Form31.itist(j)
                Next
                pic = Form31.pic
                myst = "2"

            Case "C6"
                Form31.Monq16()
                For j = 1 To 6
                    mst(j) = Form31.monst(j)
                    mkotazzz(j) = Form31.mkota(j)
                    itizen(j) = Form31.itist(j)
                Next
                pic = Form31.pic
                myst = "1"

            ' Bank D on Form41 uses the count pattern 2, 1, 1, 2, 2, 1 again.
            Case "D1"
                Form41.Monq11()
                For j = 1 To 6
                    mst(j) = Form41.monst(j)
                    mkotazzz(j) = Form41.mkota(j)
                    itizen(j) = Form41.itist(j)
                Next
                pic = Form41.pic
                myst = "2"

            Case "D2"
                Form41.Monq12()
                For j = 1 To 6
                    mst(j) = Form41.monst(j)
                    mkotazzz(j) = Form41.mkota(j)
                    itizen(j) = Form41.itist(j)
                Next
                pic = Form41.pic
                myst = "1"

            Case "D3"
                Form41.Monq13()
                For j = 1 To 6
                    mst(j) = Form41.monst(j)
                    mkotazzz(j) = Form41.mkota(j)
                    itizen(j) = Form41.itist(j)
                Next
                pic = Form41.pic
                myst = "1"

            Case "D4"
                Form41.Monq14()
                For j = 1 To 6
                    mst(j) = Form41.monst(j)
                    mkotazzz(j) = Form41.mkota(j)
                    itizen(j) = Form41.itist(j)
                Next
                pic = Form41.pic
                myst = "2"

            Case "D5"
                Form41.Monq15()
                For j = 1 To 6
                    mst(j) = Form41.monst(j)
                    mkotazzz(j) = Form41.mkota(j)
                    itizen(j) = Form41.itist(j)
                Next
                pic = Form41.pic
                myst = "2"

            Case "D6"
                Form41.Monq16()
                For j = 1 To 6
                    mst(j) = Form41.monst(j)
                    mkotazzz(j) = Form41.mkota(j)
                    itizen(j) = Form41.itist(j)
                Next
                pic = Form41.pic
                myst = "1"

            ' Bank E on Form51 repeats the 2, 1, 1, 2, 2, 1 count pattern.
            Case "E1"
                Form51.Monq11()
                For j = 1 To 6
                    mst(j) = Form51.monst(j)
                    mkotazzz(j) = Form51.mkota(j)
                    itizen(j) = Form51.itist(j)
                Next
                pic = Form51.pic
                myst = "2"

            Case "E2"
                Form51.Monq12()
                For j = 1 To 6
                    mst(j) = Form51.monst(j)
                    mkotazzz(j) = Form51.mkota(j)
                    itizen(j) = Form51.itist(j)
                Next
                pic = Form51.pic
                myst = "1"

            Case "E3"
                Form51.Monq13()
                For j = 1 To 6
                    mst(j) = Form51.monst(j)
                    mkotazzz(j) = Form51.mkota(j)
                    itizen(j) = Form51.itist(j)
                Next
                pic = Form51.pic
                myst = "1"

            Case "E4"
                Form51.Monq14()
                For j = 1 To 6
                    mst(j) = Form51.monst(j)
                    mkotazzz(j) = Form51.mkota(j)
                    itizen(j) = Form51.itist(j)
                Next
                pic = Form51.pic
                myst = "2"

            Case "E5"
                Form51.Monq15()
                For j = 1 To 6
                    mst(j) = Form51.monst(j)
                    mkotazzz(j) = Form51.mkota(j)
                    itizen(j) = Form51.itist(j)
                Next
                pic = Form51.pic
                myst = "2"

            Case "E6"
                Form51.Monq16()
                For j = 1 To 6
                    mst(j) = Form51.monst(j)
                    mkotazzz(j) = Form51.mkota(j)
                    itizen(j) = Form51.itist(j)
                Next
                pic = Form51.pic
                myst = "1"



        End Select

        ' Any change to these positions has to be matched in all six Case blocks of mon1, which
        ' read them at the fixed offsets j, j + 6 and j + 12.
        haireto(1) = mst(1)
        haireto(2) = mst(2)
        haireto(3) = mst(3)
        haireto(4) = mst(4)
        haireto(5) = mst(5)
        haireto(6) = mst(6)
        haireto(7) = mkotazzz(1)
        haireto(8) = mkotazzz(2)
        haireto(9) = mkotazzz(3)
        haireto(10) = mkotazzz(4)
        haireto(11) = mkotazzz(5)
        haireto(12) = mkotazzz(6)
        haireto(13) = itizen(1)
        haireto(14) = itizen(2)
        haireto(15) = itizen(3)
        haireto(16) = itizen(4)
        haireto(17) = itizen(5)
        haireto(18) = itizen(6)
        haireto(19) = myst  '選択肢の件数
        ' haireto(20) refers to the same bitmap as pic, not a copy.
        haireto(20) = pic

        ' A new array is built on every call, so mon1 can replace its haireto with it on each
        ' retry.
        Return haireto

    End Function

    ''' <summary>
    ''' Every code must match a list entry exactly (FindStringExact ignores case). A typed code not
    ''' in the list stops here before mon1's retry loop sees it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '実行ボタン
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            ' The boxes are checked in order, and the first one that fails stops the click with a
            ' message naming its number; later boxes are not checked.
            MessageBox.Show("(1)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
            MessageBox.Show("(2)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
            MessageBox.Show("(3)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
            MessageBox.Show("(4)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
            MessageBox.Show("(5)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
            MessageBox.Show("(6)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
            Exit Sub
        End If
        '
        mon1()
        ' Closing the default instance first makes Show create a new Form56 and Form57. An open
        ' print form therefore does not keep showing the previous set.
        Form56.Close()
        Form56.Show()
        Form57.Close()
        Form57.Show()

    End Sub


    ''' <summary>
    ''' Closing this form also closes both print forms.
    ''' </summary>
    Private Sub Form55_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Both print forms are reached through their default instances, the same ones Button1
        ' opens.
        Form56.Close()
        Form57.Close()
    End Sub

    ''' <summary>
    ''' Copies the ComboBox31 choice to all six slots. mon1's retry still keeps their first answers
    ''' apart.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Any text in ComboBox31 is copied, listed or not. Button1's list check catches a code
        ' that is not in the list.
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
        ComboBox6.Text = ComboBox31.Text

    End Sub


    ''' <summary>
    ''' Writes the six codes as one comma-terminated line with no line break, e.g.
    ''' "E1,E2,E3,E4,E5,E6,", in Shift_JIS. It overwrites any file of that name. The folder is
    ''' resolved against the current directory.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        '保存するフォルダを指定する
        Dim sw As StreamWriter = Nothing
        ' GetFullPath resolves the relative folder against the process's current directory at
        ' click time. The trailing separator lets the file name be joined by plain concatenation.
        Dim foldername As String = GetFullPath(".\data3IA55\")
        ' Exists and CreateDirectory come from the Imports of System.IO.Directory, so this checks
        ' for a folder, not a file.
        If Not Exists(foldername) Then
            MessageBox.Show("フォルダー[" & foldername & "]は存在しませんので，作成します。")
            CreateDirectory(foldername)
        End If
        ' An empty name only shows a message, though the folder may already have been created
        ' above.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
        Else
            Try
                ' The name typed in ComboBox37 is appended to the folder path as it is.
                sw = New StreamWriter(foldername & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))

                ' The codes are written without checks; Button1 checks them before use.
                sw.Write(ComboBox1.Text & ",")
                ' The writes follow box order, so the file's fields line up with datai(0) to
                ' datai(5) in Button9.
                sw.Write(ComboBox2.Text & ",")
                sw.Write(ComboBox3.Text & ",")
                sw.Write(ComboBox4.Text & ",")
                sw.Write(ComboBox5.Text & ",")
                sw.Write(ComboBox6.Text & ",")

            Catch ex As Exception
                ' The Catch covers both opening and writing, and shows the exception text with a
                ' fixed caption.
                MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally
                ' sw is still Nothing when the constructor throws, so Close is called only on a
                ' writer that opened. Close flushes the buffered text to the file.
                If Not (sw Is Nothing) Then
                    sw.Close()
                    sw.Dispose()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reads only the first line and needs at least six comma fields. The empty seventh field after
    ''' the trailing comma is ignored. A short line throws after the earlier boxes have been set, so
    ''' those boxes keep their new values.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        '呼込：データの読込
        Dim sr As StreamReader = Nothing
        ' No folder check here. A missing folder or file makes the StreamReader constructor throw,
        ' and the Catch reports it.
        Dim foldername As String = GetFullPath(".\data3IA55\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        Else
            ' From here on, foldername holds the full file path.
            foldername += ComboBox38.Text
        End If
        Try
            ' Reading uses the same Shift_JIS encoding Button8 writes with, so the codes come back
            ' unchanged.
            sr = New StreamReader(foldername, System.Text.Encoding.GetEncoding("shift_jis"))

            ' ReadLine returns Nothing on an empty file, and Split then throws; the Catch reports
            ' it.
            Dim datai = sr.ReadLine.Split(CChar(","))

            ' Loaded values are not checked against the list; Button1 checks them when the set is
            ' used.
            ComboBox1.Text = datai(0)
            ComboBox2.Text = datai(1)
            ComboBox3.Text = datai(2)
            ComboBox4.Text = datai(3)
            ComboBox5.Text = datai(4)
            ComboBox6.Text = datai(5)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "呼込できませんでした。")
        Finally
            ' As in Button8, sr is Nothing when opening failed, so only an opened reader is
            ' closed.
            If Not (sr Is Nothing) Then
                sr.Close()
                sr.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Each mouse move over ComboBox37 rescans the folder and refills both file lists. If the
    ''' folder is missing, it is created after a message.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As StreamReader = Nothing
        ' The path is resolved again on each move event, so it follows the current directory at
        ' that moment.
        Dim foldername As String = GetFullPath(".\data3IA55\")
        If Not Exists(foldername) Then
            MessageBox.Show("フォルダー[" & foldername & "]は存在しませんので，作成します。")
            CreateDirectory(foldername)
        End If

        ' Both lists are emptied and rebuilt, so a file deleted from the folder drops out of them
        ' on the next mouse move.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        ' GetFiles returns full paths, and GetFileName cuts them to bare names, which Button8 and
        ' Button9 join back onto the folder path. The folder is read twice per event, once for
        ' each box.
        For Each fileName As String In IO.Directory.GetFiles(foldername)
            ComboBox37.Items.Add(IO.Path.GetFileName(fileName))

        Next


        For Each fileName As String In IO.Directory.GetFiles(foldername)
            ComboBox38.Items.Add(IO.Path.GetFileName(fileName))

        Next
    End Sub

    ''' <summary>
    ''' Same as ComboBox37_MouseMove, so either box lists the folder's current files.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As StreamReader = Nothing
        ' Same folder resolution and creation as ComboBox37_MouseMove.
        Dim foldername As String = GetFullPath(".\data3IA55\")
        If Not Exists(foldername) Then
            MessageBox.Show("フォルダー[" & foldername & "]は存在しませんので，作成します。")
            CreateDirectory(foldername)
        End If

        ' Both boxes are refilled here too, so hovering either one refreshes both lists.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        For Each fileName As String In IO.Directory.GetFiles(foldername)
            ComboBox37.Items.Add(IO.Path.GetFileName(fileName))

        Next


        For Each fileName As String In IO.Directory.GetFiles(foldername)
            ComboBox38.Items.Add(IO.Path.GetFileName(fileName))

        Next
    End Sub

    ''' <summary>
    ''' All seven boxes get the same 30 codes, with bank E first. Button1 accepts only these.
    ''' </summary>
    Private Sub Form55_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()
        ' stariti lists banks E to A, entries 1 to 6 each, and every code in it has a Case in
        ' kensaku.
        Dim stariti() As String = {"E1", "E2", "E3", "E4", "E5", "E6", "D1", "D2", "D3", "D4", "D5", "D6", "C1", "C2", "C3", "C4", "C5", "C6", "B1", "B2", "B3", "B4", "B5", "B6", "A1", "A2", "A3", "A4", "A5", "A6"}
        ' AddRange adds the same list to each box, so all seven offer identical choices.
        ComboBox1.Items.AddRange(stariti)
        ComboBox2.Items.AddRange(stariti)
        ComboBox3.Items.AddRange(stariti)
        ComboBox4.Items.AddRange(stariti)
        ComboBox5.Items.AddRange(stariti)
        ComboBox6.Items.AddRange(stariti)
        ComboBox31.Items.AddRange(stariti)
    End Sub

End Class
