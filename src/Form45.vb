Option Explicit On
Imports System.Math
Imports System.IO
Imports System
''' <summary>
''' Form45 holds the bitmaps and fonts that gyou2 and gyou23 draw text into. It fills six question
''' slots through mon1 and kensaku from the codes in ComboBox1–6, and saves or loads those six codes
''' as a comma-separated file in the data3IA44 folder.
''' </summary>
Public Class Form45
    ''' <summary>
    ''' Each Graphics field is created once with its bitmap and draws into that bitmap for the
    ''' form's whole life.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1 to kotacan6 take the figures of slots 1 to 6 in mon1.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    ''' <summary>
    ''' gc1 to gc6 are private. mon1 draws each slot's figure through the matching one at (0, 0), so
    ''' any part of a figure beyond 600x600 falls outside its bitmap.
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
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' gyou2 draws every glyph, line and bracket through g, so its output lands on this 1300x600
    ''' img. Anything placed past those bounds is clipped.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is only 300 px wide, and gyou23 draws into it through g3. Text sent there must wrap
    ''' well inside that width or its right side is lost.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' pg is bound to the 600x600 bitmap created here. mon1 and kensaku later replace pic with a
    ''' generator's bitmap, and after that pg still draws into this first bitmap, not into what pic
    ''' holds.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Of these fonts, gyou2 and gyou23 use only fnt for ordinary text and digits, fntcc for
    ''' lowercase letters, and fntt for the small 2 and 3 exponents.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23) '細問題用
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
    ''' Every line and arc drawn by gyou2 and gyou23 uses this 1 px black pen: the root line, the
    ''' fraction bar, the overline and the ¢ arc.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)

    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)

    Dim npen As New Pen(Color.Black, 1)

    Dim pen1r As New Pen(Color.Red, 1)

    Dim rnd As New Random

    ''' <summary>
    ''' moniti, monkotas and mondai share one layout. Slot i (1–6), sub-question n (1–6) lives at
    ''' index i + 10*(n-1). Slot 3's fourth question is at 33, and only indexes 1–56 are used.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String

    Public monnum As Integer
    ''' <summary>
    ''' mon1 and both renderers declare their own local dai, so none of them reads or writes this
    ''' field.
    ''' </summary>
    Public dai As String
    Public kota As String
    Public dai1, dai2, dai3 As String
    Public zan1, zan2 As String

    ''' <summary>
    ''' za(i) holds the kotaw value kensaku returned for slot i.
    ''' </summary>
    Public za(100) As String
    Public kota1 As String '左下モード
    Public kota2 As String '左上モード
    Public kota11 As String '左モード
    Public kota22 As String '右上モード
    Public kota33 As String '上モード

    ''' <summary>
    ''' Shift_JIS byte count: 1 for a half-width character, 2 for a full-width one. gyou2 and gyou23
    ''' use it to tell them apart.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        '文字列をバイト数カウント
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or all of stTarget when it is shorter. A negative
    ''' iLength makes Substring throw.
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列を右側から「右端」
        '文字列最大数より多く取得しようとしている？
        If iLength > stTarget.Length Then
            ' The whole string is returned when it is too short. For example, sRight("ab", 5)
            ' gives "ab".
            Return stTarget
        End If
        ' The start index is the length minus iLength. For "abcdef" with iLength 2, Substring(4)
        ' gives "ef".
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or all of stTarget when it is shorter. A negative
    ''' iLength makes Substring throw.
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列を左側から「左端」
        '文字列最大数より多く取得しようとしている？
        If iLength > stTarget.Length Then
            ' A request longer than the string returns it whole. For example, sLeft("ab", 5) gives
            ' "ab".
            Return stTarget
        End If
        ' For "abcdef" with iLength 2, Substring(0, 2) gives "ab". An iLength of 0 gives "".
        Return stTarget.Substring(0, iLength)
    End Function

    ''' <summary>
    ''' Renders st into img through g from (xx, yy) and wraps after about su full-width characters.
    ''' Each pass looks only at st's first character. A plain character is drawn and moves the pen.
    ''' A marker character draws a special form, and the markers &amp;, @, ¢ and # also read ahead
    ''' to their closing marker and use up that text in the same pass. Nothing here clears img, so
    ''' earlier drawing stays underneath. An empty st runs no passes. With su = 0 every pass ends in
    ''' a line break, so each item gets a line of its own.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer) 'su 文字数指定
        ' bmpAll is a scratch bitmap for the four bracket markers. It is created on each call and
        ' disposed after the loop.
        Dim bmpAll As New Bitmap(50, 100)
        Dim gAll As Graphics = Graphics.FromImage(bmpAll)
        Dim yy1 As Integer
        ' xx2 is reused for several jobs: the index of a closing marker, a fraction's centring
        ' offset, and the width of the line just finished. Each marker sets xx2 before reading it.
        ' yy3 holds a fraction's computed width.
        Dim xx1, yy2, xx2, yy3 As Integer
        ' These locals shadow the Public fields dai, dai1, dai2 and zan1, so drawing never changes
        ' the form's fields.
        Dim dai, dai1, dai2, zan1 As String
        yy1 = 40 '行間隔
        ' yy moves down 12 px, so parts drawn at yy - 12 (raised digits, numerators) start at the
        ' y the caller passed.
        yy = 12 + yy
        xx1 = 0 '一行の横幅
        yy2 = 0 '一行の文字数
        ' The pass count is fixed at st's length on entry, and every pass drops one character at
        ' 733. A marker that uses up several characters in one pass appends spaces to st, so st
        ' still has a character for each pass that remains. Without that padding, st.Remove(0, 1)
        ' would throw once st ran empty. The padding spaces are drawn as blanks.
        For i As Integer = 1 To st.Length
            ' m and w take 22 px and other letters 15 px. Each letter counts one unit toward the
            ' line limit.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                ' A lowercase letter is drawn in the italic Times face fntcc at yy - 6 + 2, which
                ' is 4 px above plain text on the same line.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + xx1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    xx1 = xx1 + 22
                Else
                    xx1 = xx1 + 15
                End If
                yy2 = yy2 + 1
            Else
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    ' "~" prints a small 3 in fntt at the line's own y. It takes 12 px and one
                    ' unit.
                    g.DrawString("3", fntt, Brushes.Black, xx + xx1 + 3, yy)
                    xx1 = xx1 + 12
                    yy2 = yy2 + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                        ' All four bracket markers share bmpAll. Filling it white first stops the
                        ' previous bracket from showing through.
                        gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        ' The "(" is drawn 7 px left of the scratch bitmap's edge and ")" 4 px
                        ' left, which sets where each glyph sits inside the stretched image.
                        gAll.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' The 50x100 bitmap is drawn into a 50x200 box, which doubles the
                        ' bracket's height. Its white background is opaque, so a 50x200 area of g
                        ' is blanked. Only what is drawn afterwards shows on top of it.
                        g.DrawImage(bmpAll, xx + xx1 + 5, yy - 12, 50, 200)
                        ' An opening bracket moves the pen 11 px and a closing one 12 px. Each
                        ' counts one unit toward the line limit.
                        xx1 = xx1 + 11
                        yy2 = yy2 + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                            gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            gAll.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g.DrawImage(bmpAll, xx + xx1 + 3, yy - 12, 50, 200)
                            ' 14 - 5 + 3 works out to 12 px. The closing glyph is also placed 2 px
                            ' further left than the opening one (+3 against +5).
                            xx1 = xx1 + 14 - 5 + 3
                            yy2 = yy2 + 1

                        Else
                            If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                ' The brace markers follow the bracket markers exactly, with "{"
                                ' at offset -7 and "}" at -4, stretched to the same 50x200 box.
                                gAll.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g.DrawImage(bmpAll, xx + xx1 + 5, yy - 12, 50, 200)
                                xx1 = xx1 + 11
                                yy2 = yy2 + 1
                            Else
                                If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                    gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    gAll.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g.DrawImage(bmpAll, xx + xx1 + 3, yy - 12, 50, 200)
                                    xx1 = xx1 + 14 - 5 + 3
                                    yy2 = yy2 + 1

                                Else
                                    If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                                        ' For "&3&", st first becomes "3&   ", so xx2 = 1 and dai
                                        ' = "3". st then becomes "&" plus six spaces. 733 removes
                                        ' the "&", and the two passes left use up spaces.
                                        st = st.Remove(0, 1) + "   "
                                        ' A closing "&" must follow. Otherwise IndexOf returns -1
                                        ' and Left throws ArgumentException. The same rule holds
                                        ' for "@", for "¢", and for the "/" and closing "#" of a
                                        ' fraction.
                                        xx2 = st.IndexOf("&") '&マークの場所
                                        ' dai is the text between the two "&" marks. For "&12&" it
                                        ' is "12", and IndexOf gives 2 once the opening mark has
                                        ' been dropped.
                                        dai = Microsoft.VisualBasic.Left(st, xx2)
                                        zan1 = ""
                                        For j As Integer = 1 To dai.Length + 2
                                            zan1 = zan1 + " "
                                        Next
                                        st = st.Remove(0, xx2) + zan1
                                        ' The radicand starts 19 px right of the √ glyph. Both are
                                        ' drawn in fnt on the line's baseline y.
                                        g.DrawString("√", fnt, Brushes.Black, xx + xx1 + 3, yy) '根号出力
                                        g.DrawString(dai, fnt, Brushes.Black, xx + xx1 + 3 + 19, yy)
                                        xx1 = xx1 + dai.Length * 16 + 24
                                        ' The √ counts one unit and each radicand character one
                                        ' more, so "&12&" adds 3 units.
                                        yy2 = yy2 + dai.Length + 1
                                        ' The line sits at yy + 1, the top edge the digits were
                                        ' drawn from. It spans the last dai.Length * 16 px of the
                                        ' advance, so it covers the radicand. For dai = "12" the
                                        ' pen moves 2*16 + 24 = 56 px and the line is 32 px long.
                                        g.DrawLine(pen1b, xx + xx1 - dai.Length * 16, yy + 1, xx + xx1, yy + 1) '下線
                                        'ルート削除
                                    Else
                                        ' "@...@" draws the enclosed text in fnt at 16 px per
                                        ' character. Each character counts one unit, even a
                                        ' full-width one, which the plain-text path would count as
                                        ' two.
                                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            xx2 = st.IndexOf("@")
                                            dai = Microsoft.VisualBasic.Left(st, xx2)
                                            zan1 = ""
                                            For j As Integer = 1 To dai.Length + 2
                                                zan1 = zan1 + " "
                                            Next
                                            st = st.Remove(0, xx2) + zan1
                                            ' The text starts 3 px right of the pen, the same
                                            ' offset the "&" and "¢" markers use.
                                            g.DrawString(dai, fnt, Brushes.Black, xx + xx1 + 3, yy)
                                            xx1 = xx1 + dai.Length * 16
                                            yy2 = yy2 + dai.Length
                                            'アンダーライン１
                                        Else
                                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                xx2 = st.IndexOf("¢")
                                                dai = Microsoft.VisualBasic.Left(st, xx2)
                                                zan1 = ""
                                                For j As Integer = 1 To dai.Length + 2
                                                    zan1 = zan1 + " "
                                                Next
                                                st = st.Remove(0, xx2) + zan1
                                                g.DrawString(dai, fnt, Brushes.Black, xx + xx1 + 3, yy)
                                                xx1 = xx1 + dai.Length * 16
                                                yy2 = yy2 + dai.Length
                                                ' The arc's 24x10 box ends 8 px short of the text's
                                                ' midpoint, so the box is centred near the text.
                                                ' GDI+ measures angles clockwise with y pointing
                                                ' down, so 185° to 355° is the upper half. For
                                                ' "¢ab¢" from xx1 = 0: the pen ends at 32, the box
                                                ' spans 8 to 32 (centre 20), and the text runs from
                                                ' 3 to 35 (centre 19).
                                                g.DrawArc(pen1b, xx + xx1 - dai.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                'アンダーライン２
                                            Else
                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                                                    ' The "+" is drawn 2 px up and the "-" 8 px down so
                                                    ' the two stack, 17 px wide in all.
                                                    g.DrawString("+", fnt, Brushes.Black, xx + xx1 + 3, yy - 2)
                                                    g.DrawString("-", fnt, Brushes.Black, xx + xx1 + 3, yy + 8)
                                                    xx1 = xx1 + 17
                                                    yy2 = yy2 + 1
                                                Else
                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then
                                                        ' "^" prints a small 2 on the baseline, the same
                                                        ' size and advance as "~".
                                                        g.DrawString("2", fntt, Brushes.Black, xx + xx1 + 3, yy)
                                                        xx1 = xx1 + 12
                                                        yy2 = yy2 + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                                                            ' "Ò" and "Ó" draw at yy - 12, above the line. "^"
                                                            ' and "~" draw at yy, on it.
                                                            g.DrawString("2", fntt, Brushes.Black, xx + xx1 + 3, yy - 12)
                                                            xx1 = xx1 + 12
                                                            yy2 = yy2 + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                                                                g.DrawString("3", fntt, Brushes.Black, xx + xx1 + 3, yy - 12)
                                                                xx1 = xx1 + 12
                                                                yy2 = yy2 + 1

                                                            Else
                                                                If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                                                    st = st.Remove(0, 1) + "  "
                                                                    ' In "#n/d#", n runs up to "/" and d up to the
                                                                    ' closing "#". Each Remove is followed by padding
                                                                    ' spaces, one of them full-width, to cover the
                                                                    ' passes freed by the characters taken here.
                                                                    xx2 = st.IndexOf("/")
                                                                    ' For "#1/2#", st becomes "1/2#" plus padding after
                                                                    ' the opening mark is dropped. IndexOf("/") is then
                                                                    ' 1 and dai1 = "1".
                                                                    dai1 = Microsoft.VisualBasic.Left(st, xx2) '黒分数分子
                                                                    ' Remove(0, xx2 + 1) drops the numerator and the
                                                                    ' "/", so the denominator is now at the front.
                                                                    st = st.Remove(0, xx2 + 1) + "                   " + "　  "
                                                                    xx2 = st.IndexOf("#")
                                                                    dai2 = Microsoft.VisualBasic.Left(st, xx2) '黒分数分母
                                                                    ' Only the denominator is removed here. The closing
                                                                    ' "#" stays first in st and is dropped by the Remove
                                                                    ' at the end of this pass.
                                                                    st = st.Remove(0, xx2) + "                    " + "　 "
                                                                    ' Every fraction, including the "0" and "/1"
                                                                    ' shortcuts, starts 2 px after the previous item.
                                                                    xx1 = xx1 + 2
                                                                    ' A numerator of "0" prints a single 0. A
                                                                    ' denominator of "1" prints the numerator inline at
                                                                    ' 15 px per character. Neither case draws a bar.
                                                                    If dai1 = "0" Then
                                                                        ' The single 0 is drawn on the baseline, like plain
                                                                        ' text, not in the raised numerator position.
                                                                        g.DrawString("0", fnt, Brushes.Black, xx + xx1, yy)
                                                                        xx1 = xx1 + 15
                                                                        yy2 = yy2 + 1
                                                                    ElseIf dai2 = "1" Then
                                                                        g.DrawString(dai1, fnt, Brushes.Black, xx + xx1, yy)
                                                                        xx1 = xx1 + dai1.Length * 15
                                                                        yy2 = yy2 + dai1.ToString.Length
                                                                    ElseIf dai1.ToString.Length < dai2.ToString.Length Then

                                                                        ' The numerator is shorter, so it moves right 7 px
                                                                        ' per missing character. Numerator glyphs go at yy -
                                                                        ' 12, denominator glyphs at yy + 11 and the bar at
                                                                        ' yy + 13.
                                                                        xx2 = (dai2.ToString.Length - dai1.ToString.Length) * 7
                                                                        '分数計算------------------------------------------------
                                                                        Dim xlong1 As Integer '被長１
                                                                        Dim xline1 As Integer '被線１
                                                                        Dim xline2 As Integer '被線２
                                                                        Dim xline3 As Integer '線
                                                                        Dim kane As Integer
                                                                        Dim zline1 As Integer
                                                                        ' xlong1 is the absolute x of the next numerator
                                                                        ' glyph and starts 5 px into the fraction. xline1,
                                                                        ' xline2 and xline3 mark the √ overline: its start,
                                                                        ' the end of the numerator, and the spot after the
                                                                        ' last + or -. kane and zline1 become 6 and 2 only
                                                                        ' once a √ is seen.
                                                                        xlong1 = xx + xx1 + 5
                                                                        kane = 0
                                                                        xline1 = 0
                                                                        xline2 = 0
                                                                        xline3 = 0
                                                                        zline1 = 0
                                                                        For j As Integer = 0 To dai1.Length - 1
                                                                            ' A √ inside a numerator takes 17 px. Its overline
                                                                            ' starts 3 px past that advance, which puts it just
                                                                            ' right of the √ glyph.
                                                                            If dai1.Substring(j, 1) = "√" Then ' 根号
                                                                                g.DrawString("√", fnt, Brushes.Black, xlong1 + xx2, yy - 12)
                                                                                xline1 = xlong1 + 15 + 5
                                                                                xlong1 = xlong1 + 15 + 2
                                                                                kane = 6
                                                                                zline1 = 2
                                                                            ElseIf dai1.Substring(j, 1) = "Æ" Then
                                                                                g.DrawString("+", fnt, Brushes.Black, xlong1 + xx2, yy - 14)
                                                                                g.DrawString("-", fnt, Brushes.Black, xlong1 + xx2, yy - 4)
                                                                                xlong1 = xlong1 + 14
                                                                            ElseIf dai1.Substring(j, 1) = "^" Then
                                                                                g.DrawString("2", fntt, Brushes.Black, xlong1 + xx2 + 4, yy - 12)
                                                                                xlong1 = xlong1 + 10
                                                                            Else
                                                                                ' The raised numerator letters sit at yy - 15 and
                                                                                ' the digits at yy - 12, so a letter stays 3 px
                                                                                ' above a digit here too.
                                                                                If dai1.Substring(j, 1) >= "a" And dai1.Substring(j, 1) <= "z" Then
                                                                                    g.DrawString(dai1.Substring(j, 1), fntcc, Brushes.Black, xlong1 + xx2, yy - 12 - 5 + 2)
                                                                                Else
                                                                                    g.DrawString(dai1.Substring(j, 1), fnt, Brushes.Black, xlong1 + xx2, yy - 12)
                                                                                End If
                                                                                xlong1 = xlong1 + 14
                                                                            End If
                                                                            ' kane turns 6 only after a √, so a + or - before
                                                                            ' the √ is ignored. Only a literal + or - counts;
                                                                            ' "Æ" never sets xline3.
                                                                            If kane = 6 Then
                                                                                If dai1.Substring(j, 1) = "+" Or dai1.Substring(j, 1) = "-" Then
                                                                                    xline3 = xlong1 + 5 - 14
                                                                                End If
                                                                            End If
                                                                        Next
                                                                        If kane = 6 Then
                                                                            xline2 = xlong1 + 5
                                                                            ' xline3 is measured before the numerator ends, so
                                                                            ' whenever it is above 0 it is also below xline2.
                                                                            ' The test therefore comes down to whether any + or
                                                                            ' - followed the √.
                                                                            If xline2 > xline3 And xline3 > 0 Then
                                                                                g.DrawLine(pen1b, xline1 + xx2, yy - 11, xline3 + xx2, yy - 11)
                                                                            Else
                                                                                g.DrawLine(pen1b, xline1 + xx2, yy - 11, xline2 + xx2, yy - 11)
                                                                            End If
                                                                        End If
                                                                        '分母
                                                                        For j As Integer = 0 To dai2.Length - 1
                                                                            If dai2.Substring(j, 1) >= "a" And dai2.Substring(j, 1) <= "z" Then
                                                                                g.DrawString(dai2.Substring(j, 1), fntcc, Brushes.Black, xx + xx1 + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                            Else
                                                                                g.DrawString(dai2.Substring(j, 1), fnt, Brushes.Black, xx + xx1 + 5 + 15 * j, 23 + yy - 12)
                                                                            End If

                                                                        Next
                                                                        'line1
                                                                        yy3 = dai2.ToString.Length * 13 + 5
                                                                        ' Here the bar width follows the denominator: 13 px
                                                                        ' per character plus 18. For "#1/12#": xx2 = 7 and
                                                                        ' yy3 = 31. The bar runs from +5 to +44, and the pen
                                                                        ' moves 2 + 31 + 12 = 45 px and 3 units.
                                                                        g.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + yy3 + 13, 25 + yy - 12)
                                                                        '分数計算-------------------------------------------------
                                                                        xx1 = xx1 + yy3 + 7 + 5
                                                                        ' Only the denominator's length counts toward the
                                                                        ' line, because in this branch the numerator is the
                                                                        ' shorter part.
                                                                        yy2 = yy2 + dai2.ToString.Length + 1
                                                                    Else
                                                                        '分数計算---------------------------------------------
                                                                        xx2 = (dai1.ToString.Length - dai2.ToString.Length) * 7
                                                                        ' The numerator is at least as long as the
                                                                        ' denominator. The denominator moves right 7 px per
                                                                        ' missing character, plus 2 px (zline1) when the
                                                                        ' numerator holds a √. kane = 6 after a √ makes the
                                                                        ' bar 6 px longer.
                                                                        Dim xlong1 As Integer '被長１
                                                                        Dim xline1 As Integer '被線１
                                                                        Dim xline2 As Integer '被線２
                                                                        Dim xline3 As Integer '線
                                                                        Dim kane As Integer
                                                                        Dim zline1 As Integer
                                                                        ' These counters work as in the other branch. Here
                                                                        ' the numerator is the longer part, so its glyphs
                                                                        ' start at xlong1 with no xx2 shift.
                                                                        xlong1 = xx + xx1 + 5
                                                                        kane = 0
                                                                        xline1 = 0
                                                                        xline2 = 0
                                                                        xline3 = 0
                                                                        zline1 = 0
                                                                        For j As Integer = 0 To dai1.Length - 1
                                                                            If dai1.Substring(j, 1) = "√" Then ' 根号
                                                                                g.DrawString("√", fnt, Brushes.Black, xlong1, yy - 12)
                                                                                xline1 = xlong1 + 15 + 5
                                                                                xlong1 = xlong1 + 15 + 2
                                                                                kane = 6
                                                                                zline1 = 2

                                                                            ElseIf dai1.Substring(j, 1) = "Æ" Then
                                                                                g.DrawString("+", fnt, Brushes.Black, xlong1, yy - 14)
                                                                                g.DrawString("-", fnt, Brushes.Black, xlong1, yy - 4)
                                                                                xlong1 = xlong1 + 14
                                                                            ElseIf dai1.Substring(j, 1) = "^" Then
                                                                                g.DrawString("2", fntt, Brushes.Black, xlong1 + 4, yy - 12)
                                                                                xlong1 = xlong1 + 10
                                                                            Else
                                                                                If dai1.Substring(j, 1) >= "a" And dai1.Substring(j, 1) <= "z" Then
                                                                                    g.DrawString(dai1.Substring(j, 1), fntcc, Brushes.Black, xlong1, yy - 12 - 5 + 2)
                                                                                Else
                                                                                    g.DrawString(dai1.Substring(j, 1), fnt, Brushes.Black, xlong1, yy - 12)
                                                                                End If
                                                                                xlong1 = xlong1 + 14
                                                                            End If
                                                                            If kane = 6 Then
                                                                                If dai1.Substring(j, 1) = "+" Or dai1.Substring(j, 1) = "-" Then
                                                                                    xline3 = xlong1 + 5 - 14

                                                                                End If
                                                                            End If
                                                                        Next

                                                                        ' The √ overline starts just right of the √. It ends
                                                                        ' at the last + or - found after the √ (xline3), or
                                                                        ' at the end of the numerator if none follows. For
                                                                        ' "√3+1" starting at X: the line starts at X+20, "3"
                                                                        ' is at X+17 and "+" at X+31, so xline3 = X+36 and
                                                                        ' the line stops before the +. "√3" alone also ends
                                                                        ' at X+36.
                                                                        If kane = 6 Then
                                                                            xline2 = xlong1 + 5
                                                                            If xline2 > xline3 And xline3 > 0 Then
                                                                                g.DrawLine(pen1b, xline1, yy - 11, xline3, yy - 11)
                                                                            Else
                                                                                g.DrawLine(pen1b, xline1, yy - 11, xline2, yy - 11)
                                                                            End If
                                                                        End If
                                                                        ' The denominator is shifted right by xx2, plus
                                                                        ' zline1 after a √. For "#12/3#": xx2 = 7, so "3" is
                                                                        ' drawn 12 px into the fraction.
                                                                        For j As Integer = 0 To dai2.Length - 1
                                                                            If dai2.Substring(j, 1) >= "a" And dai2.Substring(j, 1) <= "z" Then
                                                                                g.DrawString(dai2.Substring(j, 1), fntcc, Brushes.Black, xx + xx1 + 5 + xx2 + zline1 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                            Else
                                                                                g.DrawString(dai2.Substring(j, 1), fnt, Brushes.Black, xx + xx1 + 5 + xx2 + zline1 + 15 * j, 23 + yy - 12)
                                                                            End If
                                                                        Next
                                                                        ' Here the bar width follows the numerator: 14 px
                                                                        ' per character plus 12, plus kane. For "#√3/2#":
                                                                        ' yy3 = 33 and kane = 6. The bar runs from +5 to
                                                                        ' +46, and the pen moves 2 + 46 = 48 px and 3 units.
                                                                        yy3 = dai1.ToString.Length * 14 + 5
                                                                        g.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + yy3 + 7 + kane, 25 + yy - 12)
                                                                        '分数計算------------------------------------------
                                                                        xx1 = xx1 + yy3 + 7 + 5 + kane - 5
                                                                        ' Units are the numerator's length plus one, so
                                                                        ' "#12/3#" counts 3 toward the line limit.
                                                                        yy2 = yy2 + dai1.ToString.Length + 1

                                                                    End If

                                                                Else
                                                                    ' Any character that no marker branch claims is
                                                                    ' drawn on the baseline in fnt, including the
                                                                    ' padding spaces left by earlier markers.
                                                                    g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + xx1, yy)
                                                                    ' LenB counts Shift_JIS bytes. A one-byte character
                                                                    ' moves the pen 14 px and one unit; a two-byte
                                                                    ' character moves it 28 px and two units.
                                                                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                        xx1 = xx1 + 14
                                                                        yy2 = yy2 + 1
                                                                    Else
                                                                        ' "°" takes two bytes in Shift_JIS, so it lands
                                                                        ' here. It moves the pen only 12 px but still counts
                                                                        ' two units.
                                                                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                            xx1 = xx1 + 12
                                                                        Else
                                                                            xx1 = xx1 + 28
                                                                        End If
                                                                        yy2 = yy2 + 2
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
            ' yy2 counts half-width units, so su is a line length in full-width characters. With
            ' su = 20 a line breaks after 40 units, or once it is wider than 540 px. The check
            ' runs after drawing, so a line can overrun by one item.
            If yy2 >= su * 2 Or xx1 > 27 * su Then
                ' The current character is still first in st until 733 removes it, so Mid(st, 2,
                ' 1) is the next one. A following 。，,｡ is drawn at the end of this line so it does
                ' not start the next one.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The punctuation is drawn at the current line's end and moves the pen no
                    ' further, because xx1 is reset just below.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xx1, yy)
                    ' In this pass the current character goes here and the punctuation already
                    ' drawn goes at 733. The extra space keeps st long enough for the fixed pass
                    ' count.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ' The finished line's width is kept in xx2. Any marker that needs xx2 later sets
                ' it again before reading it.
                xx2 = xx1
                yy2 = 0
                ' Lines are 40 px apart. With yy = 100 passed in, the first line draws at 112 and
                ' the second at 152.
                yy = yy + yy1
                xx1 = 0
            End If

            ' Dropping the first character ends every pass. That character is plain text, a
            ' one-character marker, or the closing mark a multi-character marker left at the
            ' front.
            st = st.Remove(0, 1)
        Next
        ' The scratch bracket bitmap is released only here, after the last pass.
        gAll.Dispose()
        bmpAll.Dispose()
    End Sub
    ''' <summary>
    ''' Same renderer as gyou2, but it draws on g3 (the 300x600 img3). It repeats gyou2's markers
    ''' and spacing, so a change to a marker belongs in both.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer) 'su 文字数指定
        Dim bmpAll As New Bitmap(50, 100)
        Dim gAll As Graphics = Graphics.FromImage(bmpAll)
        Dim yy1 As Integer
        Dim xx1, yy2, xx2, yy3 As Integer
        Dim dai, dai1, dai2, zan1 As String
        yy1 = 40 '行間隔
        ' Text starts 12 px below yy, the same offset gyou2 uses, so the same caller coordinates
        ' give the same layout on img3.
        yy = 12 + yy
        xx1 = 0 '一行の横幅
        yy2 = 0 '一行の文字数
        For i As Integer = 1 To st.Length
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                ' Lowercase letters get the same 4 px lift and italic face as in gyou2.
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + xx1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    xx1 = xx1 + 22
                Else
                    xx1 = xx1 + 15
                End If
                yy2 = yy2 + 1
            Else
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + xx1 + 3, yy)
                    xx1 = xx1 + 12
                    yy2 = yy2 + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                        gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        gAll.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' The stretched bracket covers yy - 12 to yy + 188, so on the 600 px tall
                        ' img3 its lower part is cut off once yy passes 412.
                        g3.DrawImage(bmpAll, xx + xx1 + 5, yy - 12, 50, 200)
                        xx1 = xx1 + 11
                        yy2 = yy2 + 1
                    Else
                        If Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                            gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            gAll.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g3.DrawImage(bmpAll, xx + xx1 + 3, yy - 12, 50, 200)
                            xx1 = xx1 + 14 - 5 + 3
                            yy2 = yy2 + 1

                        Else
                            If Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                                gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                gAll.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g3.DrawImage(bmpAll, xx + xx1 + 5, yy - 12, 50, 200)
                                xx1 = xx1 + 11
                                yy2 = yy2 + 1
                            Else
                                If Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                                    gAll.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    gAll.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g3.DrawImage(bmpAll, xx + xx1 + 3, yy - 12, 50, 200)
                                    xx1 = xx1 + 14 - 5 + 3
                                    yy2 = yy2 + 1

                                Else
                                    If Microsoft.VisualBasic.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) + "   "
                                        xx2 = st.IndexOf("&") '&マークの場所
                                        dai = Microsoft.VisualBasic.Left(st, xx2)
                                        zan1 = ""
                                        For j As Integer = 1 To dai.Length + 2
                                            zan1 = zan1 + " "
                                        Next
                                        st = st.Remove(0, xx2) + zan1
                                        g3.DrawString("√", fnt, Brushes.Black, xx + xx1 + 3, yy) '根号出力
                                        g3.DrawString(dai, fnt, Brushes.Black, xx + xx1 + 3 + 19, yy)
                                        ' For "&7&" the pen moves 16 + 24 = 40 px and counts 2
                                        ' units, the same arithmetic as gyou2.
                                        xx1 = xx1 + dai.Length * 16 + 24
                                        yy2 = yy2 + dai.Length + 1
                                        g3.DrawLine(pen1b, xx + xx1 - dai.Length * 16, yy + 1, xx + xx1, yy + 1) '下線
                                        'ルート削除
                                    Else
                                        If Microsoft.VisualBasic.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            xx2 = st.IndexOf("@")
                                            dai = Microsoft.VisualBasic.Left(st, xx2)
                                            zan1 = ""
                                            For j As Integer = 1 To dai.Length + 2
                                                zan1 = zan1 + " "
                                            Next
                                            st = st.Remove(0, xx2) + zan1
                                            g3.DrawString(dai, fnt, Brushes.Black, xx + xx1 + 3, yy)
                                            xx1 = xx1 + dai.Length * 16
                                            yy2 = yy2 + dai.Length
                                            'アンダーライン１
                                        Else
                                            If Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                xx2 = st.IndexOf("¢")
                                                dai = Microsoft.VisualBasic.Left(st, xx2)
                                                zan1 = ""
                                                For j As Integer = 1 To dai.Length + 2
                                                    zan1 = zan1 + " "
                                                Next
                                                st = st.Remove(0, xx2) + zan1
                                                g3.DrawString(dai, fnt, Brushes.Black, xx + xx1 + 3, yy)
                                                xx1 = xx1 + dai.Length * 16
                                                yy2 = yy2 + dai.Length
                                                g3.DrawArc(pen1b, xx + xx1 - dai.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                'アンダーライン２
                                            Else
                                                If Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fnt, Brushes.Black, xx + xx1 + 3, yy - 2)
                                                    g3.DrawString("-", fnt, Brushes.Black, xx + xx1 + 3, yy + 8)
                                                    xx1 = xx1 + 17
                                                    yy2 = yy2 + 1
                                                Else
                                                    If Microsoft.VisualBasic.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fntt, Brushes.Black, xx + xx1 + 3, yy)
                                                        xx1 = xx1 + 12
                                                        yy2 = yy2 + 1
                                                    Else
                                                        If Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + xx1 + 3, yy - 12)
                                                            xx1 = xx1 + 12
                                                            yy2 = yy2 + 1
                                                        Else
                                                            If Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fntt, Brushes.Black, xx + xx1 + 3, yy - 12)
                                                                xx1 = xx1 + 12
                                                                yy2 = yy2 + 1

                                                            Else
                                                                If Microsoft.VisualBasic.Left(st, 1) = "#" Then
                                                                    st = st.Remove(0, 1) + "  "
                                                                    xx2 = st.IndexOf("/")
                                                                    dai1 = Microsoft.VisualBasic.Left(st, xx2) '黒分数分子
                                                                    st = st.Remove(0, xx2 + 1) + "                   " + "　  "
                                                                    xx2 = st.IndexOf("#")
                                                                    dai2 = Microsoft.VisualBasic.Left(st, xx2) '黒分数分母
                                                                    st = st.Remove(0, xx2) + "                    " + "　 "
                                                                    xx1 = xx1 + 2
                                                                    If dai1 = "0" Then
                                                                        g3.DrawString("0", fnt, Brushes.Black, xx + xx1, yy)
                                                                        xx1 = xx1 + 15
                                                                        yy2 = yy2 + 1
                                                                    ElseIf dai2 = "1" Then
                                                                        g3.DrawString(dai1, fnt, Brushes.Black, xx + xx1, yy)
                                                                        xx1 = xx1 + dai1.Length * 15
                                                                        yy2 = yy2 + dai1.ToString.Length
                                                                    ElseIf dai1.ToString.Length < dai2.ToString.Length Then

                                                                        ' For "#1/123#": xx2 = 14 moves the "1" right to sit
                                                                        ' over the middle of "123". yy3 = 44, so the bar
                                                                        ' runs from +5 to +57, and the pen moves 2 + 44 + 12
                                                                        ' = 58 px and 4 units.
                                                                        xx2 = (dai2.ToString.Length - dai1.ToString.Length) * 7
                                                                        '分数計算------------------------------------------------
                                                                        Dim xlong1 As Integer '被長１
                                                                        Dim xline1 As Integer '被線１
                                                                        Dim xline2 As Integer '被線２
                                                                        Dim xline3 As Integer '線
                                                                        Dim kane As Integer
                                                                        Dim zline1 As Integer
                                                                        xlong1 = xx + xx1 + 5
                                                                        kane = 0
                                                                        xline1 = 0
                                                                        xline2 = 0
                                                                        xline3 = 0
                                                                        zline1 = 0
                                                                        For j As Integer = 0 To dai1.Length - 1
                                                                            If dai1.Substring(j, 1) = "√" Then ' 根号
                                                                                g3.DrawString("√", fnt, Brushes.Black, xlong1 + xx2, yy - 12)
                                                                                xline1 = xlong1 + 15 + 5
                                                                                xlong1 = xlong1 + 15 + 2
                                                                                kane = 6
                                                                                zline1 = 2
                                                                            ElseIf dai1.Substring(j, 1) = "Æ" Then
                                                                                g3.DrawString("+", fnt, Brushes.Black, xlong1 + xx2, yy - 14)
                                                                                g3.DrawString("-", fnt, Brushes.Black, xlong1 + xx2, yy - 4)
                                                                                xlong1 = xlong1 + 14
                                                                            ElseIf dai1.Substring(j, 1) = "^" Then
                                                                                g3.DrawString("2", fntt, Brushes.Black, xlong1 + xx2 + 4, yy - 12)
                                                                                xlong1 = xlong1 + 10
                                                                            Else
                                                                                If dai1.Substring(j, 1) >= "a" And dai1.Substring(j, 1) <= "z" Then
                                                                                    g3.DrawString(dai1.Substring(j, 1), fntcc, Brushes.Black, xlong1 + xx2, yy - 12 - 5 + 2)
                                                                                Else
                                                                                    g3.DrawString(dai1.Substring(j, 1), fnt, Brushes.Black, xlong1 + xx2, yy - 12)
                                                                                End If
                                                                                xlong1 = xlong1 + 14
                                                                            End If
                                                                            If kane = 6 Then
                                                                                If dai1.Substring(j, 1) = "+" Or dai1.Substring(j, 1) = "-" Then
                                                                                    xline3 = xlong1 + 5 - 14
                                                                                End If
                                                                            End If
                                                                        Next
                                                                        If kane = 6 Then
                                                                            xline2 = xlong1 + 5
                                                                            If xline2 > xline3 And xline3 > 0 Then
                                                                                g3.DrawLine(pen1b, xline1 + xx2, yy - 11, xline3 + xx2, yy - 11)
                                                                            Else
                                                                                g3.DrawLine(pen1b, xline1 + xx2, yy - 11, xline2 + xx2, yy - 11)
                                                                            End If
                                                                        End If
                                                                        '分母
                                                                        For j As Integer = 0 To dai2.Length - 1
                                                                            If dai2.Substring(j, 1) >= "a" And dai2.Substring(j, 1) <= "z" Then
                                                                                g3.DrawString(dai2.Substring(j, 1), fntcc, Brushes.Black, xx + xx1 + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                            Else
                                                                                g3.DrawString(dai2.Substring(j, 1), fnt, Brushes.Black, xx + xx1 + 5 + 15 * j, 23 + yy - 12)
                                                                            End If

                                                                        Next
                                                                        'line1
                                                                        yy3 = dai2.ToString.Length * 13 + 5
                                                                        g3.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + yy3 + 13, 25 + yy - 12)
                                                                        '分数計算-------------------------------------------------
                                                                        xx1 = xx1 + yy3 + 7 + 5
                                                                        yy2 = yy2 + dai2.ToString.Length + 1
                                                                    Else
                                                                        '分数計算---------------------------------------------
                                                                        xx2 = (dai1.ToString.Length - dai2.ToString.Length) * 7
                                                                        Dim xlong1 As Integer '被長１
                                                                        Dim xline1 As Integer '被線１
                                                                        Dim xline2 As Integer '被線２
                                                                        Dim xline3 As Integer '線
                                                                        Dim kane As Integer
                                                                        Dim zline1 As Integer
                                                                        xlong1 = xx + xx1 + 5
                                                                        kane = 0
                                                                        xline1 = 0
                                                                        xline2 = 0
                                                                        xline3 = 0
                                                                        zline1 = 0
                                                                        For j As Integer = 0 To dai1.Length - 1
                                                                            If dai1.Substring(j, 1) = "√" Then ' 根号
                                                                                g3.DrawString("√", fnt, Brushes.Black, xlong1, yy - 12)
                                                                                xline1 = xlong1 + 15 + 5
                                                                                xlong1 = xlong1 + 15 + 2
                                                                                kane = 6
                                                                                zline1 = 2

                                                                            ElseIf dai1.Substring(j, 1) = "Æ" Then
                                                                                g3.DrawString("+", fnt, Brushes.Black, xlong1, yy - 14)
                                                                                g3.DrawString("-", fnt, Brushes.Black, xlong1, yy - 4)
                                                                                xlong1 = xlong1 + 14
                                                                            ElseIf dai1.Substring(j, 1) = "^" Then
                                                                                g3.DrawString("2", fntt, Brushes.Black, xlong1 + 4, yy - 12)
                                                                                xlong1 = xlong1 + 10
                                                                            Else
                                                                                If dai1.Substring(j, 1) >= "a" And dai1.Substring(j, 1) <= "z" Then
                                                                                    g3.DrawString(dai1.Substring(j, 1), fntcc, Brushes.Black, xlong1, yy - 12 - 5 + 2)
                                                                                Else
                                                                                    g3.DrawString(dai1.Substring(j, 1), fnt, Brushes.Black, xlong1, yy - 12)
                                                                                End If
                                                                                xlong1 = xlong1 + 14
                                                                            End If
                                                                            If kane = 6 Then
                                                                                If dai1.Substring(j, 1) = "+" Or dai1.Substring(j, 1) = "-" Then
                                                                                    xline3 = xlong1 + 5 - 14
                                                                                End If
                                                                            End If
                                                                        Next

                                                                        If kane = 6 Then
                                                                            xline2 = xlong1 + 5
                                                                            If xline2 > xline3 And xline3 > 0 Then
                                                                                g3.DrawLine(pen1b, xline1, yy - 11, xline3, yy - 11)
                                                                            Else
                                                                                g3.DrawLine(pen1b, xline1, yy - 11, xline2, yy - 11)
                                                                            End If
                                                                        End If
                                                                        For j As Integer = 0 To dai2.Length - 1
                                                                            If dai2.Substring(j, 1) >= "a" And dai2.Substring(j, 1) <= "z" Then
                                                                                g3.DrawString(dai2.Substring(j, 1), fntcc, Brushes.Black, xx + xx1 + 5 + xx2 + zline1 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                            Else
                                                                                g3.DrawString(dai2.Substring(j, 1), fnt, Brushes.Black, xx + xx1 + 5 + xx2 + zline1 + 15 * j, 23 + yy - 12)
                                                                            End If
                                                                        Next
                                                                        yy3 = dai1.ToString.Length * 14 + 5
                                                                        g3.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + yy3 + 7 + kane, 25 + yy - 12)
                                                                        '分数計算------------------------------------------
                                                                        xx1 = xx1 + yy3 + 7 + 5 + kane - 5
                                                                        yy2 = yy2 + dai1.ToString.Length + 1

                                                                    End If

                                                                Else
                                                                    g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + xx1, yy)
                                                                    ' A half-width katakana character such as ｱ is one
                                                                    ' Shift_JIS byte, so it takes the 14 px, one-unit
                                                                    ' path like ASCII.
                                                                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                        xx1 = xx1 + 14
                                                                        yy2 = yy2 + 1
                                                                    Else
                                                                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                            xx1 = xx1 + 12
                                                                        Else
                                                                            xx1 = xx1 + 28
                                                                        End If
                                                                        yy2 = yy2 + 2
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
            ' img3 is 300 px wide and a line breaks only after xx1 passes 27 * su. With su = 10 a
            ' line can reach about 270 px plus one item past xx, so xx must stay small for the
            ' text to fit.
            If yy2 >= su * 2 Or xx1 > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xx1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                xx2 = xx1
                yy2 = 0
                yy = yy + yy1
                xx1 = 0
            End If

            ' As in gyou2, every pass drops one character from the front, so padding added by the
            ' markers keeps st long enough for the remaining passes.
            st = st.Remove(0, 1)
        Next
        gAll.Dispose()
        bmpAll.Dispose()
    End Sub

    ''' <summary>
    ''' Fills slots 1–6 from ComboBox1–6. For each slot, kensaku supplies six questions, six
    ''' answers, six positions, a kotaw value and a figure.
    ''' </summary>
    Sub mon1()
        ' qqq, mon and kotaa are filled from index 1 to 6, and their index 0 is never used. They
        ' are reset at the start of each generation round.
        Dim qqq(6) As Integer
        Dim i, monn As Integer
        Dim dai As String
        Dim bb As Boolean
        Dim mon(6) As String
        Dim kotaa(6) As String
        Dim kotaw As String
        ' manrs is declared with 15 slots, but the assignment from kensaku replaces it with that
        ' function's 21-slot array. That is why manrs(19) and manrs(20) can be read.
        Dim manrs(14) As Object
        dai = "" '問題名印刷
        monn = 6
        ' Only mondai and monkotas 1–100 are cleared. moniti and za change only at the indexes
        ' this run writes.
        For i = 1 To 100
            mondai(i) = ""
            monkotas(i) = ""
        Next
        kotaw = ""
        i = 0
        For k = 1 To monn '問題作成
            i = i + 1
            ' A slot is generated again while its first answer equals an earlier slot's first
            ' answer (monkotas(1) to (5)), so no two slots share one. Unfilled entries hold "".
            ' The generator must therefore return a non-empty first answer, or this loop never
            ' ends. A type with few possible first answers can take many rounds.
            Do
                For j = 1 To 6
                    mon(j) = ""
                    kotaa(j) = ""
                    qqq(j) = 0
                Next
                ' bb is cleared on each round, so the loop ends on the first round whose first
                ' answer matches no slot filled so far.
                bb = False
                Select Case k
                    Case 1
                        ' The six Case blocks differ only in which combo they read. Slot k always
                        ' takes its code from ComboBox k.
                        dai = ComboBox1.Text
                        ' manrs layout: 1–6 questions, 7–12 answers, 13–18 positions, 19 kotaw, 20
                        ' figure. Moving these Object values into String and Integer variables
                        ' converts them at run time.
                        manrs = kensaku(dai)
                        For l = 1 To 6
                            mon(l) = manrs(l)
                            kotaa(l) = manrs(l + 6)
                            qqq(l) = manrs(l + 12)
                        Next
                        kotaw = manrs(19)
                        ' This replaces the form's pic field with the figure kensaku returned.
                        pic = manrs(20)
                    Case 2
                        dai = ComboBox2.Text
                        manrs = kensaku(dai)
                        For l = 1 To 6
                            mon(l) = manrs(l)
                            kotaa(l) = manrs(l + 6)
                            qqq(l) = manrs(l + 12)
                        Next
                        kotaw = manrs(19)
                        pic = manrs(20)
                    Case 3
                        dai = ComboBox3.Text
                        manrs = kensaku(dai)
                        For l = 1 To 6
                            mon(l) = manrs(l)
                            kotaa(l) = manrs(l + 6)
                            qqq(l) = manrs(l + 12)
                        Next
                        kotaw = manrs(19)
                        pic = manrs(20)
                    Case 4
                        dai = ComboBox4.Text
                        manrs = kensaku(dai)
                        For l = 1 To 6
                            mon(l) = manrs(l)
                            kotaa(l) = manrs(l + 6)
                            qqq(l) = manrs(l + 12)
                        Next
                        kotaw = manrs(19)
                        pic = manrs(20)
                    Case 5
                        dai = ComboBox5.Text
                        manrs = kensaku(dai)
                        For l = 1 To 6
                            mon(l) = manrs(l)
                            kotaa(l) = manrs(l + 6)
                            qqq(l) = manrs(l + 12)
                        Next
                        kotaw = manrs(19)
                        pic = manrs(20)
                    Case 6
                        dai = ComboBox6.Text
                        manrs = kensaku(dai)
                        For l = 1 To 6
                            mon(l) = manrs(l)
                            kotaa(l) = manrs(l + 6)
                            qqq(l) = manrs(l + 12)
                        Next
                        kotaw = manrs(19)
                        pic = manrs(20)
                End Select
                For j = 1 To monn - 1
                    If kotaa(1) = monkotas(j) Then bb = True
                Next
            Loop While bb
            ' Uses the stride of 10 that all three arrays share.
            mondai(i) = mon(1)      '問題代入
            mondai(i + 10) = mon(2)
            mondai(i + 20) = mon(3)
            mondai(i + 30) = mon(4)
            mondai(i + 40) = mon(5)
            mondai(i + 50) = mon(6)
            ' Slot 2's six answers land at 2, 12, 22, 32, 42 and 52, and its questions and
            ' positions use the same indexes.
            monkotas(i) = kotaa(1)     '答え代入
            monkotas(i + 10) = kotaa(2)
            monkotas(i + 20) = kotaa(3)
            monkotas(i + 30) = kotaa(4)
            monkotas(i + 40) = kotaa(5)
            monkotas(i + 50) = kotaa(6)
            ' The positions come out of Object slots and are converted to Integer when stored
            ' here.
            moniti(i) = qqq(1)      '位置代入
            moniti(i + 10) = qqq(2)
            moniti(i + 20) = qqq(3)
            moniti(i + 30) = qqq(4)
            moniti(i + 40) = qqq(5)
            moniti(i + 50) = qqq(6)
            ' za is indexed by slot only, so one run of mon1 changes za(1) to za(6).
            za(i) = kotaw
            ' i equals k here, so slot k's figure goes to kotacan k. It is drawn at (0, 0) over
            ' whatever that bitmap already held, and nothing clears it first.
            Select Case i
                Case 1
                    ' pic holds the figure of the round that passed the duplicate check, because
                    ' every round replaces pic before the check runs.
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
    ''' Maps a code to a generator. The letter picks Form11 (A), Form21 (B), Form31 (C) or Form41
    ''' (D), and the digit picks Monq11–Monq16. The generator's monst, mkota, itist and pic are read
    ''' back afterwards. The result has 21 slots, and index 0 is unused.
    ''' </summary>
    Function kensaku(ByVal st As String) As Object()
        ' All three arrays use indexes 1 to 6 and are reset before the Select. A code that matches
        ' no Case therefore returns empty questions and answers and zero positions.
        Dim krr(6) As Integer '被正解配列
        Dim mrr(6) As String '問題文配列
        Dim krrsiki11(6) As String '式
        Dim kotaw As String
        ' mond runs from 0 to 20, which gives 21 slots. Slot 0 stays Nothing.
        Dim mond(20) As Object
        For i As Integer = 1 To 6
            mrr(i) = "" : krrsiki11(i) = "" : krr(i) = 0
        Next
        kotaw = ""
        ' A code that matches no Case yields empty questions and answers, zero positions, kotaw ""
        ' and whatever pic already holds.
        Select Case UCase(st)
            Case "A1"
                ' The generator's arrays are read only after its Monq call returns, so whatever
                ' that call leaves in monst, mkota, itist and pic is what gets copied.
                Form11.Monq11()
                For i As Integer = 1 To 6
                    mrr(i) = Form11.monst(i)
                    krrsiki11(i) = Form11.mkota(i)
                    krr(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kotaw = "3"
            Case "A2"
                Form11.Monq12()
                For i As Integer = 1 To 6
                    mrr(i) = Form11.monst(i)
                    krrsiki11(i) = Form11.mkota(i)
                    krr(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kotaw = "2"
            Case "A3"
                Form11.Monq13()
                For i As Integer = 1 To 6
                    mrr(i) = Form11.monst(i)
                    krrsiki11(i) = Form11.mkota(i)
                    krr(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kotaw = "2"
            Case "A4"
                Form11.Monq14()
                For i As Integer = 1 To 6
                    mrr(i) = Form11.monst(i)
                    krrsiki11(i) = Form11.mkota(i)
                    krr(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kotaw = "2"
            Case "A5"
                Form11.Monq15()
                For i As Integer = 1 To 6
                    mrr(i) = Form11.monst(i)
                    krrsiki11(i) = Form11.mkota(i)
                    krr(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kotaw = "2"
            Case "A6"
                Form11.Monq16()
                For i As Integer = 1 To 6
                    mrr(i) = Form11.monst(i)
                    krrsiki11(i) = Form11.mkota(i)
                    krr(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                kotaw = "2"
            ' The B codes repeat the A pattern with Form21. C uses Form31 and D uses Form41, with
            ' the digit picking Monq11 to Monq16 each time.
            Case "B1"
                Form21.Monq11()
                For i As Integer = 1 To 6
                    mrr(i) = Form21.monst(i)
                    krrsiki11(i) = Form21.mkota(i)
                    krr(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kotaw = "2"
            Case "B2"
                Form21.Monq12()
                For i As Integer = 1 To 6
                    mrr(i) = Form21.monst(i)
                    krrsiki11(i) = Form21.mkota(i)
                    krr(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kotaw = "1"
            Case "B3"
                Form21.Monq13()
                For i As Integer = 1 To 6
                    mrr(i) = Form21.monst(i)
                    krrsiki11(i) = Form21.mkota(i)
                    krr(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kotaw = "1"
            Case "B4"
                Form21.Monq14()
                For i As Integer = 1 To 6
                    mrr(i) = Form21.monst(i)
                    krrsiki11(i) = Form21.mkota(i)
                    krr(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kotaw = "2"
            Case "B5"
                Form21.Monq15()
                For i As Integer = 1 To 6
                    mrr(i) = Form21.monst(i)
                    krrsiki11(i) = Form21.mkota(i)
                    krr(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kotaw = "2"
            Case "B6"
                Form21.Monq16()
                For i As Integer = 1 To 6
                    mrr(i) = Form21.monst(i)
                    krrsiki11(i) = Form21.mkota(i)
                    krr(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                kotaw = "1"
            Case "C1"
                Form31.Monq11()
                For i As Integer = 1 To 6
                    mrr(i) = Form31.monst(i)
                    krrsiki11(i) = Form31.mkota(i)
                    krr(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kotaw = "2"
            Case "C2"
                Form31.Monq12()
                For i As Integer = 1 To 6
                    mrr(i) = Form31.monst(i)
                    krrsiki11(i) = Form31.mkota(i)
                    krr(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kotaw = "1"
            Case "C3"
                Form31.Monq13()
                For i As Integer = 1 To 6
                    mrr(i) = Form31.monst(i)
                    krrsiki11(i) = Form31.mkota(i)
                    krr(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kotaw = "1"
            Case "C4"
                Form31.Monq14()
                For i As Integer = 1 To 6
                    mrr(i) = Form31.monst(i)
                    krrsiki11(i) = Form31.mkota(i)
                    krr(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kotaw = "2"
            Case "C5"
                Form31.Monq15()
                For i As Integer = 1 To 6
                    mrr(i) = Form31.monst(i)
                    krrsiki11(i) = Form31.mkota(i)
                    krr(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kotaw = "2"
            Case "C6"
                Form31.Monq16()
                For i As Integer = 1 To 6
                    mrr(i) = Form31.monst(i)
                    krrsiki11(i) = Form31.mkota(i)
                    krr(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                kotaw = "1"
            Case "D1"
                Form41.Monq11()
                For i As Integer = 1 To 6
                    mrr(i) = Form41.monst(i)
                    krrsiki11(i) = Form41.mkota(i)
                    krr(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kotaw = "2"
            Case "D2"
                Form41.Monq12()
                For i As Integer = 1 To 6
                    mrr(i) = Form41.monst(i)
                    krrsiki11(i) = Form41.mkota(i)
                    krr(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kotaw = "1"
            Case "D3"
                Form41.Monq13()
                For i As Integer = 1 To 6
                    mrr(i) = Form41.monst(i)
                    krrsiki11(i) = Form41.mkota(i)
                    krr(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kotaw = "1"
            Case "D4"
                Form41.Monq14()
                For i As Integer = 1 To 6
                    mrr(i) = Form41.monst(i)
                    krrsiki11(i) = Form41.mkota(i)
                    krr(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kotaw = "2"
            Case "D5"
                Form41.Monq15()
                For i As Integer = 1 To 6
                    mrr(i) = Form41.monst(i)
                    krrsiki11(i) = Form41.mkota(i)
                    krr(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kotaw = "2"
            Case "D6"
                Form41.Monq16()
                For i As Integer = 1 To 6
                    mrr(i) = Form41.monst(i)
                    krrsiki11(i) = Form41.mkota(i)
                    krr(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                kotaw = "1"
        End Select
        mond(1) = mrr(1)
        mond(2) = mrr(2)
        mond(3) = mrr(3)
        mond(4) = mrr(4)
        mond(5) = mrr(5)
        mond(6) = mrr(6)
        mond(7) = krrsiki11(1)
        mond(8) = krrsiki11(2)
        mond(9) = krrsiki11(3)
        mond(10) = krrsiki11(4)
        mond(11) = krrsiki11(5)
        mond(12) = krrsiki11(6)
        ' The Integer positions are boxed into the Object array here and converted back to Integer
        ' when mon1 reads them.
        mond(13) = krr(1)
        mond(14) = krr(2)
        mond(15) = krr(3)
        mond(16) = krr(4)
        mond(17) = krr(5)
        mond(18) = krr(6)
        ' kotaw is fixed per code. A1 gives "3". B2, B3, B6, C2, C3, C6, D2, D3 and D6 give "1".
        ' Every other listed code gives "2".
        mond(19) = kotaw
        ' pic is the form-level field, set from the generator in the matching Case above.
        mond(20) = pic
        Return mond
    End Function

    ''' <summary>
    ''' Checks the six slots in order and names the first bad one in its message. Only when all six
    ''' match a list item are the questions built and the two sheet forms reopened.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' FindStringExact returns -1 when the text matches no list item. Each slot is checked
        ' before anything is generated.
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
        ' mon1 fills mondai, monkotas, moniti, za and kotacan1–6 before Form46 and Form47 are
        ' shown again.
        mon1()
        ' Closing a default form instance disposes it, and the next reference creates a new one.
        ' Show therefore opens new sheet windows whose Load runs again; the old ones are not
        ' reused.
        Form46.Close()
        Form46.Show()
        Form47.Close()
        Form47.Show()
    End Sub
    ''' <summary>
    ''' The two sheet forms close together with this one.
    ''' </summary>
    Private Sub Form45_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form46.Close()
        Form47.Close()
    End Sub

    ''' <summary>
    ''' Copies the ComboBox31 choice into all six slots. The value is checked only when Button1
    ''' runs.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting Text does not check it against Items. A value typed into ComboBox31 that is not
        ' a listed code is copied to every slot, and Button1 then rejects it.
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
        ComboBox6.Text = ComboBox31.Text
    End Sub

    ''' <summary>
    ''' Saves the six codes to .\data3IA44\ under the name in ComboBox37, in Shift_JIS, overwriting
    ''' any existing file.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim monai As String
        Dim sw As StreamWriter = Nothing
        ' GetFullPath resolves ".\" against the current working directory.
        monai = System.IO.Path.GetFullPath(".\data3IA44\")
        ' The folder check comes before the name check, so clicking with an empty name still
        ' creates the folder.
        If Not (System.IO.Directory.Exists(monai)) Then
            MessageBox.Show("フォルダー[" & monai & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(monai)
        End If
        ' The name from ComboBox37 is added to the folder path exactly as typed.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try
            '書き込むファイルが既に存在している場合は、上書きする
            sw = New StreamWriter(monai & ComboBox37.Text, False,
                System.Text.Encoding.GetEncoding("shift_jis"))
            ' Everything goes on one line, each code followed by a comma and no newline, e.g.
            ' "D1,D2,D3,D4,D5,D6,". Splitting that line gives seven fields: the first six hold the
            ' codes and the last one is empty.
            sw.Write(ComboBox1.Text & ",")
            sw.Write(ComboBox2.Text & ",")
            sw.Write(ComboBox3.Text & ",")
            sw.Write(ComboBox4.Text & ",")
            sw.Write(ComboBox5.Text & ",")
            sw.Write(ComboBox6.Text & ",")
        Catch ex As Exception
            MessageBox.Show(ex.Message,
                "保存できませんでした。")
        Finally
            'Closeする
            If sw IsNot Nothing Then
                ' Finally runs on success and on failure. When the constructor throws, sw is still
                ' Nothing and nothing is closed.
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a file written by Button8 into ComboBox1–6. The codes are checked only when Button1
    ''' runs.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim monai As String
        Dim sr As StreamReader = Nothing
        monai = System.IO.Path.GetFullPath(".\data3IA44\")
        If (ComboBox38.Text = "") Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If
        ' The name from ComboBox38 is added to the folder path exactly as typed, the same way
        ' Button8 builds its path.
        monai = monai + ComboBox38.Text
        Try
            ' A missing file makes the StreamReader constructor throw. The Catch then shows the
            ' message, no combo is changed, and sr stays Nothing.
            sr = New StreamReader(monai,
        System.Text.Encoding.GetEncoding("shift_jis"))
            ' An empty file makes ReadLine return Nothing. A line with fewer than six fields makes
            ' field(n) throw. Both end in the Catch, and combos filled before the failing field
            ' keep their new values.
            Dim field = sr.ReadLine.Split(",")
            ' Only the first line is read. The seventh field, which is the empty one Button8's
            ' trailing comma leaves, and any later fields are ignored.
            ComboBox1.Text = field(0)
            ComboBox2.Text = field(1)
            ComboBox3.Text = field(2)
            ComboBox4.Text = field(3)
            ComboBox5.Text = field(4)
            ComboBox6.Text = field(5)
        Catch ex As Exception
            MessageBox.Show(ex.Message,
        "呼込できませんでした。")
        Finally
            'Closeする
            If sr IsNot Nothing Then
                ' The reader is closed in Finally, so the file is released whether or not the
                ' fields were read.
                sr.Close()
                sr.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every mouse move over the combo rebuilds both file lists from the same folder, so the save
    ''' and load lists always match and show new files at once. A missing folder is created, with a
    ''' message.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sw As StreamReader = Nothing
        Dim monai As String
        monai = System.IO.Path.GetFullPath(".\data3IA44\")
        ' This handler creates the folder when it is missing, so the later GetFiles calls always
        ' have a folder to list.
        If Not (System.IO.Directory.Exists(monai)) Then
            MessageBox.Show("フォルダー[" & monai & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(monai)
        End If
        'フォルダ中のファイルのリストを列挙しする
        With Me.ComboBox37
            ' Both lists are emptied before refilling, so files removed from the folder drop out
            ' of both combos.
            .Items.Clear()
        End With
        With Me.ComboBox38
            .Items.Clear()
        End With
        ' GetFiles returns full paths, and only the file names are added. The order is whatever
        ' GetFiles returns, which is not guaranteed to be sorted.
        For Each monai1 As String In System.IO.Directory.GetFiles(monai)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(monai1))
        Next monai1

        For Each monai1 As String In System.IO.Directory.GetFiles(monai)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(monai1))
        Next monai1


    End Sub

    ''' <summary>
    ''' The same refresh as ComboBox37_MouseMove, started from the load list.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sw As StreamReader = Nothing
        Dim monai As String
        ' This handler repeats ComboBox37_MouseMove step for step, so a change to the folder name
        ' belongs here, in that handler, and in Button8 and Button9.
        monai = System.IO.Path.GetFullPath(".\data3IA44\")
        If Not (System.IO.Directory.Exists(monai)) Then
            MessageBox.Show("フォルダー[" & monai & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(monai)
        End If
        'フォルダ中のファイルのリストを列挙しする
        With Me.ComboBox37
            .Items.Clear()
        End With
        With Me.ComboBox38
            .Items.Clear()
        End With
        For Each monai1 As String In System.IO.Directory.GetFiles(monai)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(monai1))
        Next monai1

        For Each monai1 As String In System.IO.Directory.GetFiles(monai)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(monai1))
        Next monai1
    End Sub

    Private Sub Form45_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The items are cleared before the list is added, so whatever the designer put in these
        ' six combos and ComboBox31 is replaced.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()

        ' Every slot and ComboBox31 get the same 24 codes, D first. These strings are also the
        ' Case labels in kensaku, so a new code must be added in both places.
        Dim literalList As String() = {"D1", "D2", "D3", "D4", "D5", "D6",
        "C1", "C2", "C3", "C4", "C5", "C6",
        "B1", "B2", "B3", "B4", "B5", "B6",
        "A1", "A2", "A3", "A4", "A5", "A6"}
        ' Each combo gets the same array of codes, in the order the array lists them.
        ComboBox1.Items.AddRange(literalList)
        ComboBox2.Items.AddRange(literalList)
        ComboBox3.Items.AddRange(literalList)
        ComboBox4.Items.AddRange(literalList)
        ComboBox5.Items.AddRange(literalList)
        ComboBox6.Items.AddRange(literalList)
        ComboBox31.Items.AddRange(literalList)

    End Sub
End Class
