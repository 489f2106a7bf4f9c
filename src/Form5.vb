Imports System.IO
Imports System.Text
''' <summary>
''' The form keeps its state in fields shared by its methods: mon1 fills moniti, monkotas, mondai,
''' za and kotacan1–12 from the codes in ComboBox1–12, and kensaku does the per-code work for mon1.
''' gyou2 and gyou23 lay out one markup string each, on img through g and on img3 through g3.
''' </summary>
Public Class Form5
    ''' <summary>
    ''' Public, 1300 x 1935 px; gc on the next line stays bound to this bitmap for the life of the
    ''' form, so anything drawn through gc lands here.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    ''' <summary>
    ''' Created once with the form and never recreated, so canvas must not be replaced while gc is
    ''' in use.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' kotacan1–12 hold the figures of slots 1–12; mon1 draws into them.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    ''' <summary>
    ''' Each gcN is bound to kotacanN when the form is built. mon1 copies a slot's figure to the
    ''' top-left corner of the matching bitmap through it.
    ''' </summary>
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600)
    ''' <summary>
    ''' The pairs repeat for slots 2–12 with the same 600 x 600 size; mon1 picks the Graphics by
    ''' slot number, so the numbering of the bitmaps and their Graphics must stay in step.
    ''' </summary>
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600)
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600)
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600)
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600)
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)
    Public kotacan7 As New Bitmap(600, 600)
    Dim gc7 As Graphics = Graphics.FromImage(kotacan7)
    Public kotacan8 As New Bitmap(600, 600)
    Dim gc8 As Graphics = Graphics.FromImage(kotacan8)
    Public kotacan9 As New Bitmap(600, 600)
    Dim gc9 As Graphics = Graphics.FromImage(kotacan9)
    Public kotacan10 As New Bitmap(600, 600)
    Dim gc10 As Graphics = Graphics.FromImage(kotacan10)
    Public kotacan11 As New Bitmap(600, 600)
    Dim gc11 As Graphics = Graphics.FromImage(kotacan11)
    Public kotacan12 As New Bitmap(600, 600)
    Dim gc12 As Graphics = Graphics.FromImage(kotacan12)
    ''' <summary>
    ''' A 600 x 50 strip with its own Graphics, g4c1; it is the same width as the slot bitmaps.
    ''' </summary>
    Public g4can1 As New Bitmap(600, 50)
    ''' <summary>
    ''' Bound to g4can1 for the life of the form.
    ''' </summary>
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Drawing surface for gyou2 through g; img3 is the one gyou23 uses through g3.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    ''' <summary>
    ''' gyou2 draws through g into img; anything drawn past 1300 px across or 600 px down falls
    ''' outside img and is lost.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    ''' <summary>
    ''' A 600 x 600 image with its own Graphics g2, separate from img and img3.
    ''' </summary>
    Dim g2 As Graphics = Graphics.FromImage(img2)
    Dim img3 As New Bitmap(300, 600)
    ''' <summary>
    ''' gyou23 writes here; at 300 px wide, img3 is the narrowest surface, so long lines and the 50
    ''' px wide tall brackets reach its right edge first.
    ''' </summary>
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    ''' <summary>
    ''' A 600 x 600 image with its own Graphics g4.
    ''' </summary>
    Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' Holds the figure of the problem being fetched. kensaku replaces this reference with the
    ''' generating form's pic, so after the first kensaku call this is no longer the bitmap created
    ''' here.
    ''' </summary>
    Dim pic As New Bitmap(600, 600)
    ''' <summary>
    ''' pg stays bound to the bitmap created on the line above, not to whatever pic later refers to.
    ''' </summary>
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Times New Roman 23 pt, kept beside the other fonts; each Font is created once per form.
    ''' </summary>
    Private fntcm As Font = New Font("Times New Roman", 23)
    Private fnts As Font = New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt is the main text font of gyou2 and gyou23: ordinary characters, root signs, radicands,
    ''' fraction digits, ± and the bracket glyphs that are later stretched.
    ''' </summary>
    Private fnt As Font = New Font("ＭＳ 明朝", 20)
    ''' <summary>
    ''' Bold and italic variants of the 20 pt text font; their sizes match fnt, so they can stand in
    ''' for it without changing line height.
    ''' </summary>
    Private fntn As Font = New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Private fnti As Font = New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fntc As Font = New Font("Times New Roman", 26)
    ''' <summary>
    ''' gyou2 and gyou23 draw every lowercase a–z in this italic face, both in running text and in
    ''' fractions.
    ''' </summary>
    Private fntcc As Font = New Font("Times New Roman", 22, FontStyle.Italic)
    ''' <summary>
    ''' The 16 pt pair below, plain and italic, matches the size of fnts.
    ''' </summary>
    Private fntg As Font = New Font("ＭＳ 明朝", 16)
    Private fntgi As Font = New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Private fntge As Font = New Font("Times New Roman", 16, FontStyle.Italic)

    ''' <summary>
    ''' 20 pt, the same size as fnt, in a different face.
    ''' </summary>
    Private fnt1 As Font = New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' 12 pt; used for the small digits of exponents and the ~ and ^ marks.
    ''' </summary>
    Private fntt As Font = New Font("ＭＳ Ｐゴシック", 12)
    ''' <summary>
    ''' The largest font here, 32 pt italic.
    ''' </summary>
    Private fnte As Font = New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b, one pixel wide, draws every overline, fraction bar and ¢ arc in gyou2 and gyou23.
    ''' </summary>
    Private pen1b As Pen = New Pen(Color.Black, 1) '黒色ペンを生成
    ''' <summary>
    ''' The 2, 3 and 4 px black pens are wider variants of pen1b.
    ''' </summary>
    Private pen2b As Pen = New Pen(Color.Black, 2) '黒色ペンを生成
    Private pen3b As Pen = New Pen(Color.Black, 3) '黒色ペンを生成
    Private pen4b As Pen = New Pen(Color.Black, 4) '黒色ペンを生成
    Private hpen As Pen = New Pen(Color.Black, 1) '黒色ペンを生成
    Private npen As Pen = New Pen(Color.Black, 1) '黒色ペンを生成
    ''' <summary>
    ''' The only pen that is not black.
    ''' </summary>
    Private pen1r As Pen = New Pen(Color.Red, 1) '赤色ペンを生成

    ''' <summary>
    ''' A single Random seeded from the clock when the form is built.
    ''' </summary>
    Private rnd As Random = New Random()

    ''' <summary>
    ''' Indexed 1–120 in six blocks of 20, one block per part, with slots 1–12 used in each block;
    ''' filled by mon1.
    ''' </summary>
    Public moniti(120) As Integer
    ''' <summary>
    ''' Shares moniti's indexing: part p of slot j sits at j + 20 * (p - 1). mon1 clears entries
    ''' 1–120 before each run and compares new first answers against entries 1–11.
    ''' </summary>
    Public monkotas(120) As String
    ''' <summary>
    ''' Problem texts under the same indexing as monkotas; mon1 clears it together with monkotas.
    ''' </summary>
    Public mondai(120) As String
    ''' <summary>
    ''' A form-level integer left at 0 unless something assigns it.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' za(j) holds slot j's tituba, for j = 1 to 12.
    ''' </summary>
    Public za(100) As String


    ''' <summary>
    ''' Byte count in Shift_JIS: 1 for half-width characters such as "a", 2 for full-width ones such
    ''' as "あ". gyou2 compares it with Len to pick a character's width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        '引数:stTarget 長さを調べる文字列

        'バイト単位で取得
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function

    ''' <summary>
    ''' The length is in characters, not bytes. A length past the end returns the whole string; a
    ''' negative one makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        '引数:stTarget 対象となる文字列
        '    :iLength  取り出したい文字列長（文字単位）
        '戻値:取り出した文字列

        If iLength <= stTarget.Length Then
            '文字単位での文字列長以内なら実施

            'Substringで右から指定バイト分取り出し
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            'バイト数が対象となる文字列

            'そのまま返す
            sRight = stTarget
        End If
    End Function

    ''' <summary>
    ''' The length is in characters, not bytes. A length past the end returns the whole string; a
    ''' negative one makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        '引数:stTarget 対象となる文字列
        '    :iLength  取り出したい文字列長（文字単位）
        '戻値:取り出した文字列

        If iLength <= stTarget.Length Then
            '文字単位での文字列長以内なら実施

            'Substringで左から指定バイト分取り出し
            sLeft = stTarget.Substring(0, iLength)
        Else
            'バイト数が対象となる文字列

            'そのまま返す
            sLeft = stTarget
        End If
    End Function
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' X座標,Y座標,文字列を与えて,++表示を行う
        Dim durx As Integer
        ' cnt counts half-width units since the line began and is compared with su * 2; mozy only
        ' counts passes of the main loop.
        Dim cnt, mozy As Integer
        ' Assigned the finished line's width on each wrap.
        Dim wlen As Integer
        ' n holds the index of the closing marker found by IndexOf in the token branches.
        Dim lx, n As Integer
        ' In a fraction, r moves the shorter part right by 7 px per character of length
        ' difference, half the 14 px step, to centre it.
        Dim r As Integer  '++表示幅
        ' For fractions: i is the bar length, j is 6 when the numerator holds √, k is where that
        ' root's overline starts, l is the running x inside the numerator and m is the numerator's
        ' end plus 5. k is also reused as the padding-loop counter in the &, @ and ¢ branches.
        Dim i, j, k, l, m As Integer  '右上表示幅
        ' a is the text between paired markers, ss the padding built for it, and ho1 and ho2 the
        ' numerator and denominator of a #…/…# fraction.
        Dim a, ss, ho1, ho2 As String
        ' Scratch image for the tall brackets. A glyph is drawn into this 50x100 image and
        ' stretched into a 50x200 rectangle, which doubles its height.
        Dim imgrt As Bitmap = New Bitmap(50, 100)
        ' gt draws only into imgrt; both are created per call and disposed at the end of the call.
        Dim gt As Graphics = Graphics.FromImage(imgrt)
        ' maru stays 0 unless a + or - follows a √ in the numerator, so a value above 0 marks that
        ' a sign was found.
        Dim maru As Integer
        ' Index into ho1 or ho2 while drawing a fraction character by character.
        Dim kat As Integer
        ' Set to 2 when the numerator holds √; the long-numerator branch adds it to the
        ' denominator's x.
        Dim uekomax As Integer

        ' Line pitch in px; every wrap adds this to yy.
        lx = 40
        ' Text is drawn 12 px below the given y, so raised exponents and fraction numerators,
        ' drawn at yy - 12, land on the caller's y.
        yy = 12 + yy

        ' Both counters start at zero on every call, so each call begins a fresh line at xx.
        durx = 0
        cnt = 0

        ' The loop count is fixed here from the starting length of st. Each pass consumes one
        ' character at the end. The multi-character tokens below remove their contents and append
        ' spaces, so st never runs out before the count does. The extra spaces are drawn as
        ' trailing blanks.
        For mozy = 1 To st.Length

            ' Lowercase a–z advance 15 px, m and w 22 px; each counts one unit.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And
                Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                ' Letters are drawn at yy - 4, so they sit 4 px above the other characters of the
                ' line.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + durx, yy - 6 + 2)

                ' Only m and w get the wider 22 px step; every other lowercase letter moves 15 px.
                ' Example: "mx" advances 37 px and counts 2 units.
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    durx = durx + 22
                Else
                    durx = durx + 15
                End If

                ' One unit per letter, the same as a half-width character in the default branch.
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                ' A small 3 drawn at the top of the line, so "x~" renders as a cube; it moves 12
                ' px and counts one unit.
                g.DrawString("3", fntt, Brushes.Black, xx + durx + 3, yy)
                durx = durx + 12
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then 'Íだけブラシ
                ' Cleared to white each time because imgrt is reused; otherwise the previous
                ' bracket would show through. The stretched copy is opaque, so it paints white
                ' over its whole 50x200 area on g.
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ' The glyph is drawn 7 px left of the scratch image's edge before the image is
                ' stretched.
                gt.DrawString("(", fnt, Brushes.Black, -7, 0)
                ' The stretched image runs from yy - 12 to yy + 188, five 40 px line pitches, so
                ' the bracket reaches over the lines drawn after it.
                g.DrawImage(imgrt, xx + durx + 5, yy - 12, 50, 200)
                ' The bracket image is 50 px wide, but the pen moves only 11 px, so the following
                ' text is drawn over the right part of that area.
                durx = durx + 11
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ' The closing bracket is placed 4 px left inside the scratch image and the image
                ' goes 3 px right of durx, 2 px closer than the opening one.
                gt.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgrt, xx + durx + 3, yy - 12, 50, 200)
                ' Advance is 14 - 5 + 3 = 12 px, one unit.
                durx = durx + 14 - 5 + 3
                cnt = cnt + 1


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ' Same stretch as Í, with an opening brace instead of a parenthesis.
                gt.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgrt, xx + durx + 5, yy - 12, 50, 200)
                durx = durx + 11
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ' Same placement and 12 px advance as Ì, with a closing brace.
                gt.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgrt, xx + durx + 3, yy - 12, 50, 200)
                durx = durx + 14 - 5 + 3
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then '微妙な文字列
                ' The opening & is dropped and three spaces appended before the search, so the
                ' closing & is now the first & in st.
                st = st.Remove(0, 1) + "   "
                ' Without a closing &, IndexOf returns -1 and Left$ on the next line throws an
                ' ArgumentException.
                n = st.IndexOf("&") '次の&を探す。
                ' a holds everything between the two & marks, drawn as one string under the root.
                a = Microsoft.VisualBasic.Left$(st, n)
                ss = ""
                ' Builds a.Length + 2 spaces.
                For k = 1 To a.Length + 2
                    ss = ss + " "
                Next

                ' st now starts with the closing &, which the Remove at the end of the pass drops.
                ' The a.Length + 2 spaces make up for the characters this pass consumed in one
                ' iteration.
                st = st.Remove(0, n) + ss

                ' The root sign goes 3 px right of durx and the radicand 19 px further, so the
                ' overline starts past the sign.
                g.DrawString("√", fnt, Brushes.Black, xx + durx + 3, yy)

                ' The radicand is drawn in one call in fnt; lowercase letters inside it are not
                ' switched to the italic face.
                g.DrawString(a, fnt, Brushes.Black, xx + durx + 3 + 19, yy)

                ' Advances 16 px per character plus 24 for the root sign. Example: "&13&" moves 56
                ' px and counts 3 units.
                durx = durx + a.Length * 16 + 24
                cnt = cnt + (a.Length + 1)
                ' The overline spans the last a.Length * 16 px of the advance, over the text and
                ' not the root sign.
                g.DrawLine(pen1b, xx + durx - a.Length * 16, yy + 1, xx + durx, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then '微妙な文字列(アンダーラインなし)
                ' Same token handling as &, with @ as the delimiter.
                st = st.Remove(0, 1) + "   "
                ' An unpaired @ also leaves n = -1 and makes Left$ throw.
                n = st.IndexOf("@") '次の@を探す。
                a = Microsoft.VisualBasic.Left$(st, n)
                ss = ""
                For k = 1 To a.Length + 2
                    ss = ss + " "
                Next

                ' Leaves the closing @ at the head for the end-of-pass Remove and pads st so the
                ' loop count still matches.
                st = st.Remove(0, n) + ss


                ' The run is drawn as one string in fnt, so the font's own spacing applies inside
                ' it and lowercase letters stay upright.
                g.DrawString(a, fnt, Brushes.Black, xx + durx + 3, yy)


                ' The advance assumes 16 px per character whatever the glyphs are. Example: "@ab@"
                ' moves 32 px.
                durx = durx + a.Length * 16
                ' Counts one unit per character, even for full-width ones, unlike the default
                ' branch, which counts 2.
                cnt = cnt + (a.Length)


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then 'ルート
                ' Same delimiter handling as & and @, with ¢ pairing the run.
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("¢") '次の¢を探す。
                a = Microsoft.VisualBasic.Left$(st, n)
                ss = ""
                For k = 1 To a.Length + 2
                    ss = ss + " "
                Next

                st = st.Remove(0, n) + ss

                ' The run is drawn as one upright string, like @.
                g.DrawString(a, fnt, Brushes.Black, xx + durx + 3, yy)

                ' 16 px per character, so "¢ab¢" moves 32 px and counts 2 units.
                durx = durx + a.Length * 16
                cnt = cnt + (a.Length)

                ' The arc's 24 x 10 box starts len * 8 + 8 px left of the run's end, so its centre
                ' falls 4 px right of the run's middle. Sweeping 170° from 185° traces the upper
                ' half of the ellipse, a bow from yy - 2 to yy + 8.
                g.DrawArc(pen1b, xx + durx - a.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                ' The minus sits 10 px below the plus so the two stack; advance 17 px, one unit.
                g.DrawString("+", fnt, Brushes.Black, xx + durx + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + durx + 3, yy + 8)
                durx = durx + 17
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then 'ベキ記号
                ' A small 2 drawn at the top of the line after the previous character; 12 px and
                ' one unit.
                g.DrawString("2", fntt, Brushes.Black, xx + durx + 3, yy)
                durx = durx + 12
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then 'ベキ記号２
                ' Drawn 12 px higher than ^ would draw it, at yy - 12.
                g.DrawString("2", fntt, Brushes.Black, xx + durx + 3, yy - 12)
                durx = durx + 12
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then 'ベキ記号3
                ' Same height and advance as Ò, with the digit 3.
                g.DrawString("3", fntt, Brushes.Black, xx + durx + 3, yy - 12)
                durx = durx + 12
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then '分数の表示
                ' Drops the opening # and pads two spaces before searching for the slash.
                st = st.Remove(0, 1) + "  "
                ' The first slash after # ends the numerator, so a numerator cannot contain a
                ' slash; with no slash, n = -1 and Left$ throws.
                n = st.IndexOf("/") '次の"/"を探す。
                ' ho1 is the text between # and /.
                ho1 = Microsoft.VisualBasic.Left$(st, n) '前をｳﾞに
                ' Padding keeps st long enough for the remaining iterations, as with & tokens.
                st = st.Remove(0, n + 1) + "                   　  " '//の次を正に
                ' The next # after the slash closes the fraction; without one, Left$ throws here
                ' too.
                n = st.IndexOf("#") '次の"#"を探す。
                ' ho2 is the text between / and the closing #.
                ho2 = Microsoft.VisualBasic.Left$(st, n)  '後をｳﾞに
                ' Leaves the closing # at the head, where the Remove at the end of the pass drops
                ' it.
                st = st.Remove(0, n) + "                    　 " '#の次を正に

                ' A 2 px gap comes before every fraction.
                durx = durx + 2  '2文字分+2

                ' A numerator of "0" prints a lone 0 and drops the denominator. It is tested
                ' first, so #0/1# also gives 0.
                If ho1 = "0" Then
                    ' A lone 0 is drawn on the text row, 15 px wide.
                    g.DrawString("0", fnt, Brushes.Black, xx + durx, yy)
                    durx = durx + 15
                    cnt = cnt + 1

                ElseIf ho2 = "1" Then
                    ' With a denominator of 1 the numerator is drawn as plain text on the main
                    ' row. Example: "#5/1#" prints 5, moves 15 px and counts 1 unit.
                    g.DrawString(ho1, fnt, Brushes.Black, xx + durx, yy)
                    durx = durx + ho1.Length * 15
                    cnt = cnt + ho1.ToString.Length
                ElseIf ho1.ToString.Length < ho2.ToString.Length Then 'ｳﾞ長くShortする
                    ' Example: "#1/12#" gives r = 7, so the single numerator digit is drawn at
                    ' durx + 12, centred over the two denominator digits.
                    r = (ho2.ToString.Length - ho1.ToString.Length) * 7
                    ' l starts 5 px right of durx; each numerator glyph is drawn at l + r.
                    l = xx + durx + 5 '分数部分
                    m = 0
                    j = 0 : k = 0
                    i = 0 : uekomax = 0 : maru = 0
                    For kat = 0 To ho1.Length - 1

                        ' A √ inside the numerator sets k to where its overline starts, j = 6 to
                        ' widen the bar, and uekomax = 2 to nudge the denominator right.
                        If ho1.Substring(kat, 1) = "√" Then
                            ' The numerator's own root sign, drawn on the raised row at yy - 12.
                            g.DrawString("√", fnt, Brushes.Black, l + r, yy - 12)
                            ' The overline starts at l + 20, 3 px right of where the next
                            ' character will be drawn, which is l + 17.
                            k = l + 15 + 5 : l = l + 15 + 2
                            j = 6
                            uekomax = 2 '上の添え字
                        ElseIf ho1.Substring(kat, 1) = "Æ" Then
                            ' The numerator's ±: + at row - 2 and - at row + 8, 14 px wide.
                            g.DrawString("+", fnt, Brushes.Black, l + r, yy - 12 - 2)
                            g.DrawString("-", fnt, Brushes.Black, l + r, yy - 12 + 8)
                            l = l + 14
                        ElseIf ho1.Substring(kat, 1) = "^" Then 'ベキ記号4
                            ' A small 2 drawn 4 px right of l, taking 10 px instead of the 14 of a
                            ' full character.
                            g.DrawString("2", fntt, Brushes.Black, l + r + 4, yy - 12)
                            l = l + 10
                        Else
                            If ho1.Substring(kat, 1) >= "a" And
                                ho1.Substring(kat, 1) <= "z" Then
                                ' Numerator letters are italic and sit 3 px above the numerator's
                                ' digits.
                                g.DrawString(ho1.Substring(kat, 1), fntcc, Brushes.Black, l + r, yy - 12 - 5 + 2)
                            Else
                                g.DrawString(ho1.Substring(kat, 1), fnt, Brushes.Black, l + r, yy - 12)
                            End If
                            ' Every other numerator character gets 14 px, whatever its width.
                            l = l + 14
                        End If
                        If j = 6 AndAlso (ho1.Substring(kat, 1) = "+" Or ho1.Substring(kat, 1) = "-") Then
                            ' l has already moved 14 px past the sign, so maru is 5 px right of
                            ' where the sign was drawn. A sign written before the √ is not
                            ' recorded, because j is still 0 then.
                            maru = l + 5 - 14
                        End If
                    Next
                    If j = 6 Then
                        ' m is 5 px past the numerator's last character.
                        m = l + 5
                        If m > maru And maru > 0 Then
                            ' The overline ends at the recorded sign; both ends are shifted by r,
                            ' like the numerator glyphs.
                            g.DrawLine(pen1b, k + r, yy - 12 + 1, maru + r, yy - 12 + 1)
                        Else
                            ' With no sign after the root, the overline runs to the end of the
                            ' numerator.
                            g.DrawLine(pen1b, k + r, yy - 12 + 1, m + r, yy - 12 + 1)
                        End If
                    End If

                    ' Denominator characters are placed in 15 px steps, 23 px below the numerator
                    ' row.
                    For kat = 0 To ho2.Length - 1
                        If ho2.Substring(kat, 1) >= "a" And
                            ho2.Substring(kat, 1) <= "z" Then
                            ' The denominator is the longer part here, so it starts at durx + 5
                            ' with no r shift; its italic letters sit 3 px above its digits.
                            g.DrawString(ho2.Substring(kat, 1), fntcc, Brushes.Black, xx + durx + 5 + 15 * kat, 23 + yy - 12 - 5 + 2)
                        Else
                            ' The denominator row is yy + 11, 23 px below the numerator row at yy
                            ' - 12.
                            g.DrawString(ho2.Substring(kat, 1), fnt, Brushes.Black, xx + durx + 5 + 15 * kat, 23 + yy - 12)
                        End If
                    Next
                    ' Bar length comes from the denominator: 13 px per character + 5, drawn from
                    ' durx + 5 to durx + i + 13. Example: denominator "12" gives i = 31, a 39 px
                    ' bar and a 43 px advance.
                    i = (ho2.ToString.Length * 13) + 5
                    ' The bar lies at yy + 13, between the numerator row at yy - 12 and the
                    ' denominator row at yy + 11.
                    g.DrawLine(pen1b, xx + durx + 5, 25 + yy - 12, xx + durx + i + 13, 25 + yy - 12)
                    durx = durx + i + 7 + 5
                    ' Counts the longer denominator plus one unit.
                    cnt = cnt + ho2.ToString.Length + 1
                Else 'ｳﾞ長くLongになる
                    ' This branch also takes equal lengths, where r = 0. Here r moves the shorter
                    ' denominator right, so "#12/3#" gives r = 7.
                    r = (ho1.ToString.Length - ho2.ToString.Length) * 7
                    ' Numerator glyphs in this branch are drawn at l with no r shift.
                    l = xx + durx + 5
                    m = 0
                    j = 0 : k = 0
                    i = 0 : uekomax = 0 : maru = 0

                    For kat = 0 To ho1.Length - 1
                        If ho1.Substring(kat, 1) = "√" Then
                            ' The root sign is placed as in the short-numerator branch, without r.
                            g.DrawString("√", fnt, Brushes.Black, l, yy - 12)
                            k = l + 15 + 5 : l = l + 15 + 2
                            ' j = 6 also lengthens the bar drawn below by 6 px.
                            j = 6
                            uekomax = 2 '上の添え字
                        ElseIf ho1.Substring(kat, 1) = "Æ" Then
                            g.DrawString("+", fnt, Brushes.Black, l, yy - 12 - 2)
                            g.DrawString("-", fnt, Brushes.Black, l, yy - 12 + 8)
                            ' ± in the numerator takes 14 px, like any other character.
                            l = l + 14
                        ElseIf ho1.Substring(kat, 1) = "^" Then 'ベキ記号4
                            g.DrawString("2", fntt, Brushes.Black, l + 4, yy - 12)
                            ' The small 2 takes 10 px, so a numerator with ^ ends 4 px sooner than
                            ' its character count implies.
                            l = l + 10
                        Else
                            If ho1.Substring(kat, 1) >= "a" And
                                ho1.Substring(kat, 1) <= "z" Then
                                ' Italic letters in the numerator, raised 3 px as in the other
                                ' branch.
                                g.DrawString(ho1.Substring(kat, 1), fntcc, Brushes.Black, l, yy - 12 - 5 + 2)
                            Else
                                ' Other numerator characters in fnt on the raised row.
                                g.DrawString(ho1.Substring(kat, 1), fnt, Brushes.Black, l, yy - 12)
                            End If
                            l = l + 14
                        End If
                        ' Records the x at the start of each + or − that follows a √; the last one
                        ' found is kept.
                        If j = 6 AndAlso (ho1.Substring(kat, 1) = "+" Or ho1.Substring(kat, 1) = "-") Then
                            maru = l + 5 - 14
                        End If

                    Next
                    ' With a √ in the numerator, the overline runs from k to the last recorded
                    ' sign, or to the end of the numerator if there is none. In #√3+1/2# only the
                    ' 3 is covered.
                    If j = 6 Then
                        ' m marks where the overline ends when no sign follows the root.
                        m = l + 5
                        If m > maru And maru > 0 Then
                            ' The overline stops at the recorded sign, so the part after it is
                            ' left uncovered.
                            g.DrawLine(pen1b, k, yy - 12 + 1, maru, yy - 12 + 1)
                        Else
                            ' With no sign, the overline covers the whole numerator after the root
                            ' sign.
                            g.DrawLine(pen1b, k, yy - 12 + 1, m, yy - 12 + 1)
                        End If
                    End If

                    For kat = 0 To ho2.Length - 1

                        If ho2.Substring(kat, 1) >= "a" And
                            ho2.Substring(kat, 1) <= "z" Then
                            ' Each denominator character moves right by r + uekomax. Example:
                            ' "#12/3#" places the 3 at durx + 12.
                            g.DrawString(ho2.Substring(kat, 1), fntcc, Brushes.Black, xx + durx + 5 + r + uekomax + 15 * kat, 23 + yy - 12 - 5 + 2)
                        Else
                            ' Upright denominator characters on the row 23 px below the numerator.
                            g.DrawString(ho2.Substring(kat, 1), fnt, Brushes.Black, xx + durx + 5 + r + uekomax + 15 * kat, 23 + yy - 12)
                        End If
                    Next
                    ' Bar length comes from the numerator: 14 px per character + 5, plus j (6 when
                    ' a √ is present). Example: #3/4# gives i = 19, a 21 px bar and, with the 2 px
                    ' gap, a 28 px advance.
                    i = (ho1.ToString.Length * 14) + 5
                    ' Example: "#√3/2#" has a 2-character numerator, so i = 33 and j = 6, and the
                    ' bar runs from durx + 5 to durx + 46.
                    g.DrawLine(pen1b, xx + durx + 5, 25 + yy - 12, xx + durx + i + 7 + j, 25 + yy - 12)

                    ' For "#√3/2#" the advance is 33 + 7 + 5 + 6 - 5 = 46 px, 48 with the 2 px
                    ' gap.
                    durx = durx + i + 7 + 5 + j - 5
                    ' The fraction counts as its longer part plus one unit.
                    cnt = cnt + ho1.ToString.Length + 1

                End If
            Else
                ' Any character without a markup meaning, digits, signs and Japanese text alike,
                ' is drawn upright in fnt at yy.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + durx, yy)

                ' One Shift_JIS byte means a half-width character: 14 px and 1 unit. Two bytes
                ' mean full-width: 28 px and 2 units, except ° which advances only 12 px but still
                ' counts 2. Characters Shift_JIS cannot encode become a one-byte ? and count as
                ' half-width.
                If Len(Microsoft.VisualBasic.Left(st, 1)) = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    ' Example: "1" is one byte, so 14 px and 1 unit.
                    durx = durx + 14
                    cnt = cnt + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        durx = durx + 12
                    Else
                        ' Example: "あ" takes two bytes, so 28 px and 2 units.
                        durx = durx + 28

                    End If
                    cnt = cnt + 2
                End If
            End If
            ' Wraps when cnt reaches su * 2 half-width units or the line passes 27 * su px.
            ' Example: su = 15 wraps at 30 units or beyond 405 px.
            If cnt >= su * 2 Or durx > (27 * su) Then
                ' The current character is still at the head of st, so Mid(st, 2, 1) is the next
                ' one. A following 。，, or ｡ is drawn at the end of this line and skipped, so no
                ' line starts with that punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The punctuation is drawn at the current durx, past the wrap point, so the
                    ' line may run one character wider than the limit.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + durx, yy)
                    ' Appending a space before dropping the head keeps st long enough for the loop
                    ' count. The Remove at the end of the pass then drops the punctuation.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ' Records the width of the finished line before durx is reset.
                wlen = durx
                cnt = 0
                ' Each wrap moves 40 px down; 15 wraps move to yy + 600, the bottom of img.
                yy = yy + lx
                ' Only durx is reset, so every wrapped line starts again at xx.
                durx = 0
            End If
            ' Drops the character just handled, or, after a token, the closing marker left at the
            ' head.
            st = st.Remove(0, 1)
        Next
        ' imgrt and gt are disposed here, so no reference to them may be kept after the call.
        gt.Dispose()
        imgrt.Dispose()
    End Sub

    ''' <summary>
    ''' Same markup, widths and wrapping as gyou2, but draws on g3 (the 300x600 img3) instead of g.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' X座標,Y座標,文字列を与えて,++表示を行う
        Dim durx As Integer
        ' Counters and scratch values mean the same as in gyou2.
        Dim cnt, mozy As Integer
        Dim wlen As Integer
        Dim lx, n As Integer
        Dim r As Integer '++表示幅
        Dim i, j, k, l, m As Integer '右上表示幅                             
        Dim a, ss, ho1, ho2 As String
        ' A fresh 50 x 100 scratch image per call, stretched to 50 x 200 on g3 for tall brackets.
        Dim imgrt As Bitmap = New Bitmap(50, 100)
        Dim gt As Graphics = Graphics.FromImage(imgrt)
        Dim maru As Integer
        Dim kat As Integer
        Dim uekomax As Integer

        ' Same 40 px line pitch and 12 px downward offset as gyou2.
        lx = 40
        yy = 12 + yy

        durx = 0
        cnt = 0

        ' The pass count is fixed from the starting length, and the tokens pad st as in gyou2, so
        ' both methods consume their input in the same way.
        For mozy = 1 To st.Length

            If Microsoft.VisualBasic.Left(st, 1) >= "a" And
                Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                ' Lowercase letters are drawn on g3 in the italic face, 4 px above the other text.
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + durx, yy - 6 + 2)

                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    durx = durx + 22
                Else
                    durx = durx + 15
                End If

                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then

                g3.DrawString("3", fntt, Brushes.Black, xx + durx + 3, yy)
                durx = durx + 12
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then 'Íだけブラシ
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString("(", fnt, Brushes.Black, -7, 0)
                ' The stretched bracket is 50 px wide on a 300 px image, so a bracket beyond x =
                ' 250 is cut off at the edge.
                g3.DrawImage(imgrt, xx + durx + 5, yy - 12, 50, 200)
                durx = durx + 11
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString(")", fnt, Brushes.Black, -4, 0)
                ' Closing bracket on g3; advance 12 px as in gyou2.
                g3.DrawImage(imgrt, xx + durx + 3, yy - 12, 50, 200)
                durx = durx + 14 - 5 + 3
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgrt, xx + durx + 5, yy - 12, 50, 200)
                durx = durx + 11
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                gt.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gt.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgrt, xx + durx + 3, yy - 12, 50, 200)
                durx = durx + 14 - 5 + 3
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then '微妙な文字列
                st = st.Remove(0, 1) + "   "
                ' An unpaired & again makes Left$ throw.
                n = st.IndexOf("&") '次の&を探す。
                a = Microsoft.VisualBasic.Left$(st, n)
                ss = ""
                For k = 1 To a.Length + 2
                    ss = ss + " "
                Next

                ' Leaves the closing & at the head and pads st by a.Length + 2 spaces.
                st = st.Remove(0, n) + ss

                ' Root sign and radicand are placed on g3 with the same 3 and 19 px offsets as
                ' gyou2.
                g3.DrawString("√", fnt, Brushes.Black, xx + durx + 3, yy)
                g3.DrawString(a, fnt, Brushes.Black, xx + durx + 3 + 19, yy)

                durx = durx + a.Length * 16 + 24
                cnt = cnt + (a.Length + 1)
                ' The overline covers the last a.Length * 16 px of the advance, over the radicand
                ' only.
                g3.DrawLine(pen1b, xx + durx - a.Length * 16, yy + 1, xx + durx, yy + 1)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then '微妙な文字列(アンダーラインなし)
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("@") '次の@を探す。
                a = Microsoft.VisualBasic.Left$(st, n)
                ss = ""
                For k = 1 To a.Length + 2
                    ss = ss + " "
                Next

                st = st.Remove(0, n) + ss


                g3.DrawString(a, fnt, Brushes.Black, xx + durx + 3, yy)


                ' Plain runs advance 16 px per character here too.
                durx = durx + a.Length * 16
                cnt = cnt + (a.Length)

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then 'ルート
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("¢") '次の¢を探す。
                a = Microsoft.VisualBasic.Left$(st, n)
                ss = ""
                For k = 1 To a.Length + 2
                    ss = ss + " "
                Next

                st = st.Remove(0, n) + ss

                g3.DrawString(a, fnt, Brushes.Black, xx + durx + 3, yy)

                durx = durx + a.Length * 16
                cnt = cnt + (a.Length)

                ' The same upper-half arc as gyou2, drawn on g3.
                g3.DrawArc(pen1b, xx + durx - a.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                ' ± stacks the two signs 10 px apart, 17 px wide.
                g3.DrawString("+", fnt, Brushes.Black, xx + durx + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + durx + 3, yy + 8)
                durx = durx + 17
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then 'ベキ記号
                ' Small digits use fntt, 12 px wide and one unit each.
                g3.DrawString("2", fntt, Brushes.Black, xx + durx + 3, yy)
                durx = durx + 12
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then 'ベキ記号２
                g3.DrawString("2", fntt, Brushes.Black, xx + durx + 3, yy - 12)
                durx = durx + 12
                cnt = cnt + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then 'ベキ記号3
                g3.DrawString("3", fntt, Brushes.Black, xx + durx + 3, yy - 12)
                durx = durx + 12
                cnt = cnt + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then '分数の表示
                st = st.Remove(0, 1) + "  "
                n = st.IndexOf("/") '次の"/"を探す。
                ho1 = Microsoft.VisualBasic.Left$(st, n) '前をｳﾞに
                st = st.Remove(0, n + 1) + "                   　  " '//の次を正に
                n = st.IndexOf("#") '次の"#"を探す。
                ho2 = Microsoft.VisualBasic.Left$(st, n)  '後をｳﾞに
                ' After both searches, st starts with the closing #, dropped at the end of the
                ' pass.
                st = st.Remove(0, n) + "                    　 " '#の次を正に

                durx = durx + 2  '2文字分+2

                ' A numerator of exactly "0" prints a lone 0, as in gyou2.
                If ho1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + durx, yy)
                    durx = durx + 15
                    cnt = cnt + 1

                ElseIf ho2 = "1" Then
                    ' A denominator of 1 prints only the numerator, 15 px per character.
                    g3.DrawString(ho1, fnt, Brushes.Black, xx + durx, yy)
                    durx = durx + ho1.Length * 15
                    cnt = cnt + ho1.ToString.Length
                ElseIf ho1.ToString.Length < ho2.ToString.Length Then 'ｳﾞ長くShortする
                    ' r centres the shorter numerator over the denominator, 7 px per character of
                    ' difference.
                    r = (ho2.ToString.Length - ho1.ToString.Length) * 7
                    l = xx + durx + 5 '分数部分
                    m = 0
                    j = 0 : k = 0
                    i = 0 : uekomax = 0 : maru = 0
                    ' Numerator characters are laid out exactly as in gyou2's short-numerator
                    ' branch, on g3.
                    For kat = 0 To ho1.Length - 1

                        If ho1.Substring(kat, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, l + r, yy - 12)
                            k = l + 15 + 5 : l = l + 15 + 2
                            j = 6
                            uekomax = 2 '上の添え字
                        ElseIf ho1.Substring(kat, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, l + r, yy - 12 - 2)
                            g3.DrawString("-", fnt, Brushes.Black, l + r, yy - 12 + 8)
                            l = l + 14
                        ElseIf ho1.Substring(kat, 1) = "^" Then 'ベキ記号4
                            g3.DrawString("2", fntt, Brushes.Black, l + r + 4, yy - 12)
                            l = l + 10
                        Else
                            If ho1.Substring(kat, 1) >= "a" And
                                ho1.Substring(kat, 1) <= "z" Then
                                g3.DrawString(ho1.Substring(kat, 1), fntcc, Brushes.Black, l + r, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(ho1.Substring(kat, 1), fnt, Brushes.Black, l + r, yy - 12)
                            End If
                            l = l + 14
                        End If
                        If j = 6 AndAlso (ho1.Substring(kat, 1) = "+" Or ho1.Substring(kat, 1) = "-") Then
                            maru = l + 5 - 14
                        End If
                    Next
                    If j = 6 Then
                        m = l + 5
                        If m > maru And maru > 0 Then
                            ' Overline shifted by r, stopping at the recorded sign.
                            g3.DrawLine(pen1b, k + r, yy - 12 + 1, maru + r, yy - 12 + 1)
                        Else
                            g3.DrawLine(pen1b, k + r, yy - 12 + 1, m + r, yy - 12 + 1)
                        End If
                    End If

                    For kat = 0 To ho2.Length - 1
                        If ho2.Substring(kat, 1) >= "a" And
                            ho2.Substring(kat, 1) <= "z" Then
                            g3.DrawString(ho2.Substring(kat, 1), fntcc, Brushes.Black, xx + durx + 5 + 15 * kat, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(ho2.Substring(kat, 1), fnt, Brushes.Black, xx + durx + 5 + 15 * kat, 23 + yy - 12)
                        End If
                    Next
                    i = (ho2.ToString.Length * 13) + 5
                    ' Bar length is taken from the denominator in this branch: 13 px per character
                    ' + 5.
                    g3.DrawLine(pen1b, xx + durx + 5, 25 + yy - 12, xx + durx + i + 13, 25 + yy - 12)
                    durx = durx + i + 7 + 5
                    cnt = cnt + ho2.ToString.Length + 1
                Else 'ｳﾞ長くLongになる
                    ' Equal lengths also land here, with r = 0.
                    r = (ho1.ToString.Length - ho2.ToString.Length) * 7
                    l = xx + durx + 5
                    m = 0
                    j = 0 : k = 0
                    i = 0 : uekomax = 0 : maru = 0

                    For kat = 0 To ho1.Length - 1
                        If ho1.Substring(kat, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, l, yy - 12)
                            k = l + 15 + 5 : l = l + 15 + 2
                            j = 6
                            uekomax = 2 '上の添え字
                        ElseIf ho1.Substring(kat, 1) = "Æ" Then
                            g3.DrawString("+", fnt, Brushes.Black, l, yy - 12 - 2)
                            g3.DrawString("-", fnt, Brushes.Black, l, yy - 12 + 8)
                            l = l + 14
                        ElseIf ho1.Substring(kat, 1) = "^" Then 'ベキ記号4
                            g3.DrawString("2", fntt, Brushes.Black, l + 4, yy - 12)
                            l = l + 10
                        Else
                            If ho1.Substring(kat, 1) >= "a" And
                                ho1.Substring(kat, 1) <= "z" Then
                                g3.DrawString(ho1.Substring(kat, 1), fntcc, Brushes.Black, l, yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(ho1.Substring(kat, 1), fnt, Brushes.Black, l, yy - 12)
                            End If
                            l = l + 14
                        End If
                        If j = 6 AndAlso (ho1.Substring(kat, 1) = "+" Or ho1.Substring(kat, 1) = "-") Then
                            maru = l + 5 - 14
                        End If

                    Next
                    If j = 6 Then
                        m = l + 5
                        If m > maru And maru > 0 Then
                            ' Overline ends at the last recorded sign after the root.
                            g3.DrawLine(pen1b, k, yy - 12 + 1, maru, yy - 12 + 1)
                        Else
                            g3.DrawLine(pen1b, k, yy - 12 + 1, m, yy - 12 + 1)
                        End If
                    End If

                    For kat = 0 To ho2.Length - 1

                        If ho2.Substring(kat, 1) >= "a" And
                            ho2.Substring(kat, 1) <= "z" Then
                            ' Denominator shifted by r + uekomax, as in gyou2's long-numerator
                            ' branch.
                            g3.DrawString(ho2.Substring(kat, 1), fntcc, Brushes.Black, xx + durx + 5 + r + uekomax + 15 * kat, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(ho2.Substring(kat, 1), fnt, Brushes.Black, xx + durx + 5 + r + uekomax + 15 * kat, 23 + yy - 12)
                        End If
                    Next
                    i = (ho1.ToString.Length * 14) + 5
                    ' Bar from the numerator length plus j, matching gyou2's formula.
                    g3.DrawLine(pen1b, xx + durx + 5, 25 + yy - 12, xx + durx + i + 7 + j, 25 + yy - 12)

                    durx = durx + i + 7 + 5 + j - 5
                    cnt = cnt + ho1.ToString.Length + 1
                End If
            Else
                ' Default characters use fnt on g3, with the same byte-count width rule as gyou2.
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + durx, yy)

                If Len(Microsoft.VisualBasic.Left(st, 1)) = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    durx = durx + 14
                    cnt = cnt + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        durx = durx + 12
                    Else
                        durx = durx + 28
                    End If
                    cnt = cnt + 2
                End If
            End If
            ' Same wrap rule as gyou2: su * 2 units or more than 27 * su px. With su = 11 the
            ' width limit is 297 px, just inside img3's 300 px.
            If cnt >= su * 2 Or durx > (27 * su) Then
                ' Trailing 。 ， , or ｡ is kept on the current line, as in gyou2.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + durx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                wlen = durx
                cnt = 0
                yy = yy + lx
                durx = 0
            End If
            ' Drops the handled character or the closing marker.
            st = st.Remove(0, 1)
        Next
        ' The scratch bitmap and its Graphics are released on every call.
        gt.Dispose()
        imgrt.Dispose()
    End Sub



    ''' <summary>
    ''' Fills mondai, monkotas, moniti and za for the twelve slots from ComboBox1–12, and copies
    ''' each slot's figure into kotacan1–12. Button1_Click calls this only after every code has
    ''' matched an item, so each kensaku call hits a case.
    ''' </summary>
    Sub mon1()
        ' j is the slot being filled and always equals nnn.
        Dim j As Integer
        ' Number of slots, fixed at 12 below.
        Dim moncount As Integer
        ' Index 0 of these arrays is never used; parts run 1–6.
        Dim itist(6) As Integer
        Dim sucode As String = ""
        ' Problem texts for the six parts of the current slot.
        Dim monst(6) As String
        ' Answers for the six parts; mkota(1) is the one used in the duplicate check.
        Dim mkota(6) As String
        Dim tituba As String
        ' Set when the new first answer matches a stored one.
        Dim heat As Boolean
        ' Replaced by the array kensaku returns, so the 20 declared here are never read.
        Dim ar2(20) As Object

        ' Twelve slots, matching ComboBox1–12 and kotacan1–12.
        moncount = 12

        ' Cleared so the duplicate check cannot match answers left from an earlier run.
        For i = 1 To 120
            ' Only mondai and monkotas are cleared; moniti and za are simply overwritten for each
            ' slot.
            mondai(i) = ""
            monkotas(i) = ""
        Next
        tituba = ""
        j = 0
        ' Slots are filled in order 1 to 12, so the duplicate check only ever sees answers from
        ' earlier slots.
        For nnn = 1 To moncount
            j = j + 1
' The label sits after j = j + 1, so a retry refills the same slot; j always equals nnn.
nlabel:     '二回似たやつがきたらもどる
            ' Cleared before each try so a retry starts from empty parts.
            For i = 1 To 6 '問題処理の準備

                monst(i) = ""
                mkota(i) = ""
                itist(i) = 0
            Next
            ' Reset on every try, so only the latest kensaku result decides whether to retry.
            heat = False '重複するとTrueになる。
            ' ar2 layout from kensaku: 1–6 problem texts, 7–12 answers, 13–18 integers, 19 tituba,
            ' 20 the figure. Every case does the same copy and differs only in which combo box it
            ' reads.
            Select Case nnn
                Case 1
                    ' kensaku upper-cases the code, and the FindStringExact check in Button1_Click
                    ' ignores case, so a typed "a1" also reaches the A1 generator.
                    sucode = ComboBox1.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        ' ar2(1–6) are the problem texts.
                        monst(i) = ar2(i)
                        ' ar2(7–12) are the answers; only the one copied into mkota(1) is compared
                        ' for repeats.
                        mkota(i) = ar2(i + 6)
                        ' ar2(13–18) hold boxed integers, converted back to Integer here.
                        itist(i) = ar2(i + 12)
                    Next
                    ' tituba is the fixed "1", "2" or "3" that kensaku picked for the code.
                    tituba = ar2(19)
                    ' Same copy pattern as Case 1; the cases differ only in the combo box read.
                    pic = ar2(20)
                Case 2
                    ' Slot 2 reads ComboBox2, and each later case reads its own box.
                    sucode = ComboBox2.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 3
                    sucode = ComboBox3.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 4
                    sucode = ComboBox4.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 5
                    sucode = ComboBox5.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 6
                    sucode = ComboBox6.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 7
                    sucode = ComboBox7.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)


                Case 8

                    sucode = ComboBox8.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next

                    tituba = ar2(19)
                    pic = ar2(20)
                Case 9

                    sucode = ComboBox9.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next

                    tituba = ar2(19)
                    pic = ar2(20)
                Case 10
                    sucode = ComboBox10.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 11
                    sucode = ComboBox11.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
                Case 12
                    sucode = ComboBox12.Text
                    ar2 = kensaku(sucode)
                    For i = 1 To 6
                        monst(i) = ar2(i)
                        mkota(i) = ar2(i + 6)
                        itist(i) = ar2(i + 12)
                    Next
                    tituba = ar2(19)
                    pic = ar2(20)
            End Select
            ' Only first answers are compared, and only those in monkotas(1 To 11), which hold the
            ' first parts of slots 1–11. Slots not yet filled are "" from the clearing above, so
            ' they match only an empty answer.
            For i = 1 To moncount - 1
                ' Any match among entries 1–11 sets heat; the loop does not stop early, but the
                ' result is the same.
                If mkota(1) = monkotas(i) Then heat = True '重複Flug'
            Next
            ' A repeat reruns this slot's case and calls kensaku again. The loop ends only once a
            ' call yields a first answer not already stored. When several slots share one code,
            ' each later slot is regenerated until its first answer differs.
            If heat = True Then GoTo nlabel
            ' Part p (1–6) of slot j goes to index j + 20 * (p - 1) in mondai, monkotas and moniti
            ' alike. Example: slot 3, part 4 is index 63; the highest index used is 112.
            mondai(j) = monst(1)
            ' Part 2 of slot j goes 20 entries later. Example: slot 5, part 2 is index 25.
            mondai(j + 20) = monst(2)
            mondai(j + 40) = monst(3)
            mondai(j + 60) = monst(4)
            mondai(j + 80) = monst(5)
            mondai(j + 100) = monst(6)

            ' Part 1 answers sit at 1–12, the same range the duplicate check compares against.
            monkotas(j) = mkota(1)
            monkotas(j + 20) = mkota(2)
            monkotas(j + 40) = mkota(3)
            monkotas(j + 60) = mkota(4)
            monkotas(j + 80) = mkota(5)
            monkotas(j + 100) = mkota(6)

            ' moniti takes the six integers under the same index scheme.
            moniti(j) = itist(1)
            moniti(j + 20) = itist(2)
            moniti(j + 40) = itist(3)
            moniti(j + 60) = itist(4)
            moniti(j + 80) = itist(5)
            moniti(j + 100) = itist(6)

            ' za(j) is written only after the slot passes the duplicate check.
            za(j) = tituba

            ' Copying the figure into the slot's own bitmap keeps it after pic is replaced by the
            ' next kensaku call.
            Select Case j
                ' Slot j's figure is drawn at the top-left corner of kotacanj.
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
                Case 7
                    gc7.DrawImage(pic, 0, 0)
                Case 8
                    gc8.DrawImage(pic, 0, 0)
                Case 9
                    gc9.DrawImage(pic, 0, 0)
                Case 10
                    gc10.DrawImage(pic, 0, 0)
                Case 11
                    gc11.DrawImage(pic, 0, 0)
                Case 12
                    gc12.DrawImage(pic, 0, 0)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Maps a code to a generator. The letter A–J picks Form11, Form21, … Form101, and the digit
    ''' 1–6 picks Monq11–Monq16. As a side effect it sets the form field pic. An unmatched code
    ''' returns empty texts and answers, zeros, tituba "" and whatever pic already held.
    ''' </summary>
    Function kensaku(ByVal st As String) As Object()

        ' Local arrays use entries 1–6; index 0 stays at its default.
        Dim itist(6) As Integer
        Dim monst(6) As String
        Dim mkota(6) As String
        ' Stays "" when no case matches the code.
        Dim tituba As String
        ' Index 0 is never set; entries 1–20 follow the layout mon1 reads.
        Dim ar(20) As Object

        ' Preset to empty texts and zeros, which an unmatched code returns unchanged.
        For i = 1 To 6
            monst(i) = ""
            mkota(i) = ""
            itist(i) = 0
        Next
        ' Each case sets tituba to a fixed "1", "2" or "3"; mon1 stores it in za.
        tituba = ""
        ' UCase makes the match case-insensitive, so "b3" selects the B3 case.
        Select Case UCase(st)
            Case "A1"
                ' Monq11 runs on Form11; the loop then copies entries 1–6 of Form11's monst, mkota
                ' and itist into the local arrays.
                Form11.Monq11()
                For i = 1 To 6
                    monst(i) = Form11.monst(i)
                    mkota(i) = Form11.mkota(i)
                    itist(i) = Form11.itist(i)
                Next
                ' pic now refers to Form11's pic itself.
                pic = Form11.pic
                ' A1 is the only code that returns tituba "3"; A2–A6 return "2".
                tituba = "3"

            Case "A2"
                ' Each digit 1–6 calls the Monq method with the same digit in the last place, here
                ' Monq12.
                Form11.Monq12()
                For i = 1 To 6
                    monst(i) = Form11.monst(i)
                    mkota(i) = Form11.mkota(i)
                    itist(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                tituba = "2"
            Case "A3"
                Form11.Monq13()
                For i = 1 To 6
                    monst(i) = Form11.monst(i)
                    mkota(i) = Form11.mkota(i)
                    itist(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                tituba = "2"
            Case "A4"
                Form11.Monq14()
                For i = 1 To 6
                    monst(i) = Form11.monst(i)
                    mkota(i) = Form11.mkota(i)
                    itist(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                tituba = "2"
            Case "A5"
                Form11.Monq15()
                For i = 1 To 6
                    monst(i) = Form11.monst(i)
                    mkota(i) = Form11.mkota(i)
                    itist(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                tituba = "2"
            Case "A6"
                Form11.Monq16()
                For i = 1 To 6
                    monst(i) = Form11.monst(i)
                    mkota(i) = Form11.mkota(i)
                    itist(i) = Form11.itist(i)
                Next
                pic = Form11.pic
                tituba = "2"


                '=================================================
            Case "B1"
                ' B codes call Form21's Monq11–Monq16. Their tituba values for 1–6 are 2, 1, 1, 2,
                ' 2, 1, the same pattern used for every letter from B to J.
                Form21.Monq11()
                For i = 1 To 6
                    monst(i) = Form21.monst(i)
                    mkota(i) = Form21.mkota(i)
                    itist(i) = Form21.itist(i)

                Next
                pic = Form21.pic
                tituba = "2"
            Case "B2"
                Form21.Monq12()
                For i = 1 To 6
                    monst(i) = Form21.monst(i)
                    mkota(i) = Form21.mkota(i)
                    itist(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                tituba = "1"
            Case "B3"
                Form21.Monq13()
                For i = 1 To 6
                    monst(i) = Form21.monst(i)
                    mkota(i) = Form21.mkota(i)
                    itist(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                tituba = "1"
            Case "B4"
                Form21.Monq14()
                For i = 1 To 6
                    monst(i) = Form21.monst(i)
                    mkota(i) = Form21.mkota(i)
                    itist(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                tituba = "2"
            Case "B5"
                Form21.Monq15()
                For i = 1 To 6
                    monst(i) = Form21.monst(i)
                    mkota(i) = Form21.mkota(i)
                    itist(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                tituba = "2"
            Case "B6"
                Form21.Monq16()
                For i = 1 To 6
                    monst(i) = Form21.monst(i)
                    mkota(i) = Form21.mkota(i)
                    itist(i) = Form21.itist(i)
                Next
                pic = Form21.pic
                tituba = "1"
                '==========================================
            Case "C1"
                ' C codes call Form31's Monq11–Monq16 with the same copy pattern.
                Form31.Monq11()
                For i = 1 To 6
                    monst(i) = Form31.monst(i)
                    mkota(i) = Form31.mkota(i)
                    itist(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                tituba = "2"
            Case "C2"
                Form31.Monq12()
                For i = 1 To 6
                    monst(i) = Form31.monst(i)
                    mkota(i) = Form31.mkota(i)
                    itist(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                tituba = "1"
            Case "C3"
                Form31.Monq13()
                For i = 1 To 6
                    monst(i) = Form31.monst(i)
                    mkota(i) = Form31.mkota(i)
                    itist(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                tituba = "1"
            Case "C4"
                Form31.Monq14()
                For i = 1 To 6
                    monst(i) = Form31.monst(i)
                    mkota(i) = Form31.mkota(i)
                    itist(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                tituba = "2"
            Case "C5"
                Form31.Monq15()
                For i = 1 To 6
                    monst(i) = Form31.monst(i)
                    mkota(i) = Form31.mkota(i)
                    itist(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                tituba = "2"
            Case "C6"
                Form31.Monq16()
                For i = 1 To 6
                    monst(i) = Form31.monst(i)
                    mkota(i) = Form31.mkota(i)
                    itist(i) = Form31.itist(i)
                Next
                pic = Form31.pic
                tituba = "1"
                '=======================================================
            Case "D1"
                ' D codes call Form41's Monq11–Monq16.
                Form41.Monq11()
                For i = 1 To 6
                    monst(i) = Form41.monst(i)
                    mkota(i) = Form41.mkota(i)
                    itist(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                tituba = "2"
            Case "D2"
                Form41.Monq12()
                For i = 1 To 6
                    monst(i) = Form41.monst(i)
                    mkota(i) = Form41.mkota(i)
                    itist(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                tituba = "1"
            Case "D3"
                Form41.Monq13()
                For i = 1 To 6
                    monst(i) = Form41.monst(i)
                    mkota(i) = Form41.mkota(i)
                    itist(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                tituba = "1"
            Case "D4"
                Form41.Monq14()
                For i = 1 To 6
                    monst(i) = Form41.monst(i)
                    mkota(i) = Form41.mkota(i)
                    itist(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                tituba = "2"
            Case "D5"
                Form41.Monq15()
                For i = 1 To 6
                    monst(i) = Form41.monst(i)
                    mkota(i) = Form41.mkota(i)
                    itist(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                tituba = "2"
            Case "D6"
                Form41.Monq16()
                For i = 1 To 6
                    monst(i) = Form41.monst(i)
                    mkota(i) = Form41.mkota(i)
                    itist(i) = Form41.itist(i)
                Next
                pic = Form41.pic
                tituba = "1"
                '==================================================
            Case "E1"
                ' E codes call Form51's Monq11–Monq16.
                Form51.Monq11()
                For i = 1 To 6
                    monst(i) = Form51.monst(i)
                    mkota(i) = Form51.mkota(i)
                    itist(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                tituba = "2"
            Case "E2"
                Form51.Monq12()
                For i = 1 To 6
                    monst(i) = Form51.monst(i)
                    mkota(i) = Form51.mkota(i)
                    itist(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                tituba = "1"
            Case "E3"
                Form51.Monq13()
                For i = 1 To 6
                    monst(i) = Form51.monst(i)
                    mkota(i) = Form51.mkota(i)
                    itist(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                tituba = "1"
            Case "E4"
                Form51.Monq14()
                For i = 1 To 6
                    monst(i) = Form51.monst(i)
                    mkota(i) = Form51.mkota(i)
                    itist(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                tituba = "2"
            Case "E5"
                Form51.Monq15()
                For i = 1 To 6
                    monst(i) = Form51.monst(i)
                    mkota(i) = Form51.mkota(i)
                    itist(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                tituba = "2"
            Case "E6"
                Form51.Monq16()
                For i = 1 To 6
                    monst(i) = Form51.monst(i)
                    mkota(i) = Form51.mkota(i)
                    itist(i) = Form51.itist(i)
                Next
                pic = Form51.pic
                tituba = "1"
                '================================================
            Case "F1"
                ' F codes call Form61's Monq11–Monq16.
                Form61.Monq11()
                For i = 1 To 6
                    monst(i) = Form61.monst(i)
                    mkota(i) = Form61.mkota(i)
                    itist(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                tituba = "2"
            Case "F2"
                Form61.Monq12()
                For i = 1 To 6
                    monst(i) = Form61.monst(i)
                    mkota(i) = Form61.mkota(i)
                    itist(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                tituba = "1"
            Case "F3"
                Form61.Monq13()
                For i = 1 To 6
                    monst(i) = Form61.monst(i)
                    mkota(i) = Form61.mkota(i)
                    itist(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                tituba = "1"
            Case "F4"
                Form61.Monq14()
                For i = 1 To 6
                    monst(i) = Form61.monst(i)
                    mkota(i) = Form61.mkota(i)
                    itist(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                tituba = "2"
            Case "F5"
                Form61.Monq15()
                For i = 1 To 6
                    monst(i) = Form61.monst(i)
                    mkota(i) = Form61.mkota(i)
                    itist(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                tituba = "2"
            Case "F6"
                Form61.Monq16()
                For i = 1 To 6
                    monst(i) = Form61.monst(i)
                    mkota(i) = Form61.mkota(i)
                    itist(i) = Form61.itist(i)
                Next
                pic = Form61.pic
                tituba = "1"
                '=========================================
            Case "G1"
                ' G codes call Form71's Monq11–Monq16.
                Form71.Monq11()
                For i = 1 To 6
                    monst(i) = Form71.monst(i)
                    mkota(i) = Form71.mkota(i)
                    itist(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                tituba = "2"
            Case "G2"
                Form71.Monq12()
                For i = 1 To 6
                    monst(i) = Form71.monst(i)
                    mkota(i) = Form71.mkota(i)
                    itist(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                tituba = "1"
            Case "G3"
                Form71.Monq13()
                For i = 1 To 6
                    monst(i) = Form71.monst(i)
                    mkota(i) = Form71.mkota(i)
                    itist(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                tituba = "1"
            Case "G4"
                Form71.Monq14()
                For i = 1 To 6
                    monst(i) = Form71.monst(i)
                    mkota(i) = Form71.mkota(i)
                    itist(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                tituba = "2"
            Case "G5"
                Form71.Monq15()
                For i = 1 To 6
                    monst(i) = Form71.monst(i)
                    mkota(i) = Form71.mkota(i)
                    itist(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                tituba = "2"
            Case "G6"
                Form71.Monq16()
                For i = 1 To 6
                    monst(i) = Form71.monst(i)
                    mkota(i) = Form71.mkota(i)
                    itist(i) = Form71.itist(i)
                Next
                pic = Form71.pic
                tituba = "1"
                '=========================================
            Case "H1"
                ' H codes call Form81's Monq11–Monq16.
                Form81.Monq11()
                For i = 1 To 6
                    monst(i) = Form81.monst(i)
                    mkota(i) = Form81.mkota(i)
                    itist(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                tituba = "2"
            Case "H2"
                Form81.Monq12()
                For i = 1 To 6
                    monst(i) = Form81.monst(i)
                    mkota(i) = Form81.mkota(i)
                    itist(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                tituba = "1"
            Case "H3"
                Form81.Monq13()
                For i = 1 To 6
                    monst(i) = Form81.monst(i)
                    mkota(i) = Form81.mkota(i)
                    itist(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                tituba = "1"
            Case "H4"
                Form81.Monq14()
                For i = 1 To 6
                    monst(i) = Form81.monst(i)
                    mkota(i) = Form81.mkota(i)
                    itist(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                tituba = "2"
            Case "H5"
                Form81.Monq15()
                For i = 1 To 6
                    monst(i) = Form81.monst(i)
                    mkota(i) = Form81.mkota(i)
                    itist(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                tituba = "2"
            Case "H6"
                Form81.Monq16()
                For i = 1 To 6
                    monst(i) = Form81.monst(i)
                    mkota(i) = Form81.mkota(i)
                    itist(i) = Form81.itist(i)
                Next
                pic = Form81.pic
                tituba = "1"
                '================================================
                'I
            Case "I1"
                Form91.Monq11()
                For i = 1 To 6
                    monst(i) = Form91.monst(i)
                    mkota(i) = Form91.mkota(i)
                    itist(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                tituba = "2"
            Case "I2"
                Form91.Monq12()
                For i = 1 To 6
                    monst(i) = Form91.monst(i)
                    mkota(i) = Form91.mkota(i)
                    itist(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                tituba = "1"
            Case "I3"
                Form91.Monq13()
                For i = 1 To 6
                    monst(i) = Form91.monst(i)
                    mkota(i) = Form91.mkota(i)
                    itist(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                tituba = "1"
            Case "I4"
                Form91.Monq14()
                For i = 1 To 6
                    monst(i) = Form91.monst(i)
                    mkota(i) = Form91.mkota(i)
                    itist(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                tituba = "2"
            Case "I5"
                Form91.Monq15()
                For i = 1 To 6
                    monst(i) = Form91.monst(i)
                    mkota(i) = Form91.mkota(i)
                    itist(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                tituba = "2"
            Case "I6"
                Form91.Monq16()
                For i = 1 To 6
                    monst(i) = Form91.monst(i)
                    mkota(i) = Form91.mkota(i)
                    itist(i) = Form91.itist(i)
                Next
                pic = Form91.pic
                tituba = "1"
                'J
            Case "J1"
                ' J codes call Form101's Monq11–Monq16, the last block of the mapping.
                Form101.Monq11()
                For i = 1 To 6
                    monst(i) = Form101.monst(i)
                    mkota(i) = Form101.mkota(i)
                    itist(i) = Form101.itist(i)
                Next
                pic = Form101.pic
                tituba = "2"
            Case "J2"
                Form101.Monq12()
                For i = 1 To 6
                    monst(i) = Form101.monst(i)
                    mkota(i) = Form101.mkota(i)
                    itist(i) = Form101.itist(i)
                Next
                pic = Form101.pic
                tituba = "1"
            Case "J3"
                Form101.Monq13()
                For i = 1 To 6
                    monst(i) = Form101.monst(i)
                    mkota(i) = Form101.mkota(i)
                    itist(i) = Form101.itist(i)
                Next
                pic = Form101.pic
                tituba = "1"
            Case "J4"
                Form101.Monq14()
                For i = 1 To 6
                    monst(i) = Form101.monst(i)
                    mkota(i) = Form101.mkota(i)
                    itist(i) = Form101.itist(i)
                Next
                pic = Form101.pic
                tituba = "2"
            Case "J5"
                Form101.Monq15()
                For i = 1 To 6
                    monst(i) = Form101.monst(i)
                    mkota(i) = Form101.mkota(i)
                    itist(i) = Form101.itist(i)
                Next
                pic = Form101.pic
                tituba = "2"
            Case "J6"
                Form101.Monq16()
                For i = 1 To 6
                    monst(i) = Form101.monst(i)
                    mkota(i) = Form101.mkota(i)
                    itist(i) = Form101.itist(i)
                Next
                pic = Form101.pic
                tituba = "1"
        End Select
        ' Packing starts at index 1: problem texts go in 1–6.
        ar(1) = monst(1)
        ar(2) = monst(2)
        ar(3) = monst(3)
        ar(4) = monst(4)
        ar(5) = monst(5)
        ar(6) = monst(6)
        ' Answers go in 7–12.
        ar(7) = mkota(1)
        ar(8) = mkota(2)
        ar(9) = mkota(3)
        ar(10) = mkota(4)
        ar(11) = mkota(5)
        ar(12) = mkota(6)
        ' Integers go in 13–18 as boxed values; mon1 converts them back.
        ar(13) = itist(1)
        ar(14) = itist(2)
        ar(15) = itist(3)
        ar(16) = itist(4)
        ar(17) = itist(5)
        ar(18) = itist(6)
        ' tituba goes in 19.
        ar(19) = tituba
        ' This is the same object as the pic field, so mon1's pic = ar2(20) leaves pic unchanged.
        ar(20) = pic

        ' A new array per call, so each result is separate from earlier ones.
        Return ar

    End Function

    ''' <summary>
    ''' Checks slots 1–12 in order and stops at the first whose text is not exactly an item, so only
    ''' one message appears per click.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' FindStringExact returns -1 when the text matches no item, ignoring case; an empty text
        ' also gives -1.
        If ComboBox1.FindStringExact(ComboBox1.Text) = -1 Then
            ' The message names the slot in parentheses; the two Chr(13) put a blank line before
            ' the request to pick from the list.
            MessageBox.Show("(1)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox2.FindStringExact(ComboBox2.Text) = -1 Then
            MessageBox.Show("(2)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox3.FindStringExact(ComboBox3.Text) = -1 Then
            MessageBox.Show("(3)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox4.FindStringExact(ComboBox4.Text) = -1 Then
            MessageBox.Show("(4)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox5.FindStringExact(ComboBox5.Text) = -1 Then
            MessageBox.Show("(5)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox6.FindStringExact(ComboBox6.Text) = -1 Then
            MessageBox.Show("(6)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox7.FindStringExact(ComboBox7.Text) = -1 Then
            MessageBox.Show("(7)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox8.FindStringExact(ComboBox8.Text) = -1 Then
            MessageBox.Show("(8)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox9.FindStringExact(ComboBox9.Text) = -1 Then
            MessageBox.Show("(9)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox10.FindStringExact(ComboBox10.Text) = -1 Then
            MessageBox.Show("(10)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox11.FindStringExact(ComboBox11.Text) = -1 Then
            MessageBox.Show("(11)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        ElseIf ComboBox12.FindStringExact(ComboBox12.Text) = -1 Then
            MessageBox.Show("(12)の入力値がありません。" & Chr(13) & Chr(13) & "コンボボックスから選んで下さい")
        Else
            ' mon1 runs only once all twelve codes match items.
            mon1()
            ' Closing before Show disposes the default instance, so Show opens a new Form6 and
            ' Form7 built after mon1 has filled the arrays.
            Form6.Close()
            ' Form6 is shown again after mon1 has filled the arrays.
            Form6.Show()
            Form7.Close()
            ' Form7 is closed and reshown in the same way, after Form6.
            Form7.Show()
        End If
    End Sub
    ''' <summary>
    ''' Closing this form also closes both print windows.
    ''' </summary>
    Private Sub Form105_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ' Runs after this form has closed, closing Form6 and then Form7.
        Form6.Close()
        Form7.Close()
    End Sub

    ''' <summary>
    ''' Puts ComboBox35's code into all twelve slots; mon1 later regenerates the repeats.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The code is copied as text without checking it; Button1_Click validates it later.
        ComboBox1.Text = ComboBox35.Text
        ComboBox2.Text = ComboBox35.Text
        ComboBox3.Text = ComboBox35.Text
        ComboBox4.Text = ComboBox35.Text
        ComboBox5.Text = ComboBox35.Text
        ComboBox6.Text = ComboBox35.Text
        ComboBox7.Text = ComboBox35.Text
        ComboBox8.Text = ComboBox35.Text
        ComboBox9.Text = ComboBox35.Text
        ComboBox10.Text = ComboBox35.Text
        ComboBox11.Text = ComboBox35.Text
        ComboBox12.Text = ComboBox35.Text

    End Sub

    ''' <summary>
    ''' Saves only slots 1–6, as one line with no line break, each code followed by a comma, e.g.
    ''' A1,B1,C1,D1,E1,F1, . Slots 7–12 are not saved.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Kept outside the Try so the Finally block can close it.
        Dim sw As StreamWriter = Nothing
        ' Resolved against the current working directory, not the program's folder.
        Dim filepath As String = System.IO.Path.GetFullPath(".\data3IAAA\")
        Dim dirstring As String = filepath
        ' The user is told before the folder is created.
        If System.IO.Directory.Exists(dirstring) = False Then '/フォルダーが存在しなければ作成する/            
            MessageBox.Show("フォルダー[" & dirstring & "]は存在しませんので，作成します。")
            ' CreateDirectory also creates any missing parent folders.
            System.IO.Directory.CreateDirectory(filepath)
        End If
        ' An empty name stops the save before any file is opened.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
        Else
            Try
                ' Overwrites any existing file (append is False) and writes Shift_JIS. The name
                ' from ComboBox37 is appended to the folder path as typed.
                sw = New StreamWriter(filepath + ComboBox37.Text, False,
                   System.Text.Encoding.GetEncoding("shift_jis"))

                ' Write, not WriteLine, so the file has no line terminator; ReadLine in
                ' Button9_Click still returns the whole text as one line.
                sw.Write(ComboBox1.Text + ",")
                sw.Write(ComboBox2.Text + ",")
                sw.Write(ComboBox3.Text + ",")
                sw.Write(ComboBox4.Text + ",")
                sw.Write(ComboBox5.Text + ",")
                ' Slot 6 is the last one written.
                sw.Write(ComboBox6.Text + ",")

            Catch ex As Exception
                ' The exception's message is shown under the caption "could not save"; nothing is
                ' retried.
                MessageBox.Show(ex.Message, "保存できませんでした。")
            Finally
                ' Runs on success and on failure, so the file is released either way.
                If Not (sw Is Nothing) Then
                    ' Close alone would release the file; Dispose follows it.
                    sw.Close()
                    sw.Dispose()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads slots 1–6 from the first line of the file; slots 7–12 keep their values. This does not
    ''' create the folder, so a missing folder or file ends in the Catch.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Kept outside the Try so the Finally block can close it.
        Dim sr As StreamReader = Nothing

        ' The same relative folder that Button8_Click writes to.
        Dim filepath As String = System.IO.Path.GetFullPath(".\data3IAAA\")
        ' An empty name stops the load before any file is opened.
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            ' The chosen file name is appended to the folder path.
            filepath = filepath + ComboBox38.Text
            Try
                ' Read as Shift_JIS, the encoding Button8_Click writes.
                sr = New StreamReader(filepath,
                       System.Text.Encoding.GetEncoding("shift_jis"))
                ' The trailing comma written by Button8_Click yields a seventh, empty field, which
                ' is ignored. An empty file makes ReadLine return Nothing, and fewer than six
                ' fields raise an index error. Both land in the Catch, and any slots already set
                ' stay changed. Loaded codes are not checked until Button1_Click.
                Dim stArray As String() = sr.ReadLine().Split(","c)
                ' Example: the line "A1,B2,C3,D4,E5,F6," gives stArray(0) = "A1" through
                ' stArray(5) = "F6".
                ComboBox1.Text = stArray(0)
                ComboBox2.Text = stArray(1)
                ComboBox3.Text = stArray(2)
                ComboBox4.Text = stArray(3)
                ComboBox5.Text = stArray(4)
                ComboBox6.Text = stArray(5)
            Catch ex As Exception
                ' Shown under the caption "could not load"; slots set before the error keep their
                ' new text.
                MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                If Not (sr Is Nothing) Then
                    ' Runs whether or not the read succeeded.
                    sr.Close()
                    sr.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both file lists from the folder on every mouse move over this box. If the folder is
    ''' missing, it shows a message and creates it first.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As StreamReader = Nothing
        ' The same relative folder used by the save and load buttons.
        Dim filepath As String = System.IO.Path.GetFullPath(".\data3IAAA\")
        Dim dirstring As String = filepath
        ' Folder creation and its message happen here too, so the message can appear on a mouse
        ' move.
        If System.IO.Directory.Exists(dirstring) = False Then '/フォルダーが存在しなければ作成する/            
            MessageBox.Show("フォルダー[" & dirstring & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(filepath)
        End If
        ' Both lists are emptied and refilled so new or deleted files show at once.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        ' GetFiles returns full paths in no guaranteed order; only the file names are listed.
        For Each fileName As String In IO.Directory.GetFiles(filepath)  '&&ファイル
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fileName))
        Next
        ' A second GetFiles call fills the load list with the same names.
        For Each fileName2 As String In IO.Directory.GetFiles(filepath) '&&ファイル
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fileName2))
        Next
    End Sub
    ''' <summary>
    ''' Same as ComboBox37_MouseMove, so whichever box the pointer is over, both lists match the
    ''' folder.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As StreamReader = Nothing
        ' Same folder path as the save and load buttons.
        Dim filepath As String = System.IO.Path.GetFullPath(".\data3IAAA\")
        Dim dirstring As String = filepath
        ' Creates the folder if it is missing, with the same message as ComboBox37_MouseMove.
        If System.IO.Directory.Exists(dirstring) = False Then '/フォルダーが存在しなければ作成する/            
            MessageBox.Show("フォルダー[" & dirstring & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(filepath)
        End If
        ' Both file lists are rebuilt, not just this one.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()
        ' File names only, without the folder path.
        For Each fileName As String In IO.Directory.GetFiles(filepath)  '&&ファイル
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fileName))
        Next
        For Each fileName2 As String In IO.Directory.GetFiles(filepath) '&&ファイル
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fileName2))
        Next
    End Sub

    ''' <summary>
    ''' Fills all seventeen code boxes with the sixty codes A1–J6, listed from J down to A.
    ''' Button1_Click accepts only these exact items.
    ''' </summary>
    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Items are cleared first so loading the form again does not list each code twice.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()

        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox9.Items.Clear()
        ComboBox10.Items.Clear()
        ComboBox11.Items.Clear()
        ComboBox12.Items.Clear()

        ' ComboBox31–35 feed the copy buttons Button6, Button3, Button4, Button5 and Button2.
        ComboBox31.Items.Clear()
        ComboBox32.Items.Clear()
        ComboBox33.Items.Clear()
        ComboBox34.Items.Clear()
        ComboBox35.Items.Clear()
        ' Ten letters times six digits give the sixty codes that kensaku matches, listed J first
        ' so J1 is at the top of each list.
        Dim myStr() As String = {"J1", "J2", "J3", "J4", "J5", "J6",
                                    "I1", "I2", "I3", "I4", "I5", "I6",
                                    "H1", "H2", "H3", "H4", "H5", "H6",
                                    "G1", "G2", "G3", "G4", "G5", "G6",
                                    "F1", "F2", "F3", "F4", "F5", "F6",
                                    "E1", "E2", "E3", "E4", "E5", "E6",
                                    "D1", "D2", "D3", "D4", "D5", "D6",
                                    "C1", "C2", "C3", "C4", "C5", "C6",
                                    "B1", "B2", "B3", "B4", "B5", "B6",
                                    "A1", "A2", "A3", "A4", "A5", "A6"}
        ' The same array goes to every box, so all lists hold the same codes in the same order.
        ComboBox1.Items.AddRange(myStr)
        ComboBox2.Items.AddRange(myStr)
        ComboBox3.Items.AddRange(myStr)
        ComboBox4.Items.AddRange(myStr)
        ComboBox5.Items.AddRange(myStr)
        ComboBox6.Items.AddRange(myStr)

        ComboBox7.Items.AddRange(myStr)
        ComboBox8.Items.AddRange(myStr)
        ComboBox9.Items.AddRange(myStr)
        ComboBox10.Items.AddRange(myStr)
        ComboBox11.Items.AddRange(myStr)
        ComboBox12.Items.AddRange(myStr)

        ' The five source boxes for the copy buttons get the same sixty codes.
        ComboBox31.Items.AddRange(myStr)
        ComboBox32.Items.AddRange(myStr)
        ComboBox33.Items.AddRange(myStr)
        ComboBox34.Items.AddRange(myStr)
        ComboBox35.Items.AddRange(myStr)
    End Sub

    ''' <summary>
    ''' Puts ComboBox31's code into slots 1–3 without checking it; Button1_Click validates later.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Slots 1–3 take the same code; mon1 later regenerates any repeated first answers.
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
    End Sub

    ''' <summary>
    ''' Puts ComboBox32's code into slots 4–6.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The text is copied as typed, without checking it.
        ComboBox4.Text = ComboBox32.Text
        ComboBox5.Text = ComboBox32.Text
        ComboBox6.Text = ComboBox32.Text

    End Sub

    ''' <summary>
    ''' Puts ComboBox33's code into slots 7–9.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Slots 7–9 get ComboBox33's code.
        ComboBox7.Text = ComboBox33.Text
        ComboBox8.Text = ComboBox33.Text
        ComboBox9.Text = ComboBox33.Text
    End Sub

    ''' <summary>
    ''' Puts ComboBox34's code into slots 10–12.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Slots 10–12 get ComboBox34's code, completing the four groups of three.
        ComboBox10.Text = ComboBox34.Text
        ComboBox11.Text = ComboBox34.Text
        ComboBox12.Text = ComboBox34.Text
    End Sub

End Class
