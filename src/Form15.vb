' Builds a six-slot problem sheet: Form15_Load offers the keys A1 to A6 in six combo boxes, and
' Button1_Click checks them and runs mon1. mon1 calls kensaku once or more per slot to pull
' problem texts, answers, integer values, a kanst string and a figure from Form11. It spreads
' these over the public arrays and the kotacan bitmaps, and only then are Form16 and Form17
' reopened. Button8 and Button9 write and read the six keys as one comma-separated Shift_JIS line
' in a data3IA11 folder. gyou2 and gyou23 lay out a marked-up string, with fractions, roots,
' exponents and stretched brackets, onto the img and img3 bitmaps.
Imports System.IO
Public Class Form15
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1 to kotacan6 hold one figure each: mon1 draws the picture returned for slot n onto
    ''' kotacan n through gc1 to gc6, always at the top-left corner.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    Private gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)
    Private gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)
    Private gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)
    Private gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)
    Private gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)
    Private gc6 As Graphics = Graphics.FromImage(kotacan6)
    Public g4can1 As New Bitmap(600, 50)
    Private g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' img is the 1300 by 600 target of every DrawString, DrawImage, DrawLine and DrawArc call in
    ''' gyou2, drawn through g, so text laid out there accumulates across calls until img is
    ''' cleared.
    ''' </summary>
    Private img As New Bitmap(1300, 600)
    Private g As Graphics = Graphics.FromImage(img)
    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the narrower 300 by 600 target of gyou23, drawn through g3; g3 is distinct from gc3,
    ''' which mon1 uses for kotacan3.
    ''' </summary>
    Private img3 As New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' pic starts as a blank 600 by 600 bitmap, but kensaku replaces the reference with Form11.pic
    ''' for any recognised key, and mon1 stores the returned figure back into it before copying it
    ''' to a kotacan.
    ''' </summary>
    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' In the layout routines, fnt draws ordinary characters and bracket glyphs, fntcc (italic
    ''' Times New Roman 22) draws lowercase a to z, and fntt (12 point) draws the small 2 and 3
    ''' exponents.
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
    ''' pen1b draws the fraction bars, the radical overlines and the arc of the ¢ marker in gyou2
    ''' and gyou23.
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
    ''' moniti, monkotas and mondai are filled by mon1 in blocks of ten: problem k (1 to 6) of slot
    ''' n goes to index n + 10 × (k − 1), so slot 3 uses indices 3, 13, 23, 33, 43 and 53.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    Public monnum As Integer '問題数      
    Public dai As String
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public dai3 As String
    Public zan1 As String
    Public zan2 As String
    ''' <summary>
    ''' za(n) receives the kanst string that kensaku returned for slot n.
    ''' </summary>
    Public za(100) As String
    Public kota1 As String
    Public kota2 As String
    Public kota11 As String
    Public kota22 As String
    Public kota33 As String
    ''' <summary>
    ''' Counts bytes under Shift_JIS, so a half-width character counts 1 and a full-width one 2;
    ''' LenB("aあ") is 3. gyou2 and gyou23 compare this with the string length to choose a
    ''' character's drawn width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length:
    ''' sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab". A negative iLength makes
    ''' Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length:
    ''' sLeft("abcde", 2) gives "ab". A negative iLength makes Substring throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim qyy, qxx As String
        Dim iti As Integer
        Dim moji As Integer
        Dim t, w, h, i, j, k, me1, me2, knum, knum1, knum2, me3, me22 As Integer
        Dim me11, me12 As Integer
        Dim kana, kana1, kana2 As String
        ' Scratch bitmap for bracket glyphs; each bracket is painted here on white and then
        ' stretched into the target, and the pair is disposed after the loop.
        Dim bimg As New Bitmap(50, 100)
        Dim bg As Graphics = Graphics.FromImage(bimg)
        h = 40
        ' The first line is moved 12 px down, so fraction numerators drawn at yy − 12 start no
        ' higher than the caller's yy.
        yy = 12 + yy
        iti = 0
        moji = 0
        ' The pass count is fixed from the starting length while st is consumed from the front,
        ' one character per pass or a whole run for the paired markers. Those branches pad st with
        ' spaces, so the string still has characters for every remaining pass, and the surplus
        ' passes draw blank spaces at the end.
        For Count1 As Integer = 1 To st.Length
            ' Lowercase a to z are drawn in italic 4 px higher than other text; m and w advance 22
            ' px, every other letter 15 px, and each counts as one half-width unit.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + iti, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    iti = iti + 22
                Else
                    iti = iti + 15
                End If
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then 'カッコ ( 
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(bimg, xx + iti + 5, yy - 12, 50, 200)
                iti = iti + 11
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then 'カッコ )   
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(bimg, xx + iti + 3, yy - 12, 50, 200)
                iti = iti + 14 - 5 + 3
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then 'カッコ {    
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(bimg, xx + iti + 5, yy - 12, 50, 200)

                iti = iti + 11
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then 'カッコ }     
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(bimg, xx + iti + 3, yy - 12, 50, 200)
                iti = iti + 14 - 5 + 3
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then '√＊変数*  √と変数　
                st = st.Remove(0, 1) + "   "
                w = (st.IndexOf("&"))
                kana = Microsoft.VisualBasic.Left(st, w)
                kana2 = ""
                For i = 1 To kana.Length + 2
                    kana2 = kana2 + " "
                Next
                ' Appending kana.Length + 2 spaces puts back at least as many characters as the
                ' run consumed beyond the one this pass counts.
                st = st.Remove(0, w) + kana2
                g.DrawString("√", fnt, Brushes.Black, xx + iti + 3, yy)
                g.DrawString(kana, fnt, Brushes.Black, xx + iti + 3 + 19, yy)
                iti = iti + kana.Length * 16 + 24
                moji = moji + kana.Length + 1
                g.DrawLine(pen1b, xx + iti - kana.Length * 16, yy + 1, xx + iti, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then '変数
                st = st.Remove(0, 1) + "   "
                w = (st.IndexOf("@"))
                kana = Microsoft.VisualBasic.Left(st, w)
                kana2 = ""
                For i = 1 To kana.Length + 2
                    kana2 = kana2 + " "
                Next
                st = st.Remove(0, w) + kana2
                g.DrawString(kana, fnt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + kana.Length * 16
                moji = moji + kana.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then '弧付き変数
                st = st.Remove(0, 1) + "   "
                w = (st.IndexOf("¢"))
                kana = Microsoft.VisualBasic.Left(st, w)
                kana2 = ""
                For i = 1 To kana.Length + 2
                    kana2 = kana2 + " "
                Next
                st = st.Remove(0, w) + kana2
                g.DrawString(kana, fnt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + kana.Length * 16
                moji = moji + kana.Length
                g.DrawArc(pen1b, xx + iti - kana.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then '±
                g.DrawString("+", fnt, Brushes.Black, xx + iti + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + iti + 3, yy + 8)
                iti = iti + 17
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then '2乗
                g.DrawString("2", fntt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then '2乗上
                g.DrawString("2", fntt, Brushes.Black, xx + iti + 3, yy - 12)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then '3乗上
                g.DrawString("3", fntt, Brushes.Black, xx + iti + 3, yy - 12)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then '分数
                st = st.Remove(0, 1) + "  "
                i = (st.IndexOf("/"))
                qyy = Microsoft.VisualBasic.Left(st, i)
                st = st.Remove(0, i + 1) + "                   　  "
                i = (st.IndexOf("#"))
                qxx = Microsoft.VisualBasic.Left(st, i)
                st = st.Remove(0, i) + "                    　 "
                iti = iti + 2
                ' A numerator of exactly 0 draws a single 0 with no bar, whatever the denominator;
                ' a denominator of exactly 1 draws the numerator inline at 15 px per character.
                If qyy = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + iti, yy)
                    iti = iti + 15
                    moji = moji + 1
                ElseIf qxx = "1" Then
                    g.DrawString(qyy, fnt, Brushes.Black, xx + iti, yy)
                    iti = iti + qyy.Length * 15
                    moji = moji + qyy.ToString.Length
                ElseIf qyy.ToString.Length < qxx.ToString.Length Then
                    me3 = (qxx.ToString.Length - qyy.ToString.Length) * 7
                    me1 = xx + iti + 5
                    knum = 0
                    me11 = 0
                    me22 = 0
                    knum2 = 0
                    me12 = 0
                    ' Inside a numerator, √ advances 17 px and sets the overline start me11 20 px
                    ' past its own position, with knum 6 and knum2 2. Æ and ^ use the same small
                    ' forms as the main loop, and every other character advances 14 px.
                    For i = 0 To qyy.Length - 1
                        If qyy.Substring(i, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, me1 + me3, yy - 12)
                            me11 = me1 + 15 + 5
                            me1 = me1 + 15 + 2
                            knum = 6
                            knum2 = 2
                        ElseIf qyy.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, me1 + me3, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, me1 + me3, yy - 4)
                            me1 = me1 + 14
                        ElseIf qyy.Substring(i, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, me1 + me3 + 4, yy - 12)
                            me1 = me1 + 10
                        Else
                            If qyy.Substring(i, 1) >= "a" And qyy.Substring(i, 1) <= "z" Then
                                g.DrawString(qyy.Substring(i, 1), fntcc, Brushes.Black, me1 + me3, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(qyy.Substring(i, 1), fnt, Brushes.Black, me1 + me3, yy - 12)
                            End If
                            me1 = me1 + 14
                        End If
                        ' After a √, each + or − moves me12 to 5 px past that sign's left edge.
                        ' The overline then ends 5 px into the last such sign instead of at me22,
                        ' 5 px past the numerator's end.
                        If knum = 6 Then
                            If qyy.Substring(i, 1) = "+" Or qyy.Substring(i, 1) = "-" Then
                                me12 = me1 + 5 - 14
                            End If
                        End If
                    Next
                    If knum = 6 Then
                        me22 = me1 + 5
                        If me22 > me12 And me12 > 0 Then
                            g.DrawLine(pen1b, me11 + me3, yy - 11, me12 + me3, yy - 11)
                        Else
                            g.DrawLine(pen1b, me11 + me3, yy - 11, me22 + me3, yy - 11)
                        End If
                    End If
                    ' Denominator characters are placed every 15 px from 5 px past the pen, with
                    ' no centring offset, because here the denominator is the longer part.
                    For i = 0 To qxx.Length - 1
                        If qxx.Substring(i, 1) >= "a" And qxx.Substring(i, 1) <= "z" Then
                            g.DrawString(qxx.Substring(i, 1), fntcc, Brushes.Black, xx + iti + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            g.DrawString(qxx.Substring(i, 1), fnt, Brushes.Black, xx + iti + 5 + 15 * i, 23 + yy - 12)
                        End If
                    Next
                    knum1 = qxx.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + iti + 5, 25 + yy - 12, xx + iti + knum1 + 13, 25 + yy - 12)
                    iti = iti + knum1 + 7 + 5
                    moji = moji + qxx.ToString.Length + 1
                Else
                    ' Numerator at least as long as the denominator: now the denominator is
                    ' shifted by me3 plus knum2, which is 2 px extra when the numerator holds a
                    ' root, and the bar and advance grow by knum. For #√3/2#, me3 = 7, the
                    ' overline spans 25 to 41 px past the pen and the denominator sits at 14 px.
                    ' knum1 = 33, the bar runs from 5 to 46 px, and the pen moves 46 px.
                    me3 = (qyy.ToString.Length - qxx.ToString.Length) * 7
                    me1 = xx + iti + 5
                    knum = 0
                    me11 = 0
                    me22 = 0
                    knum2 = 0
                    me12 = 0
                    For i = 0 To qyy.Length - 1
                        If qyy.Substring(i, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, me1, yy - 12)
                            me11 = me1 + 15 + 5
                            me1 = me1 + 15 + 2
                            knum = 6
                            knum2 = 2
                        ElseIf qyy.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, me1, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, me1, yy - 4)
                            me1 = me1 + 14
                        ElseIf qyy.Substring(i, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, me1 + 4, yy - 12)
                            me1 = me1 + 10
                        Else
                            If qyy.Substring(i, 1) >= "a" And qyy.Substring(i, 1) <= "z" Then
                                g.DrawString(qyy.Substring(i, 1), fntcc, Brushes.Black, me1, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(qyy.Substring(i, 1), fnt, Brushes.Black, me1, yy - 12)
                            End If
                            me1 = me1 + 14
                        End If
                        If knum = 6 Then
                            If qyy.Substring(i, 1) = "+" Or qyy.Substring(i, 1) = "-" Then
                                me12 = me1 + 5 - 14
                            End If
                        End If
                    Next
                    If knum = 6 Then
                        me22 = me1 + 5
                        If me22 > me12 And me12 > 0 Then
                            g.DrawLine(pen1b, me11, yy - 11, me12, yy - 11)
                        Else
                            g.DrawLine(pen1b, me11, yy - 11, me22, yy - 11)
                        End If
                    End If

                    For i = 0 To qxx.Length - 1
                        If qxx.Substring(i, 1) >= "a" And qxx.Substring(i, 1) <= "z" Then
                            g.DrawString(qxx.Substring(i, 1), fntcc, Brushes.Black, xx + iti + 5 + me3 + knum2 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            g.DrawString(qxx.Substring(i, 1), fnt, Brushes.Black, xx + iti + 5 + me3 + knum2 + 15 * i, 23 + yy - 12)
                        End If
                    Next

                    knum1 = qyy.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + iti + 5, 25 + yy - 12, xx + iti + knum1 + 7 + knum, 25 + yy - 12)
                    iti = iti + knum1 + 7 + 5 + knum - 5
                    moji = moji + qyy.ToString.Length + 1
                End If
            Else
                ' Any other character is drawn as is, and its width comes from LenB. A character
                ' Shift_JIS stores in one byte advances 14 px and counts one unit; otherwise it
                ' advances 28 px and counts two units. ° is narrowed to 12 px when it reaches that
                ' two-byte branch.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + iti, yy)

                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    iti = iti + 14
                    moji = moji + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        '度の場合
                        iti = iti + 12
                    Else
                        iti = iti + 28
                    End If
                    moji = moji + 2
                End If
            End If
            ' The wrap test runs only after a whole token, so a fraction or marked run is never
            ' split across lines; with su = 10 the line breaks once moji reaches 20 or iti exceeds
            ' 270 px. If the next character is 。, ，, , or ｡, it is drawn at the end of this line
            ' and dropped from st, so such punctuation never opens a new line.
            If moji >= su * 2 Or iti > 27 * su Then
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + iti, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                me3 = iti
                moji = 0
                ' Each new line starts 40 px lower, back at the left margin xx.
                yy = yy + h
                iti = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch bitmap and its Graphics are local and released here; img keeps everything
        ' drawn.
        bg.Dispose()
        bimg.Dispose()
    End Sub
    ''' <summary>
    ''' Uses the same markup, widths and wrapping as gyou2, but every drawing call goes through g3
    ''' onto img3 (300 by 600); any change to the markup rules has to be made in both routines to
    ''' keep their output matching.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim qyy, qxx As String
        Dim iti As Integer
        Dim moji As Integer
        Dim t, w, h, i, j, k, me1, me2, knum, knum1, knum2, me3, me22 As Integer
        Dim me11, me12 As Integer
        Dim kana, kana1, kana2 As String
        Dim bimg As New Bitmap(50, 100)
        Dim bg As Graphics = Graphics.FromImage(bimg)
        h = 40
        yy = 12 + yy
        iti = 0
        moji = 0
        For Count1 As Integer = 1 To st.Length
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + iti, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    iti = iti + 22
                Else
                    iti = iti + 15
                End If
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then 'カッコ ( 
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(bimg, xx + iti + 5, yy - 12, 50, 200)
                iti = iti + 11
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then 'カッコ )   
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(bimg, xx + iti + 3, yy - 12, 50, 200)
                iti = iti + 14 - 5 + 3
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then 'カッコ {    
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(bimg, xx + iti + 5, yy - 12, 50, 200)

                iti = iti + 11
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then 'カッコ }     
                bg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                bg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(bimg, xx + iti + 3, yy - 12, 50, 200)
                iti = iti + 14 - 5 + 3
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then '√＊変数*  √と変数　
                st = st.Remove(0, 1) + "   "
                w = (st.IndexOf("&"))
                kana = Microsoft.VisualBasic.Left(st, w)
                kana2 = ""
                For i = 1 To kana.Length + 2
                    kana2 = kana2 + " "
                Next
                st = st.Remove(0, w) + kana2
                g3.DrawString("√", fnt, Brushes.Black, xx + iti + 3, yy)
                g3.DrawString(kana, fnt, Brushes.Black, xx + iti + 3 + 19, yy)
                iti = iti + kana.Length * 16 + 24
                moji = moji + kana.Length + 1
                g3.DrawLine(pen1b, xx + iti - kana.Length * 16, yy + 1, xx + iti, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then '変数
                st = st.Remove(0, 1) + "   "
                w = (st.IndexOf("@"))
                kana = Microsoft.VisualBasic.Left(st, w)
                kana2 = ""
                For i = 1 To kana.Length + 2
                    kana2 = kana2 + " "
                Next
                st = st.Remove(0, w) + kana2
                g3.DrawString(kana, fnt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + kana.Length * 16
                moji = moji + kana.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then '弧付き変数
                st = st.Remove(0, 1) + "   "
                w = (st.IndexOf("¢"))
                kana = Microsoft.VisualBasic.Left(st, w)
                kana2 = ""
                For i = 1 To kana.Length + 2
                    kana2 = kana2 + " "
                Next
                st = st.Remove(0, w) + kana2
                g3.DrawString(kana, fnt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + kana.Length * 16
                moji = moji + kana.Length
                g3.DrawArc(pen1b, xx + iti - kana.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then '±
                g3.DrawString("+", fnt, Brushes.Black, xx + iti + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + iti + 3, yy + 8)
                iti = iti + 17
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then '2乗
                g3.DrawString("2", fntt, Brushes.Black, xx + iti + 3, yy)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then '2乗上
                g3.DrawString("2", fntt, Brushes.Black, xx + iti + 3, yy - 12)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then '3乗上
                g3.DrawString("3", fntt, Brushes.Black, xx + iti + 3, yy - 12)
                iti = iti + 12
                moji = moji + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then '分数
                st = st.Remove(0, 1) + "  "
                i = (st.IndexOf("/"))
                qyy = Microsoft.VisualBasic.Left(st, i)
                st = st.Remove(0, i + 1) + "                   　  "
                i = (st.IndexOf("#"))
                qxx = Microsoft.VisualBasic.Left(st, i)
                st = st.Remove(0, i) + "                    　 "
                iti = iti + 2
                If qyy = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + iti, yy)
                    iti = iti + 15
                    moji = moji + 1
                ElseIf qxx = "1" Then
                    g3.DrawString(qyy, fnt, Brushes.Black, xx + iti, yy)
                    iti = iti + qyy.Length * 15
                    moji = moji + qyy.ToString.Length
                ElseIf qyy.ToString.Length < qxx.ToString.Length Then
                    me3 = (qxx.ToString.Length - qyy.ToString.Length) * 7
                    me1 = xx + iti + 5
                    knum = 0
                    me11 = 0
                    me22 = 0
                    knum2 = 0
                    me12 = 0
                    For i = 0 To qyy.Length - 1
                        If qyy.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, me1 + me3, yy - 12)
                            me11 = me1 + 15 + 5
                            me1 = me1 + 15 + 2
                            knum = 6
                            knum2 = 2
                        ElseIf qyy.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, me1 + me3, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, me1 + me3, yy - 4)
                            me1 = me1 + 14
                        ElseIf qyy.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, me1 + me3 + 4, yy - 12)
                            me1 = me1 + 10
                        Else
                            If qyy.Substring(i, 1) >= "a" And qyy.Substring(i, 1) <= "z" Then
                                g3.DrawString(qyy.Substring(i, 1), fntcc, Brushes.Black, me1 + me3, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(qyy.Substring(i, 1), fnt, Brushes.Black, me1 + me3, yy - 12)
                            End If
                            me1 = me1 + 14
                        End If
                        If knum = 6 Then
                            If qyy.Substring(i, 1) = "+" Or qyy.Substring(i, 1) = "-" Then
                                me12 = me1 + 5 - 14
                            End If
                        End If
                    Next
                    If knum = 6 Then
                        me22 = me1 + 5
                        If me22 > me12 And me12 > 0 Then
                            g3.DrawLine(pen1b, me11 + me3, yy - 11, me12 + me3, yy - 11)
                        Else
                            g3.DrawLine(pen1b, me11 + me3, yy - 11, me22 + me3, yy - 11)
                        End If
                    End If
                    For i = 0 To qxx.Length - 1
                        If qxx.Substring(i, 1) >= "a" And qxx.Substring(i, 1) <= "z" Then
                            g3.DrawString(qxx.Substring(i, 1), fntcc, Brushes.Black, xx + iti + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(qxx.Substring(i, 1), fnt, Brushes.Black, xx + iti + 5 + 15 * i, 23 + yy - 12)
                        End If
                    Next
                    knum1 = qxx.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + iti + 5, 25 + yy - 12, xx + iti + knum1 + 13, 25 + yy - 12)
                    iti = iti + knum1 + 7 + 5
                    moji = moji + qxx.ToString.Length + 1
                Else
                    me3 = (qyy.ToString.Length - qxx.ToString.Length) * 7
                    me1 = xx + iti + 5
                    knum = 0
                    me11 = 0
                    me22 = 0
                    knum2 = 0
                    me12 = 0
                    For i = 0 To qyy.Length - 1
                        If qyy.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, me1, yy - 12)
                            me11 = me1 + 15 + 5
                            me1 = me1 + 15 + 2
                            knum = 6
                            knum2 = 2
                        ElseIf qyy.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, me1, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, me1, yy - 4)
                            me1 = me1 + 14
                        ElseIf qyy.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, me1 + 4, yy - 12)
                            me1 = me1 + 10
                        Else
                            If qyy.Substring(i, 1) >= "a" And qyy.Substring(i, 1) <= "z" Then
                                g3.DrawString(qyy.Substring(i, 1), fntcc, Brushes.Black, me1, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(qyy.Substring(i, 1), fnt, Brushes.Black, me1, yy - 12)
                            End If
                            me1 = me1 + 14
                        End If
                        If knum = 6 Then
                            If qyy.Substring(i, 1) = "+" Or qyy.Substring(i, 1) = "-" Then
                                me12 = me1 + 5 - 14
                            End If
                        End If
                    Next
                    If knum = 6 Then
                        me22 = me1 + 5
                        If me22 > me12 And me12 > 0 Then
                            g3.DrawLine(pen1b, me11, yy - 11, me12, yy - 11)
                        Else
                            g3.DrawLine(pen1b, me11, yy - 11, me22, yy - 11)
                        End If
                    End If

                    For i = 0 To qxx.Length - 1
                        If qxx.Substring(i, 1) >= "a" And qxx.Substring(i, 1) <= "z" Then
                            g3.DrawString(qxx.Substring(i, 1), fntcc, Brushes.Black, xx + iti + 5 + me3 + knum2 + 15 * i, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(qxx.Substring(i, 1), fnt, Brushes.Black, xx + iti + 5 + me3 + knum2 + 15 * i, 23 + yy - 12)
                        End If
                    Next

                    knum1 = qyy.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + iti + 5, 25 + yy - 12, xx + iti + knum1 + 7 + knum, 25 + yy - 12)
                    iti = iti + knum1 + 7 + 5 + knum - 5
                    moji = moji + qyy.ToString.Length + 1
                End If
            Else
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + iti, yy)

                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    iti = iti + 14
                    moji = moji + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        '度の場合
                        iti = iti + 12
                    Else
                        iti = iti + 28
                    End If
                    moji = moji + 2
                End If
            End If
            ' Same wrap rule as gyou2; on the 300 px wide img3, su = 10 already lets iti reach 270
            ' px before the break, plus the width of the token that crossed the limit.
            If moji >= su * 2 Or iti > 27 * su Then
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + iti, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                me3 = iti
                moji = 0
                yy = yy + h
                iti = 0
            End If
            st = st.Remove(0, 1)
        Next
        bg.Dispose()
        bimg.Dispose()
    End Sub
    ''' <summary>
    ''' Fills the six slots from ComboBox1 to ComboBox6. Each slot's key goes through kensaku, and
    ''' the 21-slot result is unpacked into six problems, six answers and six values. These are
    ''' stored with the block-of-ten layout described at moniti, the kanst string goes into za and
    ''' the figure onto a kotacan bitmap.
    ''' </summary>
    Public Sub mon1()
        Dim i, num As Integer
        Dim mondais(6) As Integer
        Dim kst As String
        Dim mst(6) As String
        Dim mkota(6) As String
        Dim zast As String
        Dim flg As Boolean
        ' ados is replaced by the array kensaku returns, so its declared upper bound of 14 does
        ' not limit the indices 19 and 20 read below.
        Dim ados(14) As Object
        kst = ""
        num = 6
        ' Only indices 1 to 100 of mondai and monkotas are cleared here; moniti and za keep their
        ' old values until overwritten below.
        For i = 1 To 100
            mondai(i) = ""
            monkotas(i) = ""
        Next
        zast = ""
        Dim ii As Integer = 0
        ' ii advances with rei, so slot n always writes index n of each block.
        For rei As Integer = 1 To num
            ii = ii + 1
            ' The Do loop repeats the lookup for this slot while its first answer equals one
            ' already held in monkotas(1) to monkotas(5); whether a repeat yields a different set
            ' depends on what the Form11 routine produces on each call.
            Do
                For cc As Integer = 1 To 6
                    mst(cc) = ""
                    mkota(cc) = ""
                    mondais(cc) = 0
                Next
                flg = False

                ' The six cases differ only in which combo box supplies the key; ados positions
                ' 1–6, 7–12 and 13–18 map onto mst, mkota and mondais.
                Select Case rei
                    Case 1
                        kst = ComboBox1.Text
                        ados = kensaku(kst)
                        For cc As Integer = 1 To 6
                            mst(cc) = ados(cc)
                            mkota(cc) = ados(cc + 6)
                            mondais(cc) = ados(cc + 12)
                        Next
                        zast = ados(19)
                        pic = ados(20)
                    Case 2
                        kst = ComboBox2.Text
                        ados = kensaku(kst)
                        For cc As Integer = 1 To 6
                            mst(cc) = ados(cc)
                            mkota(cc) = ados(cc + 6)
                            mondais(cc) = ados(cc + 12)
                        Next
                        zast = ados(19)
                        pic = ados(20)
                    Case 3
                        kst = ComboBox3.Text
                        ados = kensaku(kst)
                        For cc As Integer = 1 To 6
                            mst(cc) = ados(cc)
                            mkota(cc) = ados(cc + 6)
                            mondais(cc) = ados(cc + 12)
                        Next
                        zast = ados(19)
                        pic = ados(20)
                    Case 4
                        kst = ComboBox4.Text
                        ados = kensaku(kst)
                        For cc As Integer = 1 To 6
                            mst(cc) = ados(cc)
                            mkota(cc) = ados(cc + 6)
                            mondais(cc) = ados(cc + 12)
                        Next
                        zast = ados(19)
                        pic = ados(20)
                    Case 5
                        kst = ComboBox5.Text
                        ados = kensaku(kst)
                        For cc As Integer = 1 To 6
                            mst(cc) = ados(cc)
                            mkota(cc) = ados(cc + 6)
                            mondais(cc) = ados(cc + 12)
                        Next
                        zast = ados(19)
                        pic = ados(20)
                    Case 6
                        kst = ComboBox6.Text
                        ados = kensaku(kst)
                        For cc As Integer = 1 To 6
                            mst(cc) = ados(cc)
                            mkota(cc) = ados(cc + 6)
                            mondais(cc) = ados(cc + 12)
                        Next
                        zast = ados(19)
                        pic = ados(20)
                End Select
                ' Only the first answer mkota(1) is compared; the other five answers of the slot
                ' take no part in the repeat test.
                For ss As Integer = 1 To num - 1
                    If mkota(1) = monkotas(ss) Then
                        flg = True
                    End If

                Next
            Loop Until flg = False
            ' Problem k of this slot lands at index ii + 10 × (k − 1) of mondai, monkotas and
            ' moniti.
            mondai(ii) = mst(1)
            mondai(ii + 10) = mst(2)
            mondai(ii + 20) = mst(3)
            mondai(ii + 30) = mst(4)
            mondai(ii + 40) = mst(5)
            mondai(ii + 50) = mst(6)
            monkotas(ii) = mkota(1)
            monkotas(ii + 10) = mkota(2)
            monkotas(ii + 20) = mkota(3)
            monkotas(ii + 30) = mkota(4)
            monkotas(ii + 40) = mkota(5)
            monkotas(ii + 50) = mkota(6)
            moniti(ii) = mondais(1)
            moniti(ii + 10) = mondais(2)
            moniti(ii + 20) = mondais(3)
            moniti(ii + 30) = mondais(4)
            moniti(ii + 40) = mondais(5)
            moniti(ii + 50) = mondais(6)

            za(ii) = zast

            ' The figure is drawn onto kotacan n at the origin without clearing it first, so
            ' earlier drawing remains wherever pic is transparent or smaller than 600 by 600.
            Select Case ii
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
    ''' Returns a 21-slot array; slot 0 is unused. Slots 1–6 hold problem texts, 7–12 answers, 13–18
    ''' the itist values, 19 kanst and 20 the figure. A key other than A1–A6, in either case, returns
    ''' empty strings, zeros, an empty kanst and whatever pic already holds.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As Object()
        ' These local arrays hide the public field moniti of the same name, so kensaku leaves the
        ' field untouched and returns its values only through ret.
        Dim moniti(6) As Integer
        Dim monst(6) As String
        Dim mkota(6) As String
        Dim kanst As String
        Dim ret(20) As Object
        For henji As Integer = 1 To 6
            monst(henji) = ""
            mkota(henji) = ""
            moniti(henji) = 0
        Next
        kanst = ""

        ' UCase makes the match case-insensitive, so "a3" selects the A3 branch. Each branch calls
        ' one Form11 routine and reads Form11's monst, mkota and itist entries 1 to 6 after it
        ' returns.
        Select Case UCase(st)
            Case "A1"
                Call Form11.Monq11()
                For counter As Integer = 1 To 6
                    monst(counter) = Form11.monst(counter)
                    mkota(counter) = Form11.mkota(counter)
                    moniti(counter) = Form11.itist(counter)

                Next
                ' Bitmap is a reference type, so this assignment makes this form's pic field point
                ' at Form11's bitmap, and ret(20) returns that same object.
                pic = Form11.pic
                ' kanst is "3" for A1 and "2" for A2 to A6.
                kanst = "3"
            Case "A2"
                Call Form11.Monq12()
                For counter As Integer = 1 To 6
                    monst(counter) = Form11.monst(counter)
                    mkota(counter) = Form11.mkota(counter)
                    moniti(counter) = Form11.itist(counter)

                Next
                pic = Form11.pic
                kanst = "2"
            Case "A3"
                Call Form11.Monq13()
                For counter As Integer = 1 To 6
                    monst(counter) = Form11.monst(counter)
                    mkota(counter) = Form11.mkota(counter)
                    moniti(counter) = Form11.itist(counter)

                Next
                pic = Form11.pic
                kanst = "2"
            Case "A4"
                Call Form11.Monq14()
                For counter As Integer = 1 To 6
                    monst(counter) = Form11.monst(counter)
                    mkota(counter) = Form11.mkota(counter)
                    moniti(counter) = Form11.itist(counter)

                Next
                pic = Form11.pic
                kanst = "2"

            Case "A5"
                Call Form11.Monq15()
                For counter As Integer = 1 To 6
                    monst(counter) = Form11.monst(counter)
                    mkota(counter) = Form11.mkota(counter)
                    moniti(counter) = Form11.itist(counter)

                Next
                pic = Form11.pic
                kanst = "2"
            Case "A6"
                Call Form11.Monq16()
                For counter As Integer = 1 To 6
                    monst(counter) = Form11.monst(counter)
                    mkota(counter) = Form11.mkota(counter)
                    moniti(counter) = Form11.itist(counter)

                Next
                pic = Form11.pic
                kanst = "2"
        End Select
        ' mon1 reads exactly these positions, so any change to the order here has to be mirrored
        ' there.
        ret(1) = monst(1)
        ret(2) = monst(2)
        ret(3) = monst(3)
        ret(4) = monst(4)
        ret(5) = monst(5)
        ret(6) = monst(6)
        ret(7) = mkota(1)
        ret(8) = mkota(2)
        ret(9) = mkota(3)
        ret(10) = mkota(4)
        ret(11) = mkota(5)
        ret(12) = mkota(6)
        ret(13) = moniti(1)
        ret(14) = moniti(2)
        ret(15) = moniti(3)
        ret(16) = moniti(4)
        ret(17) = moniti(5)
        ret(18) = moniti(6)
        ret(19) = kanst
        ret(20) = pic


        kensaku = ret
    End Function

    ''' <summary>
    ''' Each slot's text must equal one of its list items, which FindStringExact compares without
    ''' regard to case. The first failing slot shows a message naming its number and returns before
    ''' mon1 runs, so none of the public arrays are touched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            MessageBox.Show("(1)の入力値がありません。" & vbCr & vbCr &
            "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
            MessageBox.Show("(2)の入力値がありません。" & vbCr & vbCr &
            "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
            MessageBox.Show("(3)の入力値がありません。" & vbCr & vbCr &
            "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
            MessageBox.Show("(4)の入力値がありません。" & vbCr & vbCr &
            "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
            MessageBox.Show("(5)の入力値がありません。" & vbCr & vbCr &
            "コンボボックスから選んで下さい")
            Exit Sub
        End If
        If ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
            MessageBox.Show("(6)の入力値がありません。" & vbCr & vbCr &
            "コンボボックスから選んで下さい")
            Exit Sub
        End If
        ' After mon1 refills the arrays and bitmaps, Form16 and Form17 are closed and shown again;
        ' closing a default form instance disposes it, so Show creates a fresh form rather than
        ' redisplaying the old one.
        Call mon1()
        Form16.Close()
        Form16.Show()
        Form17.Close()
        Form17.Show()
    End Sub

    ''' <summary>
    ''' Form16 and Form17 are closed together with this form.
    ''' </summary>
    Private Sub Form15_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed

        Form16.Close()
        Form17.Close()

    End Sub

    ''' <summary>
    ''' Copies the key chosen in ComboBox31 into all six slots; nothing is validated until Button1
    ''' is pressed.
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
    ''' Saves the six slot keys as one line in Shift_JIS, each followed by a comma and with no line
    ''' break, for example "A1,A2,A3,A4,A5,A6,". The file named in ComboBox37 is written in
    ''' data3IA11 and overwritten if it exists.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim sw As System.IO.StreamWriter = Nothing
        ' GetFullPath resolves the relative folder against the process's current directory.
        Dim fol As String = System.IO.Path.GetFullPath(".\data3IA11\")

        Dim dirPath As String = fol
        ' A missing folder is reported and created before the name check, so it exists even if the
        ' save is then abandoned.
        If System.IO.Directory.Exists(dirPath) = False Then
            System.Windows.Forms.MessageBox.Show("フォルダー[" & dirPath & _
                "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(fol)
        End If
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try

            ' The name from ComboBox37 is appended to the folder path as typed, with no extension
            ' added; any failure to open or write lands in the Catch and is shown with its
            ' message.
            sw = New System.IO.StreamWriter(fol + ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
            sw.Write(ComboBox1.Text + ",")
            sw.Write(ComboBox2.Text + ",")
            sw.Write(ComboBox3.Text + ",")
            sw.Write(ComboBox4.Text + ",")
            sw.Write(ComboBox5.Text + ",")
            sw.Write(ComboBox6.Text + ",")

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, _
                "保存できませんでした。")
        Finally
            ' The writer is closed, which flushes it, even after an exception, but only when it
            ' was created.
            If sw IsNot Nothing Then
                'ファイルを閉じる
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a file written by Button8: the first line is split on commas, and fields 0 to 5 go to
    ''' the six slot boxes, while the empty seventh field left by the trailing comma is ignored.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim sr As System.IO.StreamReader = Nothing
        Dim fol As String = System.IO.Path.GetFullPath(".\data3IA11\")

        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If
        fol = fol + ComboBox38.Text
        Try
            'ファイルを読み込みモードで開く
            sr = New System.IO.StreamReader( _
                fol, System.Text.Encoding.GetEncoding("shift_jis"))

            '１行読み込む
            Dim pInfo As String() = sr.ReadLine().Split(","c)
            ' A line with fewer than six fields raises IndexOutOfRangeException, and an empty file
            ' makes ReadLine return Nothing so Split fails. Both are caught below, and boxes
            ' filled before the failure keep their new text.
            ComboBox1.Text = pInfo(0)
            ComboBox2.Text = pInfo(1)
            ComboBox3.Text = pInfo(2)
            ComboBox4.Text = pInfo(3)
            ComboBox5.Text = pInfo(4)
            ComboBox6.Text = pInfo(5)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, _
                "呼込できませんでした。")
        Finally
            If sr IsNot Nothing Then
                'ファイルを閉じる
                sr.Close()
                sr.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each mouse movement over ComboBox37 rebuilds the file lists of both ComboBox37 and
    ''' ComboBox38 from data3IA11, creating the folder if needed, so the lists show files saved
    ''' since the last refresh.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As System.IO.StreamReader = Nothing
        Dim fol As String = System.IO.Path.GetFullPath(".\data3IA11\")

        Dim dirPath As String = fol
        If System.IO.Directory.Exists(dirPath) = False Then
            System.Windows.Forms.MessageBox.Show("フォルダー[" & dirPath & _
                "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(fol)
        End If

        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        ' 指定したディレクトリの下にあるすべてのファイルを調べる
        For Each file_name As String In System.IO.Directory.GetFiles(fol)
            ' Only the file name is kept, so an entry joins directly onto the folder path in
            ' Button8 and Button9.
            ComboBox37.Items.Add(System.IO.Path.GetFileName(file_name))
        Next
        'folder 下にあるファイルの配列を取得する 
        Dim fs As String() = IO.Directory.GetFiles(fol)
        'ファイル名の一覧を表示する 
        For Each s As String In fs
            ComboBox38.Items.Add(IO.Path.GetFileName(s))
        Next
    End Sub

    ''' <summary>
    ''' Same refresh as ComboBox37_MouseMove, triggered by movement over the box used for loading.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As System.IO.StreamReader = Nothing
        Dim fol As String = System.IO.Path.GetFullPath(".\data3IA11\")

        Dim dirPath As String = fol
        If System.IO.Directory.Exists(dirPath) = False Then
            System.Windows.Forms.MessageBox.Show("フォルダー[" & dirPath & _
                "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(fol)
        End If

        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        ' 指定したディレクトリの下にあるすべてのファイルを調べる
        For Each file_name As String In System.IO.Directory.GetFiles(fol)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(file_name))
        Next
        'folder 下にあるファイルの配列を取得する 
        Dim fs As String() = IO.Directory.GetFiles(fol)
        'ファイル名の一覧を表示する 
        For Each s As String In fs
            ComboBox38.Items.Add(IO.Path.GetFileName(s))
        Next

    End Sub

    ''' <summary>
    ''' The six slot boxes and ComboBox31 list exactly the keys kensaku recognises, A1 to A6; each
    ''' list is cleared first, so the keys appear once.
    ''' </summary>
    Private Sub Form15_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()

        ComboBox31.Items.Clear()
        Dim ss As String() = {"A1", "A2", "A3", "A4", "A5", "A6"}
        ComboBox1.Items.AddRange(ss)
        ComboBox2.Items.AddRange(ss)
        ComboBox3.Items.AddRange(ss)
        ComboBox4.Items.AddRange(ss)
        ComboBox5.Items.AddRange(ss)
        ComboBox6.Items.AddRange(ss)

        ComboBox31.Items.AddRange(ss)
    End Sub
End Class
