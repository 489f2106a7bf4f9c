Imports System.Math
Imports System.Text
''' <summary>
''' Bitmaps, Graphics objects, fonts, pens and result arrays are all instance fields, so every
''' generator and layout routine draws on and fills the same shared objects; the order of calls
''' decides what each bitmap holds.
''' </summary>
Public Class Form81
    ''' <summary>
    ''' Counts the bytes the string takes in Shift_JIS, where full-width Japanese characters take
    ''' two bytes and ASCII takes one. The layout routines compare this with Length to tell
    ''' half-width from full-width characters, e.g. "x" gives 1 and a kanji gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length; a
    ''' negative iLength makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        'スペースも一文字に数えます

        If iLength > stTarget.Length Then Return stTarget
        ' The start index is Length − iLength, e.g. "abcde" with iLength 2 starts at index 3 and
        ' yields "de".
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is larger than its
    ''' length; as with sRight, a negative length makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then Return stTarget
        Return stTarget.Substring(0, iLength)
    End Function
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Six public 600×600 bitmaps, one per variant of a set: mon1–mon6 copy pic into kotacanN
    ''' through gcN as soon as variant N is accepted, so after a set is built they hold its six
    ''' diagrams in order.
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
    ''' Scratch diagram surface. syoki wipes it white and each Monq generator draws one figure on it
    ''' through pg, so at any moment it holds only the current variant until a mon routine copies it
    ''' out.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Problem sheet shown in PictureBox1. g is the target of gyou2 and gkakko, and the mon
    ''' routines paint pic onto its left 600 px before laying the sentence over it.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3, drawn through g3 by gyou23, kakko and Button7; syoki and
    ''' the mon routines clear it to white.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Fonts for layout: the ＭＳ 明朝 faces carry Japanese text and ordinary digits, fntcc (italic
    ''' Times) carries single-letter variables, fntt (12 pt) the small exponent digits, fntc the
    ''' braces, the centre label O and hyouji mode 4, fnt1 the degree labels.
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
    ''' Black pens 1–4 px wide; Kakudo picks among them by its sen argument, and pen2b also draws
    ''' circles, chords and tick marks.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random instance shared by every Monq generator across all calls.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' Per-set storage filled by mon1–mon6 at a stride of 10: slot ban + 10·k holds field k + 1 of
    ''' variant ban (k = 0 to 5). For example variant 3's answer prefix monst(2) lands in
    ''' mondai(13). With six variants the highest slot written is 56.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Problem type of the last set built (1–6). It stays 0 until a set is generated, and Button8
    ''' refuses to regenerate while it is 0.
    ''' </summary>
    Public monnum As Integer

    ''' <summary>
    ''' Draws an opening brace stretched to bai pixels tall on the answer panel. The glyph is
    ''' rendered into a 30×60 bitmap with a white background and that whole bitmap is scaled into
    ''' place at (xx − 10, yy − 13), so it also paints white over the covered part of g3.
    ''' </summary>
    Public Sub kakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim kbmp As New Bitmap(30, 60)
        Dim kg As Graphics = Graphics.FromImage(kbmp)
        kg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(kbmp, xx - 10, yy - 13, 30, bai)
    End Sub

    ''' <summary>
    ''' Same stretched brace as kakko, but drawn on the problem sheet g instead of the answer panel.
    ''' </summary>
    Public Sub gkakko(ByVal xx As Integer, ByVal yy As Integer, ByVal bai As Integer)
        Dim kbmp As New Bitmap(30, 60)
        Dim kg As Graphics = Graphics.FromImage(kbmp)
        kg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        kg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(kbmp, xx - 10, yy - 13, 30, bai)
    End Sub

    ''' <summary>
    ''' Lays out a marked-up string on g from (xx, yy), wrapping after su full-width characters. It
    ''' consumes st from the front, one character per pass. Multi-character markers (&amp;…&amp;,
    ''' @…@, ¢…¢, £…£, #num/den#) swallow their whole span in one pass and append spaces to st, so
    ''' the fixed pass count never runs out of characters. yoko is the pen offset in pixels; moji is
    ''' the width used on the line in half-width units, with a full-width character counting 2.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim yoko, moji, gyokan, lastB, pos, zure, haba, xpos, rootW, rootStart, rootEnd, pmPos, rootOff As Integer
        Dim bunsi, bunbo, naka, pad As String
        ' Scratch bitmap reused by the tall bracket markers; it is disposed at the end of the
        ' call.
        Dim kbmp As New Bitmap(50, 100)
        Dim kg As Graphics = Graphics.FromImage(kbmp)
        ' Set by Þ and by ß or á inside a denominator, and cleared by Ý. While set, plain
        ' denominator characters drop 4 px (yy − 8 instead of yy − 12). The flag lasts for the
        ' rest of the call, not just one fraction.
        Dim rootf As Boolean = False
        ' Line pitch: each wrap moves yy down 40 px.
        gyokan = 40
        ' Ordinary text is drawn 12 px below the requested top; numerators use yy − 12 to climb
        ' back up to it and denominators use yy + 11.
        yy = 12 + yy
        yoko = 0
        moji = 0
        Dim rootx, rootn As Integer
        ' The bound is fixed from the starting length. Because spans consume several characters in
        ' one pass, the later passes read the padding spaces appended to st, which are drawn as
        ' invisible 14 px blanks.
        For cnt As Integer = 1 To st.Length
            ' Þ and Ý are pure control markers: they switch rootf without drawing, advancing or
            ' counting width.
            If Strings.Left(st, 1) = "Þ" Then
                rootf = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                rootf = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, cnt) < "{" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + yoko, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    yoko = yoko + 22
                Else
                    yoko = yoko + 15
                End If
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fntt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(kbmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(kbmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(kbmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(kbmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Dropping the opening & lets IndexOf find the closing one. If there is no closing
                ' &, pos is −1 and Strings.Left rejects the negative length.
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("&")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                ' Cut st back to the closing marker, which is removed at the end of the pass, and
                ' append naka.Length + 2 spaces. Trace: "&3&" becomes "3&   ", then "&" plus six
                ' spaces; after the end-of-pass removal, six spaces remain for the two passes
                ' still owed.
                st = st.Remove(0, pos) & pad
                g.DrawString("√", fnt, Brushes.Black, xx + yoko + 3, yy)
                g.DrawString(naka, fnt, Brushes.Black, xx + yoko + 3 + 19, yy)
                yoko = yoko + naka.Length * 16 + 24
                moji = moji + naka.Length + 1
                g.DrawLine(pen1b, xx + yoko - naka.Length * 16, yy + 1, xx + yoko, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("@")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                st = st.Remove(0, pos) & pad
                g.DrawString(naka, fnt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + naka.Length * 16
                moji = moji + naka.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("¢")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                st = st.Remove(0, pos) & pad
                g.DrawString(naka, fnt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + naka.Length * 16
                moji = moji + naka.Length
                g.DrawArc(pen1b, xx + yoko - naka.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("£")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                st = st.Remove(0, pos) & pad
                g.DrawString(naka, fnti, Brushes.Black, xx + yoko + 3, yy)
                If naka.Length = LenB(naka) Then
                    yoko = yoko + naka.Length * 14
                    moji = moji + naka.Length
                Else
                    ' Example: one double-byte and two single-byte characters give LenB 4 and
                    ' Length 3, so one wide character. yoko grows by 32 + 2·14 = 60, and moji by
                    ' CInt(1 + 2/2) = 2.
                    yoko = yoko + (LenB(naka) - naka.Length) * 32 + (naka.Length - (LenB(naka) - naka.Length)) * 14
                    moji = CInt(moji + (LenB(naka) - naka.Length) + (naka.Length - (LenB(naka) - naka.Length)) / 2)
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + yoko + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + yoko + 3, yy + 8)
                yoko = yoko + 17
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fntt, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                pos = st.IndexOf("/")
                bunsi = Strings.Left(st, pos)
                st = st.Remove(0, pos + 1) & "                   　  "
                pos = st.IndexOf("#")
                bunbo = Strings.Left(st, pos)
                st = st.Remove(0, pos) & "                    　 "
                ' A 2 px gap is left before every fraction, including the collapsed forms below.
                yoko = yoko + 2
                ' Special cases: numerator 0 prints just 0, and denominator 1 prints the numerator
                ' inline at 15 px per character. Every other fraction is stacked, with the
                ' numerator at yy − 12, the denominator at yy + 11 and the bar at yy + 13.
                If bunsi = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + yoko, yy)
                    yoko = yoko + 15
                    moji = moji + 1
                ElseIf bunbo = "1" Then
                    g.DrawString(bunsi, fnt, Brushes.Black, xx + yoko, yy)
                    yoko = yoko + bunsi.Length * 15
                    moji = moji + bunsi.ToString().Length
                ElseIf bunsi.ToString().Length < bunbo.ToString().Length Then
                    zure = (bunbo.ToString().Length - bunsi.ToString().Length) * 7
                    xpos = xx + yoko + 5
                    rootW = 0
                    rootStart = 0
                    rootEnd = 0
                    rootOff = 0
                    pmPos = 0
                    ' Numerator characters advance 14 px, ^ 10 px and √ 17 px. A √ records rootx,
                    ' where its overline starts, and rootn, the count of characters from the √ to
                    ' the end, which sizes the overline.
                    For idx As Integer = 0 To bunsi.Length - 1
                        If bunsi.Substring(idx, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xpos + zure, yy - 12)
                            rootStart = xpos + 15 + 5
                            xpos = xpos + 15 + 2
                            rootW = 6
                            rootOff = 2
                            rootx = xpos
                            rootn = bunsi.Length - bunsi.IndexOf("√")
                        Else
                            If bunsi.Substring(idx, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, xpos + zure, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, xpos + zure, yy - 4)
                                xpos = xpos + 14
                            ElseIf bunsi.Substring(idx, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xpos + zure + 4, yy - 12)
                                xpos = xpos + 10
                            Else
                                If bunsi.Substring(idx, 1) >= "a" And bunsi.Substring(idx, 1) <= "z" Then
                                    g.DrawString(bunsi.Substring(idx, 1), fntcc, Brushes.Black, xpos + zure, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(bunsi.Substring(idx, 1), fnt, Brushes.Black, xpos + zure, yy - 12)
                                End If
                                xpos = xpos + 14
                            End If
                            If rootW = 6 Then
                                If bunsi.Substring(idx, 1) = "+" Or bunsi.Substring(idx, 1) = "-" Then pmPos = xpos + 5 - 14
                            End If
                        End If
                    Next
                    ' The overline covers 15 px per character from the √ onward, minus 7, starting
                    ' at rootx + zure; for example rootn = 2 gives a 23 px line at yy − 11.
                    If bunsi.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, rootx + zure, yy - 11, rootx + zure + 15 * rootn - 7, yy - 11)
                    End If
                    ' Denominator characters sit on a fixed 15 px pitch from yoko + 5, with
                    ' letters italic and 5 px higher and ^ drawn as a small 2.
                    For idx As Integer = 0 To bunbo.Length - 1
                        If bunbo.Substring(idx, 1) >= "a" And bunbo.Substring(idx, 1) <= "z" Then
                            g.DrawString(bunbo.Substring(idx, 1), fntcc, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12 - 5 + 2)
                        ElseIf bunbo.Substring(idx, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12 + 2)
                        ElseIf bunbo.Substring(idx, 1) = "ß" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 8)
                            rootf = True
                            g.DrawLine(pen1b, xx + yoko + 15 + 15 * (idx + 1), 25 + yy - 9, xx + yoko + 15 + 15 * (idx + 1) + 10, 25 + yy - 9)
                        ElseIf bunbo.Substring(idx, 1) = "á" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 8)
                            rootf = True
                            g.DrawLine(pen1b, xx + yoko + 15 + 15 * (idx + 1), 25 + yy - 9, xx + yoko + 15 + 15 * (idx + 1) + 25, 25 + yy - 9)
                        Else
                            If Not rootf Then
                                g.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12)
                                g.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12)
                            Else
                                g.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' Here the bar length comes from the denominator: 13 px per character plus 5.
                    haba = bunbo.ToString().Length * 13 + 5
                    g.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + haba + 13, 25 + yy - 12)
                    yoko = yoko + haba + 7 + 5
                    moji = moji + bunbo.ToString().Length + 1
                Else
                    ' Numerator at least as long as the denominator: zure now centres the
                    ' denominator. A √ in the numerator adds rootW = 6 px to the bar and rootOff =
                    ' 2 px to the denominator's offset.
                    zure = (bunsi.ToString().Length - bunbo.ToString().Length) * 7
                    xpos = xx + yoko + 5
                    rootW = 0
                    rootStart = 0
                    rootEnd = 0
                    rootOff = 0
                    pmPos = 0
                    For idx As Integer = 0 To bunsi.Length - 1
                        If bunsi.Substring(idx, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xpos, yy - 12)
                            rootStart = xpos + 15 + 5
                            xpos = xpos + 15 + 2
                            rootW = 6
                            rootOff = 2
                        Else
                            If bunsi.Substring(idx, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, xpos, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, xpos, yy - 4)
                                xpos = xpos + 14
                            ElseIf bunsi.Substring(idx, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xpos + 4, yy - 12)
                                xpos = xpos + 10
                            Else
                                If bunsi.Substring(idx, 1) >= "a" And bunsi.Substring(idx, 1) <= "z" Then
                                    g.DrawString(bunsi.Substring(idx, 1), fntcc, Brushes.Black, xpos, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(bunsi.Substring(idx, 1), fnt, Brushes.Black, xpos, yy - 12)
                                End If
                                xpos = xpos + 14
                            End If
                            If rootW = 6 Then
                                ' A + or − after the √ records pmPos, 5 px right of where that
                                ' sign was drawn, so the overline stops before a following term.
                                ' With several signs the last one wins.
                                If bunsi.Substring(idx, 1) = "+" Or bunsi.Substring(idx, 1) = "-" Then pmPos = xpos + 5 - 14
                            End If
                        End If
                    Next
                    ' Example √3/2, with X = xx + yoko + 5: √ is at X, rootStart is X + 20, 3 is
                    ' at X + 17 and xpos ends at X + 31. The overline runs from X + 20 to rootEnd
                    ' X + 36, because no sign set pmPos.
                    If rootW = 6 Then
                        rootEnd = xpos + 5
                        If rootEnd > pmPos And pmPos > 0 Then
                            g.DrawLine(pen1b, rootStart, yy - 11, pmPos, yy - 11)
                        Else
                            g.DrawLine(pen1b, rootStart, yy - 11, rootEnd, yy - 11)
                        End If
                    End If
                    ' The denominator is shifted right by zure, plus rootOff when a √ was seen, so
                    ' it sits centred under the longer numerator.
                    For idx As Integer = 0 To bunbo.Length - 1
                        If bunbo.Substring(idx, 1) >= "a" And bunbo.Substring(idx, 1) <= "z" Then
                            g.DrawString(bunbo.Substring(idx, 1), fntcc, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 12 - 5 + 2)
                        ElseIf bunbo.Substring(idx, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 12 + 2)
                        ElseIf bunbo.Substring(idx, 1) = "ß" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 8)
                            rootf = True
                            g.DrawLine(pen1b, xx + yoko + 15 + zure + rootOff + 15 * (idx + 1), 25 + yy - 9, xx + yoko + 15 + zure + rootOff + 15 * (idx + 1) + 10, 25 + yy - 9)
                        ElseIf bunbo.Substring(idx, 1) = "á" Then
                            g.DrawString("√", fnt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 8)
                            rootf = True
                            g.DrawLine(pen1b, xx + yoko + 15 + zure + rootOff + 15 * (idx + 1), 25 + yy - 9, xx + yoko + 15 + zure + rootOff + 15 * (idx + 1) + 25, 25 + yy - 9)
                        Else
                            If Not rootf Then
                                g.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 12)
                            Else
                                g.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 8)
                            End If
                        End If
                    Next
                    ' The bar length comes from the numerator. For √3/2, haba = 2·14 + 5 = 33, the
                    ' bar ends at yoko + 46, and yoko advances 33 + 7 + 6 = 46.
                    haba = bunsi.ToString().Length * 14 + 5
                    g.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + haba + 7 + rootW, 25 + yy - 12)
                    yoko = yoko + haba + 7 + 5 + rootW - 5
                    moji = moji + bunsi.ToString().Length + 1
                End If
            Else
                ' Any other character: single-byte (LenB 1) takes 14 px and one unit, and
                ' multi-byte takes 28 px and two units. The exception is °, which this branch
                ' advances only 12 px.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + yoko, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    yoko = yoko + 14
                    moji = moji + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        yoko = yoko + 12
                    Else
                        yoko = yoko + 28
                    End If
                    moji = moji + 2
                End If
            End If
            ' Wrap once the line holds su full-width characters (2·su units) or its width exceeds
            ' 27·su px; with su = 20 that is 40 units or more than 540 px. A following 。，,｡ is
            ' drawn at the end of this line rather than starting the next one.
            If moji >= su * 2 Or yoko > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + yoko, yy)
                    ' Appending a space and dropping the current character makes the punctuation
                    ' come first, and it is then removed at the end of the pass. The net length is
                    ' kept, so the remaining passes still find characters.
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                lastB = yoko
                moji = 0
                yy = yy + gyokan
                yoko = 0
            End If
            ' Consume the character handled this pass, or the closing marker of a span.
            st = st.Remove(0, 1)
        Next
        kg.Dispose()
        kbmp.Dispose()
    End Sub

    ''' <summary>
    ''' The same layout engine as gyou2, drawing on the answer panel g3. It has no Þ/Ý or £ markers
    ''' and no ß/á denominator radicals. In the shorter-numerator case its overline follows
    ''' rootStart and pmPos, shifted by zure, and its fraction padding is longer. Widths, wrapping
    ''' and span handling otherwise match, so a change to one layout rule has to be made in both.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim yoko, moji, gyokan, lastB, pos, zure, haba, xpos, rootW, rootStart, rootEnd, pmPos, rootOff As Integer
        Dim bunsi, bunbo, naka, pad As String
        Dim kbmp As New Bitmap(50, 100)
        Dim kg As Graphics = Graphics.FromImage(kbmp)
        gyokan = 40
        yy = 12 + yy
        yoko = 0
        moji = 0
        ' The pass count is fixed from the starting length, exactly as in gyou2; spans swallow
        ' characters and pad st with spaces.
        For cnt As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, cnt) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + yoko, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    yoko = yoko + 22
                Else
                    yoko = yoko + 15
                End If
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fntt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(kbmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(kbmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(kbmp, xx + yoko + 5, yy - 12, 50, 200)
                yoko = yoko + 11
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                kg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                kg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(kbmp, xx + yoko + 3, yy - 12, 50, 200)
                yoko = yoko + 14 - 5 + 3
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' The span markers &, @ and ¢ behave as in gyou2, including the padding that keeps
                ' the fixed pass count supplied.
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("&")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                st = st.Remove(0, pos) & pad
                g3.DrawString("√", fnt, Brushes.Black, xx + yoko + 3, yy)
                g3.DrawString(naka, fnt, Brushes.Black, xx + yoko + 3 + 19, yy)
                yoko = yoko + naka.Length * 16 + 24
                moji = moji + naka.Length + 1
                g3.DrawLine(pen1b, xx + yoko - naka.Length * 16, yy + 1, xx + yoko, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("@")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                st = st.Remove(0, pos) & pad
                g3.DrawString(naka, fnt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + naka.Length * 16
                moji = moji + naka.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                pos = st.IndexOf("¢")
                naka = Strings.Left(st, pos)
                pad = ""
                For sp As Integer = 1 To naka.Length + 2
                    pad &= " "
                Next
                st = st.Remove(0, pos) & pad
                g3.DrawString(naka, fnt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + naka.Length * 16
                moji = moji + naka.Length
                g3.DrawArc(pen1b, xx + yoko - naka.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + yoko + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + yoko + 3, yy + 8)
                yoko = yoko + 17
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + yoko + 3, yy)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + yoko + 3, yy - 12)
                yoko = yoko + 12
                moji = moji + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                pos = st.IndexOf("/")
                bunsi = Strings.Left(st, pos)
                st = st.Remove(0, pos + 1) & "                                       　  "
                pos = st.IndexOf("#")
                bunbo = Strings.Left(st, pos)
                st = st.Remove(0, pos) & "                                    　 "
                yoko = yoko + 2
                If bunsi = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + yoko, yy)
                    yoko = yoko + 15
                    moji = moji + 1
                ElseIf bunbo = "1" Then
                    g3.DrawString(bunsi, fnt, Brushes.Black, xx + yoko, yy)
                    yoko = yoko + bunsi.Length * 15
                    moji = moji + bunsi.ToString().Length
                ElseIf bunsi.ToString().Length < bunbo.ToString().Length Then
                    zure = (bunbo.ToString().Length - bunsi.ToString().Length) * 7
                    xpos = xx + yoko + 5
                    rootW = 0
                    rootStart = 0
                    rootEnd = 0
                    rootOff = 0
                    pmPos = 0
                    For idx As Integer = 0 To bunsi.Length - 1
                        ' Unlike gyou2, a √ here records rootStart, rootW and rootOff, as in the
                        ' longer-numerator case, rather than rootx and rootn.
                        If bunsi.Substring(idx, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xpos + zure, yy - 12)
                            rootStart = xpos + 15 + 5
                            xpos = xpos + 15 + 2
                            rootW = 6
                            rootOff = 2
                        Else
                            If bunsi.Substring(idx, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, xpos + zure, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, xpos + zure, yy - 4)
                                xpos = xpos + 14
                            ElseIf bunsi.Substring(idx, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xpos + zure + 4, yy - 12 + 2)
                                xpos = xpos + 10
                            Else
                                If bunsi.Substring(idx, 1) >= "a" And bunsi.Substring(idx, 1) <= "z" Then
                                    g3.DrawString(bunsi.Substring(idx, 1), fntcc, Brushes.Black, xpos + zure, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(bunsi.Substring(idx, 1), fnt, Brushes.Black, xpos + zure, yy - 12)
                                End If
                                xpos = xpos + 14
                            End If
                            If rootW = 6 Then
                                If bunsi.Substring(idx, 1) = "+" Or bunsi.Substring(idx, 1) = "-" Then pmPos = xpos + 5 - 14
                            End If
                        End If
                    Next
                    ' The overline ends move right by zure because the numerator glyphs were drawn
                    ' at xpos + zure; e.g. zure 7 shifts both ends 7 px.
                    If rootW = 6 Then
                        rootEnd = xpos + 5
                        If rootEnd > pmPos And pmPos > 0 Then
                            g3.DrawLine(pen1b, rootStart + zure, yy - 11, pmPos + zure, yy - 11)
                        Else
                            g3.DrawLine(pen1b, rootStart + zure, yy - 11, rootEnd + zure, yy - 11)
                        End If
                    End If
                    ' Denominator handling knows only letters and ^; any other character, ß and á
                    ' included, is drawn as an ordinary glyph at yy + 11.
                    For idx As Integer = 0 To bunbo.Length - 1
                        If bunbo.Substring(idx, 1) >= "a" And bunbo.Substring(idx, 1) <= "z" Then
                            g3.DrawString(bunbo.Substring(idx, 1), fntcc, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12 - 5 + 2)
                        ElseIf bunbo.Substring(idx, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + 15 * idx, 23 + yy - 12)
                        End If
                    Next
                    haba = bunbo.ToString().Length * 13 + 5
                    g3.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + haba + 13, 25 + yy - 12)
                    yoko = yoko + haba + 7 + 5
                    moji = moji + bunbo.ToString().Length + 1
                Else
                    zure = (bunsi.ToString().Length - bunbo.ToString().Length) * 7
                    xpos = xx + yoko + 5
                    rootW = 0
                    rootStart = 0
                    rootEnd = 0
                    rootOff = 0
                    pmPos = 0
                    For idx As Integer = 0 To bunsi.Length - 1
                        If bunsi.Substring(idx, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xpos, yy - 12)
                            rootStart = xpos + 15 + 5
                            xpos = xpos + 15 + 2
                            rootW = 6
                            rootOff = 2
                        Else
                            If bunsi.Substring(idx, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, xpos, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, xpos, yy - 4)
                                xpos = xpos + 14
                            ElseIf bunsi.Substring(idx, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xpos + 4, yy - 12)
                                xpos = xpos + 10
                            Else
                                If bunsi.Substring(idx, 1) >= "a" And bunsi.Substring(idx, 1) <= "z" Then
                                    g3.DrawString(bunsi.Substring(idx, 1), fntcc, Brushes.Black, xpos, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(bunsi.Substring(idx, 1), fnt, Brushes.Black, xpos, yy - 12)
                                End If
                                xpos = xpos + 14
                            End If
                            If rootW = 6 Then
                                If bunsi.Substring(idx, 1) = "+" Or bunsi.Substring(idx, 1) = "-" Then pmPos = xpos + 5 - 14
                            End If
                        End If
                    Next
                    If rootW = 6 Then
                        rootEnd = xpos + 5
                        If rootEnd > pmPos And pmPos > 0 Then
                            g3.DrawLine(pen1b, rootStart, yy - 11, pmPos, yy - 11)
                        Else
                            g3.DrawLine(pen1b, rootStart, yy - 11, rootEnd, yy - 11)
                        End If
                    End If
                    For idx As Integer = 0 To bunbo.Length - 1
                        If bunbo.Substring(idx, 1) >= "a" And bunbo.Substring(idx, 1) <= "z" Then
                            g3.DrawString(bunbo.Substring(idx, 1), fntcc, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 12 - 5 + 2)
                        ElseIf bunbo.Substring(idx, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(bunbo.Substring(idx, 1), fnt, Brushes.Black, xx + yoko + 5 + zure + rootOff + 15 * idx, 23 + yy - 12)
                        End If
                    Next
                    haba = bunsi.ToString().Length * 14 + 5
                    g3.DrawLine(pen1b, xx + yoko + 5, 25 + yy - 12, xx + yoko + haba + 7 + rootW, 25 + yy - 12)
                    yoko = yoko + haba + 7 + 5 + rootW - 5
                    moji = moji + bunsi.ToString().Length + 1
                End If
            Else
                ' Width rules for other characters match gyou2: 14 px single-byte, 28 px
                ' multi-byte, 12 px for °.
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + yoko, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    yoko = yoko + 14
                    moji = moji + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        yoko = yoko + 12
                    Else
                        yoko = yoko + 28
                    End If
                    moji = moji + 2
                End If
            End If
            ' Same wrap test as gyou2; Button7 passes su = 18, so a line breaks at 36 units or
            ' beyond 486 px.
            If moji >= su * 2 Or yoko > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + yoko, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                lastB = yoko
                moji = 0
                yy = yy + gyokan
                yoko = 0
            End If
            st = st.Remove(0, 1)
        Next
        kg.Dispose()
        kbmp.Dispose()
    End Sub

    ''' <summary>
    ''' Measures, and optionally marks, the angle at vertex (x2, y2) between the rays to (x1, y1)
    ''' and (x3, y3) on pg. ka draws both arms. kei enables the arc and label: sen picks the arc
    ''' style, siti its radius, hyouji the label mode, st the text and hiti the label's distance
    ''' along the bisector. It returns a five-slot array: (1) and (2) are ray directions in degrees,
    ''' (3) their signed difference, (4) the rounded absolute angle.
    ''' </summary>
    Public Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim kekka(4) As Single
        ' Atan2 in screen coordinates, where y points down, gives directions in (−180, 180]
        ' measured clockwise. This is the same convention DrawArc uses for its start angle and
        ' sweep.
        Dim kaku1 As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim kaku2 As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' Bring the two directions within 180° of each other so the arc covers the interior angle.
        ' Example: kaku1 = −170 and kaku2 = 170 differ by 340, kaku1 becomes 190, and the angle is
        ' 20°.
        If Math.Abs(kaku2 - kaku1) > 180 Then
            If kaku1 + 360 < 360 Then
                kaku1 = 360 + kaku1
            Else
                kaku1 = -360 + kaku1
            End If
        End If
        Dim kaisi, owari, hirosa As Single
        ' kaisi is the smaller direction and hirosa the positive sweep, so every arc sweeps
        ' clockwise from kaisi to owari.
        If kaku1 > kaku2 Then
            owari = kaku1
            kaisi = kaku2
            hirosa = kaku1 - kaku2
        Else
            owari = kaku2
            kaisi = kaku1
            hirosa = kaku2 - kaku1
        End If
        Dim lbl As String
        Dim senPen As Pen = pen1b
        Dim senPen2 As Pen = pen1b
        If kei Then
            ' sen 0 draws no arc, and 1–4 draw one arc with a 1–4 px pen. 5–7 add a second arc 3
            ' px outside the first, with pens 1+1, 2+2 and 1+3 px. Any other value matches no arc
            ' case, so no arc is drawn.
            Select Case sen
                Case 1
                    senPen = pen1b
                Case 2
                    senPen = pen2b
                Case 3
                    senPen = pen3b
                Case 4
                    senPen = pen4b
                Case 5
                    senPen = pen1b
                    senPen2 = pen1b
                Case 6
                    senPen = pen2b
                    senPen2 = pen2b
                Case 7
                    senPen = pen1b
                    senPen2 = pen3b
            End Select
            lbl = st
            Dim lx, ly, p1x, p2x, p3x, p1y, p2y, p3y As Integer
            ' hyouji: negative draws nothing, 0 only the arc, 1 the measured degrees, 2 st in
            ' italic, 3 st followed by °, 4 st in upright Times. Modes 1 and 3 draw a right-angle
            ' mark instead when the text is exactly 90.
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                        Case 5 To 7
                            pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                            pg.DrawArc(senPen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, hirosa)
                    End Select
                Case 1
                    ' Mode 1 ignores st and labels the rounded measured angle, e.g. 54.6 shows as
                    ' 55°.
                    lbl = Math.Round(Math.Abs(kaku2 - kaku1)).ToString()
                    ' Right-angle mark: p1 and p3 lie siti along each arm, and p2 lies siti·1.42
                    ' (about √2) along kaisi + 45, the bisector of a right angle, so the two
                    ' segments close a square corner. With siti 25, p2 is 35.5 px from the vertex.
                    If lbl = "90" Then
                        p1x = CInt(x2 + siti * Math.Cos(kaisi / 180 * Math.PI))
                        p1y = CInt(y2 + siti * Math.Sin(kaisi / 180 * Math.PI))
                        p2x = CInt(x2 + siti * 1.42 * Math.Cos((kaisi + 45) / 180 * Math.PI))
                        p2y = CInt(y2 + siti * 1.42 * Math.Sin((kaisi + 45) / 180 * Math.PI))
                        p3x = CInt(x2 + siti * Math.Cos(owari / 180 * Math.PI))
                        p3y = CInt(y2 + siti * Math.Sin(owari / 180 * Math.PI))
                        pg.DrawLine(pen2b, p1x, p1y, p2x, p2y)
                        pg.DrawLine(pen2b, p3x, p3y, p2x, p2y)
                    Else
                        ' The label sits hiti px out along the bisector and is moved left by 7.5
                        ' px per character to centre it. A negative hiti places it on the far side
                        ' of the vertex, which Monq13 and Monq16 use for narrow angles.
                        lx = CInt(x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI))
                        ly = CInt(y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI))
                        pg.DrawString(lbl & "°", fnt1, Brushes.Black, lx - lbl.Length / 2 * 15, ly - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                            Case 5 To 7
                                pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                                pg.DrawArc(senPen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, hirosa)
                        End Select
                    End If
                Case 2
                    lx = CInt(x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI))
                    ly = CInt(y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI))
                    ' Mode 2 raises its italic label 20 px and moves it 5 px further left than
                    ' modes 1 and 3.
                    pg.DrawString(lbl, fntcc, Brushes.Black, lx - lbl.Length / 2 * 15 - 5, ly - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                        Case 5 To 7
                            pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                            pg.DrawArc(senPen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, hirosa)
                    End Select
                Case 3
                    lbl = st
                    If lbl = "90" Then
                        p1x = CInt(x2 + siti * Math.Cos(kaisi / 180 * Math.PI))
                        p1y = CInt(y2 + siti * Math.Sin(kaisi / 180 * Math.PI))
                        p2x = CInt(x2 + siti * 1.42 * Math.Cos((kaisi + 45) / 180 * Math.PI))
                        p2y = CInt(y2 + siti * 1.42 * Math.Sin((kaisi + 45) / 180 * Math.PI))
                        p3x = CInt(x2 + siti * Math.Cos(owari / 180 * Math.PI))
                        p3y = CInt(y2 + siti * Math.Sin(owari / 180 * Math.PI))
                        pg.DrawLine(pen2b, p1x, p1y, p2x, p2y)
                        pg.DrawLine(pen2b, p3x, p3y, p2x, p2y)
                    Else
                        lx = CInt(x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI))
                        ly = CInt(y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI))
                        pg.DrawString(lbl & "°", fnt1, Brushes.Black, lx - lbl.Length / 2 * 15, ly - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                            Case 5 To 7
                                pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                                pg.DrawArc(senPen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, hirosa)
                        End Select
                    End If
                Case 4
                    lbl = st
                    lx = CInt(x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI))
                    ly = CInt(y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI))
                    ' Mode 4 draws its label at ly itself, without the upward shift of the other
                    ' modes.
                    pg.DrawString(lbl, fntc, Brushes.Black, lx - lbl.Length / 2 * 15 - 10, ly)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                        Case 5 To 7
                            pg.DrawArc(senPen, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, hirosa)
                            pg.DrawArc(senPen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, hirosa)
                    End Select
            End Select
        End If
        ' The results are filled even when nothing was drawn, so callers pass ka and kei False
        ' just to measure an angle.
        kekka(1) = kaku1
        kekka(2) = kaku2
        kekka(3) = kaku2 - kaku1
        kekka(4) = Math.Round(Math.Abs(kaku2 - kaku1))
        Return kekka
    End Function

    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees; because y points down, a positive angle turns
    ''' clockwise on screen. The rounded x is returned in (1) and y in (2). Example: centre (300,
    ''' 325), point (500, 325), an = 90 gives (300, 525), straight below the centre.
    ''' </summary>
    Public Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Dim nx, ny, dx, dy As Integer
        Dim kekka(2) As Integer
        Dim rad As Single = an / 180 * Math.PI
        dx = xx - cx
        dy = yy - cy
        nx = CInt(cx + dx * Math.Cos(rad) - dy * Math.Sin(rad))
        ny = CInt(cy + dx * Math.Sin(rad) + dy * Math.Cos(rad))
        kekka(1) = nx
        kekka(2) = ny
        Return kekka
    End Function

    ''' <summary>
    ''' Draws a double tick mark across the circle of radius rr at the direction midway between an1
    ''' and an2. Two 16 px segments 6 px apart are laid out along the +x radius, centred on the
    ''' circle, and each end is rotated by the mean angle with Tenkaiten.
    ''' </summary>
    Public Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim mx(4) As Integer
        Dim my(4) As Integer
        Dim tx(4) As Integer
        Dim ty(4) As Integer
        Dim ten(2) As Integer
        mx(1) = cx + rr - 8
        mx(2) = cx + rr + 8
        mx(3) = cx + rr - 8
        mx(4) = cx + rr + 8
        my(1) = cy - 3
        my(2) = cy - 3
        my(3) = cy + 3
        my(4) = cy + 3
        For h As Integer = 1 To 4
            ' The plain mean is used, so an1 and an2 must bracket the arc without wrapping; e.g.
            ' 270 and 330 give a tick at 300.
            ten = Tenkaiten(cx, cy, mx(h), my(h), (an1 + an2) / 2)
            tx(h) = ten(1)
            ty(h) = ten(2)
        Next
        pg.DrawLine(pen2b, tx(1), ty(1), tx(2), ty(2))
        pg.DrawLine(pen2b, tx(3), ty(3), tx(4), ty(4))
    End Sub

    ''' <summary>
    ''' Single-tick version of KoEkigo: one 16 px segment across the circle at the mean of an1 and
    ''' an2.
    ''' </summary>
    Public Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim mx(2) As Integer
        Dim my(2) As Integer
        Dim tx(2) As Integer
        Dim ty(2) As Integer
        Dim ten(2) As Integer
        mx(1) = cx + rr - 8
        mx(2) = cx + rr + 8
        my(1) = cy
        my(2) = cy
        For h As Integer = 1 To 2
            ten = Tenkaiten(cx, cy, mx(h), my(h), (an1 + an2) / 2)
            tx(h) = ten(1)
            ty(h) = ten(2)
        Next
        pg.DrawLine(pen2b, tx(1), ty(1), tx(2), ty(2))
    End Sub

    ''' <summary>
    ''' Intersects the line through (x1, y1) and (x2, y2) with the line through (x3, y3) and (x4,
    ''' y4). It solves the two point-slope equations for x in Integer arithmetic, then reads y off
    ''' the first line, or off the second when the first is vertical. Example: (0,0)–(10,10) with
    ''' (0,10)–(10,0) gives divisor 200, numerator 1000, x = 5, y = 5. Parallel lines make the
    ''' divisor zero.
    ''' </summary>
    Public Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim kekka(2) As Integer
        ' kx first holds the divisor and ky the numerator of the x solution; both variables are
        ' then reused for the result point.
        Dim kx As Integer = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        Dim ky As Integer = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        kx = CInt(ky / kx)
        If x1 <> x2 Then
            ky = CInt((y2 - y1) * (kx - x1) / (x2 - x1) + y1)
        Else
            ky = CInt((y4 - y3) * (kx - x3) / (x4 - x3) + y3)
        End If
        kekka(1) = kx
        kekka(2) = ky
        Return kekka
    End Function

    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the line from (x1, y1), extending the segment
    ''' past its second end. kaku is the direction from p2 back to p1, and cos(180 − k) = −cos k,
    ''' sin(180 − k) = sin k, so the step runs opposite to it. Example: p1 (100, 325), p2 (500,
    ''' 325), dd 50 gives (550, 325).
    ''' </summary>
    Public Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()
        Dim kekka(2) As Integer
        Dim ex, ey As Integer
        Dim kaku As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ex = CInt(x2 + dd * Math.Cos((180 - kaku) / 180 * Math.PI))
        ey = CInt(y2 - dd * Math.Sin((180 - kaku) / 180 * Math.PI))
        kekka(1) = ex
        kekka(2) = ey
        Return kekka
    End Function

    ''' <summary>
    ''' Resets per-variant state before a generator draws. It empties slots 1–4 of monst, mkota and
    ''' itist, whites out the answer panel to PictureBox3's size and rebinds it, and wipes the
    ''' diagram surface pic.
    ''' </summary>
    Public Sub syoki()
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
    ''' Equal-arc problem on a circle centred (300, 325) with radius 200. Points 3, 2, 1 are spaced
    ''' by one random step d1 and points 1, 4, 5 by another, d2. The single ticks therefore mark
    ''' equal arcs 3–2 and 2–1, and the double ticks equal arcs 1–4 and 4–5. x is the inscribed
    ''' angle at point 6 on arc 2–4, i.e. (d1 + d2)/2.
    ''' </summary>
    Public Sub Monq11()
        syoki()
        monnum = 1
        Dim bun As String
        Dim hankei, cx, cy As Integer
        Dim kaku(6) As Integer
        Dim px(6) As Integer
        Dim py(6) As Integer
        Dim tyuu As Integer
        Dim kp(2) As Integer
        Dim kotae As Integer
        Dim ka1(4) As Single
        Dim ka2(4) As Single
        Dim ka3(4) As Single
        cx = 300
        cy = 325
        hankei = 200
        ' Random.Next excludes its upper bound, so kaku1 is 260–279. Example: kaku1 270, d1 50, d2
        ' 60 give 220, 170, 330, 390; the arc from 220 to 330 is 110°, so x = 55. kaku5 may exceed
        ' 360, which Cos and Sin handle.
        kaku(1) = rnd.Next(260, 280)
        kaku(2) = kaku(1) - rnd.Next(40, 65)
        kaku(3) = kaku(2) - kaku(1) + kaku(2)
        kaku(4) = kaku(1) + rnd.Next(45, 70)
        kaku(5) = kaku(4) + kaku(4) - kaku(1)
        ' Point 6 sits near the bottom of the circle (80–99°, since y grows downward), on the far
        ' side from the marked arcs at the top.
        kaku(6) = rnd.Next(80, 100)
        For n As Integer = 1 To 6
            px(n) = CInt(cx + hankei * Math.Cos(kaku(n) / 180 * Math.PI))
            py(n) = CInt(cy + hankei * Math.Sin(kaku(n) / 180 * Math.PI))
        Next
        pg.DrawArc(pen2b, cx - hankei, cy - hankei, 2 * hankei, 2 * hankei, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy + 5)
        ' Vertex P6 between P2 and P4: double arc with the italic x label.
        ka1 = Kakudo(px(2), py(2), px(6), py(6), px(4), py(4), 6, 25, 2, "x", 50, True, True)
        ' The angle at point 1 stands on arc 3–5, which is 360 − 2(d1 + d2), so it equals 180 −
        ' 2x. In the example above it is 70. It is derived from the measured x, so the label and
        ' the answer stay consistent.
        tyuu = CInt(180 - 2 * ka1(4))
        ka2 = Kakudo(px(3), py(3), px(1), py(1), px(5), py(5), 6, 25, 3, tyuu.ToString(), 50, True, True)
        KoEkigo1(cx, cy, hankei, kaku(3), kaku(2))
        KoEkigo1(cx, cy, hankei, kaku(2), kaku(1))
        KoEkigo(cx, cy, hankei, kaku(1), kaku(4))
        KoEkigo(cx, cy, hankei, kaku(4), kaku(5))
        ' The answer string is the rounded measured angle with a degree sign; the mon routine
        ' compares this string to reject repeats.
        kotae = CInt(ka1(4))
        mkota(1) = kotae.ToString() & "°"
        bun = "　弧の長さがそれぞれ等しいとき，∠xの大きさを求めなさい。"
        monst(1) = bun
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Lines P2–P1 and P3–P4 are extended to meet outside the circle at kp. The angle at P1 is
    ''' exterior to triangle P1–P3–kp, so the inscribed angle x at P2, which equals the one at P3 on
    ''' arc P1–P4, is the angle at P1 minus the angle at kp. Both of those are shown as numbers.
    ''' </summary>
    Public Sub Monq12()
        syoki()
        monnum = 2
        Dim bun As String
        Dim hankei, cx, cy As Integer
        Dim px(4) As Integer
        Dim py(4) As Integer
        Dim kaku(4) As Integer
        Dim kotae As Integer
        Dim kp(2) As Integer
        Dim ka1(4) As Single
        Dim ka2(4) As Single
        cx = 200
        cy = 300
        hankei = 180
        ' Draw new random points until the intersection has both coordinates below 600; only these
        ' upper bounds are tested.
        Do
            kaku(1) = rnd.Next(45, 60)
            kaku(2) = rnd.Next(135, 155)
            kaku(3) = rnd.Next(270, 280)
            kaku(4) = rnd.Next(330, 360)
            For n As Integer = 1 To 4
                px(n) = CInt(cx + hankei * Math.Cos(kaku(n) / 180 * Math.PI))
                py(n) = CInt(cy + hankei * Math.Sin(kaku(n) / 180 * Math.PI))
            Next
            kp = Kouten(px(2), py(2), px(1), py(1), px(3), py(3), px(4), py(4))
        Loop Until kp(1) < 600 And kp(2) < 600
        pg.DrawArc(pen2b, cx - hankei, cy - hankei, 2 * hankei, 2 * hankei, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        ' Arm drawing is split across calls: this one draws P2–P1 and P2–P4, the next only marks
        ' P1 (ka False), and the third only draws P3's arms (kei False).
        Kakudo(px(1), py(1), px(2), py(2), px(4), py(4), 6, 35, 2, "x", 60, True, True)
        ka1 = Kakudo(px(2), py(2), px(1), py(1), px(3), py(3), 4, 25, 1, "x", 50, False, True)
        Kakudo(px(1), py(1), px(3), py(3), px(4), py(4), 4, 25, 1, "x", 50, True, False)
        ka2 = Kakudo(px(2), py(2), kp(1), kp(2), px(3), py(3), 2, 25, 1, "x", 55, True, True)
        ' Example: 100° at P1 and 40° at kp give x = 60.
        kotae = CInt(ka1(4) - ka2(4))
        bun = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = kotae.ToString() & "°"
        monst(1) = bun
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Circle centred (300, 325): P1 at 40–69°, P2 at 130–149°, and P3 at least 200° past P2. The
    ''' angle at P1 between O and P3 is shown with its measured value, and x is the angle at P2
    ''' between O and P3. The central angle P1–O–P2 is labelled 2·(angle at P1 − x).
    ''' </summary>
    Public Sub Monq13()
        syoki()
        monnum = 3
        Dim bun As String
        Dim hankei, cx, cy As Integer
        Dim kaku(3) As Integer
        Dim px(3) As Integer
        Dim py(3) As Integer
        Dim tyuu, kotae As Integer
        Dim ka1(4) As Single
        Dim ka2(4) As Single
        Dim ka3(4) As Single
        cx = 300
        cy = 325
        hankei = 200
        kaku(1) = rnd.Next(40, 70)
        kaku(2) = rnd.Next(130, 150)
        ' Random.Next needs its lower bound no larger than its upper bound; kaku2 is at most 149,
        ' so kaku2 + 200 stays below 380.
        kaku(3) = rnd.Next(kaku(2) + 200, 380)
        For n As Integer = 1 To 3
            px(n) = CInt(cx + hankei * Math.Cos(kaku(n) / 180 * Math.PI))
            py(n) = CInt(cy + hankei * Math.Sin(kaku(n) / 180 * Math.PI))
        Next
        pg.DrawArc(pen2b, cx - hankei, cy - hankei, 2 * hankei, 2 * hankei, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        pg.DrawLine(pen2b, cx, cy, px(3), py(3))
        ka1 = Kakudo(cx, cy, px(1), py(1), px(3), py(3), 2, 25, 1, "", 50, True, True)
        ' Measure-only call (ka and kei False) used to choose the label placement: angles of 30°
        ' or less put the x label 20 px on the far side of the vertex instead of 50 px inside.
        ka2 = Kakudo(cx, cy, px(2), py(2), px(3), py(3), 2, 35, 2, "x", 50, False, False)
        If ka2(4) > 30 Then
            Kakudo(cx, cy, px(2), py(2), px(3), py(3), 6, 25, 2, "x", 50, True, True)
        Else
            Kakudo(cx, cy, px(2), py(2), px(3), py(3), 6, 25, 2, "x", -20, True, True)
        End If
        ' Example: 50° at P1 and 20° for x give a central-angle label of 60.
        tyuu = CInt(2 * (ka1(4) - ka2(4)))
        Kakudo(px(1), py(1), cx, cy, px(2), py(2), 4, 25, 3, tyuu.ToString(), 50, True, True)
        kotae = CInt(ka2(4))
        bun = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = kotae.ToString() & "°"
        monst(1) = bun
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Same secant figure as Monq12 with different point ranges, but here the inscribed angle at P2
    ''' and the angle at P1 carry numbers and x is the angle at the intersection kp. Since the angle
    ''' at P1 is exterior to triangle P1–P3–kp, x = angle at P1 − angle at P2.
    ''' </summary>
    Public Sub Monq14()
        syoki()
        monnum = 4
        Dim bun As String
        Dim hankei, cx, cy As Integer
        Dim px(4) As Integer
        Dim py(4) As Integer
        Dim kaku(4) As Integer
        Dim kotae As Integer
        Dim kp(2) As Integer
        Dim ka1(4) As Single
        Dim ka2(4) As Single
        cx = 200
        cy = 300
        hankei = 180
        Do
            kaku(1) = rnd.Next(45, 60)
            kaku(2) = rnd.Next(135, 150)
            kaku(3) = rnd.Next(290, 300)
            kaku(4) = rnd.Next(350, 370)
            For n As Integer = 1 To 4
                px(n) = CInt(cx + hankei * Math.Cos(kaku(n) / 180 * Math.PI))
                py(n) = CInt(cy + hankei * Math.Sin(kaku(n) / 180 * Math.PI))
            Next
            kp = Kouten(px(2), py(2), px(1), py(1), px(3), py(3), px(4), py(4))
        Loop Until kp(1) < 600 And kp(2) < 600
        pg.DrawArc(pen2b, cx - hankei, cy - hankei, 2 * hankei, 2 * hankei, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        ka2 = Kakudo(px(1), py(1), px(2), py(2), px(4), py(4), 2, 35, 1, "x", 60, True, True)
        ka1 = Kakudo(px(2), py(2), px(1), py(1), px(3), py(3), 4, 25, 1, "x", 50, False, True)
        Kakudo(px(1), py(1), px(3), py(3), px(4), py(4), 4, 25, 1, "x", 50, True, False)
        ' This call draws the arms kp–P2 and kp–P3 and marks the angle with a double arc and the x
        ' label.
        Kakudo(px(2), py(2), kp(1), kp(2), px(3), py(3), 6, 25, 2, "x", 55, True, True)
        kotae = CInt(ka1(4) - ka2(4))
        bun = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = kotae.ToString() & "°"
        monst(1) = bun
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Parallel-lines problem: diameter P1–P2 (0° and 180°) is line l, and chord P3–P4, with P4 at
    ''' 180° − kaku3, is line m, so the two are parallel. x is the inscribed angle at P5 on arc
    ''' P4–P1. The central angle P1–O–P3, which equals kaku3, is labelled 180 − 2x.
    ''' </summary>
    Public Sub Monq15()
        syoki()
        monnum = 5
        Dim bun As String
        Dim hankei, cx, cy As Integer
        Dim px(9) As Integer
        Dim py(9) As Integer
        Dim kaku(6) As Integer
        Dim kotae As Integer
        Dim kp(2) As Integer
        Dim tyuu As Integer
        Dim ka1(4) As Single
        Dim ka2(4) As Single
        cx = 300
        cy = 325
        hankei = 200
        kaku(1) = 0
        kaku(2) = 180
        ' Example: kaku3 40 puts P4 at 140; arc P1–P4 spans 140°, so x = 70 and the label is 40.
        kaku(3) = rnd.Next(30, 55)
        kaku(4) = 180 - kaku(3)
        kaku(5) = rnd.Next(230, 280)
        For n As Integer = 1 To 5
            px(n) = CInt(cx + hankei * Math.Cos(kaku(n) / 180 * Math.PI))
            py(n) = CInt(cy + hankei * Math.Sin(kaku(n) / 180 * Math.PI))
        Next
        pg.DrawArc(pen2b, cx - hankei, cy - hankei, 2 * hankei, 2 * hankei, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy + 5)
        kp = Entyou(px(2), py(2), px(1), py(1), 50)
        px(6) = kp(1)
        py(6) = kp(2)
        kp = Entyou(px(1), py(1), px(2), py(2), 50)
        px(7) = kp(1)
        py(7) = kp(2)
        kp = Entyou(px(3), py(3), px(4), py(4), 50)
        px(8) = kp(1)
        py(8) = kp(2)
        kp = Entyou(px(4), py(4), px(3), py(3), 50)
        px(9) = kp(1)
        py(9) = kp(2)
        pg.DrawString("l", fntcc, Brushes.Black, px(6) + 5, py(6) - 20)
        pg.DrawString("m", fntcc, Brushes.Black, px(9) + 5, py(9) - 20)
        ka1 = Kakudo(px(4), py(4), px(5), py(5), px(1), py(1), 6, 25, 2, "x", 50, True, True)
        Kakudo(px(3), py(3), cx, cy, px(1), py(1), 6, 25, 2, "x", 50, True, False)
        tyuu = CInt(180 - ka1(4) * 2)
        Kakudo(cx, cy, px(1), py(1), px(2), py(2), 2, 25, 3, "", 50, False, False)
        Kakudo(px(1), py(1), cx, cy, px(3), py(3), 2, 25, 3, tyuu.ToString(), 50, False, True)
        pg.DrawLine(pen2b, px(8), py(8), px(9), py(9))
        pg.DrawLine(pen2b, px(6), py(6), px(7), py(7))
        kotae = CInt(ka1(4))
        bun = "　l//mのとき，∠xの大きさを求めなさい。"
        mkota(1) = kotae.ToString() & "°"
        monst(1) = bun
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Lines P2–P1 and P3–P4 meet outside the circle at kp, while chords P2–P4 and P1–P3 cross
    ''' inside it. The angle at kp and the inscribed angle at P2 are shown. x is the crossing angle,
    ''' computed as the angle at kp plus twice the angle at P2.
    ''' </summary>
    Public Sub Monq16()
        syoki()
        monnum = 6
        Dim bun As String
        Dim hankei, cx, cy As Integer
        Dim px(4) As Integer
        Dim py(4) As Integer
        Dim kaku(4) As Integer
        Dim kotae As Integer
        Dim kp(2) As Integer
        Dim ka1(4) As Single
        Dim ka2(4) As Single
        cx = 220
        cy = 300
        hankei = 180
        Do
            kaku(1) = rnd.Next(45, 60)
            kaku(2) = rnd.Next(135, 140)
            kaku(3) = rnd.Next(290, 300)
            kaku(4) = rnd.Next(350, 370)
            For n As Integer = 1 To 4
                px(n) = CInt(cx + hankei * Math.Cos(kaku(n) / 180 * Math.PI))
                py(n) = CInt(cy + hankei * Math.Sin(kaku(n) / 180 * Math.PI))
            Next
            kp = Kouten(px(2), py(2), px(1), py(1), px(3), py(3), px(4), py(4))
        Loop Until kp(1) < 600 And kp(2) < 600
        pg.DrawArc(pen2b, cx - hankei, cy - hankei, 2 * hankei, 2 * hankei, 0, 360)
        pg.FillEllipse(Brushes.Black, cx - 4, cy - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, cx - 20, cy - 45)
        ka1 = Kakudo(px(2), py(2), kp(1), kp(2), px(3), py(3), 4, 25, 1, "x", 50, True, True)
        ka2 = Kakudo(px(1), py(1), px(2), py(2), px(4), py(4), 2, 35, 1, "x", 60, False, False)
        ' The measure-only result decides the label side: angles of 30° or less put the label 35
        ' px beyond the vertex instead of 60 px inside.
        If ka2(4) > 30 Then
            Kakudo(px(1), py(1), px(2), py(2), px(4), py(4), 2, 35, 1, "x", 60, True, True)
        Else
            Kakudo(px(1), py(1), px(2), py(2), px(4), py(4), 2, 35, 1, "x", -35, True, True)
        End If
        Kakudo(px(1), py(1), px(3), py(3), px(4), py(4), 4, 25, 1, "x", 50, True, False)
        ' kp is reused for the interior crossing of chords P2–P4 and P1–P3 once the exterior point
        ' is no longer needed.
        kp = Kouten(px(2), py(2), px(4), py(4), px(1), py(1), px(3), py(3))
        Kakudo(px(3), py(3), kp(1), kp(2), px(2), py(2), 6, 25, 2, "x", 40, False, True)
        ' Example: 30° at kp and 25° at P2 give x = 80.
        kotae = CInt(ka1(4) + ka2(4) * 2)
        bun = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = kotae.ToString() & "°"
        monst(1) = bun
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = 0
    End Sub

    ''' <summary>
    ''' Builds a set of six Monq11 variants. Each variant is regenerated until its answer string
    ''' differs from those already stored. It is then filed at a stride of 10 and its diagram is
    ''' copied out. Finally the last variant's diagram and sentence are composited onto img and
    ''' shown in PictureBox1.
    ''' </summary>
    Public Sub mon1()
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim ban As Integer
        Dim kazu As Integer = 6
        Dim tmp, kotae As String
        Dim onaji As Boolean
        Dim i As Integer
        ' Clear the previous answers so the repeat check sees only this set.
        For i = 1 To kazu
            monkotas(i) = ""
        Next
        ' Copy itist(1)–(7) into moniti; slots 1–6 are then overwritten per variant below.
        For j As Integer = 1 To 7
            moniti(j) = itist(j)
        Next
        ban = 0
        For kai As Integer = 1 To kazu
            ban = ban + 1
            Do
                kotae = ""
                tmp = ""
                onaji = False
                Monq11()
                kotae = mkota(1)
                ' Compares against slots 1–5. Slot ban is still empty while it is being chosen,
                ' and slot 6 is filled last, so each new answer is checked against every earlier
                ' answer of the set.
                For n As Integer = 1 To kazu - 1
                    If kotae = monkotas(n) Then onaji = True
                Next
            Loop While onaji
            ' Stride-10 filing: for ban = 3 the sentence goes to mondai(3), the answer prefix to
            ' mondai(13) and the answer to monkotas(3).
            mondai(ban) = monst(1)
            mondai(ban + 10) = monst(2)
            mondai(ban + 20) = monst(3)
            mondai(ban + 30) = monst(4)
            monkotas(ban) = kotae
            monkotas(ban + 10) = mkota(2)
            monkotas(ban + 20) = mkota(3)
            monkotas(ban + 30) = mkota(4)
            moniti(ban) = itist(1)
            moniti(ban + 10) = itist(2)
            moniti(ban + 20) = itist(3)
            moniti(ban + 30) = itist(4)
            mondai(ban + 40) = monst(5)
            mondai(ban + 50) = monst(6)
            monkotas(ban + 40) = mkota(5)
            monkotas(ban + 50) = mkota(6)
            moniti(ban + 40) = itist(5)
            moniti(ban + 50) = itist(6)
            ' The next syoki wipes pic, so the diagram has to be copied here before the loop
            ' continues.
            Select Case ban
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
        ' The problem number sits 13 px below itist(1), level with the first text line, which
        ' gyou2 draws at itist(1) + 12.
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        ' The sentence wraps after 20 full-width characters per line.
        gyou2(20, itist(1), monst(1), 20)
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Same set-building flow as mon1, using the Monq12 generator and the label ２.
    ''' </summary>
    Public Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim ban As Integer
        Dim kazu As Integer = 6
        Dim tmp, kotae As String
        Dim onaji As Boolean
        Dim i As Integer
        For i = 1 To kazu
            monkotas(i) = ""
        Next
        For j As Integer = 1 To 7
            moniti(j) = itist(j)
        Next
        ban = 0
        For kai As Integer = 1 To kazu
            ban = ban + 1
            Do
                kotae = ""
                tmp = ""
                onaji = False
                Monq12()
                kotae = mkota(1)
                For n As Integer = 1 To kazu - 1
                    If kotae = monkotas(n) Then onaji = True
                Next
            Loop While onaji
            mondai(ban) = monst(1)
            mondai(ban + 10) = monst(2)
            mondai(ban + 20) = monst(3)
            mondai(ban + 30) = monst(4)
            monkotas(ban) = kotae
            monkotas(ban + 10) = mkota(2)
            monkotas(ban + 20) = mkota(3)
            monkotas(ban + 30) = mkota(4)
            moniti(ban) = itist(1)
            moniti(ban + 10) = itist(2)
            moniti(ban + 20) = itist(3)
            moniti(ban + 30) = itist(4)
            mondai(ban + 40) = monst(5)
            mondai(ban + 50) = monst(6)
            monkotas(ban + 40) = mkota(5)
            monkotas(ban + 50) = mkota(6)
            moniti(ban + 40) = itist(5)
            moniti(ban + 50) = itist(6)
            Select Case ban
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
    ''' Same set-building flow as mon1, using the Monq13 generator and the label ３.
    ''' </summary>
    Public Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim ban As Integer
        Dim kazu As Integer = 6
        Dim tmp, kotae As String
        Dim onaji As Boolean
        Dim i As Integer
        For i = 1 To kazu
            monkotas(i) = ""
        Next
        For j As Integer = 1 To 7
            moniti(j) = itist(j)
        Next
        ban = 0
        For kai As Integer = 1 To kazu
            ban = ban + 1
            Do
                kotae = ""
                tmp = ""
                onaji = False
                Monq13()
                kotae = mkota(1)
                For n As Integer = 1 To kazu - 1
                    If kotae = monkotas(n) Then onaji = True
                Next
            Loop While onaji
            mondai(ban) = monst(1)
            mondai(ban + 10) = monst(2)
            mondai(ban + 20) = monst(3)
            mondai(ban + 30) = monst(4)
            monkotas(ban) = kotae
            monkotas(ban + 10) = mkota(2)
            monkotas(ban + 20) = mkota(3)
            monkotas(ban + 30) = mkota(4)
            moniti(ban) = itist(1)
            moniti(ban + 10) = itist(2)
            moniti(ban + 20) = itist(3)
            moniti(ban + 30) = itist(4)
            mondai(ban + 40) = monst(5)
            mondai(ban + 50) = monst(6)
            monkotas(ban + 40) = mkota(5)
            monkotas(ban + 50) = mkota(6)
            moniti(ban + 40) = itist(5)
            moniti(ban + 50) = itist(6)
            Select Case ban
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

    Public Sub mon4()
        ' The Monq14 call inside the loop sets monnum to 4, and that value remains once the set is
        ' built.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim ban As Integer
        Dim kazu As Integer = 6
        Dim tmp, kotae As String
        Dim onaji As Boolean
        Dim i As Integer
        For i = 1 To kazu
            monkotas(i) = ""
        Next
        For j As Integer = 1 To 7
            moniti(j) = itist(j)
        Next
        ban = 0
        For kai As Integer = 1 To kazu
            ban = ban + 1
            Do
                kotae = ""
                tmp = ""
                onaji = False
                Monq14()
                kotae = mkota(1)
                For n As Integer = 1 To kazu - 1
                    If kotae = monkotas(n) Then onaji = True
                Next
            Loop While onaji
            mondai(ban) = monst(1)
            mondai(ban + 10) = monst(2)
            mondai(ban + 20) = monst(3)
            mondai(ban + 30) = monst(4)
            monkotas(ban) = kotae
            monkotas(ban + 10) = mkota(2)
            monkotas(ban + 20) = mkota(3)
            monkotas(ban + 30) = mkota(4)
            moniti(ban) = itist(1)
            moniti(ban + 10) = itist(2)
            moniti(ban + 20) = itist(3)
            moniti(ban + 30) = itist(4)
            mondai(ban + 40) = monst(5)
            mondai(ban + 50) = monst(6)
            monkotas(ban + 40) = mkota(5)
            monkotas(ban + 50) = mkota(6)
            moniti(ban + 40) = itist(5)
            moniti(ban + 50) = itist(6)
            Select Case ban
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

    Public Sub mon5()
        ' The Monq15 call inside the loop sets monnum to 5, and that value remains once the set is
        ' built.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim ban As Integer
        Dim kazu As Integer = 6
        Dim tmp, kotae As String
        Dim onaji As Boolean
        Dim i As Integer
        For i = 1 To kazu
            monkotas(i) = ""
        Next
        For j As Integer = 1 To 7
            moniti(j) = itist(j)
        Next
        ban = 0
        For kai As Integer = 1 To kazu
            ban = ban + 1
            Do
                kotae = ""
                tmp = ""
                onaji = False
                Monq15()
                kotae = mkota(1)
                For n As Integer = 1 To kazu - 1
                    If kotae = monkotas(n) Then onaji = True
                Next
            Loop While onaji
            mondai(ban) = monst(1)
            mondai(ban + 10) = monst(2)
            mondai(ban + 20) = monst(3)
            mondai(ban + 30) = monst(4)
            monkotas(ban) = kotae
            monkotas(ban + 10) = mkota(2)
            monkotas(ban + 20) = mkota(3)
            monkotas(ban + 30) = mkota(4)
            moniti(ban) = itist(1)
            moniti(ban + 10) = itist(2)
            moniti(ban + 20) = itist(3)
            moniti(ban + 30) = itist(4)
            mondai(ban + 40) = monst(5)
            mondai(ban + 50) = monst(6)
            monkotas(ban + 40) = mkota(5)
            monkotas(ban + 50) = mkota(6)
            moniti(ban + 40) = itist(5)
            moniti(ban + 50) = itist(6)
            Select Case ban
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

    Public Sub mon6()
        ' The Monq16 call inside the loop sets monnum to 6, and that value remains once the set is
        ' built.
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim ban As Integer
        Dim kazu As Integer = 6
        Dim tmp, kotae As String
        Dim onaji As Boolean
        Dim i As Integer
        For i = 1 To kazu
            monkotas(i) = ""
        Next
        For j As Integer = 1 To 7
            moniti(j) = itist(j)
        Next
        ban = 0
        For kai As Integer = 1 To kazu
            ban = ban + 1
            Do
                kotae = ""
                tmp = ""
                onaji = False
                Monq16()
                kotae = mkota(1)
                For n As Integer = 1 To kazu - 1
                    If kotae = monkotas(n) Then onaji = True
                Next
            Loop While onaji
            mondai(ban) = monst(1)
            mondai(ban + 10) = monst(2)
            mondai(ban + 20) = monst(3)
            mondai(ban + 30) = monst(4)
            monkotas(ban) = kotae
            monkotas(ban + 10) = mkota(2)
            monkotas(ban + 20) = mkota(3)
            monkotas(ban + 30) = mkota(4)
            moniti(ban) = itist(1)
            moniti(ban + 10) = itist(2)
            moniti(ban + 20) = itist(3)
            moniti(ban + 30) = itist(4)
            mondai(ban + 40) = monst(5)
            mondai(ban + 50) = monst(6)
            monkotas(ban + 40) = mkota(5)
            monkotas(ban + 50) = mkota(6)
            moniti(ban + 40) = itist(5)
            moniti(ban + 50) = itist(6)
            Select Case ban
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
    ''' Button1–Button6 each build a fresh set of the matching problem type.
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
    Public dai As String
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public zan1 As String
    Public zan2 As String
    Public za(100) As String
    ''' <summary>
    ''' Answers of the current variant: mkota(1) is the main answer, such as 55°; mkota(2) and
    ''' mkota(3) are extra answers that Button7 shows when they are non-empty.
    ''' </summary>
    Public mkota(6) As String
    ''' <summary>
    ''' Prompt strings of the current variant: monst(1) is the question sentence, and monst(2)–(4)
    ''' are the answer prefixes such as ∠x=.
    ''' </summary>
    Public monst(6) As String
    ''' <summary>
    ''' Vertical text offsets per prompt; every generator here sets itist(1) to 0.
    ''' </summary>
    Public itist(8) As Integer

    ''' <summary>
    ''' Rebuilds the last problem type using monnum, or shows an error that no problem is selected
    ''' while it is still 0. It then closes and reshows Form82 and Form83; with Visual Basic default
    ''' instances, Show after Close gives a fresh form each time.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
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
            Form82.Close()
            Form82.Show()
            Form83.Close()
            Form83.Show()
        End If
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
    ''' Asks for confirmation, then puts the problem sheet image on the clipboard; the True argument
    ''' keeps it available after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = System.Windows.Forms.DialogResult.Yes Then
            With Me.PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub

    ''' <summary>
    ''' Same confirm-and-copy behaviour for the answer panel image.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = System.Windows.Forms.DialogResult.Yes Then
            With Me.PictureBox3
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub

    ''' <summary>
    ''' Closes the two companion forms together with this one.
    ''' </summary>
    Private Sub Form81_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form82.Close()
        Form83.Close()

    End Sub
    Private b10 As Boolean
    ''' <summary>
    ''' Close then Show gives a fresh default instance of Form85 on each click.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form85.Close()
        Form85.Show()
    End Sub

    ''' <summary>
    ''' Close then Show gives a fresh default instance of Form84 on each click.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form84.Close()
        Form84.Show()
    End Sub
End Class
