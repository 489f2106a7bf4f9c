''' <summary>
''' Builds a six-part problem set from keys "A1" to "J6" chosen in six combo boxes, and draws
''' marked-up math strings onto bitmaps. Button1_Click checks that every box holds a listed key.
''' mon1 then passes each key to kensaku, which runs the matching Monq11 to Monq16 method on one of
''' the forms Form11 to Form101 and packs its questions, answers, numbers, a code and a picture into
''' one array. mon1 stores these in the public arrays and kotacan bitmaps before Form106 and Form107
''' reopen. gyou2 and gyou23 render strings with root, fraction, power and bracket markers, wrapping
''' by width. Key sets are saved and loaded as one-line comma files.
''' </summary>
Public Class Form105
    Public canvas As New Bitmap(1300, 1935) 'グラフィックスを描画するBitmapの作成
    Public gc As Graphics = Graphics.FromImage(canvas) 'BitMapのGraphicsオブジェクト

    ''' <summary>
    ''' kotacan1 to kotacan6 are public 600 by 600 bitmaps. mon1 draws the picture of part N onto
    ''' kotacanN at the origin through the private gc1 to gc6, so each part keeps its picture here
    ''' even after pic is pointed at the next part's picture.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600) 'グラフィックスを描画するBitmapの作成
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1) 'BitMapのGraphicsオブジェクト

    Public kotacan2 As New Bitmap(600, 600) 'グラフィックスを描画するBitmapの作成
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2) 'BitMapのGraphicsオブジェクト

    Public kotacan3 As New Bitmap(600, 600) 'グラフィックスを描画するBitmapの作成
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3) 'BitMapのGraphicsオブジェクト

    Public kotacan4 As New Bitmap(600, 600) 'グラフィックスを描画するBitmapの作成
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4) 'BitMapのGraphicsオブジェクト

    Public kotacan5 As New Bitmap(600, 600) 'グラフィックスを描画するBitmapの作成
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5) 'BitMapのGraphicsオブジェクト

    Public kotacan6 As New Bitmap(600, 600) 'グラフィックスを描画するBitmapの作成
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6) 'BitMapのGraphicsオブジェクト

    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' img is the surface gyou2 writes to through g. Text starts 12 px below the caller's y and
    ''' each wrap steps down 40 px, so with y at 0 the lines sit at 12, 52, ... 572, which is
    ''' fifteen lines. Anything placed lower is clipped by the 600 px height.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' img3, drawn through g3, is the 300 px wide surface used by gyou23. With xx at 0 and su = 11,
    ''' a line may reach 297 px (27 * 11) before it wraps, so a larger su lets text run past the
    ''' right edge.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' kensaku and mon1 both assign pic the picture object taken from the chosen form, so after a
    ''' call pic no longer refers to the bitmap created here. pg stays bound to that original
    ''' bitmap.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' In this class the renderers use fnt (size 20) for ordinary characters and fraction parts,
    ''' fntcc (italic 22) for lower-case letters, and fntt (size 12) for the small raised digits.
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
    ''' pen1b, one pixel wide, draws every root overline, fraction bar and arc in gyou2 and gyou23.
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
    ''' mon1 stores question k (1 to 6) of part p (1 to 6) at index p + 10 * (k - 1) in moniti,
    ''' monkotas and mondai. For example, part 3, question 4 lands at 33, so the filled indices run
    ''' from 1 to 56 and the numbers 7 to 10 of each decade stay unused.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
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
    ''' za(p) holds the one-character code that kensaku returned for part p. The code is "1", "2" or
    ''' "3", fixed per key.
    ''' </summary>
    Public za(100) As String

    Public kota1 As String
    Public kota2 As String
    Public kota11 As String
    Public kota22 As String
    Public kota33 As String
    ''' <summary>
    ''' gyou2 and gyou23 call this on a single character. When the byte count equals the character
    ''' count the character is one byte wide and advances 14 px. Any other character takes the wider
    ''' branches.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
        ' 半角1文字=1バイト, 全角1文字=2バイト として, 文字列のバイト数を求める
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length. sRight("abcde", 2) gives "de", and sRight("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If (iLength <= stTarget.Length) Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter. sLeft("abcde",
    ''' 2) gives "ab", and sLeft("ab", 5) gives "ab".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If (iLength <= stTarget.Length) Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Draws st onto g (the img bitmap) from (xx, yy), reading one leading character per pass and
    ''' treating some characters as markup. len is the pixel advance on the current line. len2
    ''' counts width units: 1 for a half-width character, 2 for a full-width one. su sets the wrap
    ''' point: a new line starts 40 px lower once len2 reaches 2 * su or len passes 27 * su.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        'この文字列のバイト数を求める、一行を３０ｂｙｔｅとする
        Dim len As Integer
        Dim len2 As Integer
        'x座標（相対）を進める文字数（半角１、全角２）
        Dim xsu As Integer
        Dim xsu2 As Integer
        'Ｙ座標（相対）
        Dim ysu As Integer
        ' Line pitch: each wrap adds 40 px to yy.
        ysu = 40
        ' Raised parts such as fraction numerators, root signs and the "Ò"/"Ó" digits are drawn at
        ' yy - 12. Adding 12 here puts their top at the caller's y, and ordinary text sits 12 px
        ' lower.
        yy = 12 + yy
        len = 0
        len2 = 0
        Dim i As Integer
        Dim itilen As Integer
        Dim syati1 As String
        Dim syati11 As String
        Dim syati2 As String
        Dim syati22 As String
        Dim hosi As Integer
        Dim x As Integer
        Dim y As Integer
        Dim tangen2 As String
        Dim tangen1 As String
        Dim tsu As Integer
        Dim xx2 As Integer
        Dim syati1l As Integer
        Dim syati2l As Integer
        Dim lhosi As Integer = 0
        Dim kru As Integer = 0
        ' box1 is a scratch 50 by 100 bitmap, reused for every bracket marker and disposed when
        ' the string is finished.
        Dim box1 As New System.Drawing.Bitmap(50, 100)
        Dim gbox1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(box1)


        ' The pass count is fixed from st.Length at loop start, and each pass removes exactly one
        ' leading character at the end. Branches that use up a whole delimited segment in one pass
        ' append spaces so that st never runs empty before the count is reached. The extra passes
        ' draw those spaces as blank width.
        For i = 1 To st.Length
            '半角の時
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + len, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    len = len + 22

                Else
                    len = len + 15
                End If
                len2 = len2 + 1
                '「～」の時
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + len + 3, yy)
                len = len + 12
                len2 = len2 + 1
                '「(」の時
            ElseIf Strings.Left(st, 1) = "Í" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(box1, xx + len + 5, yy - 12, 50, 200)
                len = len + 11
                len2 = len2 + 1
                '「)」の時
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(box1, xx + len + 3, yy - 12, 50, 200)
                ' Closing brackets advance 12 px (14 - 5 + 3), opening ones 11 px.
                len = len + 14 - 5 + 3
                len2 = len2 + 1
                '「{」の時
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(box1, xx + len + 5, yy - 12, 50, 200)
                len = len + 11
                len2 = len2 + 1
                '「}」の時
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(box1, xx + len + 3, yy - 12, 50, 200)
                len = len + 14 - 5 + 3
                len2 = len2 + 1
                '&の時
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                itilen = st.IndexOf("&")
                syati1 = Strings.Left(st, itilen)
                syati11 = ""
                For hosi = 1 To syati1.Length + 2
                    syati11 = syati11 + " "
                Next
                st = st.Remove(0, itilen) + syati11
                g.DrawString("√", fnt, Brushes.Black, xx + len + 3, yy)
                g.DrawString(syati1, fnt, Brushes.Black, xx + len + 3 + 19, yy)
                ' The advance is 16 px per enclosed character plus 24 px for the root sign, so
                ' "abc" moves len by 72 and len2 by 4.
                len = len + syati1.Length * 16 + 24
                len2 = len2 + syati1.Length + 1
                ' The overline covers the last length * 16 px up to the new line end, 1 px below
                ' the line top. For "abc" it is 48 px long.
                g.DrawLine(pen1b, xx + len - (syati1.Length * 16), yy + 1, xx + len, yy + 1)
                '@の時
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                itilen = st.IndexOf("@")
                syati1 = Strings.Left(st, itilen)
                syati11 = ""
                For hosi = 1 To syati1.Length + 2
                    syati11 = syati11 + " "
                Next
                st = st.Remove(0, itilen) + syati11
                g.DrawString(syati1, fnt, Brushes.Black, xx + len + 3, yy)
                len = len + syati1.Length * 16
                len2 = len2 + syati1.Length
                '¢の時
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                itilen = st.IndexOf("¢")
                syati1 = Strings.Left(st, itilen)
                syati11 = ""
                For hosi = 1 To syati1.Length + 2
                    syati11 = syati11 + " "
                Next
                st = st.Remove(0, itilen) + syati11
                g.DrawString(syati1, fnt, Brushes.Black, xx + len + 3, yy)
                len = len + syati1.Length * 16
                len2 = len2 + syati1.Length

                g.DrawArc(pen1b, xx + len - (syati1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)

                '√の後、２行になる時の処理
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + len + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + len + 3, yy + 8)
                len = len + 17
                len2 = len2 + 1
                '上付き文字の処理
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + len + 3, yy)
                len = len + 12
                len2 = len2 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fntt, Brushes.Black, xx + len + 3, yy - 12)
                len = len + 12
                len2 = len2 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + len + 3, yy - 12)
                len = len + 12
                len2 = len2 + 1

            ElseIf Strings.Left(st, 1) = "#" Then
                '(/)の処理
                st = st.Remove(0, 1) + "  "
                ' "#num/den#" is a fraction. The text before "/" becomes syati1 (numerator) and
                ' the text up to the next "#" becomes syati2 (denominator). The fixed runs of
                ' padding, including a full-width space, keep st long enough for the passes these
                ' characters would have used. Both "/" and the closing "#" must be present, or
                ' Strings.Left receives -1 and throws.
                itilen = st.IndexOf("/")
                syati1 = Strings.Left(st, itilen)
                st = st.Remove(0, itilen + 1) + "                   　  "
                itilen = st.IndexOf("#")
                syati2 = Strings.Left(st, itilen)
                st = st.Remove(0, itilen) + "                    　 "
                ' A 2 px gap is left before every fraction form, including the "0" and
                ' denominator-1 cases.
                len = len + 2


                ' A numerator of exactly "0" shows the whole fraction as a single "0", 15 px wide.
                If syati1 = "0" Then
                    '0
                    g.DrawString("0", fnt, Brushes.Black, xx + len, yy)
                    len = len + 15
                    len2 = len2 + 1
                ElseIf syati2 = "1" Then
                    ' 1の時

                    g.DrawString(syati1, fnt, Brushes.Black, xx + len, yy)
                    ' A denominator of exactly "1" shows only the numerator, inline at 15 px per
                    ' character with no bar.
                    len = len + syati1.Length * 15
                    len2 = len2 + syati1.ToString.Length
                ElseIf syati1.ToString.Length < syati2.ToString.Length Then
                    tsu = (syati2.ToString.Length - syati1.ToString.Length) * 7
                    xx2 = xx + len + 5
                    kru = 0
                    syati1l = 0
                    syati2l = 0
                    hosi = 0
                    lhosi = 0
                    ' Numerator glyphs are laid out with their own cursor xx2 and drawn 12 px
                    ' above the line top. Letters are italic and advance 14 px, and "^" adds a
                    ' small "2" that advances only 10 px.
                    For y = 0 To syati1.Length - 1

                        ' A root sign inside the numerator marks where its overline starts (20 px
                        ' past the sign) and sets kru to 6 and hosi to 2. These later widen the
                        ' bar and nudge the denominator.
                        If syati1.Substring(y, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xx2 + tsu, yy - 12)
                            syati1l = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            kru = 6
                            hosi = 2
                        ElseIf syati1.Substring(y, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, xx2 + tsu, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, xx2 + tsu, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf syati1.Substring(y, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx2 + tsu + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf syati1.Substring(y, 1) >= "a" And syati1.Substring(y, 1) <= "z" Then
                            g.DrawString(syati1.Substring(y, 1), fntcc, Brushes.Black, xx2 + tsu, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g.DrawString(syati1.Substring(y, 1), fnt, Brushes.Black, xx2 + tsu, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        ' After a root sign, every "+" or "-" overwrites lhosi with the left edge
                        ' (+5) of that sign. The overline can then stop before the last such sign,
                        ' as in "√3+1", where only the "3" is covered.
                        If kru = 6 Then
                            If syati1.Substring(y, 1) = "+" Or syati1.Substring(y, 1) = "-" Then
                                lhosi = xx2 + 5 - 14
                            End If
                        End If
                    Next
                    ' With a root present, the overline runs at yy - 11 from the root start to
                    ' lhosi if a sign was recorded, otherwise to 5 px past the last glyph. In this
                    ' branch both ends also carry the tsu shift.
                    If kru = 6 Then
                        syati2l = xx2 + 5
                        If syati2l > lhosi And lhosi > 0 Then
                            g.DrawLine(pen1b, syati1l + tsu, yy - 11, lhosi + tsu, yy - 11)
                        Else
                            g.DrawLine(pen1b, syati1l + tsu, yy - 11, syati2l + tsu, yy - 11)
                        End If
                    End If
                    ' Denominator glyphs sit 23 px below the numerator row, 15 px apart, starting
                    ' at xx+len+5. Letters are italic and raised 3 px.
                    For z = 0 To syati2.Length - 1
                        '半角の時
                        If syati2.Substring(z, 1) >= "a" And syati2.Substring(z, 1) <= "z" Then
                            g.DrawString(syati2.Substring(z, 1), fntcc, Brushes.Black, xx + len + 5 + (15 * z), 23 + yy - 12 - 5 + 2)
                        Else
                            g.DrawString(syati2.Substring(z, 1), fnt, Brushes.Black, xx + len + 5 + (15 * z), 23 + yy - 12)
                        End If
                    Next
                    '　もし、2の方が長いなら、−の方を〇チビタイ短くする
                    itilen = (syati2.ToString.Length * 13) + 5
                    ' The bar is drawn 25 px below the numerator row. Its length comes from the
                    ' denominator's character count (13 px each plus 5), and the cursor moves past
                    ' it by that length plus 12.
                    g.DrawLine(pen1b, xx + len + 5, 25 + yy - 12, xx + len + itilen + 13, 25 + yy - 12)
                    len = len + itilen + 7 + 5
                    len2 = len2 + syati2.ToString.Length + 1
                Else
                    '　もし、1の方が長いなら、2の方を〇チビタイ長くする
                    tsu = (syati1.ToString.Length - syati2.ToString.Length) * 7
                    ' When the numerator is at least as long, it starts unshifted and tsu is
                    ' applied to the denominator instead. For "#√3/2#": tsu = 7, the root's
                    ' overline runs from X0+20 to X0+36 where X0 = xx+len+5, the denominator
                    ' starts at X0+7+2, and the bar spans 2 * 14 + 5 + 7 + 6 = 46 px.
                    xx2 = xx + len + 5
                    kru = 0
                    syati1l = 0
                    syati2l = 0
                    hosi = 0
                    lhosi = 0
                    For y = 0 To syati1.Length - 1
                        If syati1.Substring(y, 1) = "√" Then
                            g.DrawString("√", fnt, Brushes.Black, xx2, yy - 12)
                            syati1l = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            kru = 6
                            hosi = 2
                        ElseIf syati1.Substring(y, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, xx2, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, xx2, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf syati1.Substring(y, 1) = "^" Then
                            g.DrawString("2", fntt, Brushes.Black, xx2 + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf syati1.Substring(y, 1) >= "a" And syati1.Substring(y, 1) <= "z" Then
                            g.DrawString(syati1.Substring(y, 1), fntcc, Brushes.Black, xx2, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g.DrawString(syati1.Substring(y, 1), fnt, Brushes.Black, xx2, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        If kru = 6 Then
                            If syati1.Substring(y, 1) = "+" Or syati1.Substring(y, 1) = "-" Then
                                lhosi = xx2 + 5 - 14
                            End If
                        End If
                    Next

                    ' Same overline rule as the other branch, but without the tsu shift, because
                    ' the numerator was not moved.
                    If kru = 6 Then
                        syati2l = xx2 + 5
                        If syati2l > lhosi And lhosi > 0 Then
                            g.DrawLine(pen1b, syati1l, yy - 11, lhosi, yy - 11)
                        Else
                            g.DrawLine(pen1b, syati1l, yy - 11, syati2l, yy - 11)
                        End If
                    End If
                    ' hosi adds 2 px to the denominator offset when the numerator contains a root,
                    ' following the wider root sign.
                    For z = 0 To syati2.Length - 1
                        '半角の時
                        If syati2.Substring(z, 1) >= "a" And syati2.Substring(z, 1) <= "z" Then
                            g.DrawString(syati2.Substring(z, 1), fntcc, Brushes.Black, xx + len + 5 + tsu + hosi + (15 * z), 23 + yy - 12 - 5 + 2)
                        Else
                            g.DrawString(syati2.Substring(z, 1), fnt, Brushes.Black, xx + len + 5 + tsu + hosi + (15 * z), 23 + yy - 12)
                        End If

                    Next
                    '　２の方が長い時、線を長く
                    itilen = (syati1.ToString.Length * 14) + 5
                    ' The bar length uses the numerator's count at 14 px each plus 5, then adds 7
                    ' and kru, so a root lengthens it by 6. len advances by exactly the bar's
                    ' right end minus its start, and len2 by the numerator length plus 1.
                    g.DrawLine(pen1b, xx + len + 5, 25 + yy - 12, xx + len + itilen + 7 + kru, 25 + yy - 12)
                    len = len + itilen + 7 + 5 + kru - 5
                    len2 = len2 + syati1.ToString.Length + 1
                End If '最大長さだけ前に進めている
            Else
                ' Any other character is drawn in the body font. One-byte characters advance 14 px
                ' and count 1 unit, and anything wider advances 28 px and counts 2. The
                ' degree-sign branch is reached only when that sign counts as more than one
                ' Shift_JIS byte, and it then advances just 12 px while still counting 2.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + len, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    len = len + 14

                    len2 = len2 + 1
                ElseIf Strings.Left(st, 1) = "°" Then
                    len = len + 12
                    len2 = len2 + 2
                Else
                    len = len + 28
                    len2 = len2 + 2
                End If
            End If
            ' Wrap test, checked after every character. With su = 15, a line of full-width
            ' characters wraps after the 15th, since len2 = 30, and one of plain 14 px characters
            ' wraps after the 29th, since len = 406 > 405.
            If len2 >= su * 2 Or len > 27 * su Then
                '入力された文字を最大数を超えた最後の一文字が受け持つなら
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' If the character after the one just drawn is a period or comma mark, it is
                    ' drawn at the end of the current line instead of starting the next. It is
                    ' removed from st here, and a space is appended to balance the fixed pass
                    ' count.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + len + 0, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                xsu = len

                len2 = 0
                ' The next line starts 40 px lower at the left edge xx, with both counters reset.
                yy = yy + ysu
                len = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch bracket bitmap and its Graphics are released once the whole string has been
        ' drawn.
        gbox1.Dispose()
        box1.Dispose()
    End Sub
    ''' <summary>
    ''' Follows the same steps, widths and markers as gyou2, but every glyph, stretched bracket,
    ''' line and arc goes to g3 (the 300 px wide img3) instead of g. A change to the markup or
    ''' spacing in one routine needs the same change in the other to keep both renderings alike.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        'この文字列のバイト数を求める、一行を３０ｂｙｔｅとする
        Dim len As Integer
        Dim len2 As Integer
        'x座標（相対）を進める文字数（半角１、全角２）
        Dim xsu As Integer
        'Ｙ座標（相対）
        Dim ysu As Integer
        ysu = 40
        yy = 12 + yy
        len = 0
        len2 = 0
        'この文字列の一文字ずつ長さを求めていき、３０を超えた時、その単語の後に改行を加え
        Dim i As Integer
        Dim itilen As Integer
        Dim syati1 As String
        Dim syati11 As String
        Dim syati2 As String
        Dim syati22 As String
        Dim hosi As Integer
        Dim x As Integer
        Dim y As Integer
        Dim tangen2 As String
        Dim tangen1 As String
        Dim tsu As Integer
        Dim xx2 As Integer
        Dim syati1l As Integer
        Dim syati2l As Integer
        Dim lhosi As Integer = 0
        Dim kru As Integer = 0
        Dim box1 As New System.Drawing.Bitmap(50, 100)
        Dim gbox1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(box1)


        ' As in gyou2, the pass count is fixed at entry, and delimited segments are consumed in
        ' one pass with appended spaces filling the leftover passes.
        For i = 1 To st.Length
            '半角の時
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + len, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    len = len + 22

                Else
                    len = len + 15
                End If
                len2 = len2 + 1
                '「～」の時
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + len + 3, yy)
                len = len + 12
                len2 = len2 + 1
                '「(」の時
            ElseIf Strings.Left(st, 1) = "Í" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString("(", fnt, Brushes.Black, -7, 0)
                ' The stretched bracket copy lands on g3, doubling the 100 px box to 200 px in
                ' height.
                g3.DrawImage(box1, xx + len + 5, yy - 12, 50, 200)
                len = len + 11
                len2 = len2 + 1
                '「)」の時
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(box1, xx + len + 3, yy - 12, 50, 200)
                len = len + 14 - 5 + 3
                len2 = len2 + 1
                '「{」の時
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(box1, xx + len + 5, yy - 12, 50, 200)
                len = len + 11
                len2 = len2 + 1
                '「}」の時
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gbox1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gbox1.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(box1, xx + len + 3, yy - 12, 50, 200)
                len = len + 14 - 5 + 3
                len2 = len2 + 1
                '&の時
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Root segment "&text&": the text is drawn after the root sign with an overline
                ' over its last length * 16 px.
                st = st.Remove(0, 1) + "   "
                itilen = st.IndexOf("&")
                syati1 = Strings.Left(st, itilen)
                syati11 = ""
                For hosi = 1 To syati1.Length + 2
                    syati11 = syati11 + " "
                Next
                st = st.Remove(0, itilen) + syati11
                g3.DrawString("√", fnt, Brushes.Black, xx + len + 3, yy)
                g3.DrawString(syati1, fnt, Brushes.Black, xx + len + 3 + 19, yy)
                len = len + syati1.Length * 16 + 24
                len2 = len2 + syati1.Length + 1
                g3.DrawLine(pen1b, xx + len - (syati1.Length * 16), yy + 1, xx + len, yy + 1)
                '@の時
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                itilen = st.IndexOf("@")
                syati1 = Strings.Left(st, itilen)
                syati11 = ""
                For hosi = 1 To syati1.Length + 2
                    syati11 = syati11 + " "
                Next
                st = st.Remove(0, itilen) + syati11
                g3.DrawString(syati1, fnt, Brushes.Black, xx + len + 3, yy)
                len = len + syati1.Length * 16
                len2 = len2 + syati1.Length
                '¢の時
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                itilen = st.IndexOf("¢")
                syati1 = Strings.Left(st, itilen)
                syati11 = ""
                For hosi = 1 To syati1.Length + 2
                    syati11 = syati11 + " "
                Next
                st = st.Remove(0, itilen) + syati11
                g3.DrawString(syati1, fnt, Brushes.Black, xx + len + 3, yy)
                len = len + syati1.Length * 16
                len2 = len2 + syati1.Length

                g3.DrawArc(pen1b, xx + len - (syati1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)

                '√の後、２行になる時の処理
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + len + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + len + 3, yy + 8)
                len = len + 17
                len2 = len2 + 1
                '上付き文字の処理
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + len + 3, yy)
                len = len + 12
                len2 = len2 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + len + 3, yy - 12)
                len = len + 12
                len2 = len2 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + len + 3, yy - 12)
                len = len + 12
                len2 = len2 + 1

            ElseIf Strings.Left(st, 1) = "#" Then
                '(/)の処理
                st = st.Remove(0, 1) + "  "
                ' Fraction "#num/den#": parsing, centring and bar widths match gyou2, so for
                ' "#1/12#" the cursor again advances 2 + 43 px.
                itilen = st.IndexOf("/")
                syati1 = Strings.Left(st, itilen)
                st = st.Remove(0, itilen + 1) + "                   　  "
                itilen = st.IndexOf("#")
                syati2 = Strings.Left(st, itilen)
                st = st.Remove(0, itilen) + "                    　 "
                len = len + 2


                If syati1 = "0" Then
                    '0
                    g3.DrawString("0", fnt, Brushes.Black, xx + len, yy)
                    len = len + 15
                    len2 = len2 + 1
                ElseIf syati2 = "1" Then
                    ' 1の時

                    g3.DrawString(syati1, fnt, Brushes.Black, xx + len, yy)
                    len = len + syati1.Length * 15
                    len2 = len2 + syati1.ToString.Length
                ElseIf syati1.ToString.Length < syati2.ToString.Length Then
                    tsu = (syati2.ToString.Length - syati1.ToString.Length) * 7
                    xx2 = xx + len + 5
                    kru = 0
                    syati1l = 0
                    syati2l = 0
                    hosi = 0
                    lhosi = 0
                    For y = 0 To syati1.Length - 1

                        If syati1.Substring(y, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xx2 + tsu, yy - 12)
                            syati1l = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            kru = 6
                            hosi = 2
                        ElseIf syati1.Substring(y, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx2 + tsu, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, xx2 + tsu, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf syati1.Substring(y, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx2 + tsu + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf syati1.Substring(y, 1) >= "a" And syati1.Substring(y, 1) <= "z" Then
                            g3.DrawString(syati1.Substring(y, 1), fntcc, Brushes.Black, xx2 + tsu, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g3.DrawString(syati1.Substring(y, 1), fnt, Brushes.Black, xx2 + tsu, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        If kru = 6 Then
                            If syati1.Substring(y, 1) = "+" Or syati1.Substring(y, 1) = "-" Then
                                lhosi = xx2 + 5 - 14
                            End If
                        End If
                    Next
                    If kru = 6 Then
                        syati2l = xx2 + 5
                        If syati2l > lhosi And lhosi > 0 Then
                            g3.DrawLine(pen1b, syati1l + tsu, yy - 11, lhosi + tsu, yy - 11)
                        Else
                            g3.DrawLine(pen1b, syati1l + tsu, yy - 11, syati2l + tsu, yy - 11)
                        End If
                    End If
                    For z = 0 To syati2.Length - 1
                        '半角の時
                        If syati2.Substring(z, 1) >= "a" And syati2.Substring(z, 1) <= "z" Then
                            g3.DrawString(syati2.Substring(z, 1), fntcc, Brushes.Black, xx + len + 5 + (15 * z), 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(syati2.Substring(z, 1), fnt, Brushes.Black, xx + len + 5 + (15 * z), 23 + yy - 12)
                        End If
                    Next
                    '　もし、2の方が長いなら、−の方を〇チビタイ短くする
                    itilen = (syati2.ToString.Length * 13) + 5
                    g3.DrawLine(pen1b, xx + len + 5, 25 + yy - 12, xx + len + itilen + 13, 25 + yy - 12)
                    len = len + itilen + 7 + 5
                    len2 = len2 + syati2.ToString.Length + 1
                Else
                    '　もし、1の方が長いなら、2の方を〇チビタイ長くする
                    tsu = (syati1.ToString.Length - syati2.ToString.Length) * 7
                    xx2 = xx + len + 5
                    kru = 0
                    syati1l = 0
                    syati2l = 0
                    hosi = 0
                    lhosi = 0
                    For y = 0 To syati1.Length - 1
                        If syati1.Substring(y, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, xx2, yy - 12)
                            syati1l = xx2 + 15 + 5
                            xx2 = xx2 + 15 + 2
                            kru = 6
                            hosi = 2
                        ElseIf syati1.Substring(y, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx2, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, xx2, yy - 4)
                            xx2 = xx2 + 14
                        ElseIf syati1.Substring(y, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx2 + 4, yy - 12)
                            xx2 = xx2 + 10
                        ElseIf syati1.Substring(y, 1) >= "a" And syati1.Substring(y, 1) <= "z" Then
                            g3.DrawString(syati1.Substring(y, 1), fntcc, Brushes.Black, xx2, yy - 12 - 5 + 2)
                            xx2 = xx2 + 14
                        Else
                            g3.DrawString(syati1.Substring(y, 1), fnt, Brushes.Black, xx2, yy - 12)
                            xx2 = xx2 + 14
                        End If
                        If kru = 6 Then
                            If syati1.Substring(y, 1) = "+" Or syati1.Substring(y, 1) = "-" Then
                                lhosi = xx2 + 5 - 14
                            End If
                        End If
                    Next

                    If kru = 6 Then
                        syati2l = xx2 + 5
                        If syati2l > lhosi And lhosi > 0 Then
                            g3.DrawLine(pen1b, syati1l, yy - 11, lhosi, yy - 11)
                        Else
                            g3.DrawLine(pen1b, syati1l, yy - 11, syati2l, yy - 11)
                        End If
                    End If
                    For z = 0 To syati2.Length - 1
                        '半角の時
                        If syati2.Substring(z, 1) >= "a" And syati2.Substring(z, 1) <= "z" Then
                            g3.DrawString(syati2.Substring(z, 1), fntcc, Brushes.Black, xx + len + 5 + tsu + hosi + (15 * z), 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(syati2.Substring(z, 1), fnt, Brushes.Black, xx + len + 5 + tsu + hosi + (15 * z), 23 + yy - 12)
                        End If

                    Next
                    '　２の方が長い時、線を長く
                    itilen = (syati1.ToString.Length * 14) + 5
                    g3.DrawLine(pen1b, xx + len + 5, 25 + yy - 12, xx + len + itilen + 7 + kru, 25 + yy - 12)
                    len = len + itilen + 7 + 5 + kru - 5
                    len2 = len2 + syati1.ToString.Length + 1
                End If '最大長さだけ前に進めている
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + len, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    len = len + 14

                    len2 = len2 + 1
                ElseIf Strings.Left(st, 1) = "°" Then
                    len = len + 12
                    len2 = len2 + 2
                Else
                    len = len + 28
                    len2 = len2 + 2
                End If
            End If
            If len2 >= su * 2 Or len > 27 * su Then
                '入力された文字を最大数を超えた最後の一文字が受け持つなら
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + len + 0, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                xsu = len

                len2 = 0
                yy = yy + ysu
                len = 0
            End If
            st = st.Remove(0, 1)
        Next
        gbox1.Dispose()
        box1.Dispose()
    End Sub


    ''' <summary>
    ''' Fills the six parts of the problem set, reading part N's key from ComboBoxN. For each part
    ''' it calls kensaku, unpacks the returned array and retries if the first answer clashes with a
    ''' stored one. It then stores the six questions, answers and numbers at stride 10, the code in
    ''' za and the picture in kotacanN. Button1_Click calls this only after all six keys have been
    ''' checked.
    ''' </summary>
    Public Sub mon1()
        Dim musu As Integer
        Dim mnum(6) As Integer
        Dim i As Integer
        Dim st As String
        Dim mdai(6) As String
        Dim mkota(6) As String
        Dim pck As String
        Dim j As Boolean
        Dim q(14) As Object

        st = ""
        ' i fixes the number of parts at six, matching the six combo boxes and six kotacan
        ' bitmaps.
        i = 6

        ' Blanks entries 1 to 100 of mondai and monkotas so that answers from an earlier run
        ' cannot trigger the duplicate check.
        For musu = 1 To 100
            mondai(musu) = ""
            monkotas(musu) = ""
        Next

        pck = ""
        musu = 0
        For itis = 1 To i
            musu = musu + 1
' Retry target for the duplicate check. It sits after musu is incremented, so a retry keeps musu
' equal to itis and overwrites the same part.
lop1:
            '形式リセット
            For musu2 = 1 To 6
                mdai(musu2) = ""
                mkota(musu2) = ""
                mnum(musu2) = Nothing
            Next
            j = False

            ' The six cases differ only in which combo box supplies the key.
            Select Case itis

                Case 1
                    st = ComboBox1.Text
                    ' Slots 1 to 6 of q are questions, 7 to 12 answers, 13 to 18 numbers, 19 the
                    ' code and 20 the picture, as packed by kensaku.
                    q = kensaku(st)
                    For musu2 = 1 To 6
                        mdai(musu2) = q(musu2)

                        mkota(musu2) = q(musu2 + 6)

                        mnum(musu2) = q(musu2 + 12)
                    Next
                    ' q(20) is an Object and is assigned straight to the Bitmap field pic. kensaku
                    ' has already set pic to the same picture.
                    pck = q(19)
                    pic = q(20)
                Case 2
                    st = ComboBox2.Text
                    q = kensaku(st)
                    For musu2 = 1 To 6
                        mdai(musu2) = q(musu2)

                        mkota(musu2) = q(musu2 + 6)

                        mnum(musu2) = q(musu2 + 12)
                    Next
                    pck = q(19)
                    pic = q(20)
                Case 3
                    st = ComboBox3.Text
                    q = kensaku(st)
                    For musu2 = 1 To 6
                        mdai(musu2) = q(musu2)

                        mkota(musu2) = q(musu2 + 6)

                        mnum(musu2) = q(musu2 + 12)
                    Next
                    pck = q(19)
                    pic = q(20)
                Case 4
                    st = ComboBox4.Text
                    q = kensaku(st)
                    For musu2 = 1 To 6
                        mdai(musu2) = q(musu2)

                        mkota(musu2) = q(musu2 + 6)

                        mnum(musu2) = q(musu2 + 12)
                    Next
                    pck = q(19)
                    pic = q(20)
                Case 5
                    st = ComboBox5.Text
                    q = kensaku(st)
                    For musu2 = 1 To 6
                        mdai(musu2) = q(musu2)

                        mkota(musu2) = q(musu2 + 6)

                        mnum(musu2) = q(musu2 + 12)
                    Next
                    pck = q(19)
                    pic = q(20)
                Case 6
                    st = ComboBox6.Text
                    q = kensaku(st)
                    For musu2 = 1 To 6
                        mdai(musu2) = q(musu2)

                        mkota(musu2) = q(musu2 + 6)

                        mnum(musu2) = q(musu2 + 12)
                    Next
                    pck = q(19)
                    pic = q(20)
            End Select
            ' Only the first answer is compared, against monkotas(1) to monkotas(5). For part k,
            ' slots k to 5 still hold "", so an empty first answer also counts as a match until
            ' part 6. The part is fetched again until kensaku returns a first answer that matches
            ' none of them, so identical output on every call would never leave this loop.
            For musu2 = 1 To 6 - 1
                If mkota(1) = monkotas(musu2) Then
                    j = True
                End If

            Next

            If j = True Then GoTo lop1

            ' Stride-10 layout: for part 2, questions 1 to 6 go to mondai 2, 12, 22, 32, 42 and
            ' 52, and monkotas and moniti use the same indices.
            mondai(musu) = mdai(1)

            mondai(musu + 10) = mdai(2)

            mondai(musu + 20) = mdai(3)

            mondai(musu + 30) = mdai(4)

            mondai(musu + 40) = mdai(5)

            mondai(musu + 50) = mdai(6)

            monkotas(musu) = mkota(1)

            monkotas(musu + 10) = mkota(2)

            monkotas(musu + 20) = mkota(3)

            monkotas(musu + 30) = mkota(4)

            monkotas(musu + 40) = mkota(5)

            monkotas(musu + 50) = mkota(6)

            moniti(musu) = mnum(1)

            moniti(musu + 10) = mnum(2)

            moniti(musu + 20) = mnum(3)

            moniti(musu + 30) = mnum(4)

            moniti(musu + 40) = mnum(5)

            moniti(musu + 50) = mnum(6)

            za(musu) = pck
            ' Copies the part's picture at full size onto its own kotacan bitmap, so the later
            ' reassignment of pic does not lose it.
            Select Case musu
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
    ''' Maps a key such as "C4" to a form and method: the letter A to J selects Form11, Form21, ...
    ''' Form101, and the digit 1 to 6 selects Monq11 to Monq16. It runs that method, then copies
    ''' that form's monst, mkota and itist entries 1 to 6 and its pic into a 21-slot Object array. A
    ''' key that matches no case returns empty strings, zeros, an empty code and whatever pic
    ''' already held.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As Object()
        Dim mnum(6) As Integer
        Dim mdai(6) As String
        Dim mkota(6) As String
        Dim pck As String
        Dim q(20) As Object
        ' Empty defaults are what an unmatched key returns, since no case then overwrites them.
        For musu2 = 1 To 6
            mdai(musu2) = ""
            mkota(musu2) = ""
            mnum(musu2) = Nothing
        Next
        pck = ""
        ' UCase makes "c4" behave like "C4".
        Select Case UCase(st)
            Case "A1"
                ' Each case calls its method first and reads the form's arrays only afterwards.
                ' The cases differ only in form, method and code, and "3" is given only by "A1".
                Form11.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form11.monst(musu2)

                    mkota(musu2) = Form11.mkota(musu2)

                    mnum(musu2) = Form11.itist(musu2)
                Next
                ' pic is assigned here directly, so the field changes during the call, not only
                ' when the caller reads q(20).
                pic = Form11.pic
                pck = "3"
            Case "A2"
                Form11.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form11.monst(musu2)

                    mkota(musu2) = Form11.mkota(musu2)

                    mnum(musu2) = Form11.itist(musu2)
                Next
                pic = Form11.pic
                pck = "2"
            Case "A3"
                Form11.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form11.monst(musu2)

                    mkota(musu2) = Form11.mkota(musu2)

                    mnum(musu2) = Form11.itist(musu2)
                Next
                pic = Form11.pic
                pck = "2"
            Case "A4"
                Form11.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form11.monst(musu2)

                    mkota(musu2) = Form11.mkota(musu2)

                    mnum(musu2) = Form11.itist(musu2)
                Next
                pic = Form11.pic
                pck = "2"
            Case "A5"
                Form11.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form11.monst(musu2)

                    mkota(musu2) = Form11.mkota(musu2)

                    mnum(musu2) = Form11.itist(musu2)
                Next
                pic = Form11.pic
                pck = "2"
            Case "A6"
                Form11.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form11.monst(musu2)

                    mkota(musu2) = Form11.mkota(musu2)

                    mnum(musu2) = Form11.itist(musu2)
                Next
                pic = Form11.pic
                pck = "2"

            Case "B1"
                Form21.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form21.monst(musu2)

                    mkota(musu2) = Form21.mkota(musu2)

                    mnum(musu2) = Form21.itist(musu2)
                Next
                pic = Form21.pic
                pck = "2"
            Case "B2"
                Form21.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form21.monst(musu2)

                    mkota(musu2) = Form21.mkota(musu2)

                    mnum(musu2) = Form21.itist(musu2)
                Next
                pic = Form21.pic
                pck = "1"
            Case "B3"
                Form21.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form21.monst(musu2)

                    mkota(musu2) = Form21.mkota(musu2)

                    mnum(musu2) = Form21.itist(musu2)
                Next
                pic = Form21.pic
                pck = "1"
            Case "B4"
                Form21.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form21.monst(musu2)

                    mkota(musu2) = Form21.mkota(musu2)

                    mnum(musu2) = Form21.itist(musu2)
                Next
                pic = Form21.pic
                pck = "2"
            Case "B5"
                Form21.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form21.monst(musu2)

                    mkota(musu2) = Form21.mkota(musu2)

                    mnum(musu2) = Form21.itist(musu2)
                Next
                pic = Form21.pic
                pck = "2"
            Case "B6"
                Form21.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form21.monst(musu2)

                    mkota(musu2) = Form21.mkota(musu2)

                    mnum(musu2) = Form21.itist(musu2)
                Next
                pic = Form21.pic
                pck = "1"
            Case "C1"
                Form31.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form31.monst(musu2)

                    mkota(musu2) = Form31.mkota(musu2)

                    mnum(musu2) = Form31.itist(musu2)
                Next
                pic = Form31.pic
                pck = "2"
            Case "C2"
                Form31.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form31.monst(musu2)

                    mkota(musu2) = Form31.mkota(musu2)

                    mnum(musu2) = Form31.itist(musu2)
                Next
                pic = Form31.pic
                pck = "1"
            Case "C3"
                Form31.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form31.monst(musu2)

                    mkota(musu2) = Form31.mkota(musu2)

                    mnum(musu2) = Form31.itist(musu2)
                Next
                pic = Form31.pic
                pck = "1"
            Case "C4"
                Form31.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form31.monst(musu2)

                    mkota(musu2) = Form31.mkota(musu2)

                    mnum(musu2) = Form31.itist(musu2)
                Next
                pic = Form31.pic
                pck = "2"
            Case "C5"
                Form31.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form31.monst(musu2)

                    mkota(musu2) = Form31.mkota(musu2)

                    mnum(musu2) = Form31.itist(musu2)
                Next
                pic = Form31.pic
                pck = "2"
            Case "C6"
                Form31.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form31.monst(musu2)

                    mkota(musu2) = Form31.mkota(musu2)

                    mnum(musu2) = Form31.itist(musu2)
                Next
                pic = Form31.pic
                pck = "1"
            Case "D1"
                Form41.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form41.monst(musu2)

                    mkota(musu2) = Form41.mkota(musu2)

                    mnum(musu2) = Form41.itist(musu2)
                Next
                pic = Form41.pic
                pck = "2"
            Case "D2"
                Form41.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form41.monst(musu2)

                    mkota(musu2) = Form41.mkota(musu2)

                    mnum(musu2) = Form41.itist(musu2)
                Next
                pic = Form41.pic
                pck = "1"
            Case "D3"
                Form41.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form41.monst(musu2)

                    mkota(musu2) = Form41.mkota(musu2)

                    mnum(musu2) = Form41.itist(musu2)
                Next
                pic = Form41.pic
                pck = "1"
            Case "D4"
                Form41.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form41.monst(musu2)

                    mkota(musu2) = Form41.mkota(musu2)

                    mnum(musu2) = Form41.itist(musu2)
                Next
                pic = Form41.pic
                pck = "2"
            Case "D5"
                Form41.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form41.monst(musu2)

                    mkota(musu2) = Form41.mkota(musu2)

                    mnum(musu2) = Form41.itist(musu2)
                Next
                pic = Form41.pic
                pck = "2"
            Case "D6"
                Form41.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form41.monst(musu2)

                    mkota(musu2) = Form41.mkota(musu2)

                    mnum(musu2) = Form41.itist(musu2)
                Next
                pic = Form41.pic
                pck = "1"
            Case "E1"
                Form51.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form51.monst(musu2)

                    mkota(musu2) = Form51.mkota(musu2)

                    mnum(musu2) = Form51.itist(musu2)
                Next
                pic = Form51.pic
                pck = "2"
            Case "E2"
                Form51.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form51.monst(musu2)

                    mkota(musu2) = Form51.mkota(musu2)

                    mnum(musu2) = Form51.itist(musu2)
                Next
                pic = Form51.pic
                pck = "1"
            Case "E3"
                Form51.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form51.monst(musu2)

                    mkota(musu2) = Form51.mkota(musu2)

                    mnum(musu2) = Form51.itist(musu2)
                Next
                pic = Form51.pic
                pck = "1"
            Case "E4"
                Form51.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form51.monst(musu2)

                    mkota(musu2) = Form51.mkota(musu2)

                    mnum(musu2) = Form51.itist(musu2)
                Next
                pic = Form51.pic
                pck = "2"
            Case "E5"
                Form51.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form51.monst(musu2)

                    mkota(musu2) = Form51.mkota(musu2)

                    mnum(musu2) = Form51.itist(musu2)
                Next
                pic = Form51.pic
                pck = "2"
            Case "E6"
                Form51.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form51.monst(musu2)

                    mkota(musu2) = Form51.mkota(musu2)

                    mnum(musu2) = Form51.itist(musu2)
                Next
                pic = Form51.pic
                pck = "1"
            Case "F1"
                Form61.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form61.monst(musu2)

                    mkota(musu2) = Form61.mkota(musu2)

                    mnum(musu2) = Form61.itist(musu2)
                Next
                pic = Form61.pic
                pck = "2"
            Case "F2"
                Form61.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form61.monst(musu2)

                    mkota(musu2) = Form61.mkota(musu2)

                    mnum(musu2) = Form61.itist(musu2)
                Next
                pic = Form61.pic
                pck = "1"
            Case "F3"
                Form61.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form61.monst(musu2)

                    mkota(musu2) = Form61.mkota(musu2)

                    mnum(musu2) = Form61.itist(musu2)
                Next
                pic = Form61.pic
                pck = "1"
            Case "F4"
                Form61.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form61.monst(musu2)

                    mkota(musu2) = Form61.mkota(musu2)

                    mnum(musu2) = Form61.itist(musu2)
                Next
                pic = Form61.pic
                pck = "2"
            Case "F5"
                Form61.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form61.monst(musu2)

                    mkota(musu2) = Form61.mkota(musu2)

                    mnum(musu2) = Form61.itist(musu2)
                Next
                pic = Form61.pic
                pck = "2"
            Case "F6"
                Form61.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form61.monst(musu2)

                    mkota(musu2) = Form61.mkota(musu2)

                    mnum(musu2) = Form61.itist(musu2)
                Next
                pic = Form61.pic
                pck = "1"
            Case "G1"
                Form71.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form71.monst(musu2)

                    mkota(musu2) = Form71.mkota(musu2)

                    mnum(musu2) = Form71.itist(musu2)
                Next
                pic = Form71.pic
                pck = "2"
            Case "G2"
                Form71.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form71.monst(musu2)

                    mkota(musu2) = Form71.mkota(musu2)

                    mnum(musu2) = Form71.itist(musu2)
                Next
                pic = Form71.pic
                pck = "1"
            Case "G3"
                Form71.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form71.monst(musu2)

                    mkota(musu2) = Form71.mkota(musu2)

                    mnum(musu2) = Form71.itist(musu2)
                Next
                pic = Form71.pic
                pck = "1"
            Case "G4"
                Form71.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form71.monst(musu2)

                    mkota(musu2) = Form71.mkota(musu2)

                    mnum(musu2) = Form71.itist(musu2)
                Next
                pic = Form71.pic
                pck = "2"
            Case "G5"
                Form71.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form71.monst(musu2)

                    mkota(musu2) = Form71.mkota(musu2)

                    mnum(musu2) = Form71.itist(musu2)
                Next
                pic = Form71.pic
                pck = "2"
            Case "G6"
                Form71.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form71.monst(musu2)

                    mkota(musu2) = Form71.mkota(musu2)

                    mnum(musu2) = Form71.itist(musu2)
                Next
                pic = Form71.pic
                pck = "1"
            Case "H1"
                Form81.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form81.monst(musu2)

                    mkota(musu2) = Form81.mkota(musu2)
                    mnum(musu2) = Form81.itist(musu2)
                Next
                pic = Form81.pic
                pck = "2"
            Case "H2"
                Form81.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form81.monst(musu2)

                    mkota(musu2) = Form81.mkota(musu2)

                    mnum(musu2) = Form81.itist(musu2)
                Next
                pic = Form81.pic
                pck = "1"
            Case "H3"
                Form81.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form81.monst(musu2)

                    mkota(musu2) = Form81.mkota(musu2)

                    mnum(musu2) = Form81.itist(musu2)
                Next
                pic = Form81.pic
                pck = "1"
            Case "H4"
                Form81.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form81.monst(musu2)

                    mkota(musu2) = Form81.mkota(musu2)

                    mnum(musu2) = Form81.itist(musu2)
                Next
                pic = Form81.pic
                pck = "2"
            Case "H5"
                Form81.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form81.monst(musu2)

                    mkota(musu2) = Form81.mkota(musu2)

                    mnum(musu2) = Form81.itist(musu2)
                Next
                pic = Form81.pic
                pck = "2"
            Case "H6"
                Form81.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form81.monst(musu2)

                    mkota(musu2) = Form81.mkota(musu2)

                    mnum(musu2) = Form81.itist(musu2)
                Next
                pic = Form81.pic
                pck = "1"


            Case "I1"
                Form91.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form91.monst(musu2)

                    mkota(musu2) = Form91.mkota(musu2)

                    mnum(musu2) = Form91.itist(musu2)
                Next
                pic = Form91.pic
                pck = "2"
            Case "I2"
                Form91.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form91.monst(musu2)

                    mkota(musu2) = Form91.mkota(musu2)

                    mnum(musu2) = Form91.itist(musu2)
                Next
                pic = Form91.pic
                pck = "1"
            Case "I3"
                Form91.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form91.monst(musu2)

                    mkota(musu2) = Form91.mkota(musu2)

                    mnum(musu2) = Form91.itist(musu2)
                Next
                pic = Form91.pic
                pck = "1"
            Case "I4"
                Form91.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form91.monst(musu2)

                    mkota(musu2) = Form91.mkota(musu2)

                    mnum(musu2) = Form91.itist(musu2)
                Next
                pic = Form91.pic
                pck = "2"
            Case "I5"
                Form91.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form91.monst(musu2)

                    mkota(musu2) = Form91.mkota(musu2)

                    mnum(musu2) = Form91.itist(musu2)
                Next
                pic = Form91.pic
                pck = "2"
            Case "I6"
                Form91.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form91.monst(musu2)

                    mkota(musu2) = Form91.mkota(musu2)

                    mnum(musu2) = Form91.itist(musu2)
                Next
                pic = Form91.pic
                pck = "1"

            Case "J1"
                Form101.Monq11()
                For musu2 = 1 To 6
                    mdai(musu2) = Form101.monst(musu2)

                    mkota(musu2) = Form101.mkota(musu2)

                    mnum(musu2) = Form101.itist(musu2)
                Next
                pic = Form101.pic
                pck = "2"
            Case "J2"
                Form101.Monq12()
                For musu2 = 1 To 6
                    mdai(musu2) = Form101.monst(musu2)

                    mkota(musu2) = Form101.mkota(musu2)

                    mnum(musu2) = Form101.itist(musu2)
                Next
                pic = Form101.pic
                pck = "1"
            Case "J3"
                Form101.Monq13()
                For musu2 = 1 To 6
                    mdai(musu2) = Form101.monst(musu2)

                    mkota(musu2) = Form101.mkota(musu2)

                    mnum(musu2) = Form101.itist(musu2)
                Next
                pic = Form101.pic
                pck = "1"
            Case "J4"
                Form101.Monq14()
                For musu2 = 1 To 6
                    mdai(musu2) = Form101.monst(musu2)

                    mkota(musu2) = Form101.mkota(musu2)

                    mnum(musu2) = Form101.itist(musu2)
                Next
                pic = Form101.pic
                pck = "2"
            Case "J5"
                Form101.Monq15()
                For musu2 = 1 To 6
                    mdai(musu2) = Form101.monst(musu2)

                    mkota(musu2) = Form101.mkota(musu2)

                    mnum(musu2) = Form101.itist(musu2)
                Next
                pic = Form101.pic
                pck = "2"
            Case "J6"
                Form101.Monq16()
                For musu2 = 1 To 6
                    mdai(musu2) = Form101.monst(musu2)

                    mkota(musu2) = Form101.mkota(musu2)

                    mnum(musu2) = Form101.itist(musu2)
                Next
                pic = Form101.pic
                pck = "1"
        End Select


        ' Packing order the callers rely on: questions in 1 to 6, answers in 7 to 12, numbers in
        ' 13 to 18. q(0) is left empty.
        q(1) = mdai(1)

        q(2) = mdai(2)

        q(3) = mdai(3)

        q(4) = mdai(4)

        q(5) = mdai(5)

        q(6) = mdai(6)

        q(7) = mkota(1)

        q(8) = mkota(2)

        q(9) = mkota(3)

        q(10) = mkota(4)

        q(11) = mkota(5)

        q(12) = mkota(6)


        q(13) = mnum(1)

        q(14) = mnum(2)

        q(15) = mnum(3)

        q(16) = mnum(4)

        q(17) = mnum(5)

        q(18) = mnum(6)

        q(19) = pck

        ' For an unmatched key this is the picture left from the previous call, or the bitmap
        ' created with the form if none came before.
        q(20) = pic

        Return q
    End Function

    ''' <summary>
    ''' Checks ComboBox1 to ComboBox6 in order and reports only the first one whose text is not
    ''' exactly one of its listed items. FindStringExact ignores case, so "a1" passes, and kensaku
    ''' accepts it through UCase.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'コンボボックス抜け
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            MessageBox.Show("(1)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        ElseIf ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
            MessageBox.Show("(2)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        ElseIf ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
            MessageBox.Show("(3)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        ElseIf ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
            MessageBox.Show("(4)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        ElseIf ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
            MessageBox.Show("(5)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        ElseIf ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
            MessageBox.Show("(6)の入力値がありません。" & vbCr & vbCr & "コンボボックスから選んで下さい")
        Else
            ' mon1 refills the shared arrays and bitmaps first. Each default form is then closed
            ' and shown again, so it opens as a new instance after the data is in place.
            mon1()
            Form106.Close()
            Form106.Show()

            Form107.Close()
            Form107.Show()

        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes the two forms it opened.
    ''' </summary>
    Private Sub Form105_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form106.Close()
        Form107.Close()

    End Sub

    ''' <summary>
    ''' Copies the single key in ComboBox31 into all six part boxes, so every part uses the same
    ''' key. mon1's duplicate check then forces fresh results for each part.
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
    ''' Saves the six current keys under the file name in ComboBox37, in the data3IA00 folder. The
    ''' folder is created first if it is missing.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim sw As System.IO.StreamWriter = Nothing
        ' GetFullPath resolves this relative path against the process's current directory, so the
        ' folder moves with that directory.
        Dim str As String = System.IO.Path.GetFullPath(".\data3IA00\")
        Dim sfol As String

        sfol = str

        If System.IO.Directory.Exists(sfol) = False Then
            System.Windows.Forms.MessageBox.Show("フォルダー[" & sfol & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(str)
        End If

        ' An empty file name only shows a message, and nothing is written.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")

        Else
            Try
                ' False overwrites any existing file. The six keys are written as one Shift_JIS
                ' line with a comma after each and no line break, for example
                ' "A1,B2,C3,D4,E5,F6,".
                sw = New System.IO.StreamWriter(str & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(ComboBox1.Text + ",")
                sw.Write(ComboBox2.Text + ",")
                sw.Write(ComboBox3.Text + ",")
                sw.Write(ComboBox4.Text + ",")
                sw.Write(ComboBox5.Text + ",")
                sw.Write(ComboBox6.Text + ",")
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally
                ' In a one-line If, both statements after Then depend on the condition, so Close
                ' and Dispose run only for a writer that was created.
                If sw IsNot Nothing Then sw.Close() : sw.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads six keys from the file named in ComboBox38 into ComboBox1 to ComboBox6, without
    ''' running mon1.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim sr As System.IO.StreamReader = Nothing
        Dim str As String = System.IO.Path.GetFullPath(".\data3IA00\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            str = str + ComboBox38.Text
            Dim itemStr() As String
            Try

                sr = New System.IO.StreamReader(str, System.Text.Encoding.GetEncoding("shift_jis"))
                ' Only the first line is read. The saved trailing comma makes seven items, and the
                ' last, empty one is ignored. A line with fewer than six fields, or an empty file
                ' where ReadLine returns Nothing, throws here and is reported by the Catch, with
                ' any boxes already set left changed.
                itemStr = (sr.ReadLine).Split(","c)
                ComboBox1.Text = itemStr(0)
                ComboBox2.Text = itemStr(1)
                ComboBox3.Text = itemStr(2)
                ComboBox4.Text = itemStr(3)
                ComboBox5.Text = itemStr(4)
                ComboBox6.Text = itemStr(5)


            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                If Not (sr Is Nothing) Then sr.Close() : sr.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Refills both file-name lists from the data folder on every mouse move over ComboBox37,
    ''' creating the folder if needed. Both lists therefore always show the same names.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim fn As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim str As String = System.IO.Path.GetFullPath(".\data3IA00\")
        Dim sfol As String

        sfol = str

        If System.IO.Directory.Exists(sfol) = False Then
            System.Windows.Forms.MessageBox.Show("フォルダー[" & sfol & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(str)
        End If
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        For Each fn In System.IO.Directory.GetFiles(str)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fn))
        Next
        For Each fn In System.IO.Directory.GetFiles(str)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fn))
        Next
    End Sub

    ''' <summary>
    ''' Same refresh as for ComboBox37, triggered by mouse moves over ComboBox38.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim fn As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim str As String = System.IO.Path.GetFullPath(".\data3IA00\")
        Dim sfol As String

        sfol = str

        If System.IO.Directory.Exists(sfol) = False Then
            System.Windows.Forms.MessageBox.Show("フォルダー[" & sfol & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(str)
        End If
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        For Each fn In System.IO.Directory.GetFiles(str)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fn))
        Next
        For Each fn In System.IO.Directory.GetFiles(str)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fn))
        Next
    End Sub

    ''' <summary>
    ''' Loads the 60 keys, J1 to J6 first and A1 to A6 last, into the six part boxes and into
    ''' ComboBox31. These lists are what Button1_Click validates against.
    ''' </summary>
    Private Sub Form105_Load(sender As Object, e As EventArgs) Handles Me.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()

        ComboBox31.Items.Clear()

        'コンボボックスの中身
        Dim items_of_c() As String = {"J1", "J2", "J3", "J4", "J5", "J6",
                                      "I1", "I2", "I3", "I4", "I5", "I6",
                                      "H1", "H2", "H3", "H4", "H5", "H6",
                                      "G1", "G2", "G3", "G4", "G5", "G6",
                                      "F1", "F2", "F3", "F4", "F5", "F6",
                                      "E1", "E2", "E3", "E4", "E5", "E6",
                                      "D1", "D2", "D3", "D4", "D5", "D6",
                                      "C1", "C2", "C3", "C4", "C5", "C6",
                                      "B1", "B2", "B3", "B4", "B5", "B6",
                                      "A1", "A2", "A3", "A4", "A5", "A6"}
        ' The same string array fills each box. Items holds only references to its strings, so the
        ' boxes do not depend on one another.
        ComboBox1.Items.AddRange(items_of_c)
        ComboBox2.Items.AddRange(items_of_c)
        ComboBox3.Items.AddRange(items_of_c)
        ComboBox4.Items.AddRange(items_of_c)
        ComboBox5.Items.AddRange(items_of_c)
        ComboBox6.Items.AddRange(items_of_c)

        ComboBox31.Items.AddRange(items_of_c)
    End Sub

End Class
