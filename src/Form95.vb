' Lets the user pick six problem codes, builds a six-problem set from them, and renders a small
' text markup of formulas into bitmaps. Button1 checks that each of the six combo boxes holds a
' listed code and then calls mon1. mon1 calls kensaku once per slot, or more if the first answer
' repeats. kensaku runs the generator method on Form11 to Form91 chosen by the code and returns
' that form's six texts, six answers, six integers and picture. mon1 spreads these into the shared
' arrays mondai, monkotas, moniti and za, paints each picture onto kotacan1 to kotacan6, and then
' Form96 and Form97 are reopened. gyou2 and gyou23 lay out marked-up text on img and img3, and the
' file handlers save or load the six codes under a data3IA99 folder.
Imports System.IO

Partial Public Class Form95

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page-sized drawing surface. gc is bound to the Bitmap created here, so assigning a new
    ''' Bitmap to canvas later would not make gc draw into it.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)      '図を描く場所
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1 to kotacan6 each take the picture of one problem slot. mon1 draws slot b's picture
    ''' at 0,0 through gc1 to gc6 without clearing first, so a smaller picture leaves older pixels
    ''' showing around it.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)      '図を描く場所
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)      '図を描く場所
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)      '図を描く場所
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)      '図を描く場所
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)      '図を描く場所
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)      '図を描く場所
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    ''' <summary>
    ''' A 600 by 50 strip with its own Graphics g4c1.
    ''' </summary>
    Public g4can1 As New Bitmap(600, 50)      '図を描く場所
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' Surface that gyou2 draws on through g. gyou2 never clears it, so successive calls pile their
    ''' text on top of each other.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)              ' 新規ビットマップを作成
    Dim g As Graphics = Graphics.FromImage(img)    ' Graphicsオブジェクトを作成
    Dim img2 As New Bitmap(600, 600)              ' 新規ビットマップを作成
    Dim g2 As Graphics = Graphics.FromImage(img2)    ' Graphicsオブジェクトを作成
    ''' <summary>
    ''' Surface that gyou23 draws on through g3. It is only 300 pixels wide, so text passed to
    ''' gyou23 must wrap within that width, since wrapping is driven by the su argument and not by
    ''' the bitmap size.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)               ' 新規ビットマップを作成
    Dim g3 As Graphics = Graphics.FromImage(img3)   ' Graphicsオブジェクトを作成
    Dim img4 As New Bitmap(600, 600)              ' 新規ビットマップを作成
    Dim g4 As Graphics = Graphics.FromImage(img4)    ' Graphicsオブジェクトを作成

    ''' <summary>
    ''' Holds the picture from the most recent lookup. kensaku and mon1 assign another form's Bitmap
    ''' to pic, and Bitmap is a reference type, so after that pic shares that form's object and pg
    ''' still targets the Bitmap created here.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)              ' picよみとり
    Dim pg As Graphics = Graphics.FromImage(pic)    ' Graphicsオブジェクトを作成

    ''' <summary>
    ''' In gyou2 and gyou23, fntcc (italic, 22) draws lowercase a to z, fntt (12) draws the small
    ''' raised or lowered digits, and fnt (20) draws all other characters, brackets and radical
    ''' signs.
    ''' </summary>
    Dim fntcm As New System.Drawing.Font("Times New Roman", 23)
    Dim fnts As New System.Drawing.Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New System.Drawing.Font("ＭＳ 明朝", 20)
    Dim fntn As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New System.Drawing.Font("Times New Roman", 26)
    Dim fntcc As New System.Drawing.Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New System.Drawing.Font("ＭＳ 明朝", 16)
    Dim fntgi As New System.Drawing.Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New System.Drawing.Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New System.Drawing.Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New System.Drawing.Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New System.Drawing.Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, radical overline and arc in the two renderers.
    ''' </summary>
    Dim pen1b As New System.Drawing.Pen(Color.Black, 1)         '黒色のペン幅1
    Dim pen2b As New System.Drawing.Pen(Color.Black, 2)
    Dim pen3b As New System.Drawing.Pen(Color.Black, 3)
    Dim pen4b As New System.Drawing.Pen(Color.Black, 4)
    Dim hpen As Pen = New Pen(Color.Black, 1)
    Dim npen As Pen = New Pen(Color.Black, 1)

    Dim pen1r As New System.Drawing.Pen(Color.Red, 1)

    Dim rnd As New Random

    ''' <summary>
    ''' moniti, monkotas and mondai share one layout: part j (1 to 6) of slot b (1 to 6) sits at
    ''' index b + 10*(j-1). For example, slot 2 part 4 is at index 32, so only indices 1 to 56 are
    ''' written.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String

    ''' <summary>
    ''' mon1 resets mondai and monkotas for indices 1 to 100 before a new set, but it does not reset
    ''' moniti or za; those are simply overwritten slot by slot.
    ''' </summary>
    Public mondai(120) As String
    Public monnum As Integer
    Public dai As String
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public dai3 As String
    Public zan1 As String
    Public zan2 As String
    ''' <summary>
    ''' za(b) holds the string value that kensaku returns as rt(19) for slot b's code, one of "1",
    ''' "2" or "3" in the shown cases.
    ''' </summary>
    Public za(100) As String
    Public kota1 As String
    Public kota2 As String
    Public kota11 As String
    Public kota22 As String
    Public kota33 As String


    ''' <summary>
    ''' Counts the bytes the string takes in Shift_JIS. The renderers compare this with the
    ''' character count to tell one-byte (half-width) characters from two-byte (full-width) ones.
    ''' For example, "A" gives 1 while a kana gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        ' 文字コード"Shift_JIS"でのバイト数を返す
        Return System.Text.Encoding.GetEncoding("Shift_JIS").
      GetByteCount(stTarget)

    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length.
    ''' For example, ("abcde", 2) gives "de" and ("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length.
    ''' For example, ("abcde", 2) gives "ab" and ("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If

    End Function


    ''' <summary>
    ''' Draws st onto img through g, starting at (xx, yy), reading it one character at a time and
    ''' treating some characters as markup. su is the line width in half-width units: lines wrap
    ''' after 2*su units or 27*su pixels, each new line is 40 pixels lower, and x restarts at xx.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer, ii As Integer, k As Integer, ix As Integer, b As Integer, a As Integer, c As Integer, syou As Integer, ww As Integer, py As Integer
        Dim x As Integer, solei As Integer, gx As Integer, sx As Integer, gb As Integer, saz As Integer, gg As Integer, ggg As Integer
        Dim st1 As String, st3 As String, st2 As String
        ' A scratch 50 by 100 bitmap that holds one bracket glyph, so the glyph can be stretched
        ' to twice its height when copied onto g.
        Dim imgk As New Bitmap(50, 100)              ' 新規ビットマップを作成
        Dim gk As Graphics = Graphics.FromImage(imgk)    ' Graphicsオブジェクトを作成
        ' py is the vertical step between wrapped lines. yy is moved down 12 so that fraction
        ' numerators, drawn at yy-12, land on the caller's yy and the stacked form fits below.
        py = 40
        yy = 12 + yy
        ' ww is the pixel offset inside the current output line, and k counts half-width units on
        ' it; both drive the wrap test at the end of each pass.
        ww = 0
        k = 0
        ' The loop count is taken from st's length once, on entry. Each pass draws the leading
        ' character or segment and then removes one character at the bottom of the loop. Segment
        ' branches consume extra characters, so they append spaces to keep enough characters for
        ' the remaining passes; the surplus passes then draw blanks.
        For i = 1 To st.Length
            ' Lowercase letters are drawn italic and 4 pixels higher than other text (yy-6+2). "m"
            ' and "w" advance 22 pixels, every other letter 15, and each counts as one unit.
            If Microsoft.VisualBasic.Strings.Left(st, 1) >= "a" And Microsoft.VisualBasic.Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ww, yy - 6 + 2)
                If Microsoft.VisualBasic.Strings.Left(st, 1) = "m" Or Microsoft.VisualBasic.Strings.Left(st, 1) = "w" Then
                    ww = ww + 22
                Else
                    ww = ww + 15
                End If
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "~" Then '-~  3 3を上付き
                g.DrawString("3", fntt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + 12
                k = k + 1

            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Í" Then '-~  Ã ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + ww + 5, (yy) - 12, 50, 200)
                ww = ww + 14 - 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ì" Then '-~  ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgk, xx + ww + 3, (yy) - 12, 50, 200)
                ww = ww + 14 - 5 + 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ú" Then '-~  Ã ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + ww + 5, (yy) - 12, 50, 200)
                ww = ww + 14 - 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ù" Then '-~  ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgk, xx + ww + 3, (yy) - 12, 50, 200)
                ww = ww + 14 - 5 + 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "&" Then '√& 根号
                st = st.Remove(0, 1) & "   "
                ii = st.IndexOf("&")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st2 = ""
                For a = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, ii) & st2
                g.DrawString("√", fnt, Brushes.Black, xx + ww + 3, yy)
                g.DrawString(st1, fnt, Brushes.Black, xx + ww + 3 + 19, yy)
                ' For "ab" the advance is 2*16+24 = 56 pixels and k grows by 3. The overline then
                ' runs over the last 32 pixels, just above the radicand drawn 22 pixels after the
                ' segment start.
                ww = ww + st1.Length * 16 + 24
                k = k + st1.Length + 1
                g.DrawLine(pen1b, xx + ww - st1.Length * 16, yy + 1, xx + ww, yy + 1)
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "@" Then '-@ 無根号
                st = st.Remove(0, 1) & "   "
                ii = st.IndexOf("@")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st2 = ""
                For a = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, ii) & st2
                g.DrawString(st1, fnt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + st1.Length * 16
                k = k + st1.Length
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "¢" Then '半円用ｆ - size3
                st = st.Remove(0, 1) & "   "
                ii = st.IndexOf("¢")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st2 = ""
                For a = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, ii) & st2
                g.DrawString(st1, fnt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + st1.Length * 16
                k = k + st1.Length
                g.DrawArc(pen1b, xx + ww - st1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Æ" Then '-+ ○プラス、マイナス
                g.DrawString("+", fnt, Brushes.Black, xx + ww + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + ww + 3, yy + 8)
                ww = ww + 17
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "^" Then '-~  2 2を上付き
                g.DrawString("2", fntt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + 12
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ò" Then '-2' 2を上付き
                g.DrawString("2", fntt, Brushes.Black, xx + ww + 3, yy - 12)
                ww = ww + 12
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + ww + 3, yy - 12)
                ww = ww + 12
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "#" Then '-#'    #分子 /分母#      +√  /0#
                st = st.Remove(0, 1) & "  "
                ii = st.IndexOf("/")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st = st.Remove(0, ii + 1) & "                   " & "　" & "  "
                ii = st.IndexOf("#")
                st2 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st = st.Remove(0, ii) & "                    " & "　" & " "
                ww = ww + 2
                ' These tests compare exact strings: a numerator of exactly "0" draws a lone "0"
                ' and ignores the denominator, and a denominator of exactly "1" draws the
                ' numerator inline at 15 pixels per character. For example, "#2/1#" draws just
                ' "2".
                If st1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + ww, yy)
                    ww = ww + 15
                    k = k + 1
                ElseIf st2 = "1" Then '分母が1
                    g.DrawString(st1, fnt, Brushes.Black, xx + ww, yy)
                    ww = ww + st1.Length * 15
                    k = k + st1.ToString.Length
                Else
                    ' When the numerator is shorter, it is shifted right by syou, 7 pixels per
                    ' character of length difference (about half a character advance), to centre
                    ' it. For "1" over "12", syou = 7.
                    If (st1.ToString.Length < st2.ToString.Length) Then
                        syou = ((st2.ToString.Length - st1.ToString.Length) * 7) '商用に分子の長さが対分母と少ないとき　重心が変わる分
                        x = xx + ww + 5
                        solei = 0
                        gx = 0
                        sx = 0
                        gb = 0
                        saz = 0
                        ' Each numerator character is placed by x. A radical advances 17 pixels,
                        ' records gx (where its overline starts, 3 pixels past the advance), sets
                        ' solei = 6 (extra bar length) and gb = 2 (denominator nudge). A
                        ' plus-minus advances 14, a small "2" advances 10, and other characters
                        ' advance 14, lowercase drawn italic 3 pixels higher.
                        For gg = 0 To st1.Length - 1
                            If st1.Substring(gg, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, x + syou, yy - 12)
                                gx = x + 15 + 5
                                x = x + 15 + 2
                                solei = 6
                                gb = 2
                            ElseIf st1.Substring(gg, 1) = "Æ" Then '○+-
                                g.DrawString("+", fnt, Brushes.Black, x + syou, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, x + syou, yy - 4)
                                x = x + 14
                            ElseIf st1.Substring(gg, 1) = "^" Then '2を上付き
                                g.DrawString("2", fntt, Brushes.Black, x + syou + 4, yy - 12)
                                x = x + 10
                            Else
                                If st1.Substring(gg, 1) >= "a" And st1.Substring(gg, 1) <= "z" Then
                                    g.DrawString(st1.Substring(gg, 1), fntcc, Brushes.Black, x + syou, ((yy - 12 - 5) + 2))
                                Else
                                    g.DrawString(st1.Substring(gg, 1), fnt, Brushes.Black, x + syou, yy - 12)
                                End If
                                x = x + 14
                            End If
                            ' After a radical, a "+" or "-" marks where the overline must stop: x
                            ' has already moved 14 past the sign, so saz = x - 9 is 5 pixels into
                            ' the sign's cell. For "√3+1" starting at x0, gx = x0+20, and the "+"
                            ' sets saz = x0+36, so the overline covers only the "3".
                            If solei = 6 Then
                                If st1.Substring(gg, 1) = "+" Or st1.Substring(gg, 1) = "-" Then
                                    saz = x + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline ends at saz when a sign followed the radical; otherwise it
                        ' ends 5 pixels past the last numerator character (sx). It is drawn one
                        ' pixel below the numerator top, shifted by syou like the numerator.
                        If solei = 6 Then
                            sx = x + 5
                            If sx > saz And saz > 0 Then
                                g.DrawLine(pen1b, gx + syou, yy - 11, saz + syou, yy - 11)
                            Else
                                g.DrawLine(pen1b, gx + syou, yy - 11, sx + syou, yy - 11)
                            End If
                        End If
                        ' Denominator characters are placed 15 pixels apart at yy+11 on the
                        ' adjusted baseline, with lowercase italic 3 pixels higher. In this branch
                        ' they are not shifted, because the longer denominator sets the width.
                        For ggg = 0 To st2.Length - 1
                            If st2.Substring(ggg, 1) >= "a" And st2.Substring(ggg, 1) <= "z" Then
                                g.DrawString(st2.Substring(ggg, 1), fntcc, Brushes.Black, xx + ww + 5 + ggg * 15, (23 + yy - 12 - 5) + 2)
                            Else
                                g.DrawString(st2.Substring(ggg, 1), fnt, Brushes.Black, xx + ww + 5 + 15 * ggg, 23 + yy - 12)
                            End If
                        Next
                        ' The bar length follows the denominator. For "12", ix = 2*13+5 = 31, so
                        ' the bar spans from ww+5 to ww+44 at yy+13, ww grows by 43, and k by 3.
                        ix = st2.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + ww + 5, 25 + yy - 12, xx + ww + ix + 13, 25 + yy - 12)
                        ww = ww + ix + 7 + 5
                        k = k + st2.ToString.Length + 1
                    Else
                        ' With a numerator at least as long as the denominator, the numerator is
                        ' drawn unshifted and the denominator is moved right by syou+gb instead.
                        ' When both lengths are equal, syou is 0.
                        syou = ((st1.ToString.Length - st2.ToString.Length) * 7) '商に分子が長っがい分　重心が変わる
                        x = xx + ww + 5
                        solei = 0
                        gx = 0
                        sx = 0
                        gb = 0
                        saz = 0
                        For gg = 0 To st1.Length - 1
                            If st1.Substring(gg, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, x, yy - 12)
                                gx = x + 15 + 5
                                x = x + 15 + 2
                                solei = 6
                                gb = 2
                            ElseIf st1.Substring(gg, 1) = "Æ" Then '○+-
                                g.DrawString("+", fnt, Brushes.Black, x, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, x, yy - 4)
                                x = x + 14
                            ElseIf st1.Substring(gg, 1) = "^" Then '2を上付き
                                g.DrawString("2", fntt, Brushes.Black, x + 4, yy - 12)
                                x = x + 10
                            Else
                                If st1.Substring(gg, 1) >= "a" And st1.Substring(gg, 1) <= "z" Then
                                    g.DrawString(st1.Substring(gg, 1), fntcc, Brushes.Black, x, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(st1.Substring(gg, 1), fnt, Brushes.Black, x, yy - 12)
                                End If
                                x = x + 14
                            End If
                            ' Same stop rule for the radical overline as in the shorter-numerator
                            ' branch, but without the syou shift, since the numerator is not moved
                            ' here.
                            If solei = 6 Then
                                If st1.Substring(gg, 1) = "+" Or st1.Substring(gg, 1) = "-" Then
                                    saz = x + 5 - 14
                                End If
                            End If
                        Next
                        If solei = 6 Then
                            sx = x + 5
                            If sx > saz And saz > 0 Then
                                g.DrawLine(pen1b, gx, yy - 11, saz, yy - 11)
                            Else
                                g.DrawLine(pen1b, gx, yy - 11, sx, yy - 11)
                            End If
                        End If
                        For ggg = 0 To st2.Length - 1
                            If st2.Substring(ggg, 1) >= "a" And st2.Substring(ggg, 1) <= "z" Then
                                g.DrawString(st2.Substring(ggg, 1), fntcc, Brushes.Black, xx + ww + 5 + syou + gb + 15 * ggg, ((23 + yy - 12 - 5) + 2))
                            Else
                                g.DrawString(st2.Substring(ggg, 1), fnt, Brushes.Black, xx + ww + 5 + syou + gb + 15 * ggg, 23 + yy - 12)
                            End If
                        Next
                        ' The bar length follows the numerator plus solei. For "√3" over "2", syou
                        ' = 7 and gb = 2, so the "2" sits 14 pixels into the segment. ix = 33, so
                        ' the bar reaches ww+46, ww grows by 46 and k by 3.
                        ix = st1.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + ww + 5, 25 + yy - 12, xx + ww + ix + 7 + solei, 25 + yy - 12)
                        ww = ww + ix + 7 + 5 + solei - 5
                        k = k + st1.ToString.Length + 1
                    End If
                End If
            Else
                ' Any other character is drawn in the regular font. If its Shift_JIS byte count
                ' equals its length, it is half-width: 14 pixels and one unit. Otherwise it is
                ' full-width: 28 pixels and two units.
                g.DrawString(Microsoft.VisualBasic.Strings.Left(st, 1), fnt, Brushes.Black, xx + ww, yy)
                If Microsoft.VisualBasic.Strings.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Strings.Left(st, 1)) Then
                    ww = ww + 14
                    k = k + 1
                Else
                    ' This one two-byte character advances only 12 pixels, but it still counts two
                    ' units toward the wrap test.
                    If Microsoft.VisualBasic.Strings.Left(st, 1) = "°" Then  ' 。
                        ww = ww + 12
                    Else
                        ww = ww + 28
                    End If
                    k = k + 2
                End If
            End If
            ' The wrap test runs after drawing, so a line can run past the limit by one character
            ' or segment. With su = 20, a line ends once k reaches 40 units or ww passes 540
            ' pixels.
            If k >= su * 2 Or ww > 27 * su Then
                ' If the next character is one of these punctuation marks, it is drawn at the end
                ' of the line being closed instead of starting the next one. The appended space
                ' and the extra Remove make it the leading character, so the loop-bottom Remove
                ' discards it and the pass count stays balanced.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ww, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                b = ww
                k = 0
                yy = yy + py
                ww = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The slate and its Graphics exist only for this call and are released here.
        gk.Dispose()
        imgk.Dispose()
    End Sub


    ''' <summary>
    ''' Same markup and layout rules as gyou2, drawn on img3 through g3. Changes to one renderer's
    ''' widths, markers or wrap rule must be repeated in the other to keep their output consistent.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer, ii As Integer, k As Integer, ix As Integer, b As Integer, a As Integer, c As Integer, syou As Integer, ww As Integer, py As Integer
        Dim x As Integer, solei As Integer, gx As Integer, sx As Integer, gb As Integer, saz As Integer, gg As Integer, ggg As Integer
        Dim st1 As String, st3 As String, st2 As String
        Dim imgk As New Bitmap(50, 100)              ' 新規ビットマップを作成
        Dim gk As Graphics = Graphics.FromImage(imgk)    ' Graphicsオブジェクトを作成
        ' Rows are 40 pixels apart, and the 12-pixel shift lets stacked fractions rise to the
        ' caller's yy. With su = 10, rows wrap after 20 units or 270 pixels, which stays inside
        ' img3's 300-pixel width.
        py = 40
        yy = 12 + yy
        ww = 0
        k = 0
        ' The For bound is the starting length of st. Segment branches pad st with spaces so the
        ' per-pass Remove at the bottom always has a character left for the remaining passes.
        For i = 1 To st.Length
            ' Italic lowercase is raised 4 pixels. The wide letters "m" and "w" take 22 pixels and
            ' other letters take 15.
            If Microsoft.VisualBasic.Strings.Left(st, 1) >= "a" And Microsoft.VisualBasic.Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ww, ((yy - 6) + 2))
                If Microsoft.VisualBasic.Strings.Left(st, 1) = "m" Or Microsoft.VisualBasic.Strings.Left(st, 1) = "w" Then
                    ww = ww + 22
                Else
                    ww = ww + 15
                End If
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "~" Then '-~  3 3を上付き
                g3.DrawString("3", fntt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + 12
                k = k + 1

            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Í" Then '-~  Ã ;カッコ
                ' The slate is wiped white before each glyph so the previous bracket does not show
                ' through. The stretched copy is opaque, covering a 50 by 200 region of img3 at
                ' the bracket's position.
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgk, xx + ww + 5, (yy) - 12, 50, 200)
                ww = ww + 14 - 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ì" Then '-~  ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgk, xx + ww + 3, (yy) - 12, 50, 200)
                ww = ww + 14 - 5 + 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ú" Then '-~  Ã ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgk, xx + ww + 5, (yy) - 12, 50, 200)
                ww = ww + 14 - 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ù" Then '-~  ;カッコ
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)  '▲ゴマ塗りつぶし
                gk.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgk, xx + ww + 3, (yy) - 12, 50, 200)
                ww = ww + 14 - 5 + 3
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "&" Then '√& 根号
                ' For "&2&", st1 = "2": the radical sign is drawn, "2" goes 22 pixels in, ww grows
                ' by 40, and a 16-pixel overline is drawn over the "2". k grows by 2.
                st = st.Remove(0, 1) & "   "
                ii = st.IndexOf("&")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st2 = ""
                For a = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, ii) & st2
                g3.DrawString("√", fnt, Brushes.Black, xx + ww + 3, yy)
                g3.DrawString(st1, fnt, Brushes.Black, xx + ww + 3 + 19, yy)
                ww = ww + st1.Length * 16 + 24
                k = k + st1.Length + 1
                g3.DrawLine(pen1b, xx + ww - st1.Length * 16, yy + 1, xx + ww, yy + 1)
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "@" Then '-@ 無根号
                ' The text between the two "@" markers is drawn verbatim as one string, 16 pixels
                ' per character, with no markup applied inside.
                st = st.Remove(0, 1) & "   "
                ii = st.IndexOf("@")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st2 = ""
                For a = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, ii) & st2
                g3.DrawString(st1, fnt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + st1.Length * 16
                k = k + st1.Length
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "¢" Then '半円用ｆ - size3
                ' For a two-character text, ww grows by 32, and the 24-pixel-wide arc box starts
                ' 24 pixels before the new ww, above the text's middle.
                st = st.Remove(0, 1) & "   "
                ii = st.IndexOf("¢")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st2 = ""
                For a = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, ii) & st2
                g3.DrawString(st1, fnt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + st1.Length * 16
                k = k + st1.Length
                g3.DrawArc(pen1b, xx + ww - st1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Æ" Then '-+ ○プラス、マイナス
                g3.DrawString("+", fnt, Brushes.Black, xx + ww + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + ww + 3, yy + 8)
                ww = ww + 17
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "^" Then '-~  2 2を上付き
                g3.DrawString("2", fntt, Brushes.Black, xx + ww + 3, yy)
                ww = ww + 12
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ò" Then '-2' 2を上付き
                g3.DrawString("2", fntt, Brushes.Black, xx + ww + 3, yy - 12)
                ww = ww + 12
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + ww + 3, yy - 12)
                ww = ww + 12
                k = k + 1
            ElseIf Microsoft.VisualBasic.Strings.Left(st, 1) = "#" Then '-#'    #分子 /分母#      +√  /0#
                ' The same fraction parsing as in gyou2: the first "/" ends the numerator, and the
                ' next "#" ends the denominator. The closing "#" is left in front to be removed at
                ' the bottom of the pass.
                st = st.Remove(0, 1) & "  "
                ii = st.IndexOf("/")
                st1 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st = st.Remove(0, ii + 1) & "                   " & "　" & "  "
                ii = st.IndexOf("#")
                st2 = Microsoft.VisualBasic.Strings.Left(st, ii)
                st = st.Remove(0, ii) & "                    " & "　" & " "
                ww = ww + 2
                ' "0" over anything draws only "0", and anything over "1" draws the numerator
                ' inline. Every other case is stacked.
                If st1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + ww, yy)
                    ww = ww + 15
                    k = k + 1
                ElseIf st2 = "1" Then '分母が1
                    g3.DrawString(st1, fnt, Brushes.Black, xx + ww, yy)
                    ww = ww + st1.Length * 15
                    k = k + st1.ToString.Length
                Else
                    If (st1.ToString.Length < st2.ToString.Length) Then
                        ' For "a" over "bc", syou = 7, so the numerator is drawn 7 pixels right
                        ' and its overline, if any, moves with it.
                        syou = ((st2.ToString.Length - st1.ToString.Length) * 7) '商用に分子の長さが対分母と少ないとき　重心が変わる分
                        x = xx + ww + 5
                        solei = 0
                        gx = 0
                        sx = 0
                        gb = 0
                        saz = 0
                        For gg = 0 To st1.Length - 1
                            If st1.Substring(gg, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, x + syou, yy - 12)
                                gx = x + 15 + 5
                                x = x + 15 + 2
                                solei = 6
                                gb = 2
                            ElseIf st1.Substring(gg, 1) = "Æ" Then '○+-
                                g3.DrawString("+", fnt, Brushes.Black, x + syou, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, x + syou, yy - 4)
                                x = x + 14
                            ElseIf st1.Substring(gg, 1) = "^" Then '2を上付き
                                g3.DrawString("2", fntt, Brushes.Black, x + syou + 4, yy - 12)
                                x = x + 10
                            Else
                                If st1.Substring(gg, 1) >= "a" And st1.Substring(gg, 1) <= "z" Then
                                    g3.DrawString(st1.Substring(gg, 1), fntcc, Brushes.Black, x + syou, ((yy - 12 - 5) + 2))
                                Else
                                    g3.DrawString(st1.Substring(gg, 1), fnt, Brushes.Black, x + syou, yy - 12)
                                End If
                                x = x + 14
                            End If
                            If solei = 6 Then
                                If st1.Substring(gg, 1) = "+" Or st1.Substring(gg, 1) = "-" Then
                                    saz = x + 5 - 14
                                End If
                            End If
                        Next
                        If solei = 6 Then
                            sx = x + 5
                            ' The overline stops at saz only if a sign set it (saz > 0) and it
                            ' lies before the natural end sx; otherwise it runs to sx.
                            If sx > saz And saz > 0 Then
                                g3.DrawLine(pen1b, gx + syou, yy - 11, saz + syou, yy - 11)
                            Else
                                g3.DrawLine(pen1b, gx + syou, yy - 11, sx + syou, yy - 11)
                            End If
                        End If
                        For ggg = 0 To st2.Length - 1
                            If st2.Substring(ggg, 1) >= "a" And st2.Substring(ggg, 1) <= "z" Then
                                g3.DrawString(st2.Substring(ggg, 1), fntcc, Brushes.Black, xx + ww + 5 + ggg * 15, (23 + yy - 12 - 5) + 2)
                            Else
                                g3.DrawString(st2.Substring(ggg, 1), fnt, Brushes.Black, xx + ww + 5 + 15 * ggg, 23 + yy - 12)
                            End If
                        Next
                        ' The denominator width sets the bar: 13 pixels per character plus 5,
                        ' extended 8 more. For a three-character denominator, ix = 44 and ww grows
                        ' by 56.
                        ix = st2.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + ww + 5, 25 + yy - 12, xx + ww + ix + 13, 25 + yy - 12)
                        ww = ww + ix + 7 + 5
                        k = k + st2.ToString.Length + 1
                    Else
                        ' For "12" over "3", syou = 7, so the "3" is moved 7 pixels right (9 if
                        ' the numerator contains a radical) to sit under the centre.
                        syou = ((st1.ToString.Length - st2.ToString.Length) * 7) '商に分子が長っがい分　重心が変わる
                        x = xx + ww + 5
                        solei = 0
                        gx = 0
                        sx = 0
                        gb = 0
                        saz = 0
                        For gg = 0 To st1.Length - 1
                            If st1.Substring(gg, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, x, yy - 12)
                                gx = x + 15 + 5
                                x = x + 15 + 2
                                solei = 6
                                gb = 2
                            ElseIf st1.Substring(gg, 1) = "Æ" Then '○+-
                                g3.DrawString("+", fnt, Brushes.Black, x, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, x, yy - 4)
                                x = x + 14
                            ElseIf st1.Substring(gg, 1) = "^" Then '2を上付き
                                g3.DrawString("2", fntt, Brushes.Black, x + 4, yy - 12)
                                x = x + 10
                            Else
                                If st1.Substring(gg, 1) >= "a" And st1.Substring(gg, 1) <= "z" Then
                                    g3.DrawString(st1.Substring(gg, 1), fntcc, Brushes.Black, x, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(st1.Substring(gg, 1), fnt, Brushes.Black, x, yy - 12)
                                End If
                                x = x + 14
                            End If
                            If solei = 6 Then
                                If st1.Substring(gg, 1) = "+" Or st1.Substring(gg, 1) = "-" Then
                                    saz = x + 5 - 14
                                End If
                            End If
                        Next
                        If solei = 6 Then
                            sx = x + 5
                            If sx > saz And saz > 0 Then
                                g3.DrawLine(pen1b, gx, yy - 11, saz, yy - 11)
                            Else
                                g3.DrawLine(pen1b, gx, yy - 11, sx, yy - 11)
                            End If
                        End If
                        For ggg = 0 To st2.Length - 1
                            If st2.Substring(ggg, 1) >= "a" And st2.Substring(ggg, 1) <= "z" Then
                                g3.DrawString(st2.Substring(ggg, 1), fntcc, Brushes.Black, xx + ww + 5 + syou + gb + 15 * ggg, ((23 + yy - 12 - 5) + 2))
                            Else
                                g3.DrawString(st2.Substring(ggg, 1), fnt, Brushes.Black, xx + ww + 5 + syou + gb + 15 * ggg, 23 + yy - 12)
                            End If
                        Next
                        ' The numerator width sets the bar: 14 pixels per character plus 5, plus
                        ' 7, plus solei when a radical is present. For "12" over "3", ix = 33, so
                        ' the bar reaches ww+40 and ww grows by 40.
                        ix = st1.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + ww + 5, 25 + yy - 12, xx + ww + ix + 7 + solei, 25 + yy - 12)
                        ww = ww + ix + 7 + 5 + solei - 5
                        k = k + st1.ToString.Length + 1
                    End If
                End If
            Else
                ' Width is decided by Shift_JIS byte count: one byte gives 14 pixels and one unit;
                ' two bytes give 28 pixels and two units, except the special character below.
                g3.DrawString(Microsoft.VisualBasic.Strings.Left(st, 1), fnt, Brushes.Black, xx + ww, yy)
                If Microsoft.VisualBasic.Strings.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Strings.Left(st, 1)) Then
                    ww = ww + 14
                    k = k + 1
                Else
                    If Microsoft.VisualBasic.Strings.Left(st, 1) = "°" Then  ' 。
                        ww = ww + 12
                    Else
                        ww = ww + 28
                    End If
                    k = k + 2
                End If
            End If
            ' k counts half-width units against 2*su, and ww counts pixels against 27*su;
            ' whichever limit is hit first ends the row.
            If k >= su * 2 Or ww > 27 * su Then
                ' Trailing punctuation is kept on the finished row: it is drawn at the row's end
                ' and then skipped through the extra Remove.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ww, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                b = ww
                k = 0
                yy = yy + py
                ww = 0
            End If
            st = st.Remove(0, 1)
        Next
        gk.Dispose()
        imgk.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the six-slot problem set from ComboBox1 to ComboBox6. Each slot's code is looked up
    ''' through kensaku, its six texts, answers and integers are stored at b, b+10, …, b+50, its
    ''' value goes to za(b), and its picture is drawn onto the matching kotacan bitmap.
    ''' </summary>
    Public Sub mon1()
        Dim su As Integer
        Dim itis(6) As Integer
        Dim b As Integer
        Dim ii As Integer
        Dim bb As Integer
        Dim c As Integer
        Dim d As Integer
        Dim e As String
        Dim f(6) As String
        Dim h(6) As String
        Dim mon As String
        Dim za1 As String
        Dim ans As Boolean
        Dim rt(14) As Object
        Dim i As Integer, ik As Integer, i1 As Integer

        ' su is the number of slots. mondai and monkotas are blanked for indices 1 to 100 so that
        ' answers from an earlier set cannot trigger the repeat check below.
        e = ""
        su = 6
        For i = 1 To 100
            mondai(i) = ""
            monkotas(i) = ""
        Next
        za1 = ""
        b = 0
        ' b advances in step with ik, so slot b always corresponds to combo box b.
        For ik = 1 To su

            b = b + 1
            ' The per-call buffers are cleared so a lookup that returns nothing leaves empty
            ' strings and zeros instead of the previous slot's data.
            Do
                For ii = 1 To 6
                    f(ii) = ""
                    h(ii) = ""
                    itis(ii) = 0
                Next
                ans = False
                ' The six cases differ only in which combo box supplies the code. Each copies
                ' rt(1..6) to f, rt(7..12) to h, rt(13..18) to itis, and takes rt(19) as za1 and
                ' rt(20) as the picture.
                Select Case ik
                    Case 1
                        e = ComboBox1.Text
                        rt = kensaku(e)
                        For i1 = 1 To 6
                            f(i1) = rt(i1)
                            h(i1) = rt(i1 + 6)
                            itis(i1) = rt(i1 + 12)
                        Next
                        za1 = rt(19)
                        pic = rt(20)
                    Case 2
                        e = ComboBox2.Text
                        rt = kensaku(e)
                        For i1 = 1 To 6
                            f(i1) = rt(i1)
                            h(i1) = rt(i1 + 6)
                            itis(i1) = rt(i1 + 12)
                        Next
                        za1 = rt(19)
                        pic = rt(20)
                    Case 3
                        e = ComboBox3.Text
                        rt = kensaku(e)
                        For i1 = 1 To 6
                            f(i1) = rt(i1)
                            h(i1) = rt(i1 + 6)
                            itis(i1) = rt(i1 + 12)
                        Next
                        za1 = rt(19)
                        pic = rt(20)
                    Case 4
                        e = ComboBox4.Text
                        rt = kensaku(e)
                        For i1 = 1 To 6
                            f(i1) = rt(i1)
                            h(i1) = rt(i1 + 6)
                            itis(i1) = rt(i1 + 12)
                        Next
                        za1 = rt(19)
                        pic = rt(20)
                    Case 5
                        e = ComboBox5.Text
                        rt = kensaku(e)
                        For i1 = 1 To 6
                            f(i1) = rt(i1)
                            h(i1) = rt(i1 + 6)
                            itis(i1) = rt(i1 + 12)
                        Next
                        za1 = rt(19)
                        pic = rt(20)
                    Case 6
                        e = ComboBox6.Text
                        rt = kensaku(e)
                        For i1 = 1 To 6
                            f(i1) = rt(i1)
                            h(i1) = rt(i1 + 6)
                            itis(i1) = rt(i1 + 12)
                        Next
                        za1 = rt(19)
                        pic = rt(20)
                End Select
                ' kensaku is called again with the same code while the first answer h(1) equals
                ' any of monkotas(1) to monkotas(5). The loop can end only when a call returns a
                ' first answer not already stored. Because unfilled slots still hold "", an empty
                ' first answer would also repeat the lookup.
                For i = 1 To su - 1
                    If h(1) = monkotas(i) Then
                        ans = True
                    End If
                Next i
            Loop While ans = True


            ' Slot b's parts are written ten indices apart. For b = 3, the texts land in
            ' mondai(3), (13), (23), (33), (43) and (53), and the answers and integers follow the
            ' same pattern.
            mondai(b) = f(1)
            mondai(b + 10) = f(2)
            mondai(b + 20) = f(3)
            mondai(b + 30) = f(4)
            mondai(b + 40) = f(5)
            mondai(b + 50) = f(6)
            monkotas(b) = h(1)
            monkotas(b + 10) = h(2)
            monkotas(b + 20) = h(3)
            monkotas(b + 30) = h(4)
            monkotas(b + 40) = h(5)
            monkotas(b + 50) = h(6)

            moniti(b) = itis(1)
            moniti(b + 10) = itis(2)
            moniti(b + 20) = itis(3)
            moniti(b + 30) = itis(4)
            moniti(b + 40) = itis(5)
            moniti(b + 50) = itis(6)
            ' za(b) keeps the value that kensaku paired with this slot's code.
            za(b) = za1
            ' The picture is drawn at 0,0 onto the bitmap for slot b. The copy is taken now
            ' because pic is replaced by the next slot's lookup.
            Select Case b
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
        Next ik

    End Sub
    Function kensaku(st As String) As Object()
        Dim itis(6) As Integer
        Dim mondais(6) As String
        Dim kotas(6) As String
        Dim zan As String
        Dim rt(20) As Object
        Dim i As Integer, ik As Integer

        ' Defaults used when the code matches no case: empty texts and answers, zero integers, and
        ' an empty value. In that case rt(20) is whatever pic already holds.
        For ik = 1 To 6
            mondais(ik) = ""
            kotas(ik) = ""
            itis(ik) = 0
        Next
        zan = ""
        ' The code is upper-cased first, so "c4" and "C4" select the same case.
        Select Case UCase(st)
            ' Each case follows the same three steps: run the generator method, copy six entries
            ' from the form's public arrays, then take its picture. Only the form, the method and
            ' the value assigned to zan differ.
            Case "A1"
                Form11.Monq11()
                For i = 1 To 6
                    mondais(i) = Form11.monst(i)
                    kotas(i) = Form11.mkota(i)
                    itis(i) = Form11.itist(i)
                Next
                ' pic is assigned the generator form's Bitmap, so this form's pic now shares that
                ' object until the next lookup replaces it.
                pic = Form11.pic
                ' zan is fixed per code, not computed: in the shown cases "3" for A1, "2" or "1"
                ' for the others. It is passed back as rt(19) and stored in za.
                zan = "3"
            Case "A2"
                Form11.Monq12()
                For i = 1 To 6
                    mondais(i) = Form11.monst(i)
                    kotas(i) = Form11.mkota(i)
                    itis(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                zan = "2"
            Case "A3"
                Form11.Monq13()
                For i = 1 To 6
                    mondais(i) = Form11.monst(i)
                    kotas(i) = Form11.mkota(i)
                    itis(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                zan = "2"
            Case "A4"
                Form11.Monq14()
                For i = 1 To 6
                    mondais(i) = Form11.monst(i)
                    kotas(i) = Form11.mkota(i)
                    itis(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                zan = "2"
            Case "A5"
                Form11.Monq15()
                For i = 1 To 6
                    mondais(i) = Form11.monst(i)
                    kotas(i) = Form11.mkota(i)
                    itis(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                zan = "2"
            Case "A6"
                Form11.Monq16()
                For i = 1 To 6
                    mondais(i) = Form11.monst(i)
                    kotas(i) = Form11.mkota(i)
                    itis(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                zan = "2"

            Case "B1"
                Form21.Monq11()
                For i = 1 To 6
                    mondais(i) = Form21.monst(i)
                    kotas(i) = Form21.mkota(i)
                    itis(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                zan = "2"
            Case "B2"
                Form21.Monq12()
                For i = 1 To 6
                    mondais(i) = Form21.monst(i)
                    kotas(i) = Form21.mkota(i)
                    itis(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                zan = "1"
            Case "B3"
                Form21.Monq13()
                For i = 1 To 6
                    mondais(i) = Form21.monst(i)
                    kotas(i) = Form21.mkota(i)
                    itis(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                zan = "1"
            Case "B4"
                Form21.Monq14()
                For i = 1 To 6
                    mondais(i) = Form21.monst(i)
                    kotas(i) = Form21.mkota(i)
                    itis(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                zan = "2"
            Case "B5"
                Form21.Monq15()
                For i = 1 To 6
                    mondais(i) = Form21.monst(i)
                    kotas(i) = Form21.mkota(i)
                    itis(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                zan = "2"
            Case "B6"
                Form21.Monq16()
                For i = 1 To 6
                    mondais(i) = Form21.monst(i)
                    kotas(i) = Form21.mkota(i)
                    itis(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                zan = "1"

            Case "C1"
                Form31.Monq11()
                For i = 1 To 6
                    mondais(i) = Form31.monst(i)
                    kotas(i) = Form31.mkota(i)
                    itis(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                zan = "2"
            Case "C2"
                Form31.Monq12()
                For i = 1 To 6
                    mondais(i) = Form31.monst(i)
                    kotas(i) = Form31.mkota(i)
                    itis(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                zan = "1"
            Case "C3"
                Form31.Monq13()
                For i = 1 To 6
                    mondais(i) = Form31.monst(i)
                    kotas(i) = Form31.mkota(i)
                    itis(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                zan = "1"
            Case "C4"
                Form31.Monq14()
                For i = 1 To 6
                    mondais(i) = Form31.monst(i)
                    kotas(i) = Form31.mkota(i)
                    itis(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                zan = "2"
            Case "C5"
                Form31.Monq15()
                For i = 1 To 6
                    mondais(i) = Form31.monst(i)
                    kotas(i) = Form31.mkota(i)
                    itis(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                zan = "2"
            Case "C6"
                Form31.Monq16()
                For i = 1 To 6
                    mondais(i) = Form31.monst(i)
                    kotas(i) = Form31.mkota(i)
                    itis(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                zan = "1"

            Case "D1"
                Form41.Monq11()
                For i = 1 To 6
                    mondais(i) = Form41.monst(i)
                    kotas(i) = Form41.mkota(i)
                    itis(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                zan = "2"
            Case "D2"
                Form41.Monq12()
                For i = 1 To 6
                    mondais(i) = Form41.monst(i)
                    kotas(i) = Form41.mkota(i)
                    itis(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                zan = "1"
            Case "D3"
                Form41.Monq13()
                For i = 1 To 6
                    mondais(i) = Form41.monst(i)
                    kotas(i) = Form41.mkota(i)
                    itis(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                zan = "1"
            Case "D4"
                Form41.Monq14()
                For i = 1 To 6
                    mondais(i) = Form41.monst(i)
                    kotas(i) = Form41.mkota(i)
                    itis(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                zan = "2"
            Case "D5"
                Form41.Monq15()
                For i = 1 To 6
                    mondais(i) = Form41.monst(i)
                    kotas(i) = Form41.mkota(i)
                    itis(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                zan = "2"
            Case "D6"
                Form41.Monq16()
                For i = 1 To 6
                    mondais(i) = Form41.monst(i)
                    kotas(i) = Form41.mkota(i)
                    itis(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                zan = "1"

            Case "E1"
                Form51.Monq11()
                For i = 1 To 6
                    mondais(i) = Form51.monst(i)
                    kotas(i) = Form51.mkota(i)
                    itis(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                zan = "2"
            Case "E2"
                Form51.Monq12()
                For i = 1 To 6
                    mondais(i) = Form51.monst(i)
                    kotas(i) = Form51.mkota(i)
                    itis(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                zan = "1"
            Case "E3"
                Form51.Monq13()
                For i = 1 To 6
                    mondais(i) = Form51.monst(i)
                    kotas(i) = Form51.mkota(i)
                    itis(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                zan = "1"
            Case "E4"
                Form51.Monq14()
                For i = 1 To 6
                    mondais(i) = Form51.monst(i)
                    kotas(i) = Form51.mkota(i)
                    itis(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                zan = "2"
            Case "E5"
                Form51.Monq15()
                For i = 1 To 6
                    mondais(i) = Form51.monst(i)
                    kotas(i) = Form51.mkota(i)
                    itis(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                zan = "2"
            Case "E6"
                Form51.Monq16()
                For i = 1 To 6
                    mondais(i) = Form51.monst(i)
                    kotas(i) = Form51.mkota(i)
                    itis(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                zan = "1"

            Case "F1"
                Form61.Monq11()
                For i = 1 To 6
                    mondais(i) = Form61.monst(i)
                    kotas(i) = Form61.mkota(i)
                    itis(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                zan = "2"
            Case "F2"
                Form61.Monq12()
                For i = 1 To 6
                    mondais(i) = Form61.monst(i)
                    kotas(i) = Form61.mkota(i)
                    itis(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                zan = "1"
            Case "F3"
                Form61.Monq13()
                For i = 1 To 6
                    mondais(i) = Form61.monst(i)
                    kotas(i) = Form61.mkota(i)
                    itis(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                zan = "1"
            Case "F4"
                Form61.Monq14()
                For i = 1 To 6
                    mondais(i) = Form61.monst(i)
                    kotas(i) = Form61.mkota(i)
                    itis(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                zan = "2"
            Case "F5"
                Form61.Monq15()
                For i = 1 To 6
                    mondais(i) = Form61.monst(i)
                    kotas(i) = Form61.mkota(i)
                    itis(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                zan = "2"
            Case "F6"
                Form61.Monq16()
                For i = 1 To 6
                    mondais(i) = Form61.monst(i)
                    kotas(i) = Form61.mkota(i)
                    itis(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                zan = "1"

            Case "G1"
                Form71.Monq11()
                For i = 1 To 6
                    mondais(i) = Form71.monst(i)
                    kotas(i) = Form71.mkota(i)
                    itis(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                zan = "2"
            Case "G2"
                Form71.Monq12()
                For i = 1 To 6
                    mondais(i) = Form71.monst(i)
                    kotas(i) = Form71.mkota(i)
                    itis(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                zan = "1"
            Case "G3"
                Form71.Monq13()
                For i = 1 To 6
                    mondais(i) = Form71.monst(i)
                    kotas(i) = Form71.mkota(i)
                    itis(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                zan = "1"
            Case "G4"
                Form71.Monq14()
                For i = 1 To 6
                    mondais(i) = Form71.monst(i)
                    kotas(i) = Form71.mkota(i)
                    itis(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                zan = "2"
            Case "G5"
                Form71.Monq15()
                For i = 1 To 6
                    mondais(i) = Form71.monst(i)
                    kotas(i) = Form71.mkota(i)
                    itis(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                zan = "2"
            Case "G6"
                Form71.Monq16()
                For i = 1 To 6
                    mondais(i) = Form71.monst(i)
                    kotas(i) = Form71.mkota(i)
                    itis(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                zan = "1"

            Case "H1"
                Form81.Monq11()
                For i = 1 To 6
                    mondais(i) = Form81.monst(i)
                    kotas(i) = Form81.mkota(i)
                    itis(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                zan = "2"
            Case "H2"
                Form81.Monq12()
                For i = 1 To 6
                    mondais(i) = Form81.monst(i)
                    kotas(i) = Form81.mkota(i)
                    itis(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                zan = "1"
            Case "H3"
                Form81.Monq13()
                For i = 1 To 6
                    mondais(i) = Form81.monst(i)
                    kotas(i) = Form81.mkota(i)
                    itis(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                zan = "1"
            Case "H4"
                Form81.Monq14()
                For i = 1 To 6
                    mondais(i) = Form81.monst(i)
                    kotas(i) = Form81.mkota(i)
                    itis(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                zan = "2"
            Case "H5"
                Form81.Monq15()
                For i = 1 To 6
                    mondais(i) = Form81.monst(i)
                    kotas(i) = Form81.mkota(i)
                    itis(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                zan = "2"
            Case "H6"
                Form81.Monq16()
                For i = 1 To 6
                    mondais(i) = Form81.monst(i)
                    kotas(i) = Form81.mkota(i)
                    itis(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                zan = "1"

            Case "I1"
                Form91.Monq11()
                For i = 1 To 6
                    mondais(i) = Form91.monst(i)
                    kotas(i) = Form91.mkota(i)
                    itis(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                zan = "2"
            Case "I2"
                Form91.Monq12()
                For i = 1 To 6
                    mondais(i) = Form91.monst(i)
                    kotas(i) = Form91.mkota(i)
                    itis(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                zan = "1"
            Case "I3"
                Form91.Monq13()
                For i = 1 To 6
                    mondais(i) = Form91.monst(i)
                    kotas(i) = Form91.mkota(i)
                    itis(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                zan = "1"
            Case "I4"
                Form91.Monq14()
                For i = 1 To 6
                    mondais(i) = Form91.monst(i)
                    kotas(i) = Form91.mkota(i)
                    itis(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                zan = "2"
            Case "I5"
                Form91.Monq15()
                For i = 1 To 6
                    mondais(i) = Form91.monst(i)
                    kotas(i) = Form91.mkota(i)
                    itis(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                zan = "2"
            Case "I6"
                Form91.Monq16()
                For i = 1 To 6
                    mondais(i) = Form91.monst(i)
                    kotas(i) = Form91.mkota(i)
                    itis(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                zan = "1"

        End Select
        ' Fills the return array from index 1; rt(0) is left Nothing, and callers read only 1 to
        ' 20.
        rt(1) = mondais(1)
        rt(2) = mondais(2)
        rt(3) = mondais(3)
        rt(4) = mondais(4)
        rt(5) = mondais(5)
        rt(6) = mondais(6)
        rt(7) = kotas(1)
        rt(8) = kotas(2)
        rt(9) = kotas(3)
        rt(10) = kotas(4)
        rt(11) = kotas(5)
        rt(12) = kotas(6)
        rt(13) = itis(1)
        rt(14) = itis(2)
        rt(15) = itis(3)
        rt(16) = itis(4)
        rt(17) = itis(5)
        rt(18) = itis(6)
        rt(19) = zan
        rt(20) = pic
        Return rt
    End Function

    ''' <summary>
    ''' Builds a new set only after all six combo boxes hold listed codes, then reopens the two
    ''' forms that depend on the new data.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' FindStringExact returns -1 when the typed text matches no item, so free text or an empty
        ' box stops the build with a message naming that slot.
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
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
        ' The shared arrays and kotacan bitmaps are filled before Form96 and Form97 are shown.
        mon1()
        ' Closing each form before Show means an already open one is closed and a newly created
        ' default instance is shown, instead of just bringing the old window forward.
        Form96.Close()
        Form96.Show()

        Form97.Close()
        Form97.Show()
    End Sub


    ''' <summary>
    ''' Closing this form also closes the two forms opened from it.
    ''' </summary>
    Private Sub Form95_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form96.Close()
        Form97.Close()
    End Sub

    ''' <summary>
    ''' Copies the single choice in ComboBox31 into all six slot boxes. The text is not checked
    ''' here; Button1 checks it later.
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
    ''' Saves the six slot codes under the file name typed or chosen in ComboBox37.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim sw As StreamWriter = Nothing

        ' GetFullPath resolves the relative folder against the current working directory, not
        ' necessarily the program's folder. A missing folder is reported and then created.
        Dim path = System.IO.Path.GetFullPath(".\data3IA99\")
        Dim directory As String = path
        If Not (System.IO.Directory.Exists(directory)) Then
            MessageBox.Show("フォルダー[" & directory & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(path)
        End If

        ' An empty file name stops the save before any file is opened.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If

        Try
            ' The file name is appended to the folder path as given. Passing False overwrites any
            ' existing file, and the text is written in Shift_JIS.
            sw = New StreamWriter(path + ComboBox37.Text,
          False,
          System.Text.Encoding.GetEncoding("shift_jis"))
            ' Each code is followed by a comma and no line break is written. For example, a saved
            ' file reads "A1,B2,C3,D4,E5,F6,", which Button9 splits on commas.
            sw.Write(ComboBox1.Text + ",")
            sw.Write(ComboBox2.Text + ",")
            sw.Write(ComboBox3.Text + ",")
            sw.Write(ComboBox4.Text + ",")
            sw.Write(ComboBox5.Text + ",")
            sw.Write(ComboBox6.Text + ",")

        Catch ex2 As Exception
            MessageBox.Show(ex2.Message, "保存できませんでした。")
        Finally
            ' The writer is closed in Finally, so a failed write still releases the file before
            ' the error message is shown.
            If Not IsNothing(sw) Then
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Restores the six slot codes from the file chosen in ComboBox38.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim sw As StreamReader = Nothing

        Dim path = System.IO.Path.GetFullPath(".\data3IA99\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If
        ' The chosen name is appended to the same folder that Button8 writes to.
        path = path + ComboBox38.Text
        Try
            sw = New StreamReader(path,
          System.Text.Encoding.GetEncoding("shift_jis"))

            ' Only the first line is read. A file saved by Button8 splits into seven fields, the
            ' last one empty after the trailing comma, and only the first six are used.
            Dim kll() As String = sw.ReadLine().Split(CChar(","))
            ' With fewer than six fields, the indexing throws and the Catch shows the message, but
            ' the boxes assigned before the failure keep their new text. An empty file makes
            ' ReadLine return Nothing, which also lands in the Catch.
            ComboBox1.Text = kll(0)
            ComboBox2.Text = kll(1)
            ComboBox3.Text = kll(2)
            ComboBox4.Text = kll(3)
            ComboBox5.Text = kll(4)
            ComboBox6.Text = kll(5)

        Catch ex2 As Exception
            MessageBox.Show(ex2.Message, "呼込できませんでした。")
        Finally
            ' The reader is closed whether or not the load succeeded.
            If Not IsNothing(sw) Then
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every mouse move over the save box rebuilds both file lists, so they reflect the folder's
    ''' current contents. The folder is created with a message if it is missing.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sw As StreamReader = Nothing

        Dim path = System.IO.Path.GetFullPath(".\data3IA99\")
        Dim directory As String = path
        If Not (System.IO.Directory.Exists(directory)) Then
            MessageBox.Show("フォルダー[" & directory & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(path)
        End If
        ' Both lists are cleared and refilled with bare file names from the same folder. This also
        ' clears the items of the load box, though typed text in either box is kept.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        For Each file1 As String In System.IO.Directory.GetFiles(path)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(file1))
        Next file1
        For Each file2 As String In System.IO.Directory.GetFiles(path)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(file2))
        Next file2
    End Sub

    ''' <summary>
    ''' Same refresh as the save box's handler, triggered from the load box, so whichever box is
    ''' hovered first fills both.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sw As StreamReader = Nothing

        Dim path = System.IO.Path.GetFullPath(".\data3IA99\")
        Dim directory As String = path
        If Not (System.IO.Directory.Exists(directory)) Then
            MessageBox.Show("フォルダー[" & directory & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(path)
        End If
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        For Each file1 As String In System.IO.Directory.GetFiles(path)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(file1))
        Next file1
        For Each file2 As String In System.IO.Directory.GetFiles(path)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(file2))
        Next file2
    End Sub

    Private Sub Form95_Load(sender As Object, e As EventArgs) Handles Me.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()
        Dim arr() As String
        '配列に項目を追加する
        arr = New String() {"I1", "I2", "I3", "I4", "I5", "I6", "H1", "H2", "H3", "H4", "H5", "H6", "G1", "G2", "G3", "G4", "G5", "G6", "F1", "F2", "F3", "F4", "F5", "F6", "E1", "E2", "E3", "E4", "E5", "E6", "D1", "D2", "D3", "D4", "D5", "D6", "C1", "C2", "C3", "C4", "C5", "C6", "B1", "B2", "B3", "B4", "B5", "B6", "A1", "A2", "A3", "A4", "A5", "A6"}
        'ComboBoxに追加する
        ComboBox1.Items.AddRange(arr)
        ' The same array instance is added to every box; each box keeps its own item list, so
        ' clearing one box leaves the others filled.
        ComboBox2.Items.AddRange(arr)
        ComboBox3.Items.AddRange(arr)
        ComboBox4.Items.AddRange(arr)
        ComboBox5.Items.AddRange(arr)
        ComboBox6.Items.AddRange(arr)
        ComboBox31.Items.AddRange(arr)

    End Sub
End Class
