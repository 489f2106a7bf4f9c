''' <summary>
''' Builds sets of six randomized circle-angle exercises, draws each figure into an off-screen
''' bitmap, and shows the question and its answer in two picture boxes. A button calls one of mon1
''' to mon6. Each of these runs one generator (Monq11 to Monq16) repeatedly. Each generator places
''' points on a circle at random angles and uses Kakudo, with Kouten, Tenkaiten or KoEkigo where
''' needed, to draw chords, arcs and labels into pic. It then fills the shared monst, mkota and
''' itist arrays, which the mon routine copies into the numbered mondai, monkotas and moniti tables
''' while snapshotting pic into kotacan1 to kotacan6. gyou2 and gyou23 lay out marked-up text on img
''' and img3, and every surface keeps one Graphics for its whole life, so a surface must be whitened
''' before it is redrawn.
''' </summary>
Public Class Form51
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Six 600x600 public snapshots, one per problem in a set. The mon routines copy pic into
    ''' kotacanN through gcN right after problem N is made, so each keeps its own figure after pic
    ''' is cleared for the next problem.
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
    ''' Figure surface for the problem being made. syoki whitens it, the generators, Kakudo and
    ''' KoEkigo draw on it through pg, and the mon routines copy it into the kotacan snapshots and
    ''' onto img.
    ''' </summary>
    Public pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' Preview image shown in PictureBox1. gyou2 and gkakko draw on it through g, and the mon
    ''' routines paste pic at its top left before writing the question text over it.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' 300x600 answer panel shown in PictureBox3. gyou23 and kakko draw on it through g3, and syoki
    ''' and Button7 whiten it.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    ''' <summary>
    ''' Fonts shared by the text and label routines. fnt is the 20-point face used for most
    ''' characters, fntcc the italic serif for lowercase letters and x labels, fntt the 12-point
    ''' face for small superscripts, fnti the italic for £ spans, and fntc and fnt1 the faces for
    ''' figure labels and degree values.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26 * 1)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' Black pens by stroke width. pen1b draws fraction bars and radical overlines, pen2b draws
    ''' chords and right-angle marks, and Kakudo picks among the four by its sen argument.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random shared by every generator, so successive Monq calls draw their positions from a
    ''' single sequence.
    ''' </summary>
    Dim rnd As New Random
    ''' <summary>
    ''' Set tables filled by the mon routines. Entry n + 10k holds part k + 1 of problem n, for
    ''' problems 1 to 6 and k from 0 to 5, so indices reach 56 at most, inside all three bounds.
    ''' mondai keeps the question strings, monkotas the answer strings, and moniti the y positions.
    ''' </summary>
    Public moniti(100) As Integer
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Number of the set last built. As an Integer field it starts at 0 until a mon routine runs,
    ''' and Button8 reads it to rebuild a set.
    ''' </summary>
    Public monnum As Integer
    Public dai As String
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public zan1 As String
    Public zan2 As String
    Public za(100) As String
    ''' <summary>
    ''' Byte count of the string in Shift_JIS. Comparing it with Length tells single-byte from
    ''' double-byte text: "a" gives 1 against a length of 1, and a full-width kana gives 2 against a
    ''' length of 1.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return (System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget))
    End Function
    ''' <summary>
    ''' Rightmost iLength characters, or the whole string when iLength exceeds its length, so
    ''' ("abc", 5) returns "abc" instead of throwing. A negative iLength passes the test and makes
    ''' Substring start past the end, which throws.
    ''' </summary>
    Public Shared Function sRight(
               ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
    ''' <summary>
    ''' Leftmost iLength characters with the same clamp to the whole string. A negative iLength
    ''' passes the test and makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(
               ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    ''' <summary>
    ''' Draws a brace stretched to height bai on the answer panel. The glyph is rendered into a
    ''' 30x60 white tile, which is scaled into a 30 px wide box whose top left is 10 px left of and
    ''' 13 px above (xx, yy). The tile is opaque white, so it covers whatever lay under that box.
    ''' </summary>
    Public Sub kakko(xx As Integer, yy As Integer, bai As Integer)
        Dim c As New Bitmap(30, 60)
        Dim cg As Graphics = Graphics.FromImage(c)
        cg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        cg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g3.DrawImage(c, xx - 10, yy - 13, 30, bai)
    End Sub

    ''' <summary>
    ''' Same stretched brace as kakko, drawn onto the preview image through g instead of the answer
    ''' panel.
    ''' </summary>
    Public Sub gkakko(xx As Integer, yy As Integer, bai As Integer)
        Dim c As New Bitmap(30, 60)
        Dim cg As Graphics = Graphics.FromImage(c)
        cg.FillRectangle(Brushes.White, 0, 0, 30, 60)
        cg.DrawString("{", fntc, Brushes.Black, 0, 0)
        g.DrawImage(c, xx - 10, yy - 13, 30, bai)
    End Sub

    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer) '便利ルーチン
        Dim x As Integer '一文字の幅
        Dim x1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim j1 As Integer
        Dim j2 As Integer
        Dim j3 As Integer
        Dim j4 As Integer
        Dim j5 As Integer
        Dim j6 As Integer
        Dim main As String
        Dim sub0 As String
        Dim d As Integer
        Dim d1 As Integer
        Dim e As Integer
        Dim c As New Bitmap(50, 100)
        Dim cg As Graphics = Graphics.FromImage(c)
        Dim f As Integer
        Dim g1 As String
        Dim g2 As String
        Dim g3 As String
        Dim g4 As String
        ' Lowered-denominator flag. This local hides the class field of the same name. Þ sets it,
        ' Ý clears it, and a ß or á radical inside a denominator sets it; while it is set, plain
        ' denominator characters are drawn 4 px lower. It carries over from one token to the next.
        Dim dai As Boolean = False
        d = 40 ' 行間 
        ' Moves the baseline down 12 px, so pieces drawn at yy - 12, such as fraction numerators,
        ' land on the caller's y.
        yy = 12 + yy
        x = 0
        x1 = 0
        Dim x5, x6 As Integer
        ' The bound st.Length is read once on entry, so later edits to st do not change how many
        ' passes run.
        For q1 = 1 To st.Length
            ' 上付き仕様
            If Strings.Left(st, 1) = "Þ" Then
                ' Þ and Ý are switches only: they draw nothing and do not advance x or x1, and the
                ' removal at the end of the pass drops the marker.
                dai = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                dai = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, q1) < "{" Then ' fntcc = Times New Roman
                ' Lowercase letters are drawn in the italic serif 4 px above the line. m and w
                ' take 22 px and other letters 15 px, and each counts as one half-width unit.
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15 '一文字進める
                End If
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "~" Then ' 上付き3
                ' ~ and ¡ draw a small 3 or 4 in the 12-point face at the top of the line, taking
                ' 12 px and one unit. The ^ case below does the same for 2.
                g.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then ' 上付き4
                g.DrawString("4", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then  ''ÍÍ( 全角括弧
                ' Í, Ì, Ú and Ù draw a tall (, ), { or }. The glyph is rendered into the 50x100
                ' scratch tile, which is first filled white so the previous glyph is gone, and the
                ' tile is stretched to 50x200, twice the text height. Opening marks advance 11 px
                ' and closing marks 12.
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(c, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then  ''ÌÌ( 全角括弧
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(c, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then  ''ÚÚ { 全角かっこ
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(c, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then  ''ÙÙ} 全角かっこ
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(c, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "&" Then  '&& 全角かっこ付き
                ' &...& puts the enclosed text under a radical. The opening & is removed, the text
                ' before the next & becomes g1, and st is cut to start at that closing &, which
                ' the end-of-pass removal drops. One pass consumes g1.Length + 2 characters, and
                ' the 3 + g1.Length + 2 appended spaces make up for them, so st outlasts the fixed
                ' loop; the surplus spaces are drawn as trailing blanks. An unmatched & leaves i
                ' at -1 and Strings.Left fails.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("&")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                g.DrawString(g1, fnt, Brushes.Black, xx + x + 3 + 19, yy)
                ' The radical sign takes 24 px and each enclosed character 16 px. The overline is
                ' drawn back from the new x across g1.Length * 16 px. Example: "&12&" advances 56
                ' px and three units.
                x = x + g1.Length * 16 + 14 + 10
                x1 = x1 + g1.Length + 1
                g.DrawLine(pen1b, xx + x - g1.Length * 16, yy + 1, xx + x, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then  '@@ 全角かっこ付き
                ' @...@ draws the enclosed span in one DrawString call with no marker handling
                ' inside it. It uses the same remove-and-pad steps and advances 16 px and one unit
                ' per character.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("@")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g.DrawString(g1, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + g1.Length * 16
                x1 = x1 + g1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then  '¢¢)) 全角かっこ付き変な丸カッコ
                ' ¢...¢ is the @ span plus a shallow arc 24 px wide above it. The arc's left edge
                ' is the span's midpoint (x minus half the span width) less 8 px.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("¢")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g.DrawString(g1, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + g1.Length * 16
                x1 = x1 + g1.Length
                g.DrawArc(pen1b, xx + x - g1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "£" Then  '££ 全角かっこ付き意味　K（カーブＫ）
                ' £...£ draws the enclosed span in the italic face and consumes it with the same
                ' remove-and-pad steps as &...&.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("£")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g.DrawString(g1, fnti, Brushes.Black, xx + x + 3, yy)
                ' LenB minus Length counts the double-byte characters. A span with none advances
                ' 14 px per character. A mixed span gives 32 px to each double-byte character and
                ' 14 to each single-byte one: "aあ" has LenB 3 and length 2, so one of each, 46 px.
                If g1.Length = LenB(g1) Then
                    x = x + g1.Length * 14
                    x1 = x1 + g1.Length
                Else
                    x = x + (LenB(g1) - g1.Length) * 32 + (g1.Length - (LenB(g1) - g1.Length)) * 14
                    ' The Double result is rounded when stored in the Integer x1. Example: "aあ"
                    ' adds 1.5, which becomes 2 from a start of 0.
                    x1 = x1 + (LenB(g1) - g1.Length) + (g1.Length - (LenB(g1) - g1.Length)) / 2
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then  '+−
                ' Æ stacks + over - 10 px apart as a plus-minus sign 17 px wide.
                g.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "^" Then  'ÕÕ上付き数字2
                g.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then  'ÕÕ上付き数字2
                ' Ò and Ó draw their small 2 or 3 12 px higher than ^ and ~ do.
                g.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then  'ÓÓ上付き数字3
                g.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "#" Then  'ペア数字　考え方
                ' #main/sub0# draws a stacked fraction with main above the bar and sub0 below it.
                ' The opening # is removed, the text before / becomes main, main and / are cut
                ' off, and the text before the closing # becomes sub0. st is left starting at that
                ' #, ready for the end-of-pass removal. The long space pads work as in the & case,
                ' and a missing / or closing # leaves IndexOf at -1, so Strings.Left fails.
                st = st.Remove(0, 1) & "  "
                i = st.IndexOf("/")
                main = Strings.Left(st, i)
                st = st.Remove(0, i + 1) & "                   　  "
                i = st.IndexOf("#")
                sub0 = Strings.Left(st, i)
                st = st.Remove(0, i) & "                    　 "
                x = x + 2
                ' A numerator of exactly 0 is drawn as a plain 0 with no bar, and a denominator of
                ' exactly 1 puts main inline. So "#0/5#" shows 0 and "#7/1#" shows 7.
                If main = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                    x = x + 15
                    x1 = x1 + 1
                ElseIf sub0 = "1" Then
                    g.DrawString(main, fnt, Brushes.Black, xx + x, yy)
                    x = x + main.Length * 15
                    x1 = x1 + main.ToString.Length
                Else
                    ' The shorter part is centred over the longer one: d1 is half a 14 px
                    ' character for each character of difference. Here the denominator is longer,
                    ' so d1 shifts every numerator glyph right; "#3/12#" gives d1 = 7.
                    If main.ToString.Length < sub0.ToString.Length Then
                        d1 = (sub0.ToString.Length - main.ToString.Length) * 7
                        j = xx + x + 5
                        j1 = 0
                        j2 = 0
                        j3 = 0
                        j6 = 0
                        j4 = 0
                        ' Numerator glyphs step j from xx + x + 5 and sit 12 px above the
                        ' baseline. A √ adds 17 px, sets j1 and j6, and stores in x5 and x6 the
                        ' overline start and the count of characters from the √ to the end of
                        ' main.
                        For y = 0 To main.Length - 1
                            If main.Substring(y, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, j + d1, yy - 12)
                                j2 = j + 15 + 5
                                j = j + 15 + 2
                                j1 = 6
                                j6 = 2
                                x5 = j
                                x6 = main.Length - (main.IndexOf("√"))
                            ElseIf main.Substring(y, 1) = "Æ" Then ' main.IndexOf（ 1だけ１でそうでないときテキスト）
                                g.DrawString("+", fnt, Brushes.Black, j + d1, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, j + d1, yy - 4)
                                j = j + 14
                            ElseIf main.Substring(y, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, j + d1 + 4, yy - 12)
                                j = j + 10
                            ElseIf main.Substring(y, 1) >= "a" And main.Substring(y, 1) <= "z" Then
                                g.DrawString(main.Substring(y, 1), fntcc, Brushes.Black, j + d1, yy - 12 - 5 + 2)
                                j = j + 14 '2base
                            Else
                                g.DrawString(main.Substring(y, 1), fnt, Brushes.Black, j + d1, yy - 12)
                                j = j + 14 '2base
                            End If
                            If j1 = 6 Then
                                If main.Substring(y, 1) = "+" Or main.Substring(y, 1) = "-" Then j4 = j + 5 - 14
                            End If
                        Next
                        ' In this branch the overline starts at x5 and runs 15 px per character
                        ' counted from the √ itself, less 7, with no stop at + or -. "√3" gets 23
                        ' px.
                        If main.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, x5 + d1, yy - 11, x5 + d1 + 15 * x6 - 7, yy - 11)
                        End If
                        ' Denominator glyphs step 15 px from xx + x + 5 and sit 11 px below yy.
                        ' Letters use the italic face and ^ a small 2. ß and á draw a radical with
                        ' a 10 or 25 px overline and set dai, so the characters after them drop 4
                        ' px under it.
                        For i1 = 0 To sub0.Length - 1
                            If sub0.Substring(i1, 1) >= "a" And sub0.Substring(i1, 1) <= "z" Then
                                g.DrawString(sub0.Substring(i1, 1), fntcc, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12 - 5 + 2)
                            ElseIf sub0.Substring(i1, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12 + 2)
                            ElseIf sub0.Substring(i1, 1) = "ß" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 8)
                                dai = True
                                g.DrawLine(pen1b, xx + x + 15 + 15 * (i1 + 1), 25 + yy - 9, xx + x + 15 + 15 * (i1 + 1) + 10, 25 + yy - 9)
                            ElseIf sub0.Substring(i1, 1) = "á" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 8)
                                dai = True
                                g.DrawLine(pen1b, xx + x + 15 + 15 * (i1 + 1), 25 + yy - 9, xx + x + 15 + 15 * (i1 + 1) + 25, 25 + yy - 9)
                            Else
                                If dai = False Then
                                    g.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12)
                                    g.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12)
                                Else
                                    g.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar width follows the denominator: 13 px per character plus 5,
                        ' extended 13 px. x then advances by that width plus 12. Example: sub0
                        ' "12" gives e = 31, a bar from x + 5 to x + 44, and an advance of 43 px.
                        e = sub0.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + e + 13, 25 + yy - 12)
                        x = x + e + 7 + 5
                        x1 = x1 + sub0.ToString.Length + 1
                    Else
                        ' Here the numerator is at least as long, so d1 shifts the denominator
                        ' instead. j6 adds 2 px more when the numerator holds a radical.
                        d1 = (main.ToString.Length - sub0.ToString.Length) * 7
                        j = xx + x + 5
                        j1 = 0
                        j2 = 0
                        j3 = 0
                        j6 = 0
                        j4 = 0
                        For y = 0 To main.Length - 1
                            If main.Substring(y, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, j, yy - 12)
                                j2 = j + 15 + 5
                                j = j + 15 + 2
                                j1 = 6
                                j6 = 2
                            ElseIf main.Substring(y, 1) = "Æ" Then ' main.IndexOf（ 1だけ１でそうでないときテキスト）
                                g.DrawString("+", fnt, Brushes.Black, j, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, j, yy - 4)
                                j = j + 14
                            ElseIf main.Substring(y, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, j + 4, yy - 12)
                                j = j + 10
                            ElseIf main.Substring(y, 1) >= "a" And main.Substring(y, 1) <= "z" Then
                                g.DrawString(main.Substring(y, 1), fntcc, Brushes.Black, j, yy - 12 - 5 + 2)
                                j = j + 14 '2base
                            Else
                                g.DrawString(main.Substring(y, 1), fnt, Brushes.Black, j, yy - 12)
                                j = j + 14 '2base
                            End If
                            ' After a √, each + or - moves j4 to 5 px into that sign, so the
                            ' overline can stop there. In √3+1 only the 3 is covered.
                            If j1 = 6 Then
                                If main.Substring(y, 1) = "+" Or main.Substring(y, 1) = "-" Then j4 = j + 5 - 14
                            End If
                        Next
                        ' The overline runs from 5 px past the radical sign to 5 px past the last
                        ' numerator glyph, or only up to j4 when a sign followed the √. j4 stays 0
                        ' without such a sign, which selects the full length.
                        If j1 = 6 Then
                            j3 = j + 5
                            If j3 > j4 And j4 > 0 Then
                                g.DrawLine(pen1b, j2, yy - 11, j4, yy - 11)
                            Else
                                g.DrawLine(pen1b, j2, yy - 11, j3, yy - 11)

                            End If
                        End If
                        For i1 = 0 To sub0.Length - 1
                            If sub0.Substring(i1, 1) >= "a" And sub0.Substring(i1, 1) <= "z" Then
                                g.DrawString(sub0.Substring(i1, 1), fntcc, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 12 - 5 + 2)
                            ElseIf sub0.Substring(i1, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 12 + 2)
                            ElseIf sub0.Substring(i1, 1) = "ß" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 8)
                                dai = True
                                g.DrawLine(pen1b, xx + x + 15 + d1 + j6 + 15 * (i1 + 1), 25 + yy - 9, xx + x + 15 + d1 + j6 + 15 * (i1 + 1) + 10, 25 + yy - 9)
                            ElseIf sub0.Substring(i1, 1) = "á" Then
                                g.DrawString("√", fnt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 8)
                                dai = True
                                g.DrawLine(pen1b, xx + x + 15 + d1 + j6 + 15 * (i1 + 1), 25 + yy - 9, xx + x + 15 + d1 + j6 + 15 * (i1 + 1) + 25, 25 + yy - 9)
                            Else
                                If dai = False Then
                                    g.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 12)
                                Else
                                    g.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar width follows the numerator: 14 px per character plus 5, widened
                        ' by j1 (6 px) when a radical is present. Example: "12" over "5" gives e =
                        ' 33 and d1 = 7, a bar from x + 5 to x + 40, and an advance of 40 px.
                        e = main.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + e + 7 + j1, 25 + yy - 12)
                        x = x + e + 7 + 5 + j1 - 5
                        x1 = x1 + main.ToString.Length + 1
                    End If
                End If
            Else
                'ここが重要！！    左から１字ずつg．drawstringをしていく
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)

                'ここは文字幅２ byteのとき対応  文字列長が２倍でなかった時。単位Haftの場合ここ
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ' A single-byte character takes 14 px and one unit. A double-byte one takes 28
                    ' px and two units.
                    x = x + 14
                    x1 = x1 + 1
                Else
                    ' The degree sign is double-byte in Shift_JIS but advances only 12 px, while
                    ' still counting two units.
                    If Strings.Left(st, 1) = "°" Then
                        x = x + 12
                    Else
                        x = x + 28
                    End If
                    x1 = x1 + 2
                End If
            End If
            ' A line ends when it reaches su * 2 half-width units or passes 27 px per full-width
            ' character; su = 20 means 40 units or more than 540 px. If the next character is a
            ' full- or half-width period or comma, it is drawn at the end of this line instead of
            ' starting the next. The current character is then dropped early and a space appended,
            ' so both leave st while its length stays in step with the remaining passes.
            If x1 >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                e = x
                x1 = 0
                yy = yy + d
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Only the scratch tile and its Graphics are disposed; img and g stay alive as fields.
        cg.Dispose()
        c.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout as gyou2, drawn onto the answer panel img3 through g3. It has no Þ/Ý switches,
    ''' no £ span and no lowered-denominator mode, so ß and á in a denominator are drawn as ordinary
    ''' characters. Its fraction pads are longer. In the branch where the denominator is longer, the
    ''' radical overline is placed from j2 and j4 shifted by d1 instead of from x5 and x6.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer) '便利ルーチン
        Dim x As Integer '一文字の幅
        Dim x1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim j1 As Integer
        Dim j2 As Integer
        Dim j3 As Integer
        Dim j4 As Integer
        Dim j5 As Integer
        Dim j6 As Integer
        Dim main As String
        Dim sub0 As String
        Dim d As Integer
        Dim d1 As Integer
        Dim e As Integer
        Dim c As New Bitmap(50, 100)
        Dim cg As Graphics = Graphics.FromImage(c)
        Dim f As Integer
        Dim g1 As String
        Dim g2 As String
        Dim g4 As String
        d = 40 ' 行間 
        yy = 12 + yy
        x = 0
        x1 = 0
        For q1 = 1 To st.Length
            ' 上付き仕様
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, q1) < "{" Then ' fntcc = Times New Roman
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15 '一文字進める
                End If
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "~" Then ' 上付き3
                g3.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then ' 上付き4
                g3.DrawString("4", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then  ''ÍÍ( 全角括弧
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(c, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then  ''ÌÌ( 全角括弧
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(c, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then  ''ÚÚ { 全角かっこ
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(c, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then  ''ÙÙ} 全角かっこ
                cg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                cg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(c, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "&" Then  '&& 全角かっこ付き
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("&")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g3.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                g3.DrawString(g1, fnt, Brushes.Black, xx + x + 3 + 19, yy)
                x = x + g1.Length * 16 + 14 + 10
                x1 = x1 + g1.Length + 1
                g3.DrawLine(pen1b, xx + x - g1.Length * 16, yy + 1, xx + x, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then  '@@ 全角かっこ付き
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("@")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g3.DrawString(g1, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + g1.Length * 16
                x1 = x1 + g1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then  '¢¢)) 全角かっこ付き変な丸カッコ
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("¢")
                g1 = Strings.Left(st, i)
                g4 = ""
                For l = 1 To g1.Length + 2
                    g4 += " "
                Next
                st = st.Remove(0, i) + g4
                g3.DrawString(g1, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + g1.Length * 16
                x1 = x1 + g1.Length
                g3.DrawArc(pen1b, xx + x - g1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then  '+−
                g3.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "^" Then  'ÕÕ上付き数字2
                g3.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then  'ÕÕ上付き数字2
                g3.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then  'ÓÓ上付き数字3
                g3.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                x1 = x1 + 1
            ElseIf Strings.Left(st, 1) = "#" Then  'ペア数字　考え方
                st = st.Remove(0, 1) & "  "
                i = st.IndexOf("/")
                main = Strings.Left(st, i)
                ' These pads are longer than gyou2's. Any pad at least as long as the characters
                ' consumed in the pass keeps st from emptying before the loop ends.
                st = st.Remove(0, i + 1) & "                                       　  "
                i = st.IndexOf("#")
                sub0 = Strings.Left(st, i)
                st = st.Remove(0, i) & "                                    　 "
                x = x + 2
                If main = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                    x = x + 15
                    x1 = x1 + 1
                ElseIf sub0 = "1" Then
                    g3.DrawString(main, fnt, Brushes.Black, xx + x, yy)
                    x = x + main.Length * 15
                    x1 = x1 + main.ToString.Length
                Else
                    If main.ToString.Length < sub0.ToString.Length Then
                        d1 = (sub0.ToString.Length - main.ToString.Length) * 7
                        j = xx + x + 5
                        j1 = 0
                        j2 = 0
                        j3 = 0
                        j6 = 0
                        j4 = 0
                        For y = 0 To main.Length - 1
                            If main.Substring(y, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, j + d1, yy - 12)
                                j2 = j + 15 + 5
                                j = j + 15 + 2
                                j1 = 6
                                j6 = 2
                            ElseIf main.Substring(y, 1) = "Æ" Then ' main.IndexOf（ 1だけ１でそうでないときテキスト）
                                g3.DrawString("+", fnt, Brushes.Black, j + d1, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, j + d1, yy - 4)
                                j = j + 14
                            ElseIf main.Substring(y, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, j + d1 + 4, yy - 12 + 2)
                                j = j + 10
                            ElseIf main.Substring(y, 1) >= "a" And main.Substring(y, 1) <= "z" Then
                                g3.DrawString(main.Substring(y, 1), fntcc, Brushes.Black, j + d1, yy - 12 - 5 + 2)
                                j = j + 14 '2    base
                            Else
                                g3.DrawString(main.Substring(y, 1), fnt, Brushes.Black, j + d1, yy - 12)
                                j = j + 14 '2    base
                            End If
                            If j1 = 6 Then
                                If main.Substring(y, 1) = "+" Or main.Substring(y, 1) = "-" Then j4 = j + 5 - 14
                            End If
                        Next
                        ' The numerator was drawn shifted by d1, so both overline ends shift by
                        ' the same d1 to stay over the radicand.
                        If j1 = 6 Then
                            j3 = j + 5
                            If j3 > j4 And j4 > 0 Then
                                g3.DrawLine(pen1b, j2 + d1, yy - 11, j4 + d1, yy - 11)
                            Else
                                g3.DrawLine(pen1b, j2 + d1, yy - 11, j3 + d1, yy - 11)

                            End If
                        End If
                        For i1 = 0 To sub0.Length - 1
                            If sub0.Substring(i1, 1) >= "a" And sub0.Substring(i1, 1) <= "z" Then
                                g3.DrawString(sub0.Substring(i1, 1), fntcc, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12 - 5 + 2)
                            ElseIf sub0.Substring(i1, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12 + 2)
                            Else
                                g3.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + 15 * i1, 23 + yy - 12)
                            End If
                        Next
                        e = sub0.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + e + 13, 25 + yy - 12)
                        x = x + e + 7 + 5
                        x1 = x1 + sub0.ToString.Length + 1
                    Else
                        d1 = (main.ToString.Length - sub0.ToString.Length) * 7
                        j = xx + x + 5
                        j1 = 0
                        j2 = 0
                        j3 = 0
                        j6 = 0
                        j4 = 0
                        For y = 0 To main.Length - 1
                            If main.Substring(y, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, j, yy - 12)
                                j2 = j + 15 + 5
                                j = j + 15 + 2
                                j1 = 6
                                j6 = 2
                            ElseIf main.Substring(y, 1) = "Æ" Then ' main.IndexOf（ 1だけ１でそうでないときテキスト）
                                g3.DrawString("+", fnt, Brushes.Black, j, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, j, yy - 4)
                                j = j + 14
                            ElseIf main.Substring(y, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, j + 4, yy - 12)
                                j = j + 10
                            ElseIf main.Substring(y, 1) >= "a" And main.Substring(y, 1) <= "z" Then
                                g3.DrawString(main.Substring(y, 1), fntcc, Brushes.Black, j, yy - 12 - 5 + 2)
                                j = j + 14 '2base
                            Else
                                g3.DrawString(main.Substring(y, 1), fnt, Brushes.Black, j, yy - 12)
                                j = j + 14 '2base
                            End If
                            If j1 = 6 Then
                                If main.Substring(y, 1) = "+" Or main.Substring(y, 1) = "-" Then j4 = j + 5 - 14
                            End If
                        Next
                        If j1 = 6 Then
                            j3 = j + 5
                            If j3 > j4 And j4 > 0 Then
                                g3.DrawLine(pen1b, j2, yy - 11, j4, yy - 11)
                            Else
                                g3.DrawLine(pen1b, j2, yy - 11, j3, yy - 11)

                            End If
                        End If
                        For i1 = 0 To sub0.Length - 1
                            If sub0.Substring(i1, 1) >= "a" And sub0.Substring(i1, 1) <= "z" Then
                                g3.DrawString(sub0.Substring(i1, 1), fntcc, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 12 - 5 + 2)
                            ElseIf sub0.Substring(i1, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 12 + 2)
                            Else
                                g3.DrawString(sub0.Substring(i1, 1), fnt, Brushes.Black, xx + x + 5 + d1 + j6 + 15 * i1, 23 + yy - 12)
                            End If
                        Next
                        e = main.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + e + 7 + j1, 25 + yy - 12)
                        x = x + e + 7 + 5 + j1 - 5
                        x1 = x1 + main.ToString.Length + 1
                    End If
                End If
            Else
                'ここが重要！！    左から１字ずつg．drawstringをしていく
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)

                'ここは文字幅２ byteのとき対応  文字列長が２倍でなかった時。単位Haftの場合ここ
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x = x + 14
                    x1 = x1 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x = x + 12
                    Else
                        x = x + 28
                    End If
                    x1 = x1 + 2
                End If
            End If
            ' Same wrap rule as gyou2. Button7 passes su = 18, so a line breaks at 36 units or
            ' beyond 486 px.
            If x1 >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                e = x
                x1 = 0
                yy = yy + d
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
        cg.Dispose()
        c.Dispose()
    End Sub
    ''' <summary>
    ''' Measures, and optionally draws, the angle at vertex (x2, y2) between the rays to (x1, y1)
    ''' and (x3, y3). Element 4 of the result is the angle in whole degrees, element 3 the signed
    ''' difference, and elements 1 and 2 the two ray directions. ka draws both rays with pen2b, and
    ''' kei False skips every arc and label so the call only measures. sen picks the arc pen, siti
    ''' the arc radius, hiti the label distance along the bisector, and hyouji the label kind.
    ''' </summary>
    Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        '２つの角度計算 x2,y2が角の頂点　　計算x1,y1 x3,y3　
        'siti 円弧の半径 hyouji 0:表示なし　1：表示　２：普通に１０円に表示　３　直接指定　4　文字の周り４　stは表示する文字列（hyouji=3の時）　hitiは文字列から離れる度描画場所を指定　カッコなし
        'ka  x2,x3,x1を直線を引く false:引かない　　9/09
        Dim sen1 As Single
        Dim sen2 As Single
        Dim r(4) As Single ' 座標を返す
        Dim c As Single
        Dim d As Single
        Dim ee As Single
        ' Directions come from atan2 in degrees in screen coordinates, where y grows downward.
        ' Angles therefore increase clockwise, the sense DrawArc uses for start and sweep.
        ' Example: vertex (0,0) with rays to (100,0) and (0,100) gives c = 0 and d = 90.
        c = Math.Atan2(y1 - y2, x1 - x2) * 180.0 / Math.PI
        d = Math.Atan2(y3 - y2, x3 - x2) * 180.0 / Math.PI
        If ka Then
            pg.DrawLine(pen2b, x2, y2, x1, y1)
            pg.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' When the two directions are more than 180 degrees apart, c is moved by a full turn so
        ' the arc spans the smaller angle. Example: c = -170 and d = 170 become c = 190, giving
        ' start 170 and sweep 20.
        If Math.Abs(d - c) > 180 Then
            If c + 360 < 360 Then
                c = 360 + (c)
            Else
                c = -360 + (c)
            End If
        End If
        ' sen1, the smaller direction, is DrawArc's start, sen2 the larger, and ee the positive
        ' sweep between them.
        If c > d Then
            sen2 = c
            sen1 = d
            ee = c - d
        Else
            sen2 = d
            sen1 = c
            ee = d - c
        End If

        Dim pen As Pen
        Dim pen8 As Pen
        Dim st1 As String
        ' Both pens default to pen1b. sen 1 to 4 picks a single pen by width, and 5 to 7 also set
        ' pen8 for a second arc 3 px further out, making a double arc.
        pen = pen1b
        pen8 = pen1b
        If kei Then  '計算でなく線を描画するかフラグ
            Select Case (sen)
                Case 1 : pen = pen1b '1a
                Case 2 : pen = pen2b '2a
                Case 3 : pen = pen3b  '3a　線
                Case 4 : pen = pen4b  '4a　線
                Case 5 : pen = pen1b : pen8 = pen1b '5点線
                Case 6 : pen = pen2b : pen8 = pen2b '6点線
                Case 7 : pen = pen1b : pen8 = pen3b '7線　点線
            End Select

            st1 = st
            ' hyouji picks the label. Below 0 draws nothing, 0 the arc only, 1 the measured
            ' degrees with a ° sign, 2 the text st in italic, 3 st as the degree text, and 4 st in
            ' the larger face. For 1 and 3, a value of "90" draws a right-angle mark instead of an
            ' arc and label.
            Select Case (hyouji)
                Case Is < 0
                Case 0
                    Select Case (sen)
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                        Case 5 To 7 ' 5点線用
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                            pg.DrawArc(pen8, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sen1, ee)
                    End Select
                Case 1
                    ' The measured angle is rounded to whole degrees before being compared with
                    ' "90", so 89.6 also gets the right-angle mark.
                    st1 = Math.Round(Math.Abs(d - c)).ToString() '角度
                    Dim x4, y4, x5, y5, x6, y6 As Integer
                    If st1 = "90" Then
                        ' The mark joins the points at radius siti on each ray to a corner at siti
                        ' * 1.42 along the direction 45 degrees past sen1, close to the diagonal
                        ' of a square of side siti.
                        x4 = x2 + (siti * Math.Cos(sen1 / 180 * Math.PI))
                        y4 = y2 + (siti * Math.Sin(sen1 / 180 * Math.PI))
                        x5 = x2 + (siti * 1.42 * Math.Cos((sen1 + 45) / 180 * Math.PI))
                        y5 = y2 + (siti * 1.42 * Math.Sin((sen1 + 45) / 180 * Math.PI))
                        x6 = x2 + (siti * Math.Cos(sen2 / 180 * Math.PI))
                        y6 = y2 + (siti * Math.Sin(sen2 / 180 * Math.PI))
                        pg.DrawLine(pen2b, x4, y4, x5, y5)
                        pg.DrawLine(pen2b, x6, y6, x5, y5)
                    Else
                        Dim hx, hy As Integer
                        ' The label sits hiti px from the vertex along the bisector, moved left
                        ' about 7.5 px per character to centre it. A negative hiti puts it on the
                        ' far side of the vertex; the generators pass -20 when the angle is 30
                        ' degrees or less.
                        hx = x2 + (hiti * Math.Cos(((sen1 + sen2) / 2) / 180 * Math.PI))
                        hy = y2 + (hiti * Math.Sin(((sen1 + sen2) / 2) / 180 * Math.PI))
                        pg.DrawString(st1 & "°", fnt1, Brushes.Black, hx - (st1.Length / 2 * 15), hy - 15)
                        Select Case (sen)
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                            Case 5 To 7 ' 5点線用
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                                pg.DrawArc(pen8, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sen1, ee)
                        End Select
                    End If
                Case 2
                    Dim hx, hy As Integer
                    hx = x2 + (hiti * Math.Cos(((sen1 + sen2) / 2) / 180 * Math.PI))
                    hy = y2 + (hiti * Math.Sin(((sen1 + sen2) / 2) / 180 * Math.PI))
                    ' The italic label is drawn 5 px further left and 5 px higher than the degree
                    ' labels.
                    pg.DrawString(st1, fntcc, Brushes.Black, hx - (st1.Length / 2 * 15) - 5, hy - 20)
                    Select Case (sen)
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                        Case 5 To 7 ' 5点線用
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                            pg.DrawArc(pen8, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sen1, ee)
                    End Select
                Case 3
                    ' st is taken as the degree text, so a caller can show a value it computed,
                    ' such as a central angle of twice an inscribed one.
                    st1 = st
                    Dim x4, y4, x5, y5, x6, y6 As Integer
                    If st1 = "90" Then
                        x4 = x2 + (siti * Math.Cos(sen1 / 180 * Math.PI))
                        y4 = y2 + (siti * Math.Sin(sen1 / 180 * Math.PI))
                        x5 = x2 + (siti * 1.42 * Math.Cos((sen1 + 45) / 180 * Math.PI))
                        y5 = y2 + (siti * 1.42 * Math.Sin((sen1 + 45) / 180 * Math.PI))
                        x6 = x2 + (siti * Math.Cos(sen2 / 180 * Math.PI))
                        y6 = y2 + (siti * Math.Sin(sen2 / 180 * Math.PI))
                        pg.DrawLine(pen2b, x4, y4, x5, y5)
                        pg.DrawLine(pen2b, x6, y6, x5, y5)
                    Else
                        Dim hx, hy As Integer
                        hx = x2 + (hiti * Math.Cos(((sen1 + sen2) / 2) / 180 * Math.PI))
                        hy = y2 + (hiti * Math.Sin(((sen1 + sen2) / 2) / 180 * Math.PI))
                        pg.DrawString(st1 & "°", fnt1, Brushes.Black, hx - (st1.Length / 2 * 15), hy - 15)
                        Select Case (sen)
                            Case 0
                            Case 1 To 4
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                            Case 5 To 7 ' 5点線用
                                pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                                pg.DrawArc(pen8, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sen1, ee)
                        End Select
                    End If
                Case 4
                    st1 = st
                    Dim hx, hy As Integer
                    hx = x2 + (hiti * Math.Cos(((sen1 + sen2) / 2) / 180 * Math.PI))
                    hy = y2 + (hiti * Math.Sin(((sen1 + sen2) / 2) / 180 * Math.PI))
                    ' The larger-face label is drawn with its top at the bisector point, not
                    ' raised as the other kinds are.
                    pg.DrawString(st1, fntc, Brushes.Black, hx - (st1.Length / 2 * 15 + 10), hy)
                    Select Case (sen)
                        Case 0
                        Case 1 To 4
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                        Case 5 To 7 ' 5点線用
                            pg.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, sen1, ee)
                            pg.DrawArc(pen8, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, sen1, ee)
                    End Select
            End Select
        End If
        ' After the shift |d - c| is at most 180, so r(4) lies from 0 to 180, while r(3) keeps the
        ' sign of d - c. Element 0 is left at 0.
        r(1) = c 'A 座標
        r(2) = d 'B
        r(3) = d - c
        r(4) = Math.Round(Math.Abs(d - c)) '計算結果

        Return r

    End Function
    ''' <summary>
    ''' Rotates the point (xx, yy) about (cx, cy) by an degrees and returns it in elements 1 and 2,
    ''' each rounded to an Integer when stored. With y growing downward a positive angle turns
    ''' clockwise on screen: centre (0,0), point (10,0) and an = 90 give (0,10).
    ''' </summary>
    Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()
        ' An は＋9月9日
        '半径ｒ　角度anの点
        Dim r(2) As Integer
        Dim rx, ry As Integer
        Dim aa As Single
        Dim xx2, yy2 As Integer
        aa = an / 180 * Math.PI
        xx2 = xx - cx
        yy2 = yy - cy
        rx = cx + xx2 * Math.Cos(aa) - yy2 * Math.Sin(aa)
        ry = cy + xx2 * Math.Sin(aa) + yy2 * Math.Cos(aa)

        r(1) = rx
        r(2) = ry
        Return r
    End Function
    ''' <summary>
    ''' Intersection of the line through (x1,y1),(x2,y2) with the line through (x3,y3),(x4,y4),
    ''' returned in elements 1 and 2. x is solved from the two slope forms multiplied out, so the
    ''' only division comes at the end. y then comes from the first line, or from the second when
    ''' the first is vertical. Example: (0,0)-(10,10) and (0,10)-(10,0) give a denominator of 200, a
    ''' numerator of 1000, and the point (5,5).
    ''' </summary>
    Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()
        '直線(x1,y1) (x2,y2)と　直線(x3,y3) (x4,y4)の交点
        Dim r(2) As Integer
        Dim rx, ry As Integer
        rx = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        ry = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * (x1) - (y4 - y3) * (x2 - x1) * (x3)
        ' Parallel lines make the denominator 0. The Double quotient is then infinite or NaN, and
        ' storing it in an Integer raises an overflow error, so callers must pass lines that
        ' cross.
        rx = ry / rx
        If x1 <> x2 Then
            ry = ((y2 - y1) * (rx - x1)) / (x2 - x1) + y1
        Else
            ry = ((y4 - y3) * (rx - x3)) / (x4 - x3) + y3
        End If
        r(1) = rx
        r(2) = ry
        Return r
    End Function
    ''' <summary>
    ''' Draws two parallel strokes 16 px long and 6 px apart that cross the circle of radius rr
    ''' about (cx, cy) radially, at the direction midway between an1 and an2. The strokes are laid
    ''' out at direction 0, from rr - 8 to rr + 8 at y offsets of -3 and +3, and each end is then
    ''' turned by Tenkaiten. Monq16 puts one pair on each of two equal arcs.
    ''' </summary>
    Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim x(4) As Integer
        Dim y(4) As Integer
        Dim x2(4) As Integer
        Dim y2(4) As Integer
        Dim xy(2) As Integer
        x(1) = cx + rr - 8
        x(2) = cx + rr + 8
        x(3) = cx + rr - 8
        x(4) = cx + rr + 8
        y(1) = cy - 3
        y(2) = cy - 3
        y(3) = cy + 3
        y(4) = cy + 3
        For q = 1 To 4
            xy = Tenkaiten(cx, cy, x(q), y(q), (an1 + an2) / 2)
            x2(q) = xy(1)
            y2(q) = xy(2)
        Next
        pg.DrawLine(pen2b, x2(1), y2(1), x2(2), y2(2))
        pg.DrawLine(pen2b, x2(3), y2(3), x2(4), y2(4))
    End Sub
    ''' <summary>
    ''' Resets what a generator fills: entries 1 to 4 of monst, mkota and itist, the answer panel,
    ''' and pic. Entries 5 and 6 keep whatever they held. Every Monq routine calls it first, so each
    ''' figure starts on a white pic.
    ''' </summary>
    Sub syoki()
        For q As Integer = 1 To 4
            monst(q) = ""
            mkota(q) = ""
            itist(q) = 0
        Next
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        pg.FillRectangle(Brushes.White, 0, 0, 600, 600)
    End Sub
    ''' <summary>
    ''' Problem type 1 uses four points on a circle of radius 200 about (300, 325); point 3 is
    ''' opposite point 1 because its angle is point 1's minus 180. The inscribed angle at point 4
    ''' and the angle where diameter 1-3 crosses chord 2-4 are labelled in degrees. The angle at
    ''' point 2 is marked x, and x = 90 + the first - the second; labels of 50 and 70 give 70°.
    ''' </summary>
    Sub Monq11()
        syoki()
        monnum = 1
        Dim keisan As String   '計算結果を文字列で保存
        Dim mt As String
        Dim x0, yy0, r0 As Integer
        Dim a(6) As Integer
        Dim b(6) As Integer
        Dim taku(6) As Integer
        Dim s(2) As Integer
        Dim ans As Integer
        Dim br(4) As Single
        Dim br1(4) As Single
        x0 = 300
        yy0 = 325
        r0 = 200
        ' rnd.Next excludes its upper bound, so point 1 lies from 300 to 329 degrees, counted
        ' clockwise from the positive x-axis on screen.
        taku(1) = rnd.Next(300, 330)
        taku(2) = rnd.Next(60, 90)
        taku(3) = taku(1) - 180
        taku(4) = rnd.Next(180, 220)
        For q As Integer = 1 To 4
            ' Coordinates are rounded to whole pixels when stored, so Kakudo measures the rounded
            ' points. The answer is built from those measured values, which keeps it consistent
            ' with the drawn labels.
            a(q) = x0 + r0 * Math.Cos(taku(q) / 180.0 * Math.PI)
            b(q) = yy0 + r0 * Math.Sin(taku(q) / 180.0 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r0, yy0 - r0, 2 * r0, 2 * r0, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, yy0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, yy0 - 45)
        ' Measures and labels in degrees the angle at point 4, drawing its rays to points 1 and 2.
        br = Kakudo(a(1), b(1), a(4), b(4), a(2), b(2), 2, 25, 1, "x", 50, True, True)
        pg.DrawLine(pen2b, a(2), b(2), a(1), b(1))
        pg.DrawLine(pen2b, a(1), b(1), a(3), b(3))
        ' s is where diameter 1-3 meets chord 2-4. The next call measures and labels the angle
        ' there between points 3 and 4 without drawing rays.
        s = Kouten(a(1), b(1), a(3), b(3), a(2), b(2), a(4), b(4)) '交点
        br1 = Kakudo(a(3), b(3), s(1), s(2), a(4), b(4), 2, 25, 1, "x", 50, False, True)
        ' This call only draws the arc and the x label at point 2; its result is not kept.
        Kakudo(a(1), b(1), a(2), b(2), a(4), b(4), 2, 25, 2, "x", 40, False, True)
        ans = 90 + (br(4) - br1(4))
        ' The answer string is the whole degrees with a ° sign. The mon routines compare these
        ' strings to keep the answers in a set distinct.
        mkota(1) = ans.ToString & "°"
        mt = "　下図の∠xの大きさを求めなさい。"
        ' monst(1) is the question and monst(2) the prefix Button7 shows before the answer.
        ' mkota(2) and mkota(3) stay empty from syoki, so only one answer line is shown.
        monst(1) = mt '問題

        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""

        ' Nothing stored in an Integer is 0, so the question text starts at the top of the
        ' preview.
        itist(1) = Nothing

    End Sub
    ''' <summary>
    ''' Problem type 2 puts point 4 opposite point 1, point 2 between 0 and 19 degrees, and point 3
    ''' between 50 and 69. The angle at point 3 between points 4 and 2 is labelled in degrees. The
    ''' angle at point 4 between points 1 and 2 is marked x with a double arc, and x is the labelled
    ''' angle minus 90.
    ''' </summary>
    Sub Monq12()
        syoki()
        monnum = 2
        Dim keisan As String   '計算結果を文字列で保存
        Dim mt As String
        Dim x0, yy0, r0 As Integer
        Dim a(4) As Integer
        Dim b(4) As Integer
        Dim taku(4) As Integer
        Dim ans As Integer
        Dim br1(4) As Single
        Dim br2(4) As Single
        x0 = 300
        yy0 = 325
        r0 = 200
        taku(1) = rnd.Next(300, 330)
        taku(2) = rnd.Next(0, 20)
        taku(3) = rnd.Next(50, 70)
        taku(4) = taku(1) - 180
        For q As Integer = 1 To 4
            a(q) = x0 + r0 * Math.Cos(taku(q) / 180.0 * Math.PI)
            b(q) = yy0 + r0 * Math.Sin(taku(q) / 180.0 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r0, yy0 - r0, 2 * r0, 2 * r0, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, yy0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, yy0 - 45)
        br1 = Kakudo(a(4), b(4), a(3), b(3), a(2), b(2), 2, 25, 1, "x", 50, True, True)
        Kakudo(a(1), b(1), a(4), b(4), a(2), b(2), 6, 35, 2, "x", 60, True, True)
        ans = -90 + (br1(4))
        mt = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ans.ToString & "°"
        monst(1) = mt '問題
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""

        itist(1) = Nothing

    End Sub
    ''' <summary>
    ''' Problem type 3 uses three points below the centre, at 30 to 59, 80 to 109 and 150 to 179
    ''' degrees; the inscribed angle at point 2 is labelled and x is the angle at point 1 between
    ''' point 3 and the centre. Point 2 lies on the minor arc from 1 to 3, so the central angle
    ''' 1-O-3 is 360 minus twice the label. The isosceles triangle of two radii then gives x = label
    ''' - 90; a label of 130 gives 40°.
    ''' </summary>
    Sub Monq13()
        syoki()
        monnum = 3
        Dim keisan As String   '計算結果を文字列で保存
        Dim mt As String
        Dim x0, yy0, r0 As Integer
        Dim a(3) As Integer
        Dim b(3) As Integer
        Dim taku(3) As Integer
        Dim ans As Integer
        Dim br1(4) As Single
        Dim br2(4) As Single
        x0 = 300
        yy0 = 325
        r0 = 200
        taku(1) = rnd.Next(30, 60)
        taku(2) = rnd.Next(80, 110)
        taku(3) = rnd.Next(150, 180)
        For q As Integer = 1 To 3
            a(q) = x0 + r0 * Math.Cos(taku(q) / 180.0 * Math.PI)
            b(q) = yy0 + r0 * Math.Sin(taku(q) / 180.0 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r0, yy0 - r0, 2 * r0, 2 * r0, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, yy0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, yy0 - 45)
        br1 = Kakudo(a(1), b(1), a(2), b(2), a(3), b(3), 2, 25, 1, "x", 50, True, True)
        Kakudo(a(3), b(3), a(1), b(1), x0, yy0, 6, 35, 2, "x", 60, True, True)
        pg.DrawLine(pen2b, a(3), b(3), x0, yy0)

        ans = br1(4) - 90
        mt = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ans.ToString & "°"
        monst(1) = mt '問題
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""

        itist(1) = Nothing

    End Sub
    ''' <summary>
    ''' Problem type 4 spreads five points around the circle. x is the inscribed angle at point 5 on
    ''' arc 1-2, and the inscribed angle at point 4 on arc 2-3 is labelled in degrees. The central
    ''' angle 1-O-3 is shown as twice their sum, passed to Kakudo as given text. The answer is the
    ''' measured x itself.
    ''' </summary>
    Sub Monq14()
        syoki()
        monnum = 4
        Dim keisan As String   '計算結果を文字列で保存
        Dim mt As String
        Dim x0, yy0, r0 As Integer
        Dim t(5) As Integer
        Dim u(5) As Integer
        Dim taku(5) As Integer
        Dim ans, ans2 As Integer
        Dim br1(4) As Single
        Dim br2(4) As Single
        x0 = 300
        yy0 = 325
        r0 = 200
        taku(1) = rnd.Next(30, 60)
        taku(2) = rnd.Next(80, 110)
        taku(3) = rnd.Next(140, 180)
        taku(4) = rnd.Next(210, 240)
        taku(5) = rnd.Next(270, 360)
        For q As Integer = 1 To 5
            t(q) = x0 + r0 * Math.Cos(taku(q) / 180.0 * Math.PI)
            u(q) = yy0 + r0 * Math.Sin(taku(q) / 180.0 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r0, yy0 - r0, 2 * r0, 2 * r0, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, yy0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, yy0 - 45)
        ' Each angle is measured first with drawing off, then drawn again with its label at 50 px,
        ' or at -20 px on the far side of the vertex when it is 30 degrees or less.
        br1 = Kakudo(t(1), u(1), t(5), u(5), t(2), u(2), 6, 25, 2, "x", 50, False, False)
        If br1(4) > 30 Then
            Kakudo(t(1), u(1), t(5), u(5), t(2), u(2), 6, 25, 2, "x", 50, True, True)
        Else
            Kakudo(t(1), u(1), t(5), u(5), t(2), u(2), 6, 25, 2, "x", -20, True, True)
        End If
        br2 = Kakudo(t(2), u(2), t(4), u(4), t(3), u(3), 2, 25, 1, "x", 50, False, False)
        If br2(4) > 30 Then
            Kakudo(t(2), u(2), t(4), u(4), t(3), u(3), 2, 25, 1, "x", 50, True, True)
        Else
            Kakudo(t(2), u(2), t(4), u(4), t(3), u(3), 2, 25, 1, "x", -20, True, True)
        End If
        ' Twice the sum of the two inscribed angles is the central angle over arc 1-3, shown as
        ' given text through hyouji 3.
        ans2 = (br1(4) + br2(4)) * 2
        Kakudo(t(1), u(1), x0, yy0, t(3), u(3), 6, 25, 3, ans2.ToString, 50, True, True)
        ans = br1(4)
        mt = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ans.ToString & "°"
        monst(1) = mt '問題
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""

        itist(1) = Nothing

    End Sub
    ''' <summary>
    ''' Problem type 5 crosses chords 1-3 and 2-4 inside the circle at P, from Kouten, and x is the
    ''' angle at P between points 2 and 3. The inscribed angle at point 4 on arc 1-2 gives the
    ''' central angle, shown as twice it, and the angle at point 1 between 3 and 4 is labelled.
    ''' Triangle 1-P-4 has those two angles, so its angle at P, vertical to x, is 180 minus both.
    ''' </summary>
    Sub Monq15()
        syoki()
        monnum = 5
        Dim keisan As String   '計算結果を文字列で保存
        Dim mt As String
        Dim x0, yy0, r0 As Integer
        Dim t(4) As Integer
        Dim u(4) As Integer
        Dim taku(4) As Integer
        Dim ans, ans2 As Integer
        Dim taku2(2) As Integer
        Dim br1(4) As Single
        Dim br2(4) As Single
        x0 = 300
        yy0 = 325
        r0 = 200
        taku(1) = rnd.Next(10, 40)
        taku(2) = rnd.Next(130, 170)
        ' Two ranges start from earlier picks, but neither can be empty. Point 1 is below 40, so
        ' point 3's range starts below 240 and ends at 265. Point 2 is at least 130, so point 4's
        ' range starts at 275 and ends at 290 or more.
        taku(3) = rnd.Next(taku(1) + 200, 265)
        taku(4) = rnd.Next(275, taku(2) + 160)
        For q As Integer = 1 To 4
            t(q) = x0 + r0 * Math.Cos(taku(q) / 180.0 * Math.PI)
            u(q) = yy0 + r0 * Math.Sin(taku(q) / 180.0 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r0, yy0 - r0, 2 * r0, 2 * r0, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, yy0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, yy0 - 45)
        ' These two calls draw only the chords from points 3 and 4 to points 1 and 2, since kei is
        ' False. The second also keeps the angle at point 4.
        Kakudo(t(1), u(1), t(3), u(3), t(2), u(2), 6, 25, 1, "", 50, True, False)
        br1 = Kakudo(t(1), u(1), t(4), u(4), t(2), u(2), 6, 25, 1, "", 50, True, False)
        br2 = Kakudo(t(3), u(3), t(1), u(1), t(4), u(4), 6, 25, 1, "", 50, False, False)
        If br2(4) > 30 Then
            Kakudo(t(3), u(3), t(1), u(1), t(4), u(4), 4, 35, 1, "", 60, False, True)
        Else
            Kakudo(t(3), u(3), t(1), u(1), t(4), u(4), 4, 35, 1, "", -20, False, True)
            ' For a narrow angle a second arc at radius 45 is drawn around the first.
            Kakudo(t(3), u(3), t(1), u(1), t(4), u(4), 4, 45, 2, "", -20, False, True)
        End If
        ans2 = br1(4) * 2
        Kakudo(t(1), u(1), x0, yy0, t(2), u(2), 2, 25, 3, ans2.ToString, 50, True, True)
        ' The points lie in the order 1, 2, 3, 4 around the circle, so chords 1-3 and 2-4 always
        ' cross and Kouten's denominator is not 0.
        taku2 = Kouten(t(1), u(1), t(3), u(3), t(2), u(2), t(4), u(4))
        Kakudo(t(2), u(2), taku2(1), taku2(2), t(3), u(3), 6, 25, 2, "x", 40, False, True)
        ans = 180 - (br1(4) + br2(4))
        mt = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ans.ToString & "°"
        monst(1) = mt '問題
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""

        itist(1) = Nothing


    End Sub
    ''' <summary>
    ''' Problem type 6 places point 4 so that arc 4-1 equals arc 1-2, and KoEkigo marks both arcs.
    ''' Example: points at 50 and 130 degrees put point 4 at 50 - 80 + 360 = 330, an 80-degree arc
    ''' each side of point 1. The inscribed angle at point 3 on arc 1-2 and the angle at point 2
    ''' between 3 and 4 are labelled, and x is marked at point 2 between 3 and 1. The answer is 180
    ''' minus twice the first minus the second.
    ''' </summary>
    Sub Monq16()
        syoki()
        monnum = 6
        Dim keisan As String   '計算結果を文字列で保存
        Dim mt As String
        Dim x0, yy0, r0 As Integer
        Dim t(4) As Integer
        Dim u(4) As Integer
        Dim taku(4) As Integer
        Dim ans As Integer
        Dim br1(4) As Single
        Dim br2(4) As Single
        Dim br3(4) As Single
        x0 = 300
        yy0 = 325
        r0 = 200
        taku(1) = rnd.Next(40, 60)
        taku(2) = rnd.Next(120, 140)
        taku(3) = rnd.Next(200, 270)
        taku(4) = taku(1) - (taku(2) - taku(1)) + 360
        For q As Integer = 1 To 4
            t(q) = x0 + r0 * Math.Cos(taku(q) / 180.0 * Math.PI)
            u(q) = yy0 + r0 * Math.Sin(taku(q) / 180.0 * Math.PI)
        Next
        pg.DrawArc(pen2b, x0 - r0, yy0 - r0, 2 * r0, 2 * r0, 0, 360)
        pg.FillEllipse(Brushes.Black, x0 - 4, yy0 - 4, 8, 8)
        pg.DrawString("O", fntc, Brushes.Black, x0 - 20, yy0 - 45)
        br1 = Kakudo(t(1), u(1), t(3), u(3), t(2), u(2), 6, 25, 1, "x", 50, True, True)
        Kakudo(t(1), u(1), t(4), u(4), t(2), u(2), 6, 25, 1, "x", 50, True, False)
        br2 = Kakudo(t(3), u(3), t(2), u(2), t(4), u(4), 6, 25, 1, "x", 50, False, False)
        If br2(4) > 30 Then
            Kakudo(t(3), u(3), t(2), u(2), t(4), u(4), 6, 25, 1, "x", 50, False, True)
        Else
            Kakudo(t(3), u(3), t(2), u(2), t(4), u(4), 6, 25, 1, "x", -20, False, True)
        End If
        Kakudo(t(3), u(3), t(1), u(1), t(2), u(2), 4, 25, 2, "x", 50, False, True)
        pg.DrawLine(pen2b, t(2), u(2), t(1), u(1))
        KoEkigo(x0, yy0, r0, taku(1), taku(2))
        ' This pair uses point 4's angle without the added 360. The direction is the same, but the
        ' midpoint then falls on arc 4-1 instead of on the opposite side of the circle.
        KoEkigo(x0, yy0, r0, taku(1) - (taku(2) - taku(1)), taku(1))
        ans = 180 - (br1(4) * 2) - br2(4)
        mt = "　下図の∠xの大きさを求めなさい。"
        mkota(1) = ans.ToString & "°"
        monst(1) = mt '問題
        monst(2) = "∠x="
        monst(3) = ""
        monst(4) = ""
        itist(1) = Nothing

    End Sub
    ''' <summary>
    ''' Builds problem set 1 with six problems from Monq11. Each is regenerated until its answer
    ''' string differs from the answers kept so far, stored part by part in mondai, monkotas and
    ''' moniti, and snapshotted from pic into its kotacan. The preview then shows the last problem's
    ''' figure, number and question text. mon2 to mon6 repeat these steps with the other generators.
    ''' </summary>
    Sub mon1()
        monnum = 1
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim moni As Integer
        Dim suu As Integer
        Dim kotae As String
        Dim ans As String
        Dim fuka As Boolean
        Dim hasu As Integer
        suu = 6
        hasu = suu
        ' Clearing answers 1 to 6 lets the duplicate check start fresh. The check reads entries 1
        ' to 5, which at problem n hold the n - 1 earlier answers followed by empty strings.
        For q As Integer = 1 To hasu
            monkotas(q) = ""
        Next
        ' Entries 1 to 7 take the itist values left by the last generator run; entries 1 to 6 are
        ' overwritten below as each problem is made.
        For q As Integer = 1 To 7 '中止
            moniti(q) = itist(q)
        Next
        moni = 0
        For i As Integer = 1 To suu '繰り返し
            moni = moni + 1
            ' The Do loop has no limit, so the generator must be able to produce six different
            ' answer strings for the set to finish.
            Do
                kotae = ""
                ans = ""
                fuka = False
                Monq11() '問題作成

                kotae = mkota(1) '正解
                For w As Integer = 1 To suu - 1
                    If kotae = monkotas(w) Then fuka = True
                Next
            Loop Until fuka = False
            ' Part 1 goes to entry moni and part k + 1 to entry moni + 10k. Parts 5 and 6 are not
            ' touched by syoki or the Monq generators, so they carry whatever monst, mkota and
            ' itist already held there.
            mondai(moni) = monst(1) '問題  1　列目
            mondai(moni + 10) = monst(2) '問題  1　列目
            mondai(moni + 20) = monst(3) '問題  1　列目
            mondai(moni + 30) = monst(4) '問題  1　列目

            monkotas(moni) = kotae '表示していない答え
            monkotas(moni + 10) = mkota(2) '表示していない答え
            monkotas(moni + 20) = mkota(3) '表示していない答え
            monkotas(moni + 30) = mkota(4) '表示していない答え

            moniti(moni) = itist(1)
            moniti(moni + 10) = itist(2)
            moniti(moni + 20) = itist(3)
            moniti(moni + 30) = itist(4)
            mondai(moni + 40) = monst(5) '問題  1　列目
            mondai(moni + 50) = monst(6) '問題  1　列目 

            monkotas(moni + 40) = mkota(5) '表示していない答え
            monkotas(moni + 50) = mkota(6) '表示していない答え
            moniti(moni + 40) = itist(5)
            moniti(moni + 50) = itist(6)

            ' Problem n's figure goes to kotacan n here, before the next syoki whitens pic.
            Select Case (moni)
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
        ' After the loop, pic and monst hold the sixth problem, so that is what the preview shows.
        ' The number is drawn 13 px lower because gyou2 adds 12 px to its y before drawing text.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawImage(pic, 0, 0)
        g.DrawString("１.", fnt, Brushes.Black, 0, itist(1) + 13)
        ' 20 full-width characters per line: the text wraps at 40 half-width units or past 540 px.
        gyou2(20, itist(1), monst(1), 20)

        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Problem set 2: the steps of mon1 with Monq12 and the label ２.
    ''' </summary>
    Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim moni As Integer
        Dim suu As Integer
        Dim kotae As String
        Dim ans As String
        Dim fuka As Boolean
        Dim hasu As Integer
        suu = 6
        hasu = suu
        For q As Integer = 1 To hasu
            monkotas(q) = ""
        Next
        For q As Integer = 1 To 7 '中止
            moniti(q) = itist(q)
        Next
        moni = 0
        For i As Integer = 1 To suu '繰り返し
            moni = moni + 1
            Do
                kotae = ""
                ans = ""
                fuka = False
                Monq12() '問題作成

                kotae = mkota(1) '正解
                For w As Integer = 1 To suu - 1
                    If kotae = monkotas(w) Then fuka = True
                Next
            Loop Until fuka = False
            mondai(moni) = monst(1) '問題  1　列目
            mondai(moni + 10) = monst(2) '問題  1　列目
            mondai(moni + 20) = monst(3) '問題  1　列目
            mondai(moni + 30) = monst(4) '問題  1　列目

            monkotas(moni) = kotae '表示していない答え
            monkotas(moni + 10) = mkota(2) '表示していない答え
            monkotas(moni + 20) = mkota(3) '表示していない答え
            monkotas(moni + 30) = mkota(4) '表示していない答え

            moniti(moni) = itist(1)
            moniti(moni + 10) = itist(2)
            moniti(moni + 20) = itist(3)
            moniti(moni + 30) = itist(4)
            mondai(moni + 40) = monst(5) '問題  1　列目
            mondai(moni + 50) = monst(6) '問題  1　列目 

            monkotas(moni + 40) = mkota(5) '表示していない答え
            monkotas(moni + 50) = mkota(6) '表示していない答え
            moniti(moni + 40) = itist(5)
            moniti(moni + 50) = itist(6)

            Select Case (moni)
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
    ''' Problem set 3: the steps of mon1 with Monq13 and the label ３.
    ''' </summary>
    Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim moni As Integer
        Dim suu As Integer
        Dim kotae As String
        Dim ans As String
        Dim fuka As Boolean
        Dim hasu As Integer
        suu = 6
        hasu = suu
        For q As Integer = 1 To hasu
            monkotas(q) = ""
        Next
        For q As Integer = 1 To 7 '中止
            moniti(q) = itist(q)
        Next
        moni = 0
        For i As Integer = 1 To suu '繰り返し
            moni = moni + 1
            Do
                kotae = ""
                ans = ""
                fuka = False
                Monq13() '問題作成

                kotae = mkota(1) '正解
                For w As Integer = 1 To suu - 1
                    If kotae = monkotas(w) Then fuka = True
                Next
            Loop Until fuka = False
            mondai(moni) = monst(1) '問題  1　列目
            mondai(moni + 10) = monst(2) '問題  1　列目
            mondai(moni + 20) = monst(3) '問題  1　列目
            mondai(moni + 30) = monst(4) '問題  1　列目

            monkotas(moni) = kotae '表示していない答え
            monkotas(moni + 10) = mkota(2) '表示していない答え
            monkotas(moni + 20) = mkota(3) '表示していない答え
            monkotas(moni + 30) = mkota(4) '表示していない答え

            moniti(moni) = itist(1)
            moniti(moni + 10) = itist(2)
            moniti(moni + 20) = itist(3)
            moniti(moni + 30) = itist(4)
            mondai(moni + 40) = monst(5) '問題  1　列目
            mondai(moni + 50) = monst(6) '問題  1　列目 

            monkotas(moni + 40) = mkota(5) '表示していない答え
            monkotas(moni + 50) = mkota(6) '表示していない答え
            moniti(moni + 40) = itist(5)
            moniti(moni + 50) = itist(6)

            Select Case (moni)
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
    ''' <summary>
    ''' Problem set with Monq14: the steps of mon1 with the label ４.
    ''' </summary>
    Sub mon4()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim moni As Integer
        Dim suu As Integer
        Dim kotae As String
        Dim ans As String
        Dim fuka As Boolean
        Dim hasu As Integer
        suu = 6
        hasu = suu
        For q As Integer = 1 To hasu
            monkotas(q) = ""
        Next
        For q As Integer = 1 To 7 '中止
            moniti(q) = itist(q)
        Next
        moni = 0
        For i As Integer = 1 To suu '繰り返し
            moni = moni + 1
            Do
                kotae = ""
                ans = ""
                fuka = False
                Monq14() '問題作成

                kotae = mkota(1) '正解
                For w As Integer = 1 To suu - 1
                    If kotae = monkotas(w) Then fuka = True
                Next
            Loop Until fuka = False
            mondai(moni) = monst(1) '問題  1　列目
            mondai(moni + 10) = monst(2) '問題  1　列目
            mondai(moni + 20) = monst(3) '問題  1　列目
            mondai(moni + 30) = monst(4) '問題  1　列目

            monkotas(moni) = kotae '表示していない答え
            monkotas(moni + 10) = mkota(2) '表示していない答え
            monkotas(moni + 20) = mkota(3) '表示していない答え
            monkotas(moni + 30) = mkota(4) '表示していない答え

            moniti(moni) = itist(1)
            moniti(moni + 10) = itist(2)
            moniti(moni + 20) = itist(3)
            moniti(moni + 30) = itist(4)
            mondai(moni + 40) = monst(5) '問題  1　列目
            mondai(moni + 50) = monst(6) '問題  1　列目 

            monkotas(moni + 40) = mkota(5) '表示していない答え
            monkotas(moni + 50) = mkota(6) '表示していない答え
            moniti(moni + 40) = itist(5)
            moniti(moni + 50) = itist(6)

            Select Case (moni)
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
    ''' <summary>
    ''' Problem set with Monq15: the steps of mon1 with the label ５.
    ''' </summary>
    Sub mon5()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim moni As Integer
        Dim suu As Integer
        Dim kotae As String
        Dim ans As String
        Dim fuka As Boolean
        Dim hasu As Integer
        suu = 6
        hasu = suu
        For q As Integer = 1 To hasu
            monkotas(q) = ""
        Next
        For q As Integer = 1 To 7 '中止
            moniti(q) = itist(q)
        Next
        moni = 0
        For i As Integer = 1 To suu '繰り返し
            moni = moni + 1
            Do
                kotae = ""
                ans = ""
                fuka = False
                Monq15() '問題作成

                kotae = mkota(1) '正解
                For w As Integer = 1 To suu - 1
                    If kotae = monkotas(w) Then fuka = True
                Next
            Loop Until fuka = False
            mondai(moni) = monst(1) '問題  1　列目
            mondai(moni + 10) = monst(2) '問題  1　列目
            mondai(moni + 20) = monst(3) '問題  1　列目
            mondai(moni + 30) = monst(4) '問題  1　列目

            monkotas(moni) = kotae '表示していない答え
            monkotas(moni + 10) = mkota(2) '表示していない答え
            monkotas(moni + 20) = mkota(3) '表示していない答え
            monkotas(moni + 30) = mkota(4) '表示していない答え

            moniti(moni) = itist(1)
            moniti(moni + 10) = itist(2)
            moniti(moni + 20) = itist(3)
            moniti(moni + 30) = itist(4)
            mondai(moni + 40) = monst(5) '問題  1　列目
            mondai(moni + 50) = monst(6) '問題  1　列目 

            monkotas(moni + 40) = mkota(5) '表示していない答え
            monkotas(moni + 50) = mkota(6) '表示していない答え
            moniti(moni + 40) = itist(5)
            moniti(moni + 50) = itist(6)

            Select Case (moni)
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
    ''' <summary>
    ''' Problem set with Monq16: the steps of mon1 with the label ６.
    ''' </summary>
    Sub mon6()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim moni As Integer
        Dim suu As Integer
        Dim kotae As String
        Dim ans As String
        Dim fuka As Boolean
        Dim hasu As Integer
        suu = 6
        hasu = suu
        For q As Integer = 1 To hasu
            monkotas(q) = ""
        Next
        For q As Integer = 1 To 7 '中止
            moniti(q) = itist(q)
        Next
        moni = 0
        For i As Integer = 1 To suu '繰り返し
            moni = moni + 1
            Do
                kotae = ""
                ans = ""
                fuka = False
                Monq16() '問題作成

                kotae = mkota(1) '正解
                For w As Integer = 1 To suu - 1
                    If kotae = monkotas(w) Then fuka = True
                Next
            Loop Until fuka = False
            mondai(moni) = monst(1) '問題  1　列目
            mondai(moni + 10) = monst(2) '問題  1　列目
            mondai(moni + 20) = monst(3) '問題  1　列目
            mondai(moni + 30) = monst(4) '問題  1　列目

            monkotas(moni) = kotae '表示していない答え
            monkotas(moni + 10) = mkota(2) '表示していない答え
            monkotas(moni + 20) = mkota(3) '表示していない答え
            monkotas(moni + 30) = mkota(4) '表示していない答え

            moniti(moni) = itist(1)
            moniti(moni + 10) = itist(2)
            moniti(moni + 20) = itist(3)
            moniti(moni + 30) = itist(4)
            mondai(moni + 40) = monst(5) '問題  1　列目
            mondai(moni + 50) = monst(6) '問題  1　列目 

            monkotas(moni + 40) = mkota(5) '表示していない答え
            monkotas(moni + 50) = mkota(6) '表示していない答え
            moniti(moni + 40) = itist(5)
            moniti(moni + 50) = itist(6)

            Select Case (moni)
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
    ''' Buttons 1 to 6 each build one problem set through the matching mon routine.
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

    Dim b10 As Boolean
    ''' <summary>
    ''' Builds a new random set for the number held in monnum, then closes and shows Form52 and
    ''' Form53 again. With monnum still at 0 only the error box appears.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Select Case (monnum)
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
            Form52.Close()
            Form52.Show()
            Form53.Close()
            Form53.Show()
        End If

    End Sub

    ''' <summary>
    ''' Generator outputs shared by every routine in the class, indices 1 to 6 in use. monst holds
    ''' the question and the answer prefixes, mkota the answer strings, and itist the y position of
    ''' the text.
    ''' </summary>
    Public mkota(6) As String
    Public monst(6) As String
    Public itist(8) As Integer

    ''' <summary>
    ''' Shows the answers of the problem now in monst and mkota, the last one generated, on the
    ''' answer panel. A heading is followed by one line per nonempty answer among the first three,
    ''' 40 px apart. Each line is a prefix from monst followed by its answer, so monst(2) pairs with
    ''' mkota(1), as in ∠x=70°.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, 350, 600)
        ' An answer that is Nothing also fails this test, since VB's string comparison treats
        ' Nothing as an empty string.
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

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' Asks first, then puts the preview image on the clipboard. The True argument keeps the
        ' data there after the program exits.
        Dim r = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If r = Windows.Forms.DialogResult.Yes Then
            With PictureBox1
                If (.Image IsNot Nothing) Then
                    'クリップボードに画像を設定
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub

    ''' <summary>
    ''' Same confirmation and clipboard copy for the answer panel.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim r = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If r = Windows.Forms.DialogResult.Yes Then
            With PictureBox3
                If (.Image IsNot Nothing) Then
                    'クリップボードに画像を設定
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form52 and Form53, the forms Button8 opens.
    ''' </summary>
    Private Sub Form51_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form52.Close()
        Form53.Close()
    End Sub

    ''' <summary>
    ''' Button9 and Button11 each close and then show another form, Form55 or Form54.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Form55.Close()
        Form55.Show()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Form54.Close()
        Form54.Show()
    End Sub
End Class
