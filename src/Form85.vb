' Builds a six-question set from codes picked in six combo boxes and hands the result to other
' forms through public fields. Each code from A1 to H6 is resolved by kensaku, which calls one of
' Monq11 to Monq16 on one of eight source forms and packs that form's six question strings, six
' ids, six integers, its picture and a remainder code into one Object array. mon1 unpacks that
' array for each slot into the strided mondai, monkotas, moniti and za arrays and paints the
' picture onto one of six kotacan bitmaps. Button1 checks the selections, runs mon1 and reopens
' Form86 and Form87. Selections can be saved to and reloaded from a comma-separated file in a
' data3IA88 folder, while gyou2 and gyou23 lay out a marked-up formula string glyph by glyph onto
' private bitmaps.
Imports System.IO

''' <summary>
''' Results are published through public fields such as mondai, monkotas, moniti, za and the kotacan
''' bitmaps instead of return values, so their contents hold only until mon1 runs again and
''' overwrites them.
''' </summary>
Public Class Form85
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' kotacan1 to kotacan6 are 600 by 600 bitmaps, one per question slot; mon1 draws the picture
    ''' fetched for slot n at the origin of kotacan n through the matching Graphics gc1 to gc6, and
    ''' nothing here wipes them first, so pixels outside a smaller picture's area keep what was
    ''' drawn before.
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
    ''' img is the 1300 by 600 target that gyou2 draws on through g; anything placed beyond 1300 px
    ''' across or 600 px down falls outside the bitmap and is clipped.
    ''' </summary>
    Private img As New Bitmap(1300, 600)
    Private g As Graphics = Graphics.FromImage(img)
    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the narrower 300 by 600 target of gyou23 through g3, so callers of gyou23 have to
    ''' choose xx and su so that a line wraps before 300 px.
    ''' </summary>
    Private img3 As New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' pic holds the picture from the most recent kensaku call: kensaku reassigns it to the source
    ''' form's pic and also puts it in slot 20 of its result, and mon1 reads it back from there
    ''' before painting it onto a kotacan bitmap.
    ''' </summary>
    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As New Font("Times New Roman", 23) '文字列の書式設定
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16) '文字列の書式設定
    ''' <summary>
    ''' fnt is the main glyph font of gyou2 and gyou23: digits, signs, kana and kanji, the radical
    ''' sign, fraction parts other than lowercase letters, and the bracket glyphs that are later
    ''' stretched are drawn with it.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20) '文字列の書式設定
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold) '文字列の書式設定
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic) '文字列の書式設定
    Dim fntc As New Font("Times New Roman", 26) '文字列の書式設定
    ''' <summary>
    ''' fntcc is the italic face used for each character that compares between a and z, both in
    ''' running text and inside fraction numerators and denominators.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic) '文字列の書式設定
    Dim fntg As New Font("ＭＳ 明朝", 16) '文字列の書式設定
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic) '文字列の書式設定
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic) '文字列の書式設定
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20) '文字列の書式設定
    ''' <summary>
    ''' fntt is the small font for the digits 2 and 3 that gyou2 and gyou23 draw for the ^, ~, Ò and
    ''' Ó markers.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12) '文字列の書式設定
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic) '文字列の書式設定
    ''' <summary>
    ''' pen1b, one pixel wide and black, draws the radical overlines, the arc of the ¢ marker and
    ''' the fraction bars.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1) 'ペンの作成
    Dim pen2b As New Pen(Color.Black, 2) 'ペンの作成
    Dim pen3b As New Pen(Color.Black, 3) 'ペンの作成
    Dim pen4b As New Pen(Color.Black, 4) 'ペンの作成
    Dim hpen As New Pen(Color.Black, 1) 'ペンの作成
    Dim npen As New Pen(Color.Black, 1) 'ペンの作成
    Dim pen1r As New Pen(Color.Red, 1) 'ペンの作成
    Dim rnd As New Random()
    ''' <summary>
    ''' moniti, monkotas and mondai are filled by mon1 with a stride of 10: question slot n keeps
    ''' its six values at n, n+10, n+20, n+30, n+40 and n+50, so with six slots the written indices
    ''' are 1 to 6, 11 to 16 and so on up to 51 to 56.
    ''' </summary>
    Public moniti(100) As Integer
    ''' <summary>
    ''' mondai has 121 entries but mon1 clears only indices 1 to 100 of it and of monkotas before
    ''' refilling.
    ''' </summary>
    Public monkotas(100), mondai(120) As String
    Public monnum As Integer
    Public dai, kota, dai1, dai2, dai3, zan1, zan2 As String
    ''' <summary>
    ''' za(n) receives the remainder code that kensaku returned for slot n; mon1 writes za(1) to
    ''' za(6) and does not clear the array beforehand.
    ''' </summary>
    Public za(100) As String
    Public kota1, kota2, kota11, kota22, kota33 As String

    ''' <summary>
    ''' Counts the bytes stTarget takes in Shift_JIS; gyou2 and gyou23 compare this with the
    ''' character count to tell half-width from full-width characters, so "A" gives 1 byte for 1
    ''' character and "あ" gives 2 bytes for 1 character. It is Shared, so it can be called without
    ''' an instance of the form.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        'バイト数を返す

        Dim iLenB As Integer

        'バイト数を数える
        iLenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

        '数えたバイト数を返す
        Return iLenB

    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length:
    ''' sRight("ABCDE", 2) gives "DE" and sRight("AB", 5) gives "AB". An iLength of 0 gives an empty
    ''' string, while a negative one passes the test, pushes the start index past the end and makes
    ''' Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        Dim stBuf As String

        '右から iLength 文字分の文字列を取り出す
        If iLength <= stTarget.Length Then
            stBuf = stTarget.Substring(stTarget.Length - iLength)
        Else
            'もとの文字数より多ければそのまま返す
            stBuf = stTarget
        End If

        Return stBuf

    End Function
    ''' <summary>
    ''' Mirror of sRight taken from the left: sLeft("ABCDE", 2) gives "AB", and a length above the
    ''' string's own returns it unchanged; a negative length passes the test and Substring(0,
    ''' negative) throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        Dim stBuf As String

        '左から iLength 文字分の文字列を取り出す
        If iLength <= stTarget.Length Then
            stBuf = stTarget.Substring(0, iLength)
        Else
            'もとの文字数より多ければそのまま返す
            stBuf = stTarget
        End If

        Return stBuf

    End Function

    ''' <summary>
    ''' Renders st on img through g starting at (xx, yy), one token per pass: plain characters,
    ''' lowercase letters, single-character markers for small digits, brackets and plus-minus, and
    ''' paired delimiters &amp;...&amp;, @...@, ¢...¢ and #numerator/denominator# that consume
    ''' several characters in one pass. w is the pen offset in pixels from xx, sbn counts half-width
    ''' units on the current line, and su sets the wrap budget.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        'su:文字数
        Dim w As Integer  'ワーク
        Dim start As Integer
        Dim con As Integer
        Dim avewid As Integer
        Dim tmp As String
        Dim tmp1 As String
        Dim ii As Integer
        Dim sbn As Integer
        Dim jx As Integer
        Dim jw As Integer
        Dim jk As Integer
        Dim mozioo As Integer
        Dim mozio As Integer
        Dim mozio2 As Integer
        Dim mozio3 As Integer

        ' Scratch 50 by 100 bitmap for stretched brackets: it is wiped to white, one glyph is
        ' drawn into it, and the whole bitmap is drawn back at 50 by 200, so the bracket comes out
        ' twice as tall and the white background is painted over that 50 by 200 area of the
        ' target.
        Dim jifg As New Bitmap(50, 100)
        Dim jifgc As Graphics = Graphics.FromImage(jifg) 'Graphicsオブジェクト作成

        ' avewid is the line pitch, so each wrap moves yy down 40 px.
        avewid = 40

        ' The 12 px shift makes room above the first line, because raised digits, fraction
        ' numerators and bracket images are drawn 12 px above yy; with yy = 0 the running text
        ' starts at 12 and numerators at 0.
        yy = 12 + yy

        w = 0 'モンダイメイの文字数：ｗから文字数に変更
        sbn = 0 'x方向空白文字数

        ' The pass count is fixed from st's length on entry, while each pass removes the leading
        ' character at the bottom of the loop. Tokens that swallow several characters append
        ' spaces to st so it keeps at least one character per remaining pass and the final
        ' Remove(0, 1) never meets an empty string; the extra passes draw those trailing spaces.
        For loops = 1 To st.Length 'モンダイメイの文字数　からloop数へ　for文に入る
            ' Lowercase a to z is drawn italic 4 px above the other text; m and w advance 22 px,
            ' the rest 15 px, and each counts as one half-width unit toward the wrap.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + w, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    w = w + 22
                Else
                    w = w + 15
                End If
                sbn = sbn + 1 '文字数に一文字数加算
            Else
                ' ~ and ^ draw a small 3 or 2 at the line's own y, 3 px after the pen, and advance
                ' 12 px; Ò and Ó draw the same digits 12 px higher.
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                    w = w + 12
                    sbn = sbn + 1 '文字数に一文字数加算
                Else
                    ' Í and Ú draw an opening ( or { through the scratch bitmap, and Ì and Ù draw
                    ' the closing ) or }. The glyph sits at x -7 or -4 inside the scratch so its
                    ' ink lands near the left edge, and the stretched copy starts 12 px above yy
                    ' so it spans a numerator and denominator. Opening brackets advance 11 px,
                    ' closing ones 14 - 5 + 3 = 12 px.
                    If Strings.Left(st, 1) = "Í" Then
                        jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        jifgc.DrawString("(", fnt, Brushes.Black, -7, 0)   '1文字表示
                        g.DrawImage(jifg, xx + w + 5, yy - 12, 50, 200)
                        w = w + 11
                        sbn = sbn + 1 '文字数に一文字数加算
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            jifgc.DrawString(")", fnt, Brushes.Black, -4, 0)   '1文字表示
                            g.DrawImage(jifg, xx + w + 3, yy - 12, 50, 200)
                            w = w + 14 - 5 + 3
                            sbn = sbn + 1 '文字数に一文字数加算
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                jifgc.DrawString("{", fnt, Brushes.Black, -7, 0)   '1文字表示
                                g.DrawImage(jifg, xx + w + 5, yy - 12, 50, 200)
                                w = w + 11
                                sbn = sbn + 1 '文字数に一文字数加算
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    jifgc.DrawString("}", fnt, Brushes.Black, -4, 0)   '1文字表示
                                    g.DrawImage(jifg, xx + w + 3, yy - 12, 50, 200)
                                    w = w + 14 - 5 + 3
                                    sbn = sbn + 1 '文字数に一文字数加算
                                Else
                                    ' &text& draws a radical: the √ sign, the text 19 px after it,
                                    ' then an overline. The text between the two ampersands is cut
                                    ' out of st and the closing & is left at the front, to be
                                    ' dropped by the Remove at the bottom of the loop. Without a
                                    ' closing &, IndexOf returns -1 and Strings.Left with a
                                    ' negative length throws.
                                    If Strings.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) & "   "
                                        con = st.IndexOf("&")
                                        tmp = Strings.Left(st, con)
                                        tmp1 = ""
                                        ' The tmp.Length + 2 spaces, together with the three added
                                        ' above, make up for the characters this token consumes in
                                        ' a single pass, so st stays long enough for the fixed
                                        ' pass count.
                                        For loopt = 1 To tmp.Length + 2 '最後の”,"があるため +2 =loop数へ and for に入る
                                            tmp1 = tmp1 + " "
                                        Next loopt
                                        st = st.Remove(0, con) & tmp1
                                        g.DrawString("√", fnt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                        ' Worked through for st = "&x+1&=0": tmp is "x+1", the
                                        ' sign is drawn at xx+w+3 and the text at xx+w+22, w grows
                                        ' by 3*16+24 = 72 and sbn by 4, meaning three characters
                                        ' plus the sign; the overline then runs from the new w
                                        ' minus 48 to the new w at yy + 1, along the top of the
                                        ' text.
                                        g.DrawString(tmp, fnt, Brushes.Black, xx + w + 3 + 19, yy)   '1文字表示
                                        w = w + (tmp.Length * 16) + 24
                                        sbn = sbn + tmp.Length + 1 '文字数に一文字数加算
                                        g.DrawLine(pen1b, xx + w - (tmp.Length * 16), yy + 1, xx + w, yy + 1)
                                    Else
                                        ' @text@ draws the enclosed text as one string in the main
                                        ' font, so letters inside stay upright and markers inside
                                        ' are not interpreted; w grows 16 px and sbn by one per
                                        ' character, and cutting and padding follow the & case.
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) & "   "
                                            con = st.IndexOf("@")
                                            tmp = Strings.Left(st, con)
                                            tmp1 = ""
                                            For loopt = 1 To tmp.Length + 2
                                                tmp1 = tmp1 + " "
                                            Next loopt
                                            st = st.Remove(0, con) & tmp1
                                            g.DrawString(tmp, fnt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                            w = w + (tmp.Length * 16)
                                            sbn = sbn + tmp.Length '文字数に一文字数加算
                                        Else
                                            ' ¢text¢ draws its text the same way as @ and then
                                            ' adds a small arc above it.
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) & "   "
                                                con = st.IndexOf("¢")
                                                tmp = Strings.Left(st, con)
                                                tmp1 = ""
                                                For loopt = 1 To tmp.Length + 2
                                                    tmp1 = tmp1 + " "
                                                Next loopt
                                                st = st.Remove(0, con) & tmp1
                                                g.DrawString(tmp, fnt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                                w = w + (tmp.Length * 16)
                                                sbn = sbn + tmp.Length '文字数に一文字数加算
                                                ' The arc's 24 by 10 box is centred on the text: its
                                                ' left edge is the new w minus half the text width
                                                ' (tmp.Length * 8) minus 8. Starting at 185 degrees
                                                ' and sweeping 170 degrees clockwise, it passes 270
                                                ' degrees, so only the upper half of the ellipse is
                                                ' drawn. For "AB" the text spans 32 px and the box
                                                ' starts 24 px left of the pen.
                                                g.DrawArc(pen1b, xx + w - (tmp.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                ' Æ stacks a + drawn 2 px above yy over a - drawn 8
                                                ' px below it, forming a plus-minus sign 17 px wide.
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g.DrawString("+", fnt, Brushes.Black, xx + w + 3, yy - 2)   '1文字表示
                                                    g.DrawString("-", fnt, Brushes.Black, xx + w + 3, yy + 8)   '1文字表示
                                                    w = w + 17
                                                    sbn = sbn + 1 '文字数に一文字数加算
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g.DrawString("2", fntt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                                        w = w + 12
                                                        sbn = sbn + 1 '文字数に一文字数加算
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g.DrawString("2", fntt, Brushes.Black, xx + w + 3, yy - 12)   '1文字表示
                                                            w = w + 12
                                                            sbn = sbn + 1 '文字数に一文字数加算
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g.DrawString("3", fntt, Brushes.Black, xx + w + 3, yy - 12)   '1文字表示
                                                                w = w + 12
                                                                sbn = sbn + 1 '文字数に一文字数加算
                                                            Else
                                                                ' #a/b# is a stacked fraction. The numerator tmp
                                                                ' runs up to the first /, the denominator tmp1 up to
                                                                ' the next #, and the closing # stays at the front
                                                                ' of st for the Remove at the bottom of the loop.
                                                                ' Spaces, including one full-width space each time,
                                                                ' are appended after both cuts so st stays long
                                                                ' enough; a missing / or closing # makes IndexOf
                                                                ' return -1 and the Left call throws.
                                                                If Strings.Left(st, 1) = "#" Then
                                                                    st = st.Remove(0, 1) & "  "
                                                                    con = st.IndexOf("/")
                                                                    tmp = Strings.Left(st, con)
                                                                    st = st.Remove(0, con + 1) & "                   " & "　" & "  "
                                                                    con = st.IndexOf("#")
                                                                    tmp1 = Strings.Left(st, con)
                                                                    st = st.Remove(0, con) & "                    " & "　" & " "
                                                                    ' w gains 2 px before a form is chosen. A numerator
                                                                    ' of exactly "0" draws a single 0 and ignores the
                                                                    ' denominator, a denominator of exactly "1" draws
                                                                    ' the numerator inline at 15 px per character, and
                                                                    ' anything else is stacked.
                                                                    w = w + 2
                                                                    If tmp = "0" Then
                                                                        g.DrawString("0", fnt, Brushes.Black, xx + w, yy)   '1文字表示
                                                                        w = w + 15
                                                                        sbn = sbn + 1 '文字数に一文字数加算
                                                                    Else
                                                                        If tmp1 = "1" Then
                                                                            g.DrawString(tmp, fnt, Brushes.Black, xx + w, yy)   '1文字表示
                                                                            w = w + (tmp.Length * 15)
                                                                            sbn = sbn + tmp.ToString.Length  '文字数に一文字数加算
                                                                        Else
                                                                            ' When the numerator is shorter, jx = 7 px per
                                                                            ' missing character shifts it right to centre it
                                                                            ' over the denominator, so #x/ab# gives jx = 7, and
                                                                            ' the bar length then follows the denominator.
                                                                            If tmp.ToString.Length < tmp1.ToString.Length Then
                                                                                jx = (tmp1.ToString.Length - tmp.ToString.Length) * 7
                                                                                ii = xx + w + 5
                                                                                mozioo = 0
                                                                                mozio = 0
                                                                                mozio2 = 0
                                                                                jk = 0
                                                                                mozio3 = 0
                                                                                For loopx = 0 To tmp.Length - 1        'tmpの文字数
                                                                                    ' Inside a numerator, √ opens an overline: mozio
                                                                                    ' marks its start 20 px after the sign's x, mozioo =
                                                                                    ' 6 records that a radical was seen, and jk = 2 is
                                                                                    ' set. Æ, ^ and lowercase letters are drawn as in
                                                                                    ' running text but on the upper row 12 px above yy,
                                                                                    ' while each other character advances ii by 14 px.
                                                                                    If tmp.Substring(loopx, 1) = "√" Then
                                                                                        g.DrawString("√", fnt, Brushes.Black, ii + jx, yy - 12)   '1文字表示
                                                                                        mozio = ii + 15 + 5
                                                                                        ii = ii + 15 + 2
                                                                                        mozioo = 6
                                                                                        jk = 2
                                                                                    Else
                                                                                        If tmp.Substring(loopx, 1) = "Æ" Then
                                                                                            g.DrawString("+", fnt, Brushes.Black, ii + jx, yy - 14)   '1文字表示
                                                                                            g.DrawString("-", fnt, Brushes.Black, ii + jx, yy - 4)   '1文字表示
                                                                                            ii = ii + 14
                                                                                        Else
                                                                                            If tmp.Substring(loopx, 1) = "^" Then
                                                                                                g.DrawString("2", fntt, Brushes.Black, ii + jx + 4, yy - 12)   '1文字表示
                                                                                                ii = ii + 10
                                                                                            Else
                                                                                                If tmp.Substring(loopx, 1) >= "a" And tmp.Substring(loopx, 1) <= "z" Then
                                                                                                    g.DrawString(tmp.Substring(loopx, 1), fntcc, Brushes.Black, ii + jx, yy - 12 - 5 + 2)   '1文字表示
                                                                                                Else
                                                                                                    g.DrawString(tmp.Substring(loopx, 1), fnt, Brushes.Black, ii + jx, yy - 12)   '1文字表示
                                                                                                End If
                                                                                                ii = ii + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    ' After a radical, each + or - sets mozio3 to that
                                                                                    ' sign's x plus 5, because ii has already moved 14
                                                                                    ' px past it, so the overline stops at the last such
                                                                                    ' sign. A sign before the √ is not counted, and Æ is
                                                                                    ' not matched here even though it draws + and -.
                                                                                    If mozioo = 6 Then
                                                                                        If tmp.Substring(loopx, 1) = "+" Or tmp.Substring(loopx, 1) = "-" Then
                                                                                            mozio3 = ii + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' The overline, 11 px above yy, runs from mozio to
                                                                                ' mozio3 when a sign was found, otherwise to mozio2,
                                                                                ' 5 px past the numerator's end, all shifted by jx
                                                                                ' like the numerator. For √3+1 starting at p, the 3
                                                                                ' lands at p+17 and the + at p+31, so the line spans
                                                                                ' p+20 to p+36 and covers only the 3.
                                                                                If mozioo = 6 Then
                                                                                    mozio2 = ii + 5
                                                                                    If mozio2 > mozio3 And mozio3 > 0 Then
                                                                                        g.DrawLine(pen1b, mozio + jx, yy - 11, mozio3 + jx, yy - 11)                '++の上線
                                                                                    Else
                                                                                        g.DrawLine(pen1b, mozio + jx, yy - 11, mozio2 + jx, yy - 11)                '++の上線
                                                                                    End If
                                                                                End If
                                                                                ' Denominator characters sit 23 px below the
                                                                                ' numerator row at a 15 px pitch from xx+w+5, and
                                                                                ' lowercase letters again use the italic font,
                                                                                ' raised 3 px.
                                                                                For loopx = 0 To tmp1.Length - 1       'tmp1の文字数
                                                                                    If tmp1.Substring(loopx, 1) >= "a" And tmp1.Substring(loopx, 1) <= "z" Then
                                                                                        g.DrawString(tmp1.Substring(loopx, 1), fntcc, Brushes.Black, xx + w + 5 + (15 * loopx), 23 + yy - 12 - 5 + 2)   '1文字表示
                                                                                    Else
                                                                                        g.DrawString(tmp1.Substring(loopx, 1), fnt, Brushes.Black, xx + w + 5 + (15 * loopx), 23 + yy - 12)   '1文字表示
                                                                                    End If
                                                                                Next
                                                                                ' Bar width follows the denominator at 13 px per
                                                                                ' character plus 5; the bar lies at yy + 13 between
                                                                                ' the rows, from xx+w+5 to xx+w+jw+13, and w moves
                                                                                ' jw + 12. For #x/ab#, jw = 31, so the bar ends at
                                                                                ' xx+w+44 and w grows by 43; sbn grows by the
                                                                                ' denominator length plus one.
                                                                                jw = tmp1.ToString.Length * 13 + 5
                                                                                g.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + jw + 13, 25 + yy - 12)
                                                                                w = w + jw + 7 + 5
                                                                                sbn = sbn + tmp1.ToString.Length + 1 '+1 (0:の長さ)文字数に一文字数加算
                                                                            Else
                                                                                ' When the numerator is at least as long, the
                                                                                ' denominator is the part shifted right, by jx plus
                                                                                ' jk, which adds 2 px after a radical. The bar
                                                                                ' follows the numerator at 14 px per character plus
                                                                                ' 5 and is lengthened by mozioo = 6 when a radical
                                                                                ' was present.
                                                                                jx = (tmp.ToString.Length - tmp1.ToString.Length) * 7
                                                                                ii = xx + w + 5
                                                                                mozioo = 0
                                                                                mozio = 0
                                                                                mozio2 = 0
                                                                                jk = 0
                                                                                mozio3 = 0
                                                                                For loopx = 0 To tmp.Length - 1        'tmpの文字数
                                                                                    If tmp.Substring(loopx, 1) = "√" Then
                                                                                        g.DrawString("√", fnt, Brushes.Black, ii, yy - 12)   '1文字表示
                                                                                        mozio = ii + 15 + 5
                                                                                        ii = ii + 15 + 2
                                                                                        mozioo = 6
                                                                                        jk = 2
                                                                                    Else
                                                                                        If tmp.Substring(loopx, 1) = "Æ" Then
                                                                                            g.DrawString("+", fnt, Brushes.Black, ii, yy - 14)   '1文字表示
                                                                                            g.DrawString("-", fnt, Brushes.Black, ii, yy - 4)   '1文字表示
                                                                                            ii = ii + 14
                                                                                        Else
                                                                                            If tmp.Substring(loopx, 1) = "^" Then
                                                                                                g.DrawString("2", fntt, Brushes.Black, ii + 4, yy - 12)   '1文字表示
                                                                                                ii = ii + 10
                                                                                            Else
                                                                                                If tmp.Substring(loopx, 1) >= "a" And tmp.Substring(loopx, 1) <= "z" Then
                                                                                                    g.DrawString(tmp.Substring(loopx, 1), fntcc, Brushes.Black, ii, yy - 12 - 5 + 2)   '1文字表示
                                                                                                Else
                                                                                                    g.DrawString(tmp.Substring(loopx, 1), fnt, Brushes.Black, ii, yy - 12)   '1文字表示
                                                                                                End If
                                                                                                ii = ii + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    If mozioo = 6 Then
                                                                                        If tmp.Substring(loopx, 1) = "+" Or tmp.Substring(loopx, 1) = "-" Then
                                                                                            mozio3 = ii + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If mozioo = 6 Then
                                                                                    mozio2 = ii + 5
                                                                                    If mozio2 > mozio3 And mozio3 > 0 Then
                                                                                        g.DrawLine(pen1b, mozio, yy - 11, mozio3, yy - 11)                '++の上線
                                                                                    Else
                                                                                        g.DrawLine(pen1b, mozio, yy - 11, mozio2, yy - 11)                '++の上線
                                                                                    End If
                                                                                End If
                                                                                For loopx = 0 To tmp1.Length - 1       'tmp1の文字数
                                                                                    If tmp1.Substring(loopx, 1) >= "a" And tmp1.Substring(loopx, 1) <= "z" Then
                                                                                        ' Denominator glyphs start at xx+w+5+jx+jk, so after
                                                                                        ' a radical in the numerator they sit 2 px further
                                                                                        ' right than without one.
                                                                                        g.DrawString(tmp1.Substring(loopx, 1), fntcc, Brushes.Black, xx + w + 5 + jx + jk + (15 * loopx), 23 + yy - 12 - 5 + 2)   '1文字表示

                                                                                    Else
                                                                                        g.DrawString(tmp1.Substring(loopx, 1), fnt, Brushes.Black, xx + w + 5 + jx + jk + (15 * loopx), 23 + yy - 12)   '1文字表示
                                                                                    End If
                                                                                Next
                                                                                ' For #1/2#, both parts have one character, so jx =
                                                                                ' 0 and jw = 1*14+5 = 19, and the bar spans xx+w+5
                                                                                ' to xx+w+26.
                                                                                jw = tmp.ToString.Length * 14 + 5

                                                                                g.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + jw + 7 + mozioo, 25 + yy - 12)
                                                                                ' The +5 and -5 cancel, so w lands exactly on the
                                                                                ' bar's right end at jw + 7 + mozioo, which is 26 px
                                                                                ' for #1/2#; sbn grows by the numerator length plus
                                                                                ' one.
                                                                                w = w + jw + 7 + 5 + mozioo - 5
                                                                                sbn = sbn + tmp.ToString.Length + 1 '文字数に一文数字加算
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Any other character is drawn upright in the main
                                                                    ' font, with its width judged by LenB. One Shift_JIS
                                                                    ' byte advances 14 px and counts one unit; more
                                                                    ' bytes advance 28 px and count two, except ° which
                                                                    ' advances 12 px but still counts two. The spaces
                                                                    ' padded onto st fall into this case.
                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + w, yy)   '1文字表示
                                                                    If (Strings.Left(st, 1)).Length = LenB(Strings.Left(st, 1)) Then
                                                                        w = w + 14
                                                                        sbn = sbn + 1 '文字数に一文字数加算
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            w = w + 12
                                                                        Else
                                                                            w = w + 28
                                                                        End If
                                                                        sbn = sbn + 2 '文字数に一文字数加算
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
            ' The wrap test runs after every token: the line breaks once sbn reaches twice su or w
            ' passes 27 px per su. With su = 20 that is 40 half-width units, such as 20 full-width
            ' characters, or more than 540 px; a multi-character token is drawn whole and can
            ' overshoot the limit before the break.
            If sbn >= su * 2 Or w > 27 * su Then
                ' If the character after the current one is a Japanese or Western comma or full
                ' stop, it is drawn at the end of this line instead of opening the next. The
                ' current character is dropped here and the punctuation by the Remove below, with
                ' one space appended to keep the length, and only one such character is pulled
                ' back.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + w, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                start = w
                sbn = 0
                yy = yy + avewid
                w = 0
            End If
            ' Drops the character handled in this pass, or the closing delimiter left at the front
            ' by a paired token.
            st = st.Remove(0, 1)

        Next loops

        ' Releases the scratch bitmap and its Graphics, which are created anew on each call.
        jifgc.Dispose()
        jifg.Dispose()
    End Sub
    ''' <summary>
    ''' Same token grammar, widths and wrap rule as gyou2, but every glyph goes through g3 onto the
    ''' 300 px wide img3, so a change to the layout rules has to be made in both routines to keep
    ''' them rendering alike.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        'su:文字数
        Dim w As Integer  'ワーク
        Dim start As Integer
        Dim con As Integer
        Dim avewid As Integer
        Dim tmp As String
        Dim tmp1 As String
        Dim ii As Integer
        Dim sbn As Integer
        Dim jx As Integer
        Dim jw As Integer
        Dim jk As Integer
        Dim mozioo As Integer
        Dim mozio As Integer
        Dim mozio2 As Integer
        Dim mozio3 As Integer

        Dim jifg As New Bitmap(50, 100)
        Dim jifgc As Graphics = Graphics.FromImage(jifg) 'Graphicsオブジェクト作成

        avewid = 40

        yy = 12 + yy

        w = 0 'モンダイメイの文字数：ｗから文字数に変更
        sbn = 0 'x方向空白文字数

        For loops = 1 To st.Length 'モンダイメイの文字数　からloop数へ　for文に入る
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + w, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    w = w + 22
                Else
                    w = w + 15
                End If
                sbn = sbn + 1 '文字数に一文字数加算
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                    w = w + 12
                    sbn = sbn + 1 '文字数に一文字数加算
                Else
                    If Strings.Left(st, 1) = "Í" Then
                        jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        jifgc.DrawString("(", fnt, Brushes.Black, -7, 0)   '1文字表示
                        ' The stretched bracket here covers a 50 by 200 block of img3 with the
                        ' scratch's white background, a sixth of the bitmap's 300 px width.
                        g3.DrawImage(jifg, xx + w + 5, yy - 12, 50, 200)
                        w = w + 11
                        sbn = sbn + 1 '文字数に一文字数加算
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            jifgc.DrawString(")", fnt, Brushes.Black, -4, 0)   '1文字表示
                            g3.DrawImage(jifg, xx + w + 3, yy - 12, 50, 200)
                            w = w + 14 - 5 + 3
                            sbn = sbn + 1 '文字数に一文字数加算
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                jifgc.DrawString("{", fnt, Brushes.Black, -7, 0)   '1文字表示
                                g3.DrawImage(jifg, xx + w + 5, yy - 12, 50, 200)
                                w = w + 11
                                sbn = sbn + 1 '文字数に一文字数加算
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    jifgc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    jifgc.DrawString("}", fnt, Brushes.Black, -4, 0)   '1文字表示
                                    g3.DrawImage(jifg, xx + w + 3, yy - 12, 50, 200)
                                    w = w + 14 - 5 + 3
                                    sbn = sbn + 1 '文字数に一文字数加算
                                Else
                                    If Strings.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) & "   "
                                        con = st.IndexOf("&")
                                        tmp = Strings.Left(st, con)
                                        tmp1 = ""
                                        For loopt = 1 To tmp.Length + 2 '最後の”,"があるため +2 =loop数へ and for に入る
                                            tmp1 = tmp1 + " "
                                        Next loopt
                                        st = st.Remove(0, con) & tmp1
                                        g3.DrawString("√", fnt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                        g3.DrawString(tmp, fnt, Brushes.Black, xx + w + 3 + 19, yy)   '1文字表示
                                        w = w + (tmp.Length * 16) + 24
                                        sbn = sbn + tmp.Length + 1 '文字数に一文字数加算
                                        g3.DrawLine(pen1b, xx + w - (tmp.Length * 16), yy + 1, xx + w, yy + 1)
                                    Else
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) & "   "
                                            con = st.IndexOf("@")
                                            tmp = Strings.Left(st, con)
                                            tmp1 = ""
                                            For loopt = 1 To tmp.Length + 2
                                                tmp1 = tmp1 + " "
                                            Next loopt
                                            st = st.Remove(0, con) & tmp1
                                            g3.DrawString(tmp, fnt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                            w = w + (tmp.Length * 16)
                                            sbn = sbn + tmp.Length '文字数に一文字数加算
                                        Else
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) & "   "
                                                con = st.IndexOf("¢")
                                                tmp = Strings.Left(st, con)
                                                tmp1 = ""
                                                For loopt = 1 To tmp.Length + 2
                                                    tmp1 = tmp1 + " "
                                                Next loopt
                                                st = st.Remove(0, con) & tmp1
                                                g3.DrawString(tmp, fnt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                                w = w + (tmp.Length * 16)
                                                sbn = sbn + tmp.Length '文字数に一文字数加算
                                                g3.DrawArc(pen1b, xx + w - (tmp.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fnt, Brushes.Black, xx + w + 3, yy - 2)   '1文字表示
                                                    g3.DrawString("-", fnt, Brushes.Black, xx + w + 3, yy + 8)   '1文字表示
                                                    w = w + 17
                                                    sbn = sbn + 1 '文字数に一文字数加算
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fntt, Brushes.Black, xx + w + 3, yy)   '1文字表示
                                                        w = w + 12
                                                        sbn = sbn + 1 '文字数に一文字数加算
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + w + 3, yy - 12)   '1文字表示
                                                            w = w + 12
                                                            sbn = sbn + 1 '文字数に一文字数加算
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fntt, Brushes.Black, xx + w + 3, yy - 12)   '1文字表示
                                                                w = w + 12
                                                                sbn = sbn + 1 '文字数に一文字数加算
                                                            Else
                                                                If Strings.Left(st, 1) = "#" Then
                                                                    st = st.Remove(0, 1) & "  "
                                                                    con = st.IndexOf("/")
                                                                    tmp = Strings.Left(st, con)
                                                                    st = st.Remove(0, con + 1) & "                   " & "　" & "  "
                                                                    con = st.IndexOf("#")
                                                                    tmp1 = Strings.Left(st, con)
                                                                    st = st.Remove(0, con) & "                    " & "　" & " "
                                                                    w = w + 2
                                                                    ' Fraction handling matches gyou2 exactly: a "0"
                                                                    ' numerator, a "1" denominator, then the centred
                                                                    ' stacked form with jx = 7 px per character of
                                                                    ' length difference.
                                                                    If tmp = "0" Then
                                                                        g3.DrawString("0", fnt, Brushes.Black, xx + w, yy)   '1文字表示
                                                                        w = w + 15
                                                                        sbn = sbn + 1 '文字数に一文字数加算
                                                                    Else
                                                                        If tmp1 = "1" Then
                                                                            g3.DrawString(tmp, fnt, Brushes.Black, xx + w, yy)   '1文字表示
                                                                            w = w + (tmp.Length * 15)
                                                                            sbn = sbn + tmp.ToString.Length  '文字数に一文字数加算
                                                                        Else
                                                                            If tmp.ToString.Length < tmp1.ToString.Length Then
                                                                                jx = (tmp1.ToString.Length - tmp.ToString.Length) * 7
                                                                                ii = xx + w + 5
                                                                                mozioo = 0
                                                                                mozio = 0
                                                                                mozio2 = 0
                                                                                jk = 0
                                                                                mozio3 = 0
                                                                                For loopx = 0 To tmp.Length - 1        'tmpの文字数
                                                                                    If tmp.Substring(loopx, 1) = "√" Then
                                                                                        g3.DrawString("√", fnt, Brushes.Black, ii + jx, yy - 12)   '1文字表示
                                                                                        mozio = ii + 15 + 5
                                                                                        ii = ii + 15 + 2
                                                                                        mozioo = 6
                                                                                        jk = 2
                                                                                    Else
                                                                                        If tmp.Substring(loopx, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, ii + jx, yy - 14)   '1文字表示
                                                                                            g3.DrawString("-", fnt, Brushes.Black, ii + jx, yy - 4)   '1文字表示
                                                                                            ii = ii + 14
                                                                                        Else
                                                                                            If tmp.Substring(loopx, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, ii + jx + 4, yy - 12)   '1文字表示
                                                                                                ii = ii + 10
                                                                                            Else
                                                                                                If tmp.Substring(loopx, 1) >= "a" And tmp.Substring(loopx, 1) <= "z" Then
                                                                                                    g3.DrawString(tmp.Substring(loopx, 1), fntcc, Brushes.Black, ii + jx, yy - 12 - 5 + 2)   '1文字表示
                                                                                                Else
                                                                                                    g3.DrawString(tmp.Substring(loopx, 1), fnt, Brushes.Black, ii + jx, yy - 12)   '1文字表示
                                                                                                End If
                                                                                                ii = ii + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    If mozioo = 6 Then
                                                                                        If tmp.Substring(loopx, 1) = "+" Or tmp.Substring(loopx, 1) = "-" Then
                                                                                            mozio3 = ii + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If mozioo = 6 Then
                                                                                    mozio2 = ii + 5
                                                                                    If mozio2 > mozio3 And mozio3 > 0 Then
                                                                                        g3.DrawLine(pen1b, mozio + jx, yy - 11, mozio3 + jx, yy - 11)                '++の上線
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, mozio + jx, yy - 11, mozio2 + jx, yy - 11)                '++の上線
                                                                                    End If
                                                                                End If
                                                                                For loopx = 0 To tmp1.Length - 1       'tmp1の文字数
                                                                                    If tmp1.Substring(loopx, 1) >= "a" And tmp1.Substring(loopx, 1) <= "z" Then
                                                                                        g3.DrawString(tmp1.Substring(loopx, 1), fntcc, Brushes.Black, xx + w + 5 + (15 * loopx), 23 + yy - 12 - 5 + 2)   '1文字表示

                                                                                    Else
                                                                                        g3.DrawString(tmp1.Substring(loopx, 1), fnt, Brushes.Black, xx + w + 5 + (15 * loopx), 23 + yy - 12)   '1文字表示
                                                                                    End If
                                                                                Next
                                                                                jw = tmp1.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + jw + 13, 25 + yy - 12)
                                                                                w = w + jw + 7 + 5
                                                                                sbn = sbn + tmp1.ToString.Length + 1 '+1 (0:の長さ)文字数に一文字数加算
                                                                            Else
                                                                                jx = (tmp.ToString.Length - tmp1.ToString.Length) * 7
                                                                                ii = xx + w + 5
                                                                                mozioo = 0
                                                                                mozio = 0
                                                                                mozio2 = 0
                                                                                jk = 0
                                                                                mozio3 = 0
                                                                                For loopx = 0 To tmp.Length - 1        'tmpの文字数
                                                                                    If tmp.Substring(loopx, 1) = "√" Then
                                                                                        g3.DrawString("√", fnt, Brushes.Black, ii, yy - 12)   '1文字表示
                                                                                        mozio = ii + 15 + 5
                                                                                        ii = ii + 15 + 2
                                                                                        mozioo = 6
                                                                                        jk = 2
                                                                                    Else
                                                                                        If tmp.Substring(loopx, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, ii, yy - 14)   '1文字表示
                                                                                            g3.DrawString("-", fnt, Brushes.Black, ii, yy - 4)   '1文字表示
                                                                                            ii = ii + 14
                                                                                        Else
                                                                                            If tmp.Substring(loopx, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, ii + 4, yy - 12)   '1文字表示
                                                                                                ii = ii + 10
                                                                                            Else
                                                                                                If tmp.Substring(loopx, 1) >= "a" And tmp.Substring(loopx, 1) <= "z" Then
                                                                                                    g3.DrawString(tmp.Substring(loopx, 1), fntcc, Brushes.Black, ii, yy - 12 - 5 + 2)   '1文字表示
                                                                                                Else
                                                                                                    g3.DrawString(tmp.Substring(loopx, 1), fnt, Brushes.Black, ii, yy - 12)   '1文字表示
                                                                                                End If
                                                                                                ii = ii + 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                    If mozioo = 6 Then
                                                                                        If tmp.Substring(loopx, 1) = "+" Or tmp.Substring(loopx, 1) = "-" Then
                                                                                            mozio3 = ii + 5 - 14
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If mozioo = 6 Then
                                                                                    mozio2 = ii + 5
                                                                                    If mozio2 > mozio3 And mozio3 > 0 Then
                                                                                        g3.DrawLine(pen1b, mozio, yy - 11, mozio3, yy - 11)                '++の上線
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, mozio, yy - 11, mozio2, yy - 11)                '++の上線
                                                                                    End If
                                                                                End If
                                                                                For loopx = 0 To tmp1.Length - 1       'tmp1の文字数
                                                                                    If tmp1.Substring(loopx, 1) >= "a" And tmp1.Substring(loopx, 1) <= "z" Then
                                                                                        g3.DrawString(tmp1.Substring(loopx, 1), fntcc, Brushes.Black, xx + w + 5 + jx + jk + (15 * loopx), 23 + yy - 12 - 5 + 2)   '1文字表示

                                                                                    Else
                                                                                        g3.DrawString(tmp1.Substring(loopx, 1), fnt, Brushes.Black, xx + w + 5 + jx + jk + (15 * loopx), 23 + yy - 12)   '1文字表示
                                                                                    End If
                                                                                Next
                                                                                jw = tmp.ToString.Length * 14 + 5

                                                                                g3.DrawLine(pen1b, xx + w + 5, 25 + yy - 12, xx + w + jw + 7 + mozioo, 25 + yy - 12)
                                                                                w = w + jw + 7 + 5 + mozioo - 5
                                                                                sbn = sbn + tmp.ToString.Length + 1 '文字数に一文数字加算
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + w, yy)   '1文字表示
                                                                    If (Strings.Left(st, 1)).Length = LenB(Strings.Left(st, 1)) Then
                                                                        w = w + 14
                                                                        sbn = sbn + 1 '文字数に一文字数加算
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            w = w + 12
                                                                        Else
                                                                            w = w + 28
                                                                        End If
                                                                        sbn = sbn + 2 '文字数に一文字数加算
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
            ' img3 is only 300 px wide, so with xx = 0 a budget of su = 10 already lets a line
            ' reach 270 px plus its last token before wrapping, and larger su values let text run
            ' off the bitmap and be clipped.
            If sbn >= su * 2 Or w > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + w, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                start = w
                sbn = 0
                yy = yy + avewid
                w = 0
            End If
            st = st.Remove(0, 1)

        Next loops

        jifgc.Dispose()
        jifg.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the six question slots from ComboBox1 to ComboBox6. For slot n it asks kensaku for the
    ''' selected code, unpacks the result into six strings, six ids, six integers, a remainder code
    ''' and a picture, stores them in the strided public arrays and paints the picture onto kotacan
    ''' n. Button1 calls it only after each combo box holds a listed code.
    ''' </summary>
    Public Sub mon1()
        Dim daino As Integer
        Dim monw(6) As Integer
        Dim dn As Integer
        Dim tmp As String
        Dim Monstad(6), id(6) As String
        Dim zan As String
        Dim jif As Boolean
        Dim datas(14) As Object

        tmp = ""
        ' dn fixes the number of slots at 6 and also bounds the duplicate check; it matches the
        ' six Select Case branches and the six kotacan bitmaps, so raising it also needs more
        ' combo boxes, cases and bitmaps.
        dn = 6 '問題数
        ' Clears indices 1 to 100 of mondai and monkotas so that ids from an earlier run cannot
        ' match in the duplicate check; moniti, za and mondai(101) to mondai(120) keep their old
        ' values.
        For looks = 1 To 100
            mondai(looks) = ""
            monkotas(looks) = ""
        Next
        zan = "" 'ワーク
        daino = 0
        For loop1 = 1 To dn
            daino = daino + 1
            ' The Do loop repeats this slot's lookup while the check below finds its first id
            ' among monkotas(1) to monkotas(5).
            Do
                For loop2 = 1 To 6
                    Monstad(loop2) = ""
                    id(loop2) = ""
                    monw(loop2) = 0
                Next

                jif = False
                ' The six cases differ only in which combo box supplies the code; each one unpacks
                ' datas(1) to datas(6) as question strings, datas(7) to datas(12) as ids,
                ' datas(13) to datas(18) as integers, datas(19) as the remainder code and
                ' datas(20) as the picture.
                Select Case loop1
                    Case 1
                        tmp = ComboBox1.Text
                        datas = kensaku(tmp)
                        For loop2 = 1 To 6
                            Monstad(loop2) = CStr(datas(loop2))
                            id(loop2) = CStr(datas(loop2 + 6))
                            monw(loop2) = CInt(datas(loop2 + 12))
                        Next
                        zan = CStr(datas(19))
                        pic = CType(datas(20), Bitmap)
                    Case 2
                        tmp = ComboBox2.Text
                        datas = kensaku(tmp)
                        For loop2 = 1 To 6
                            Monstad(loop2) = CStr(datas(loop2))
                            id(loop2) = CStr(datas(loop2 + 6))
                            monw(loop2) = CInt(datas(loop2 + 12))
                        Next
                        zan = CStr(datas(19))
                        pic = CType(datas(20), Bitmap)
                    Case 3
                        tmp = ComboBox3.Text
                        datas = kensaku(tmp)
                        For loop2 = 1 To 6
                            Monstad(loop2) = CStr(datas(loop2))
                            id(loop2) = CStr(datas(loop2 + 6))
                            monw(loop2) = CInt(datas(loop2 + 12))
                        Next
                        zan = CStr(datas(19))
                        pic = CType(datas(20), Bitmap)
                    Case 4
                        tmp = ComboBox4.Text
                        datas = kensaku(tmp)
                        For loop2 = 1 To 6
                            Monstad(loop2) = CStr(datas(loop2))
                            id(loop2) = CStr(datas(loop2 + 6))
                            monw(loop2) = CInt(datas(loop2 + 12))
                        Next
                        zan = CStr(datas(19))
                        pic = CType(datas(20), Bitmap)
                    Case 5
                        tmp = ComboBox5.Text
                        datas = kensaku(tmp)
                        For loop2 = 1 To 6
                            Monstad(loop2) = CStr(datas(loop2))
                            id(loop2) = CStr(datas(loop2 + 6))
                            monw(loop2) = CInt(datas(loop2 + 12))
                        Next
                        zan = CStr(datas(19))
                        pic = CType(datas(20), Bitmap)
                    Case 6
                        tmp = ComboBox6.Text
                        datas = kensaku(tmp)
                        For loop2 = 1 To 6
                            Monstad(loop2) = CStr(datas(loop2))
                            id(loop2) = CStr(datas(loop2 + 6))
                            monw(loop2) = CInt(datas(loop2 + 12))
                        Next
                        zan = CStr(datas(19))
                        pic = CType(datas(20), Bitmap)
                End Select
                ' Only id(1), the first of the six ids, is compared with monkotas(1) to
                ' monkotas(dn - 1). For slot n, the entries for slots 1 to n - 1 already hold
                ' their first ids, while later ones are still empty from the clearing above.
                For loop2 = 1 To dn - 1
                    If id(1) = monkotas(loop2) Then jif = True
                Next
            Loop Until jif = False
            ' For slot 3, the six strings land in mondai(3), mondai(13), mondai(23), mondai(33),
            ' mondai(43) and mondai(53), and monkotas and moniti use the same six indices.
            mondai(daino) = Monstad(1)
            mondai(daino + 10) = Monstad(2)
            mondai(daino + 20) = Monstad(3)
            mondai(daino + 30) = Monstad(4)
            mondai(daino + 40) = Monstad(5)
            mondai(daino + 50) = Monstad(6)
            monkotas(daino) = id(1)
            monkotas(daino + 10) = id(2)
            monkotas(daino + 20) = id(3)
            monkotas(daino + 30) = id(4)
            monkotas(daino + 40) = id(5)
            monkotas(daino + 50) = id(6)

            moniti(daino) = monw(1)
            moniti(daino + 10) = monw(2)
            moniti(daino + 20) = monw(3)
            moniti(daino + 30) = monw(4)
            moniti(daino + 40) = monw(5)
            moniti(daino + 50) = monw(6)
            ' za(3) then holds slot 3's remainder code, for example "2" when the code chosen for
            ' that slot was C1.
            za(daino) = zan

            ' Paints the fetched picture at the top-left of this slot's kotacan bitmap through its
            ' own Graphics; daino runs from 1 to 6 in step with loop1, so each bitmap receives one
            ' picture per run.
            Select Case daino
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
    ''' Maps a two-character code to one of 48 question sources: the letter A to H picks Form11,
    ''' Form21 and so on up to Form81, and the digit 1 to 6 picks Monq11 to Monq16 on that form.
    ''' After the call it copies that form's monst, mkota and itist entries 1 to 6 and its pic, adds
    ''' a remainder code, and returns all of them packed into one Object array.
    ''' </summary>
    Function kensaku(ByVal st As String) As Object()
        Dim w(6) As Integer
        Dim x(6) As String
        Dim y(6) As String
        Dim zankotu As String
        ' datas has 21 slots so the 1-based layout from 1 to 20 fits, and slot 0 stays Nothing.
        Dim datas(20) As Object
        ' These are the defaults: a code outside A1 to H6 matches no case and returns empty
        ' strings, zeros, an empty remainder code and whatever pic already held.
        For l As Integer = 1 To 6
            x(l) = ""
            y(l) = ""
            w(l) = 0
        Next l
        zankotu = ""
        Dim tmp As String
        ' Upper-casing lets a code typed as a1 still match Case "A1".
        tmp = UCase(st)
        Select Case tmp
            Case "A1"
                Form11.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form11.monst(loop2)
                    y(loop2) = Form11.mkota(loop2)
                    w(loop2) = Form11.itist(loop2)
                Next
                ' pic and the three arrays are read after the Monq11 call, so they reflect
                ' whatever that call left in Form11.
                pic = Form11.pic
                ' zankotu is fixed per case: A1 gives "3" and A2 to A6 give "2"; for letters B to
                ' H, codes ending in 1, 4 or 5 give "2" and those ending in 2, 3 or 6 give "1".
                zankotu = "3"
            Case "A2"
                Form11.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form11.monst(loop2)
                    y(loop2) = Form11.mkota(loop2)
                    w(loop2) = Form11.itist(loop2)
                Next
                pic = Form11.pic
                zankotu = "2"
            Case "A3"
                Form11.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form11.monst(loop2)
                    y(loop2) = Form11.mkota(loop2)
                    w(loop2) = Form11.itist(loop2)
                Next
                pic = Form11.pic
                zankotu = "2"
            Case "A4"
                Form11.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form11.monst(loop2)
                    y(loop2) = Form11.mkota(loop2)
                    w(loop2) = Form11.itist(loop2)
                Next
                pic = Form11.pic
                zankotu = "2"
            Case "A5"
                Form11.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form11.monst(loop2)
                    y(loop2) = Form11.mkota(loop2)
                    w(loop2) = Form11.itist(loop2)
                Next
                pic = Form11.pic
                zankotu = "2"
            Case "A6"
                Form11.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form11.monst(loop2)
                    y(loop2) = Form11.mkota(loop2)
                    w(loop2) = Form11.itist(loop2)
                Next
                pic = Form11.pic
                zankotu = "2"
            Case "B1"
                Form21.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form21.monst(loop2)
                    y(loop2) = Form21.mkota(loop2)
                    w(loop2) = Form21.itist(loop2)
                Next
                pic = Form21.pic
                zankotu = "2"
            Case "B2"
                Form21.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form21.monst(loop2)
                    y(loop2) = Form21.mkota(loop2)
                    w(loop2) = Form21.itist(loop2)
                Next
                pic = Form21.pic
                zankotu = "1"
            Case "B3"
                Form21.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form21.monst(loop2)
                    y(loop2) = Form21.mkota(loop2)
                    w(loop2) = Form21.itist(loop2)
                Next
                pic = Form21.pic
                zankotu = "1"
            Case "B4"
                Form21.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form21.monst(loop2)
                    y(loop2) = Form21.mkota(loop2)
                    w(loop2) = Form21.itist(loop2)
                Next
                pic = Form21.pic
                zankotu = "2"
            Case "B5"
                Form21.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form21.monst(loop2)
                    y(loop2) = Form21.mkota(loop2)
                    w(loop2) = Form21.itist(loop2)
                Next
                pic = Form21.pic
                zankotu = "2"
            Case "B6"
                Form21.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form21.monst(loop2)
                    y(loop2) = Form21.mkota(loop2)
                    w(loop2) = Form21.itist(loop2)
                Next
                pic = Form21.pic
                zankotu = "1"
            Case "C1"
                Form31.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form31.monst(loop2)
                    y(loop2) = Form31.mkota(loop2)
                    w(loop2) = Form31.itist(loop2)
                Next
                pic = Form31.pic
                zankotu = "2"
            Case "C2"
                Form31.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form31.monst(loop2)
                    y(loop2) = Form31.mkota(loop2)
                    w(loop2) = Form31.itist(loop2)
                Next
                pic = Form31.pic
                zankotu = "1"
            Case "C3"
                Form31.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form31.monst(loop2)
                    y(loop2) = Form31.mkota(loop2)
                    w(loop2) = Form31.itist(loop2)
                Next
                pic = Form31.pic
                zankotu = "1"
            Case "C4"
                Form31.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form31.monst(loop2)
                    y(loop2) = Form31.mkota(loop2)
                    w(loop2) = Form31.itist(loop2)
                Next
                pic = Form31.pic
                zankotu = "2"
            Case "C5"
                Form31.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form31.monst(loop2)
                    y(loop2) = Form31.mkota(loop2)
                    w(loop2) = Form31.itist(loop2)
                Next
                pic = Form31.pic
                zankotu = "2"
            Case "C6"
                Form31.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form31.monst(loop2)
                    y(loop2) = Form31.mkota(loop2)
                    w(loop2) = Form31.itist(loop2)
                Next
                pic = Form31.pic
                zankotu = "1"
            Case "D1"
                Form41.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form41.monst(loop2)
                    y(loop2) = Form41.mkota(loop2)
                    w(loop2) = Form41.itist(loop2)
                Next
                pic = Form41.pic
                zankotu = "2"
            Case "D2"
                Form41.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form41.monst(loop2)
                    y(loop2) = Form41.mkota(loop2)
                    w(loop2) = Form41.itist(loop2)
                Next
                pic = Form41.pic
                zankotu = "1"
            Case "D3"
                Form41.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form41.monst(loop2)
                    y(loop2) = Form41.mkota(loop2)
                    w(loop2) = Form41.itist(loop2)
                Next
                pic = Form41.pic
                zankotu = "1"
            Case "D4"
                Form41.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form41.monst(loop2)
                    y(loop2) = Form41.mkota(loop2)
                    w(loop2) = Form41.itist(loop2)
                Next
                pic = Form41.pic
                zankotu = "2"
            Case "D5"
                Form41.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form41.monst(loop2)
                    y(loop2) = Form41.mkota(loop2)
                    w(loop2) = Form41.itist(loop2)
                Next
                pic = Form41.pic
                zankotu = "2"
            Case "D6"
                Form41.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form41.monst(loop2)
                    y(loop2) = Form41.mkota(loop2)
                    w(loop2) = Form41.itist(loop2)
                Next
                pic = Form41.pic
                zankotu = "1"
            Case "E1"
                Form51.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form51.monst(loop2)
                    y(loop2) = Form51.mkota(loop2)
                    w(loop2) = Form51.itist(loop2)
                Next
                pic = Form51.pic
                zankotu = "2"
            Case "E2"
                Form51.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form51.monst(loop2)
                    y(loop2) = Form51.mkota(loop2)
                    w(loop2) = Form51.itist(loop2)
                Next
                pic = Form51.pic
                zankotu = "1"
            Case "E3"
                Form51.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form51.monst(loop2)
                    y(loop2) = Form51.mkota(loop2)
                    w(loop2) = Form51.itist(loop2)
                Next
                pic = Form51.pic
                zankotu = "1"
            Case "E4"
                Form51.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form51.monst(loop2)
                    y(loop2) = Form51.mkota(loop2)
                    w(loop2) = Form51.itist(loop2)
                Next
                pic = Form51.pic
                zankotu = "2"
            Case "E5"
                Form51.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form51.monst(loop2)
                    y(loop2) = Form51.mkota(loop2)
                    w(loop2) = Form51.itist(loop2)
                Next
                pic = Form51.pic
                zankotu = "2"
            Case "E6"
                Form51.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form51.monst(loop2)
                    y(loop2) = Form51.mkota(loop2)
                    w(loop2) = Form51.itist(loop2)
                Next
                pic = Form51.pic
                zankotu = "1"
            Case "F1"
                Form61.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form61.monst(loop2)
                    y(loop2) = Form61.mkota(loop2)
                    w(loop2) = Form61.itist(loop2)
                Next
                pic = Form61.pic
                zankotu = "2"
            Case "F2"
                Form61.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form61.monst(loop2)
                    y(loop2) = Form61.mkota(loop2)
                    w(loop2) = Form61.itist(loop2)
                Next
                pic = Form61.pic
                zankotu = "1"
            Case "F3"
                Form61.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form61.monst(loop2)
                    y(loop2) = Form61.mkota(loop2)
                    w(loop2) = Form61.itist(loop2)
                Next
                pic = Form61.pic
                zankotu = "1"
            Case "F4"
                Form61.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form61.monst(loop2)
                    y(loop2) = Form61.mkota(loop2)
                    w(loop2) = Form61.itist(loop2)
                Next
                pic = Form61.pic
                zankotu = "2"
            Case "F5"
                Form61.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form61.monst(loop2)
                    y(loop2) = Form61.mkota(loop2)
                    w(loop2) = Form61.itist(loop2)
                Next
                pic = Form61.pic
                zankotu = "2"
            Case "F6"
                Form61.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form61.monst(loop2)
                    y(loop2) = Form61.mkota(loop2)
                    w(loop2) = Form61.itist(loop2)
                Next
                pic = Form61.pic
                zankotu = "1"
            Case "G1"
                Form71.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form71.monst(loop2)
                    y(loop2) = Form71.mkota(loop2)
                    w(loop2) = Form71.itist(loop2)
                Next
                pic = Form71.pic
                zankotu = "2"
            Case "G2"
                Form71.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form71.monst(loop2)
                    y(loop2) = Form71.mkota(loop2)
                    w(loop2) = Form71.itist(loop2)
                Next
                pic = Form71.pic
                zankotu = "1"
            Case "G3"
                Form71.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form71.monst(loop2)
                    y(loop2) = Form71.mkota(loop2)
                    w(loop2) = Form71.itist(loop2)
                Next
                pic = Form71.pic
                zankotu = "1"
            Case "G4"
                Form71.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form71.monst(loop2)
                    y(loop2) = Form71.mkota(loop2)
                    w(loop2) = Form71.itist(loop2)
                Next
                pic = Form71.pic
                zankotu = "2"
            Case "G5"
                Form71.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form71.monst(loop2)
                    y(loop2) = Form71.mkota(loop2)
                    w(loop2) = Form71.itist(loop2)
                Next
                pic = Form71.pic
                zankotu = "2"
            Case "G6"
                Form71.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form71.monst(loop2)
                    y(loop2) = Form71.mkota(loop2)
                    w(loop2) = Form71.itist(loop2)
                Next
                pic = Form71.pic
                zankotu = "1"
            Case "H1"
                Form81.Monq11()
                For loop2 = 1 To 6
                    x(loop2) = Form81.monst(loop2)
                    y(loop2) = Form81.mkota(loop2)
                    w(loop2) = Form81.itist(loop2)
                Next
                pic = Form81.pic
                zankotu = "2"
            Case "H2"
                Form81.Monq12()
                For loop2 = 1 To 6
                    x(loop2) = Form81.monst(loop2)
                    y(loop2) = Form81.mkota(loop2)
                    w(loop2) = Form81.itist(loop2)
                Next
                pic = Form81.pic
                zankotu = "1"
            Case "H3"
                Form81.Monq13()
                For loop2 = 1 To 6
                    x(loop2) = Form81.monst(loop2)
                    y(loop2) = Form81.mkota(loop2)
                    w(loop2) = Form81.itist(loop2)
                Next
                pic = Form81.pic
                zankotu = "1"
            Case "H4"
                Form81.Monq14()
                For loop2 = 1 To 6
                    x(loop2) = Form81.monst(loop2)
                    y(loop2) = Form81.mkota(loop2)
                    w(loop2) = Form81.itist(loop2)
                Next
                pic = Form81.pic
                zankotu = "2"
            Case "H5"
                Form81.Monq15()
                For loop2 = 1 To 6
                    x(loop2) = Form81.monst(loop2)
                    y(loop2) = Form81.mkota(loop2)
                    w(loop2) = Form81.itist(loop2)
                Next
                pic = Form81.pic
                zankotu = "2"
            Case "H6"
                Form81.Monq16()
                For loop2 = 1 To 6
                    x(loop2) = Form81.monst(loop2)
                    y(loop2) = Form81.mkota(loop2)
                    w(loop2) = Form81.itist(loop2)
                Next
                pic = Form81.pic
                zankotu = "1"
        End Select

        ' Packs the results in the order mon1 unpacks them: questions in 1 to 6, ids in 7 to 12,
        ' integers in 13 to 18, the remainder code in 19 and the picture in 20.
        datas(1) = x(1)
        datas(2) = x(2)
        datas(3) = x(3)
        datas(4) = x(4)
        datas(5) = x(5)
        datas(6) = x(6)
        datas(7) = y(1)
        datas(8) = y(2)
        datas(9) = y(3)
        datas(10) = y(4)
        datas(11) = y(5)
        datas(12) = y(6)
        datas(13) = w(1)
        datas(14) = w(2)
        datas(15) = w(3)
        datas(16) = w(4)
        datas(17) = w(5)
        datas(18) = w(6)
        datas(19) = zankotu
        datas(20) = pic
        Return datas
    End Function

    ''' <summary>
    ''' Checks ComboBox1 to ComboBox6 in order and stops at the first box whose text is not one of
    ''' its list entries, naming that slot in the message; only when all six match does it build the
    ''' set and reopen Form86 and Form87.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' FindStringExact returns -1 when no list item equals the text, which covers both an empty
        ' box and typed text that is not one of the codes.
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            MessageBox.Show("(1)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
        Else
            If ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
                MessageBox.Show("(2)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
            Else
                If ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
                    MessageBox.Show("(3)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
                Else
                    If ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
                        MessageBox.Show("(4)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
                    Else
                        If ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
                            MessageBox.Show("(5)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
                        Else
                            If ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
                                MessageBox.Show("(6)の入力値がありません。" + vbCr + vbCr + "コンボボックスから選んで下さい")
                            Else
                                ' mon1 has to finish before the two forms are closed and shown,
                                ' because the public arrays and kotacan bitmaps are filled there.
                                mon1()
                                Form86.Close()
                                Form86.Show()
                                Form87.Close()
                                Form87.Show()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Closing this form also closes Form86 and Form87.
    ''' </summary>
    Private Sub Form85_Closed(sender As System.Object, e As System.EventArgs) Handles Me.Closed
        Form86.Close()
        Form87.Close()
    End Sub

    ''' <summary>
    ''' Copies ComboBox31's text into all six slot boxes, even when it is empty or not a listed
    ''' code; Button1 rejects such text later.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
        ComboBox6.Text = ComboBox31.Text
    End Sub

    ''' <summary>
    ''' Saves the six current selections as one comma-terminated line in Shift_JIS to the file named
    ''' in ComboBox37 inside the data3IA88 folder, creating the folder first if needed.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        Dim sw As StreamWriter = Nothing
        Dim tm As String
        ' GetFullPath resolves the folder against the process's current directory, so the save
        ' location changes if the current directory changes.
        tm = System.IO.Path.GetFullPath(".\data3IA88\")
        Dim di As String = tm
        If System.IO.Directory.Exists(di) = False Then
            MessageBox.Show("フォルダー[" & di & "]は存在しませんので，作成します。")
            IO.Directory.CreateDirectory(tm) 'ディレクトリの作成
        End If
        ' The name check comes after the folder step, so an empty name still leaves the folder
        ' created.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
        Else
            Try
                ' Append is False, so an existing file of that name is replaced; a name that is
                ' not a valid file path raises an exception, which is shown in the message box.
                sw = New StreamWriter(tm & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
                ' Each value is followed by a comma and no line break, so with H1 to H6 selected
                ' the file holds H1,H2,H3,H4,H5,H6, which Button9 splits back.
                sw.Write(ComboBox1.Text & ",")
                sw.Write(ComboBox2.Text & ",")
                sw.Write(ComboBox3.Text & ",")
                sw.Write(ComboBox4.Text & ",")
                sw.Write(ComboBox5.Text & ",")
                sw.Write(ComboBox6.Text & ",")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally
                ' Finally closes the writer whether or not the writes succeeded; sw stays Nothing
                ' when the constructor itself threw, and the check skips it.
                If sw IsNot Nothing Then
                    sw.Close()
                    sw.Dispose()
                End If
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Loads six selections from the file named in ComboBox38 in the same folder into ComboBox1 to
    ''' ComboBox6; unlike saving, it does not create the folder, so a missing folder or file ends in
    ''' the exception message.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim sr As StreamReader = Nothing
        Dim tm As String
        tm = System.IO.Path.GetFullPath(".\data3IA88\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            tm = tm & ComboBox38.Text
            Try
                ' Only the first line is read, which matches the single line Button8 writes.
                sr = New StreamReader(tm, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim dbm As String = sr.ReadLine
                ' Splitting the saved H1,H2,H3,H4,H5,H6, text yields seven parts, the last one
                ' empty, and only parts 0 to 5 are used. A line with fewer than six parts throws
                ' after the earlier boxes are filled, and an empty file makes ReadLine return
                ' Nothing so Split throws; both end in the Catch.
                Dim writer As String() = dbm.Split(","c)
                ComboBox1.Text = writer(0)
                ComboBox2.Text = writer(1)
                ComboBox3.Text = writer(2)
                ComboBox4.Text = writer(3)
                ComboBox5.Text = writer(4)
                ComboBox6.Text = writer(5)
            Catch ex As Exception
                ' The exception text is shown under a caption saying the load failed, and the
                ' boxes keep whatever was set before the failure.
                MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both file lists from the data3IA88 folder on each mouse move over ComboBox37,
    ''' creating the folder if it is missing, so files added since the last move appear. Both boxes
    ''' receive the same names, shown without their folder path.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As StreamReader = Nothing
        Dim tm As String
        tm = System.IO.Path.GetFullPath(".\data3IA88\")
        Dim di As String = tm
        If System.IO.Directory.Exists(di) = False Then
            MessageBox.Show("フォルダー[" & di & "]は存在しませんので，作成します。")
            IO.Directory.CreateDirectory(tm) 'ディレクトリの作成
        End If
        ' Clearing first keeps repeated mouse moves from adding the same names again.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        'フォルダ内のファイルを取得する
        Dim fs As String() = IO.Directory.GetFiles(tm)
        For Each f As String In fs
            'ファイル名のみ表示する
            ComboBox37.Items.Add(System.IO.Path.GetFileName(f))
        Next

        ' The folder is read a second time for ComboBox38, and GetFiles lists only files, not
        ' subfolders.
        Dim ds As String() = IO.Directory.GetFiles(tm)
        For Each d As String In ds
            'ファイル名のみ表示する
            ComboBox38.Items.Add(System.IO.Path.GetFileName(d))
        Next
    End Sub

    ''' <summary>
    ''' Same refresh as for ComboBox37, triggered from ComboBox38, so both lists stay in step
    ''' whichever box the pointer is over.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As StreamReader = Nothing
        Dim tm As String
        tm = System.IO.Path.GetFullPath(".\data3IA88\")
        Dim di As String = tm
        If System.IO.Directory.Exists(di) = False Then
            MessageBox.Show("フォルダー[" & di & "]は存在しませんので，作成します。")
            IO.Directory.CreateDirectory(tm) 'ディレクトリの作成
        End If
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        'フォルダ内のファイルを取得する
        Dim fs As String() = IO.Directory.GetFiles(tm)
        For Each f As String In fs
            'ファイル名のみ表示する
            ComboBox37.Items.Add(System.IO.Path.GetFileName(f))
        Next

        Dim ds As String() = IO.Directory.GetFiles(tm)
        For Each d As String In ds
            'ファイル名のみ表示する
            ComboBox38.Items.Add(System.IO.Path.GetFileName(d))
        Next
    End Sub

    ''' <summary>
    ''' Fills the six slot boxes and ComboBox31 with the same 48 codes, H1 to H6 first and A1 to A6
    ''' last; these are exactly the codes kensaku recognises, so any listed pick passes Button1's
    ''' check and resolves to a source form.
    ''' </summary>
    Private Sub Form85_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()
        ' The order of this list affects only what is displayed, since kensaku matches codes by
        ' value.
        Dim cbb As String() = New String() {"H1", "H2", "H3", "H4", "H5", "H6", "G1", "G2", "G3", "G4", "G5", "G6", "F1", "F2", "F3", "F4", "F5", "F6", "E1", "E2", "E3", "E4", "E5", "E6", "D1", "D2", "D3", "D4", "D5", "D6", "C1", "C2", "C3", "C4", "C5", "C6", "B1", "B2", "B3", "B4", "B5", "B6", "A1", "A2", "A3", "A4", "A5", "A6"}
        ComboBox1.Items.AddRange(cbb)                      'コンボボックス追加
        ComboBox2.Items.AddRange(cbb)                      'コンボボックス追加
        ComboBox3.Items.AddRange(cbb)                      'コンボボックス追加
        ComboBox4.Items.AddRange(cbb)                      'コンボボックス追加
        ComboBox5.Items.AddRange(cbb)                      'コンボボックス追加
        ComboBox6.Items.AddRange(cbb)                      'コンボボックス追加
        ComboBox31.Items.AddRange(cbb)
    End Sub

End Class
