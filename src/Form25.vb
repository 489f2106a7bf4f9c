' Builds a six-question sheet. Each of six combo boxes holds a code such as "A3" or "B5", and
' kensaku turns a code into six text parts, six answer codes, six integers, a spare value and a
' picture by calling a generator on Form11 (A codes) or Form21 (B codes). mon1 runs kensaku for
' each box, writes the results into the shared public arrays mondai, monkotas, moniti and za, and
' copies each picture onto kotacan1–kotacan6. The Button1 handler runs mon1 before reopening
' Form26 and Form27. gyou2 and gyou23 are markup-aware text renderers that wrap lines on the img
' and img3 surfaces. The remaining handlers save and load the six codes as one comma-separated
' Shift_JIS line in the data3IA22 folder.
Imports System.IO

Public Class Form25
    ''' <summary>
    ''' Large drawing surface with its own Graphics object gc. Both are public, so other code can
    ''' draw on it or read it through this form.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1–kotacan6 are 600x600 surfaces. mon1 copies question N's picture onto kotacanN, so
    ''' the number in each name matches a question slot from 1 to 6.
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
    ''' img and g are the wrap target of gyou2. img3 and g3 below are the target of gyou23. gyou23
    ''' declares a local img and g of its own, so these two fields are not touched there.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Replaced by whatever picture object kensaku takes from Form11 or Form21. After mon1 it holds
    ''' the last question's picture, not a fresh 600x600 bitmap.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23) 'cm表示
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16) '解1の長さの位置
    Dim fnt As New Font("ＭＳ 明朝", 20) '小問題。
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold) '解
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic) '左端の①表記
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' fntcc is the italic face that gyou2 and gyou23 use for single characters from a to z. fntt
    ''' (size 12) below draws the small raised or lowered digits.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)

    Dim fntg As New Font("ＭＳ 明朝", 16) '図内の　a,b,4など
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic) 'd,m,yなど
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic) '変数２，ｘ，
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    Dim pen1b As New Pen(Color.Black, 1) '黒文字印字
    Dim pen2b As New Pen(Color.Black, 2) '2行分の変わり目戦を描く。
    Dim pen3b As New Pen(Color.Black, 3) '2行分のコマの変わり目戦を描く。
    Dim pen4b As New Pen(Color.Black, 4) 'コマの囲い
    Dim hpen As New Pen(Color.Black, 1) '黒文字印字
    Dim npen As New Pen(Color.Black, 1) '黒文字印字
    Dim pen1r As New Pen(Color.Red, 1) '赤文字印字
    Dim rnd As New Random()

    ''' <summary>
    ''' moniti, monkotas and mondai share a stride-10 layout filled by mon1. Part k of question n
    ''' sits at index n + 10*(k-1), so question 3 part 4 is index 33. Only indices 1–6, 11–16, …,
    ''' 51–56 are written.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String '問題の年度番号格納変数
    Public mondai(120) As String
    Public monnum As Integer
    Public dai, kota, dai1, dai2, dai3, zan1, zan2 As String
    Public za(100) As String
    Public kota1, kota2, kota11, kota22, kota33 As String

    ''' <summary>
    ''' Returns the Shift_JIS byte count of the string. gyou2 and gyou23 compare it with the
    ''' character count: a half-width ASCII character gives 1 = 1, while a full-width kana or kanji
    ''' gives 2 ≠ 1 and is measured as double width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' A length at or above the string's length returns the whole string, so sRight("abc", 5) gives
    ''' "abc". A negative length makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列の右端から指定された長さまで取り出す
        If iLength > stTarget.Length Then
            sRight = stTarget
        Else
            sRight = stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function

    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列の左端から指定された長さまで取り出す
        If iLength > stTarget.Length Then
            sLeft = stTarget
        Else
            sLeft = stTarget.Substring(0, iLength)
        End If
    End Function

    ''' <summary>
    ''' Draws st onto g (the img surface) from (xx, yy) one character at a time, reading marker
    ''' characters as layout commands. gyoucount counts half-width units and gyoucounta counts
    ''' pixels on the current line. su sets the wrap width: a line breaks after su*2 units or more
    ''' than 27*su pixels.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim gyoucounta, gyoucounta2, gyoucount, i, kaico, sumi, adr, sa2, dd, ccs, ss1, ssb1, ssp1, sap As Integer

        Dim aa, bb, fuga As String
        Dim saa As String
        Dim imgk As New Bitmap(50, 100)
        Dim gk As Graphics = Graphics.FromImage(imgk)
        ' sumi is the line pitch. Each wrap moves yy down 40 pixels. The extra 12 added to yy
        ' leaves room above the baseline for raised numerators and exponents.
        sumi = 40
        yy += 12
        gyoucounta = 0
        gyoucount = 0

        ' The upper bound is fixed at the starting length of st. Markers that eat several
        ' characters at once (&, @, ¢, #) pad st with spaces, so later passes still find
        ' characters to read. The run therefore always makes exactly that many passes, and it may
        ' draw padding spaces at the end.
        For i = 1 To st.Length
            ' A single character that compares between "a" and "z" is treated as a variable. It is
            ' drawn in italic 4 pixels higher. "m" and "w" get 22 pixels and every other letter
            ' 15, but each counts as one unit toward the wrap limit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then

                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + gyoucounta, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    gyoucounta = gyoucounta + 22
                Else
                    gyoucounta = gyoucounta + 15
                End If
                gyoucount = gyoucount + 1 '問題の2/3のところで改行
            ElseIf Strings.Left(st, 1) = "~" Then '3の表示
                g.DrawString("3", fntt, Brushes.Black, xx + gyoucounta + 3, yy)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(の表示
                ' The bracket is drawn into the 50x100 scratch bitmap and then stretched into a
                ' 50x200 box on the target, which makes it twice as tall as the text. Because the
                ' scratch is filled white first, the whole 50x200 box covers whatever was under
                ' it.
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + gyoucounta + 5, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 11
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')の表示
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgk, xx + gyoucounta + 3, yy - 12, 50, 200)
                ' Net advance is 12 pixels for ")" and "}", against 11 for "(" and "{", since the
                ' closing glyph is offset differently in the scratch bitmap.
                gyoucounta = gyoucounta + 14 + -5 + 3
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{の表示
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + gyoucounta + 5, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 11
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}の表示
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgk, xx + gyoucounta + 3, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 14 + -5 + 3
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√  & 15 &で囲うと　√15　となる
                ' Root markup "&15&": after the leading "&" is removed, fuga = "15" is cut up to
                ' the closing "&", and st is padded so the pass count still works. The closing "&"
                ' stays at the front and is dropped by the Remove at the end of the pass. A
                ' missing closing "&" gives IndexOf = -1, and Strings.Left then returns "".
                st = st.Remove(0, 1) + "   "
                kaico = st.IndexOf("&")
                fuga = Strings.Left(st, kaico)
                saa = ""
                For ii = 1 To fuga.Length + 2
                    saa = saa + " "
                Next
                st = st.Remove(0, kaico) + saa
                g.DrawString("√", fnt, Brushes.Black, xx + gyoucounta + 3, yy)
                g.DrawString(fuga, fnt, Brushes.Black, xx + gyoucounta + 3 + 19, yy)
                ' For fuga = "15", the advance is 2*16 + 24 = 56 pixels. The overline then covers
                ' the last 32 pixels, over the digits only, at yy + 1.
                gyoucounta = gyoucounta + fuga.Length * 16 + 24
                gyoucount = gyoucount + fuga.Length + 1
                g.DrawLine(pen1b, xx + gyoucounta - fuga.Length * 16, yy + 1, xx + gyoucounta, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '分数の表示処理
                ' "@…@" draws the enclosed text unchanged at 16 pixels per character and counts
                ' one unit per character. No line, arc or raised text is added.
                st = st.Remove(0, 1) + "   "
                kaico = st.IndexOf("@")
                fuga = Strings.Left(st, kaico)
                saa = ""
                For ii = 1 To fuga.Length + 2
                    saa = saa + " "
                Next
                st = st.Remove(0, kaico) + saa

                g.DrawString(fuga, fnt, Brushes.Black, xx + gyoucounta + 3, yy)

                gyoucounta = gyoucounta + fuga.Length * 16
                gyoucount = gyoucount + fuga.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '(1) ¢(　　に使う。ただし，js　の¢ではない。　¢を3の次に置くと ¢3○○へと変わる。 sy111()　問題8に使ってる。
                ' Cut out in the same way as "&" and "@", but closed by "¢". After the text is
                ' drawn, a small arc is added above it.
                st = st.Remove(0, 1) + "   "
                kaico = st.IndexOf("¢")
                fuga = Strings.Left(st, kaico)
                saa = ""
                For ii = 1 To fuga.Length + 2
                    saa = saa + " "
                Next
                st = st.Remove(0, kaico) + saa

                g.DrawString(fuga, fnt, Brushes.Black, xx + gyoucounta + 3, yy)

                gyoucounta = gyoucounta + fuga.Length * 16
                gyoucount = gyoucount + fuga.Length
                ' The arc is 24x10, placed from about the text's horizontal midpoint (end minus
                ' len*8) minus 8. It sweeps from 185° to 355°, which in GDI+ coordinates is the
                ' upper half, so it curves over the enclosed text.
                g.DrawArc(pen1b, xx + gyoucounta - fuga.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then 'sy111
                g.DrawString("+", fnt, Brushes.Black, xx + gyoucounta + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + gyoucounta + 3, yy + 8)
                gyoucounta = gyoucounta + 17
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2乗の表示　　³−－＊を使えばこの処理は不要。　１回も利用していないが，言葉の２の表示に使う．
                g.DrawString("2", fntt, Brushes.Black, xx + gyoucounta + 3, yy)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then 'sy111 ２の表示
                g.DrawString("2", fntt, Brushes.Black, xx + gyoucounta + 3, yy - 12)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '   3の表示
                g.DrawString("3", fntt, Brushes.Black, xx + gyoucounta + 3, yy - 12)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "#" Then '分子、分母（上下）有り  #4/5#　#+3/-3#　＃１／１#
                ' Stacked fraction "#num/den#". For "#4/5#": after the first "#" is removed, aa is
                ' the text before "/" ("4"), bb is the text up to the next "#" ("5"), and the
                ' closing "#" is left for the Remove at the end of the pass. The long space runs
                ' keep the pass count from running past the end of st.
                st = st.Remove(0, 1) + "  "
                kaico = st.IndexOf("/")
                aa = Strings.Left(st, kaico)
                st = st.Remove(0, kaico + 1) + "                   　  "
                kaico = st.IndexOf("#")
                bb = Strings.Left(st, kaico)
                st = st.Remove(0, kaico) + "                    　 "
                gyoucounta = gyoucounta + 2

                ' A numerator of "0" prints just 0, and a denominator of "1" prints only the
                ' numerator inline. Neither case draws a stack.
                If aa = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + gyoucounta, yy)
                    gyoucounta = gyoucounta + 15
                    gyoucount = gyoucount + 1
                ElseIf bb = "1" Then
                    g.DrawString(aa, fnt, Brushes.Black, xx + gyoucounta, yy)
                    gyoucounta = gyoucounta + aa.Length * 15
                    gyoucount = gyoucount + aa.ToString.Length
                Else
                    ' The wider part decides the bar length. When the denominator has more
                    ' characters, only the numerator is shifted right to center it, by adr.
                    If aa.ToString.Length < bb.ToString.Length Then
                        '分母が長い時
                        adr = (bb.ToString.Length - aa.ToString.Length) * 7 '所定の長さに足りない場合に足す長さ
                        dd = xx + gyoucounta + 5
                        ccs = 0 '√があるとき ６ となる
                        ss1 = 0 '√の位置（座標）　あとでこの前から線を引く
                        ssb1 = 0 '分母の位置（座標）の最終　
                        sa2 = 0
                        ssp1 = 0
                        ' Walks the numerator with its own x cursor dd, 12 pixels above the
                        ' baseline. A root sign moves dd 17 pixels, sets ccs = 6 (extra bar
                        ' length) and sa2 = 2, and stores in ss1 where its overline starts.
                        For aa1 = 0 To aa.Length - 1
                            ' A root sign sets ccs = 6 and sa2 = 2, and ss1 is where its overline
                            ' starts.
                            If aa.Substring(aa1, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, dd + adr, yy - 12)
                                ss1 = dd + 15 + 5
                                dd = dd + 15 + 2
                                ccs = 6
                                sa2 = 2
                            ElseIf aa.Substring(aa1, 1) = "Æ" Then 'sy111
                                g.DrawString("+", fnt, Brushes.Black, dd + adr, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, dd + adr, yy - 4)
                                dd = dd + 14
                            ElseIf aa.Substring(aa1, 1) = "^" Then      '²²²²²２
                                g.DrawString("2", fntt, Brushes.Black, dd + adr + 4, yy - 12)
                                dd = dd + 10
                            Else
                                If aa.Substring(aa1, 1) >= "a" And aa.Substring(aa1, 1) <= "z" Then
                                    g.DrawString(aa.Substring(aa1, 1), fntcc, Brushes.Black, dd + adr, yy - 12 + -5 + 2)
                                Else
                                    g.DrawString(aa.Substring(aa1, 1), fnt, Brushes.Black, dd + adr, yy - 12)
                                End If
                                dd = dd + 14
                            End If
                            ' Once a root has appeared, each later "+" or "-" records in ssp1 the
                            ' x just before that sign (dd has already moved 14). This ends the
                            ' overline there, so in "√3+1" only the 3 is covered.
                            If ccs = 6 Then
                                If aa.Substring(aa1, 1) = "+" Or aa.Substring(aa1, 1) = "-" Then
                                    ssp1 = dd + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline runs from ss1 to the last recorded sign, or to the
                        ' numerator's end (dd + 5) when no sign came after the root. The same adr
                        ' shift is added to both ends.
                        If ccs = 6 Then
                            sap = dd + 5
                            If sap > ssp1 And ssp1 > 0 Then
                                g.DrawLine(pen1b, ss1 + adr, yy - 11, ssp1 + adr, yy - 11)
                            Else
                                g.DrawLine(pen1b, ss1 + adr, yy - 11, sap + adr, yy - 11)
                            End If
                        End If
                        ' The denominator is drawn 23 pixels below the numerator row, at a fixed
                        ' 15 pixels per character, starting at the stack's left edge with no
                        ' centering offset.
                        For bb1 = 0 To bb.Length - 1
                            If bb.Substring(bb1, 1) >= "a" And bb.Substring(bb1, 1) <= "z" Then
                                g.DrawString(bb.Substring(bb1, 1), fntcc, Brushes.Black, xx + gyoucounta + 5 + 15 * bb1, 23 + yy - 12 + -5 + 2)
                            Else
                                g.DrawString(bb.Substring(bb1, 1), fnt, Brushes.Black, xx + gyoucounta + 5 + 15 * bb1, 23 + yy - 12)
                            End If
                        Next
                        ' For a two-character denominator, ssb1 = 31. The bar then spans from x+5
                        ' to x+44, and the cursor moves 31 + 12 = 43 pixels.
                        ssb1 = bb.ToString.Length * 13 + 5  '-12,+5  線の長さ
                        g.DrawLine(pen1b, xx + gyoucounta + 5, 25 + yy - 12, xx + gyoucounta + ssb1 + 13, 25 + yy - 12)  '-12,+25
                        gyoucounta = gyoucounta + ssb1 + 7 + 5
                        gyoucount = gyoucount + bb.ToString.Length + 1
                    Else
                        '分子が長い時
                        adr = (aa.ToString.Length - bb.ToString.Length) * 7 '所定の長さに足りない場合に足す長さ
                        dd = xx + gyoucounta + 5
                        ccs = 0 '√があるとき ６ となる
                        ss1 = 0 '√の位置（座標）　あとでこの前から線を引く
                        ssb1 = 0 '分母の位置（座標）の最終　
                        sa2 = 0
                        ssp1 = 0
                        sap = 0
                        For aa1 = 0 To aa.Length - 1
                            If aa.Substring(aa1, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, dd, yy - 12)
                                ss1 = dd + 15 + 5
                                dd = dd + 15 + 2
                                ccs = 6
                                sa2 = 2
                            ElseIf aa.Substring(aa1, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, dd, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, dd, yy - 4)
                                dd = dd + 14
                            ElseIf aa.Substring(aa1, 1) = "^" Then      '²²²²²２
                                g.DrawString("2", fntt, Brushes.Black, dd + 4, yy - 12)
                                dd = dd + 10
                            Else
                                If aa.Substring(aa1, 1) >= "a" And aa.Substring(aa1, 1) <= "z" Then
                                    g.DrawString(aa.Substring(aa1, 1), fntcc, Brushes.Black, dd, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(aa.Substring(aa1, 1), fnt, Brushes.Black, dd, yy - 12)
                                End If
                                dd = dd + 14
                            End If
                            If ccs = 6 Then
                                If aa.Substring(aa1, 1) = "+" Or aa.Substring(aa1, 1) = "-" Then
                                    ssp1 = dd + 5 - 14
                                End If
                            End If
                        Next
                        ' Same overline rule as the other branch, except that the numerator was
                        ' drawn unshifted, so no adr is added to its ends.
                        If ccs = 6 Then
                            sap = dd + 5
                            If sap > ssp1 And ssp1 > 0 Then
                                g.DrawLine(pen1b, ss1, yy - 11, ssp1, yy - 11) ' yy-12を-11にした
                            Else
                                g.DrawLine(pen1b, ss1, yy - 11, sap, yy - 11) ' yy-12を-11にした
                            End If
                        End If
                        ' sa2 adds 2 more pixels to the denominator's shift when the numerator
                        ' contains a root, to allow for the wider root sign.
                        For bb1 = 0 To bb.Length - 1
                            If bb.Substring(bb1, 1) >= "a" And bb.Substring(bb1, 1) <= "z" Then
                                g.DrawString(bb.Substring(bb1, 1), fntcc, Brushes.Black, xx + gyoucounta + 5 + adr + sa2 + 15 * bb1, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(bb.Substring(bb1, 1), fnt, Brushes.Black, xx + gyoucounta + 5 + adr + sa2 + 15 * bb1, 23 + yy - 12)
                            End If
                        Next
                        ' Worked case aa = "√3", bb = "2": ssb1 = 2*14 + 5 = 33 and ccs = 6. The
                        ' bar ends at x + 33 + 7 + 6 = x + 46, and the cursor advances 33 + 7 + 5
                        ' + 6 - 5 = 46 pixels.
                        ssb1 = aa.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + gyoucounta + 5, 25 + yy - 12, xx + gyoucounta + ssb1 + 7 + ccs, 25 + yy - 12)
                        gyoucounta = gyoucounta + ssb1 + 7 + 5 + ccs - 5
                        gyoucount = gyoucount + aa.ToString.Length + 1
                    End If
                End If
            Else
                ' Any other character is drawn as is on the baseline in the main font. Its width
                ' then depends on whether it is half- or full-width in Shift_JIS.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + gyoucounta, yy)

                ' "A" has length 1 and LenB 1, so it advances 14 pixels and 1 unit. "あ" has LenB
                ' 2, so it advances 28 pixels and 2 units. A full-width "°" is the exception: it
                ' advances only 12 pixels but still counts 2 units.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    gyoucounta = gyoucounta + 14
                    gyoucount = gyoucount + 1
                Else
                    '２桁の長さは2倍
                    If Strings.Left(st, 1) = "°" Then   ' 度数の°の時だけは半角と同じ長さにする。
                        gyoucounta = gyoucounta + 12
                    Else
                        gyoucounta = gyoucounta + 28
                    End If

                    gyoucount = gyoucount + 2
                End If
            End If
            ' With su = 20, a line breaks at 40 units or past 540 pixels, whichever comes first.
            ' Both counters reset and yy moves down one pitch.
            If gyoucount >= su * 2 Or gyoucounta > 27 * su Then
                ' If the next character is a full stop or comma, it is drawn at the end of the
                ' current line instead of starting the next one. The current character is removed
                ' here and the usual Remove then drops the punctuation. The added space keeps st
                ' long enough for the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + gyoucounta, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                gyoucounta2 = gyoucounta
                gyoucount = 0
                yy = yy + sumi
                gyoucounta = 0
            End If
            ' Every pass consumes the character just handled. Multi-character markers leave their
            ' closing marker at the front for this call to remove.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bracket bitmap is released. g and img belong to the form.
        gk.Dispose()
        imgk.Dispose()
    End Sub

    ''' <summary>
    ''' Same markup and wrap rules as gyou2, but every visible stroke goes to g3 on the 300x600
    ''' img3. Changes to either renderer have to be made in both to keep them in step.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim gyoucounta, gyoucounta2, gyoucount, i, kaico, sumi, adr, sa2, dd, ccs, ss1, ssb1, ssp1, sap As Integer

        Dim aa, bb, fuga As String
        Dim saa As String
        ' These locals shadow the form's img and g. Inside this method g is only the bracket
        ' scratch surface, so the field img is never drawn on here.
        Dim img As New Bitmap(50, 100)
        Dim g As Graphics = Graphics.FromImage(img)
        sumi = 40
        yy += 12
        gyoucounta = 0
        gyoucount = 0

        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then

                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + gyoucounta, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    gyoucounta = gyoucounta + 22
                Else
                    gyoucounta = gyoucounta + 15
                End If
                gyoucount = gyoucount + 1 '問題の2/3のところで改行
            ElseIf Strings.Left(st, 1) = "~" Then '3の表示
                g3.DrawString("3", fntt, Brushes.Black, xx + gyoucounta + 3, yy)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(の表示
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + gyoucounta + 5, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 11
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')の表示
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + gyoucounta + 3, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 14 + -5 + 3
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{の表示
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img, xx + gyoucounta + 5, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 11
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}の表示
                g.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img, xx + gyoucounta + 3, yy - 12, 50, 200)
                gyoucounta = gyoucounta + 14 + -5 + 3
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√  & 15 &で囲うと　√15　となる
                st = st.Remove(0, 1) + "   "
                kaico = st.IndexOf("&")
                fuga = Strings.Left(st, kaico)
                saa = ""
                For ii = 1 To fuga.Length + 2
                    saa = saa + " "
                Next
                st = st.Remove(0, kaico) + saa
                g3.DrawString("√", fnt, Brushes.Black, xx + gyoucounta + 3, yy)
                g3.DrawString(fuga, fnt, Brushes.Black, xx + gyoucounta + 3 + 19, yy)
                gyoucounta = gyoucounta + fuga.Length * 16 + 24
                gyoucount = gyoucount + fuga.Length + 1
                g3.DrawLine(pen1b, xx + gyoucounta - fuga.Length * 16, yy + 1, xx + gyoucounta, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '分数の表示処理
                st = st.Remove(0, 1) + "   "
                kaico = st.IndexOf("@")
                fuga = Strings.Left(st, kaico)
                saa = ""
                For ii = 1 To fuga.Length + 2
                    saa = saa + " "
                Next
                st = st.Remove(0, kaico) + saa

                g3.DrawString(fuga, fnt, Brushes.Black, xx + gyoucounta + 3, yy)

                gyoucounta = gyoucounta + fuga.Length * 16
                gyoucount = gyoucount + fuga.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '(1) ¢(　　に使う。ただし，js　の¢ではない。　¢を3の次に置くと ¢3○○へと変わる。 sy111()　問題8に使ってる。
                st = st.Remove(0, 1) + "   "
                kaico = st.IndexOf("¢")
                fuga = Strings.Left(st, kaico)
                saa = ""
                For ii = 1 To fuga.Length + 2
                    saa = saa + " "
                Next
                st = st.Remove(0, kaico) + saa

                g3.DrawString(fuga, fnt, Brushes.Black, xx + gyoucounta + 3, yy)

                gyoucounta = gyoucounta + fuga.Length * 16
                gyoucount = gyoucount + fuga.Length
                g3.DrawArc(pen1b, xx + gyoucounta - fuga.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then 'sy111
                g3.DrawString("+", fnt, Brushes.Black, xx + gyoucounta + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + gyoucounta + 3, yy + 8)
                gyoucounta = gyoucounta + 17
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2乗の表示　　³−－＊を使えばこの処理は不要。　１回も利用していないが，言葉の２の表示に使う．
                g3.DrawString("2", fntt, Brushes.Black, xx + gyoucounta + 3, yy)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then 'sy111 ２の表示
                g3.DrawString("2", fntt, Brushes.Black, xx + gyoucounta + 3, yy - 12)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '   3の表示
                g3.DrawString("3", fntt, Brushes.Black, xx + gyoucounta + 3, yy - 12)
                gyoucounta = gyoucounta + 12
                gyoucount = gyoucount + 1
            ElseIf Strings.Left(st, 1) = "#" Then '分子、分母（上下）有り  #4/5#　#+3/-3#　＃１／１#
                st = st.Remove(0, 1) + "  "
                kaico = st.IndexOf("/")
                aa = Strings.Left(st, kaico)
                st = st.Remove(0, kaico + 1) + "                   　  "
                kaico = st.IndexOf("#")
                bb = Strings.Left(st, kaico)
                st = st.Remove(0, kaico) + "                    　 "
                gyoucounta = gyoucounta + 2

                If aa = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + gyoucounta, yy)
                    gyoucounta = gyoucounta + 15
                    gyoucount = gyoucount + 1
                ElseIf bb = "1" Then
                    g3.DrawString(aa, fnt, Brushes.Black, xx + gyoucounta, yy)
                    gyoucounta = gyoucounta + aa.Length * 15
                    gyoucount = gyoucount + aa.ToString.Length
                Else
                    If aa.ToString.Length < bb.ToString.Length Then
                        '分母が長い時
                        adr = (bb.ToString.Length - aa.ToString.Length) * 7 '所定の長さに足りない場合に足す長さ
                        dd = xx + gyoucounta + 5
                        ccs = 0 '√があるとき ６ となる
                        ss1 = 0 '√の位置（座標）　あとでこの前から線を引く
                        ssb1 = 0 '分母の位置（座標）の最終　
                        sa2 = 0
                        ssp1 = 0
                        For aa1 = 0 To aa.Length - 1
                            If aa.Substring(aa1, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, dd + adr, yy - 12)
                                ss1 = dd + 15 + 5
                                dd = dd + 15 + 2
                                ccs = 6
                                sa2 = 2
                            ElseIf aa.Substring(aa1, 1) = "Æ" Then 'sy111
                                g3.DrawString("+", fnt, Brushes.Black, dd + adr, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, dd + adr, yy - 4)
                                dd = dd + 14
                            ElseIf aa.Substring(aa1, 1) = "^" Then      '²²²²²２
                                g3.DrawString("2", fntt, Brushes.Black, dd + adr + 4, yy - 12)
                                dd = dd + 10
                            Else
                                If aa.Substring(aa1, 1) >= "a" And aa.Substring(aa1, 1) <= "z" Then
                                    g3.DrawString(aa.Substring(aa1, 1), fntcc, Brushes.Black, dd + adr, yy - 12 + -5 + 2)
                                Else
                                    g3.DrawString(aa.Substring(aa1, 1), fnt, Brushes.Black, dd + adr, yy - 12)
                                End If
                                dd = dd + 14
                            End If
                            If ccs = 6 Then
                                If aa.Substring(aa1, 1) = "+" Or aa.Substring(aa1, 1) = "-" Then
                                    ssp1 = dd + 5 - 14
                                End If
                            End If
                        Next
                        If ccs = 6 Then
                            sap = dd + 5
                            If sap > ssp1 And ssp1 > 0 Then
                                g3.DrawLine(pen1b, ss1 + adr, yy - 11, ssp1 + adr, yy - 11)
                            Else
                                g3.DrawLine(pen1b, ss1 + adr, yy - 11, sap + adr, yy - 11)
                            End If
                        End If
                        For bb1 = 0 To bb.Length - 1
                            If bb.Substring(bb1, 1) >= "a" And bb.Substring(bb1, 1) <= "z" Then
                                g3.DrawString(bb.Substring(bb1, 1), fntcc, Brushes.Black, xx + gyoucounta + 5 + 15 * bb1, 23 + yy - 12 + -5 + 2)
                            Else
                                g3.DrawString(bb.Substring(bb1, 1), fnt, Brushes.Black, xx + gyoucounta + 5 + 15 * bb1, 23 + yy - 12)
                            End If
                        Next
                        ssb1 = bb.ToString.Length * 13 + 5  '-12,+5  線の長さ
                        g3.DrawLine(pen1b, xx + gyoucounta + 5, 25 + yy - 12, xx + gyoucounta + ssb1 + 13, 25 + yy - 12)  '-12,+25
                        gyoucounta = gyoucounta + ssb1 + 7 + 5
                        gyoucount = gyoucount + bb.ToString.Length + 1
                    Else
                        '分子が長い時
                        adr = (aa.ToString.Length - bb.ToString.Length) * 7 '所定の長さに足りない場合に足す長さ
                        dd = xx + gyoucounta + 5
                        ccs = 0 '√があるとき ６ となる
                        ss1 = 0 '√の位置（座標）　あとでこの前から線を引く
                        ssb1 = 0 '分母の位置（座標）の最終　
                        sa2 = 0
                        ssp1 = 0
                        sap = 0
                        For aa1 = 0 To aa.Length - 1
                            If aa.Substring(aa1, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, dd, yy - 12)
                                ss1 = dd + 15 + 5
                                dd = dd + 15 + 2
                                ccs = 6
                                sa2 = 2
                            ElseIf aa.Substring(aa1, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, dd, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, dd, yy - 4)
                                dd = dd + 14
                            ElseIf aa.Substring(aa1, 1) = "^" Then      '²²²²²２
                                g3.DrawString("2", fntt, Brushes.Black, dd + 4, yy - 12)
                                dd = dd + 10
                            Else
                                If aa.Substring(aa1, 1) >= "a" And aa.Substring(aa1, 1) <= "z" Then
                                    g3.DrawString(aa.Substring(aa1, 1), fntcc, Brushes.Black, dd, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(aa.Substring(aa1, 1), fnt, Brushes.Black, dd, yy - 12)
                                End If
                                dd = dd + 14
                            End If
                            If ccs = 6 Then
                                If aa.Substring(aa1, 1) = "+" Or aa.Substring(aa1, 1) = "-" Then
                                    ssp1 = dd + 5 - 14
                                End If
                            End If
                        Next
                        If ccs = 6 Then
                            sap = dd + 5
                            If sap > ssp1 And ssp1 > 0 Then
                                g3.DrawLine(pen1b, ss1, yy - 11, ssp1, yy - 11) ' yy-12を-11にした
                            Else
                                g3.DrawLine(pen1b, ss1, yy - 11, sap, yy - 11) ' yy-12を-11にした
                            End If
                        End If
                        For bb1 = 0 To bb.Length - 1
                            If bb.Substring(bb1, 1) >= "a" And bb.Substring(bb1, 1) <= "z" Then
                                g3.DrawString(bb.Substring(bb1, 1), fntcc, Brushes.Black, xx + gyoucounta + 5 + adr + sa2 + 15 * bb1, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(bb.Substring(bb1, 1), fnt, Brushes.Black, xx + gyoucounta + 5 + adr + sa2 + 15 * bb1, 23 + yy - 12)
                            End If
                        Next
                        ssb1 = aa.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + gyoucounta + 5, 25 + yy - 12, xx + gyoucounta + ssb1 + 7 + ccs, 25 + yy - 12)
                        gyoucounta = gyoucounta + ssb1 + 7 + 5 + ccs - 5
                        gyoucount = gyoucount + aa.ToString.Length + 1
                    End If
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + gyoucounta, yy)

                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    gyoucounta = gyoucounta + 14
                    gyoucount = gyoucount + 1
                Else
                    '２桁の長さは2倍
                    If Strings.Left(st, 1) = "°" Then   ' 度数の°の時だけは半角と同じ長さにする。
                        gyoucounta = gyoucounta + 12
                    Else
                        gyoucounta = gyoucounta + 28
                    End If

                    gyoucount = gyoucount + 2
                End If
            End If
            ' Wraps on the same limits as gyou2. The narrower img3 does not change the limits;
            ' only su does.
            If gyoucount >= su * 2 Or gyoucounta > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + gyoucounta, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                gyoucounta2 = gyoucounta
                gyoucount = 0
                yy = yy + sumi
                gyoucounta = 0
            End If
            st = st.Remove(0, 1)
        Next
        g.Dispose()
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the public question arrays from the six combo boxes in order. Question N's picture is
    ''' drawn onto kotacanN. Running it again overwrites slots 1–6 of each stride.
    ''' </summary>
    Sub mon1()
        ' This local monnum shadows the public field of the same name. The field keeps its old
        ' value, and only this counter drives the indices.
        Dim monnum As Integer
        Dim amondai(6) As Integer '配列は、 Dim配列(3) As Integer とすると 0 から 3 の4つとなる
        Dim kensaku_mon As Integer
        Dim st As String
        Dim amonst(6), akota(6) As String
        Dim itist As String
        Dim abl As Boolean
        Dim ali(14) As Object
        Dim civ As Integer

        st = ""
        kensaku_mon = 6
        ' Clears indices 1–100 of mondai and monkotas. Without this, monkotas would still hold
        ' codes from an earlier run, and the repeat check below would compare against them.
        For civ = 1 To 100
            mondai(civ) = ""
            monkotas(civ) = ""
        Next
        itist = ""
        monnum = 0

        ' One pass per question. monnum rises in step with mn, so box N feeds slot N.
        For mn = 1 To kensaku_mon
            monnum = monnum + 1
            Do
                For aij = 1 To 6
                    amonst(aij) = ""
                    akota(aij) = ""
                    amondai(aij) = 0
                Next
                abl = False

                ' Each case differs only in which combo box supplies the code, and all of them
                ' unpack kensaku's array the same way.
                Select Case mn
                    Case 1
                        st = ComboBox1.Text
                        ' Layout of kensaku's result: 1–6 text parts, 7–12 answer codes, 13–18
                        ' integers, 19 the spare value, 20 the picture.
                        ali = kensaku(st)
                        For akj = 1 To 6
                            amonst(akj) = ali(akj)
                            akota(akj) = ali(akj + 6)
                            amondai(akj) = ali(akj + 12)
                        Next
                        itist = ali(19)
                        pic = ali(20)
                    Case 2
                        st = ComboBox2.Text
                        ali = kensaku(st)
                        For akj = 1 To 6
                            amonst(akj) = ali(akj)
                            akota(akj) = ali(akj + 6)
                            amondai(akj) = ali(akj + 12)
                        Next
                        itist = ali(19)
                        pic = ali(20)
                    Case 3
                        st = ComboBox3.Text
                        ali = kensaku(st)
                        For akj = 1 To 6
                            amonst(akj) = ali(akj)
                            akota(akj) = ali(akj + 6)
                            amondai(akj) = ali(akj + 12)
                        Next
                        itist = ali(19)
                        pic = ali(20)
                    Case 4
                        st = ComboBox4.Text
                        ali = kensaku(st)
                        For akj = 1 To 6
                            amonst(akj) = ali(akj)
                            akota(akj) = ali(akj + 6)
                            amondai(akj) = ali(akj + 12)
                        Next
                        itist = ali(19)
                        pic = ali(20)
                    Case 5
                        st = ComboBox5.Text
                        ali = kensaku(st)
                        For akj = 1 To 6
                            amonst(akj) = ali(akj)
                            akota(akj) = ali(akj + 6)
                            amondai(akj) = ali(akj + 12)
                        Next
                        itist = ali(19)
                        pic = ali(20)
                    Case 6
                        st = ComboBox6.Text
                        ali = kensaku(st)
                        For akj = 1 To 6
                            amonst(akj) = ali(akj)
                            akota(akj) = ali(akj + 6)
                            amondai(akj) = ali(akj + 12)
                        Next
                        itist = ali(19)
                        pic = ali(20)
                End Select

                '二度同じ問題を選ばなくするためのプログラム。 monkotas(civ) は問題年度、番号を入れた配列
                'それと akota(1)を比べて同じかどうか判定している
                For q99 = 1 To kensaku_mon - 1
                    ' The Do loop repeats the lookup while the first answer code equals one
                    ' already stored in slots 1–5. It stops only when kensaku returns a first code
                    ' not already there.
                    If akota(1) = monkotas(q99) Then
                        abl = True
                    End If
                Next
            Loop While abl = True

            ' For monnum = 2, the six parts go to indices 2, 12, 22, 32, 42 and 52, and the same
            ' indices are used in monkotas and moniti.
            mondai(monnum) = amonst(1)
            mondai(monnum + 10) = amonst(2)
            mondai(monnum + 20) = amonst(3)
            mondai(monnum + 30) = amonst(4)
            mondai(monnum + 40) = amonst(5)
            mondai(monnum + 50) = amonst(6)

            monkotas(monnum) = akota(1)
            monkotas(monnum + 10) = akota(2)
            monkotas(monnum + 20) = akota(3)
            monkotas(monnum + 30) = akota(4)
            monkotas(monnum + 40) = akota(5)
            monkotas(monnum + 50) = akota(6)

            moniti(monnum) = amondai(1)
            moniti(monnum + 10) = amondai(2)
            moniti(monnum + 20) = amondai(3)
            moniti(monnum + 30) = amondai(4)
            moniti(monnum + 40) = amondai(5)
            moniti(monnum + 50) = amondai(6)

            ' za holds kensaku's spare value for each question: "1", "2" or "3" for a known code,
            ' "" otherwise.
            za(monnum) = itist

            ' Each question's picture is copied at (0,0) onto its own 600x600 surface. Parts of a
            ' larger picture that fall outside 600x600 are cut off.
            Select Case monnum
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
    ''' Maps a code to one question set. It calls the matching generator on Form11 or Form21 and
    ''' then copies that form's monst, mkota and itist entries 1–6 and its pic. As a side effect it
    ''' also writes the shared pic field.
    ''' </summary>
    Function kensaku(st As String) As Object()
        Dim amondai(6) As Integer '配列は、 Dim配列(3) As Integer とすると 0 から 3 の4つとなる
        Dim amonst(6), akota(6) As String
        Dim yobi As String
        Dim al(20) As Object
        For akj = 1 To 6
            amonst(akj) = ""
            akota(akj) = ""
            amondai(akj) = 0
        Next
        yobi = ""

        ' Matching ignores case, so "b3" selects the same case as "B3". An unknown or empty code
        ' falls through: the text and code slots stay "", the integers stay 0, yobi stays "", and
        ' slot 20 gets whatever pic already holds.
        Select Case UCase(st)
            Case "A1"
                ' Generator and code are tied by number: A1–A6 call Form11's Monq11–Monq16 and
                ' B1–B6 call Form21's Monq11–Monq16. The six values are read only after the call
                ' returns.
                Form11.Monq11()
                For akj = 1 To 6
                    amonst(akj) = Form11.monst(akj)
                    akota(akj) = Form11.mkota(akj)
                    amondai(akj) = Form11.itist(akj)
                Next
                pic = Form11.pic
                ' The spare value is fixed per code: "3" for A1, "1" for B2, B3 and B6, and "2"
                ' for the rest.
                yobi = "3"

            Case "A2"
                Form11.Monq12()
                For akj = 1 To 6
                    amonst(akj) = Form11.monst(akj)
                    akota(akj) = Form11.mkota(akj)
                    amondai(akj) = Form11.itist(akj)
                Next
                pic = Form11.pic
                yobi = "2"
            Case "A3"
                Form11.Monq13()
                For akj = 1 To 6
                    amonst(akj) = Form11.monst(akj)
                    akota(akj) = Form11.mkota(akj)
                    amondai(akj) = Form11.itist(akj)
                Next
                pic = Form11.pic
                yobi = "2"
            Case "A4"
                Form11.Monq14()
                For akj = 1 To 6
                    amonst(akj) = Form11.monst(akj)
                    akota(akj) = Form11.mkota(akj)
                    amondai(akj) = Form11.itist(akj)
                Next
                pic = Form11.pic
                yobi = "2"
            Case "A5"
                Form11.Monq15()
                For akj = 1 To 6
                    amonst(akj) = Form11.monst(akj)
                    akota(akj) = Form11.mkota(akj)
                    amondai(akj) = Form11.itist(akj)
                Next
                pic = Form11.pic
                yobi = "2"
            Case "A6"
                Form11.Monq16()
                For akj = 1 To 6
                    amonst(akj) = Form11.monst(akj)
                    akota(akj) = Form11.mkota(akj)
                    amondai(akj) = Form11.itist(akj)
                Next
                pic = Form11.pic
                yobi = "2"
            Case "B1"
                Form21.Monq11()
                For akj = 1 To 6
                    amonst(akj) = Form21.monst(akj)
                    akota(akj) = Form21.mkota(akj)
                    amondai(akj) = Form21.itist(akj)
                Next
                pic = Form21.pic
                yobi = "2"
            Case "B2"
                Form21.Monq12()
                For akj = 1 To 6
                    amonst(akj) = Form21.monst(akj)
                    akota(akj) = Form21.mkota(akj)
                    amondai(akj) = Form21.itist(akj)
                Next
                pic = Form21.pic
                yobi = "1"
            Case "B3"
                Form21.Monq13()
                For akj = 1 To 6
                    amonst(akj) = Form21.monst(akj)
                    akota(akj) = Form21.mkota(akj)
                    amondai(akj) = Form21.itist(akj)
                Next
                pic = Form21.pic
                yobi = "1"
            Case "B4"
                Form21.Monq14()
                For akj = 1 To 6
                    amonst(akj) = Form21.monst(akj)
                    akota(akj) = Form21.mkota(akj)
                    amondai(akj) = Form21.itist(akj)
                Next
                pic = Form21.pic
                yobi = "2"
            Case "B5"
                Form21.Monq15()
                For akj = 1 To 6
                    amonst(akj) = Form21.monst(akj)
                    akota(akj) = Form21.mkota(akj)
                    amondai(akj) = Form21.itist(akj)
                Next
                pic = Form21.pic
                yobi = "2"
            Case "B6"
                Form21.Monq16()
                For akj = 1 To 6
                    amonst(akj) = Form21.monst(akj)
                    akota(akj) = Form21.mkota(akj)
                    amondai(akj) = Form21.itist(akj)
                Next
                pic = Form21.pic
                yobi = "1"
        End Select

        ' Index 0 of the returned 21-slot Object array is left unused. mon1 reads slots 1–20 by
        ' the positions set here, so the order has to stay as it is.
        al(1) = amonst(1)
        al(2) = amonst(2)
        al(3) = amonst(3)
        al(4) = amonst(4)
        al(5) = amonst(5)
        al(6) = amonst(6)
        al(7) = akota(1)
        al(8) = akota(2)
        al(9) = akota(3)
        al(10) = akota(4)
        al(11) = akota(5)
        al(12) = akota(6)
        al(13) = amondai(1)
        al(14) = amondai(2)
        al(15) = amondai(3)
        al(16) = amondai(4)
        al(17) = amondai(5)
        al(18) = amondai(6)
        al(19) = yobi
        al(20) = pic

        kensaku = al

    End Function


    ''' <summary>
    ''' Checks the six boxes in order and stops at the first one whose text is not one of its list
    ''' items. Only when all six pass does it fill the sheet and open the output forms.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' FindStringExact returns -1 when the typed text matches no item exactly, as with a blank
        ' box or a mistyped code such as "C1".
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            MessageBox.Show("(1)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        ElseIf ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
            MessageBox.Show("(2)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        ElseIf ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
            MessageBox.Show("(3)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        ElseIf ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
            MessageBox.Show("(4)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        ElseIf ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
            MessageBox.Show("(5)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        ElseIf ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
            MessageBox.Show("(6)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        Else
            ' mon1 must finish first, because Form26 and Form27 are closed and shown only after
            ' the public arrays and kotacan surfaces are refilled. Closing first makes each one
            ' reopen rather than keep an instance that is already open.
            mon1()
            Form26.Close()
            Form26.Show()
            Form27.Close()
            Form27.Show()
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes both output forms.
    ''' </summary>
    Private Sub Form25_Closed(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Closed
        Form26.Close()
        Form27.Close()
    End Sub

    ''' <summary>
    ''' Sets all six question boxes to the code in ComboBox31.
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
    ''' Saves the six codes to a file named by ComboBox37 in data3IA22, replacing any file with the
    ''' same name.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles Button8.Click
        Dim sw As StreamWriter = Nothing
        '保存用フォルダー（data3IA22フォルダー）のパスを入れる
        Dim folder As String = System.IO.Path.GetFullPath(".\data3IA22\")
        '存在しない場合は，作成する。
        Dim directoryName As String = folder
        ' GetFullPath resolves ".\data3IA22\" against the process's current directory, so the
        ' folder moves with that directory. The folder is created after a notice if it is missing.
        If System.IO.Directory.Exists(directoryName) = False Then
            System.Windows.Forms.MessageBox.Show(
            "フォルダー[" & directoryName & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(folder)
        End If
        ' An empty name stops the save before any file is opened.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。") 'メッセージの出力
            Exit Sub
        Else

            Try
                'ファイルへの書き込み（同名のファイルが存在すれば上書き)
                sw = New StreamWriter(folder & ComboBox37.Text, False,
           System.Text.Encoding.GetEncoding("shift_jis"))
                '書き込み処理を記述
                sw.Write(ComboBox1.Text + ",")
                sw.Write(ComboBox2.Text + ",")
                sw.Write(ComboBox3.Text + ",")
                sw.Write(ComboBox4.Text + ",")
                sw.Write(ComboBox5.Text + ",")
                ' Each code is followed by a comma, giving one line such as "B1,B2,A3,A4,B5,A6,".
                ' The trailing comma adds an empty seventh field, which the load handler ignores.
                sw.Write(ComboBox6.Text + ",")
            Catch ex As Exception
                'エラーメッセージの表示
                System.Windows.Forms.MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally
                'ファイルを閉じる
                If sw IsNot Nothing Then
                    ' Runs whether or not the write failed. Without it the file would stay open,
                    ' and the next save or load of the same name could fail.
                    sw.Close()
                    sw.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads six codes from the file named in ComboBox38 back into the six question boxes. It reads
    ''' only the first line.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles Button9.Click
        Dim sr As StreamReader = Nothing
        'ファイルがあるフォルダーのパス
        Dim folder As String = System.IO.Path.GetFullPath(".\data3IA22\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。") 'メッセージの出力
            Exit Sub
        Else
            ' The selected name is joined directly onto the folder path, so it has to be a bare
            ' file name inside data3IA22.
            folder = folder & ComboBox38.Text
            Try
                'ファイルからの読み込み
                sr = New StreamReader(folder,
           System.Text.Encoding.GetEncoding("shift_jis"))
                '読み込み処理を記述
                Dim stArray() As String = sr.ReadLine.Split(","c)
                ' A line with fewer than six fields throws IndexOutOfRangeException, and an empty
                ' file gives a null line and throws NullReferenceException. Both land in the
                ' Catch, and any boxes already set keep their new text.
                ComboBox1.Text = stArray(0)
                ComboBox2.Text = stArray(1)
                ComboBox3.Text = stArray(2)
                ComboBox4.Text = stArray(3)
                ComboBox5.Text = stArray(4)
                ComboBox6.Text = stArray(5)
            Catch ex As Exception
                'エラーメッセージの表示
                System.Windows.Forms.MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                'ファイルを閉じる
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each mouse move over the save box rebuilds both the save and load lists from the files now
    ''' in data3IA22. The folder is created, after a notice, if it is missing.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As StreamReader = Nothing
        'ファイルがあるフォルダーのパス
        Dim folder As String = System.IO.Path.GetFullPath(".\data3IA22\")
        '存在しない場合は，作成する。
        Dim directoryName As String = folder
        If System.IO.Directory.Exists(directoryName) = False Then
            System.Windows.Forms.MessageBox.Show(
            "フォルダー[" & directoryName & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(folder)
        End If
        With ComboBox37
            .Items.Clear() '内容をクリア
        End With
        With ComboBox38
            .Items.Clear() '内容をクリア
        End With
        ' Both boxes end up with the same list of bare file names. Subfolders are not listed,
        ' because GetFiles returns files only.
        Dim files As String() = System.IO.Directory.GetFiles(folder)
        Dim file As String
        For Each file In files
            'フルパスからファイル名のみ取得
            ComboBox37.Items.Add(System.IO.Path.GetFileName(file))
        Next
        Dim files2 As String() = System.IO.Directory.GetFiles(folder)
        For Each file2 In files2
            'フルパスからファイル名のみ取得
            ComboBox38.Items.Add(System.IO.Path.GetFileName(file2))
        Next
    End Sub
    ''' <summary>
    ''' Same refresh as the save box's handler, triggered by moving over the load box, so either box
    ''' shows current files when opened.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As StreamReader = Nothing
        'ファイルがあるフォルダーのパス
        Dim folder As String = System.IO.Path.GetFullPath(".\data3IA22\")
        '存在しない場合は，作成する。
        Dim directoryName As String = folder
        If System.IO.Directory.Exists(directoryName) = False Then
            System.Windows.Forms.MessageBox.Show(
            "フォルダー[" & directoryName & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(folder)
        End If
        With ComboBox37
            .Items.Clear() '内容をクリア
        End With
        With ComboBox38
            .Items.Clear() '内容をクリア
        End With
        Dim files As String() = System.IO.Directory.GetFiles(folder)
        Dim file As String
        For Each file In files
            'フルパスからファイル名のみ取得
            ComboBox37.Items.Add(System.IO.Path.GetFileName(file))
        Next
        Dim files2 As String() = System.IO.Directory.GetFiles(folder)
        For Each file2 In files2
            'フルパスからファイル名のみ取得
            ComboBox38.Items.Add(System.IO.Path.GetFileName(file2))
        Next
    End Sub
    ''' <summary>
    ''' Gives the six question boxes and ComboBox31 the same twelve codes. Clearing first keeps the
    ''' lists from doubling if the form loads again.
    ''' </summary>
    Private Sub Form25_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()
        ' These are exactly the twelve codes kensaku recognizes, B first and then A. Button1's
        ' exact-match check accepts only these.
        Dim stArrj() As String = {"B1", "B2", "B3", "B4", "B5", "B6", "A1", "A2", "A3", "A4", "A5", "A6"}

        ComboBox1.Items.AddRange(stArrj)
        ComboBox2.Items.AddRange(stArrj)
        ComboBox3.Items.AddRange(stArrj)
        ComboBox4.Items.AddRange(stArrj)
        ComboBox5.Items.AddRange(stArrj)
        ComboBox6.Items.AddRange(stArrj)
        ComboBox31.Items.AddRange(stArrj)
    End Sub
End Class
