Imports System.IO
''' <summary>
''' Builds a set of six questions from six codes and passes the results to Form66 and Form67.
''' Button1 first checks that ComboBox1 to ComboBox6 each hold one of the 36 codes loaded in
''' Form65_Load, then calls mon1. mon1 calls kensaku once per box, and kensaku runs one Monq method
''' on one of six other forms and returns that form's texts, answers, itist values, a zan1 digit and
''' a picture in one Object array. mon1 spreads each array into the public tables and the kotacan
''' bitmaps, and Button1 then closes and reshows the two print forms. Button8 and Button9 save and
''' load the six codes as one comma-separated Shift_JIS line in a data folder, and mouse moves over
''' the file boxes rebuild both file lists. gyou2 and gyou23 lay out a small maths markup onto two
''' private bitmaps.
''' </summary>
Public Class Form65
    ''' <summary>
    ''' The full page bitmap and its Graphics are public fields, so other forms can reach them.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935) : Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' One 600x600 picture per question, filled by mon1 in question order.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600) : Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public kotacan2 As New Bitmap(600, 600) : Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Public kotacan3 As New Bitmap(600, 600) : Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Public kotacan4 As New Bitmap(600, 600) : Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Public kotacan5 As New Bitmap(600, 600) : Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Public kotacan6 As New Bitmap(600, 600) : Dim gc6 As Graphics = Graphics.FromImage(kotacan6)

    Public g4can1 As New Bitmap(600, 50) : Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' gyou2 draws onto this 1300x600 bitmap through g: every glyph, bracket, overline and fraction
    ''' bar. Nothing in this form clears img between calls, so text from separate calls builds up on
    ''' it.
    ''' </summary>
    Dim img As New Bitmap(1300, 600) : Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600) : Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' gyou23 draws onto this bitmap through g3. It is 300 px wide, so gyou23 with su = 11 wraps
    ''' once ix passes 297 px and keeps a line of plain text inside the bitmap.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600) : Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600) : Dim g4 As Graphics = Graphics.FromImage(img4)

    ''' <summary>
    ''' kensaku and mon1 share this field. Each kensaku case points pic at the generator form's
    ''' picture and also returns it in slot 20, and mon1 assigns it again from that slot before
    ''' copying it into a kotacan bitmap. A code that matches no case leaves pic unchanged, so mon1
    ''' would then copy the previous question's picture.
    ''' </summary>
    Dim pic As New Bitmap(600, 600) : Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt is the base face in gyou2 and gyou23 for plain characters, brackets, roots, @ and ¢ runs
    ''' and fraction parts. The advances there are fixed numbers such as 14, 16 and 28 px, not
    ''' measured widths, so changing this size moves the glyphs but leaves the spacing as it is.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic face for every lowercase a to z in the markup, inline and inside fractions. These
    ''' letters sit higher than fnt text: top at yy - 4 inline, yy - 15 in a numerator and yy + 8 in
    ''' a denominator.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small face for the raised digits drawn by the "~", "^", "Ò" and "Ó" markers and by "^"
    ''' inside a numerator.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' In gyou2 and gyou23, pen1b draws every overline, fraction bar and arc. The thicker pens are
    ''' not used by those two methods.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1), pen2b As New Pen(Color.Black, 2), pen3b As New Pen(Color.Black, 3), pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1), npen As New Pen(Color.Black, 1), pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()
    ''' <summary>
    ''' Question tables indexed as question + 10*(item-1). See mon1.
    ''' </summary>
    Public moniti(100) As Integer, monkotas(100) As String, mondai(120) As String, monnum As Integer
    ''' <summary>
    ''' za(i) receives the zan1 digit that kensaku returned for question i. mon1 writes only slots 1
    ''' to 6.
    ''' </summary>
    Public dai As String, kota As String, dai1 As String, dai2 As String, dai3 As String, zan1 As String, zan2 As String, za(100) As String
    Public kota1 As String, kota2 As String, kota11 As String, kota22 As String, kota33 As String


    ''' <summary>
    ''' Shift_JIS byte count: 1 for a half-width character and 2 for a full-width one. Example: "A"
    ''' gives 1 and "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        ' 渡された文字列をバイト変換した配列の要素数を返す
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' A length longer than the string returns the whole string. A negative length makes Substring
    ''' throw.
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String
        ' Example: sRight("abcde", 2) calls Substring(3) and returns "de". A length equal to the
        ' string gives Substring(0), which is the whole string, in this branch.
        If iLength <= stTarget.Length Then
            ' 指定された長さの右文字列を返す
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            ' 指定された長さ以下なら対象文字列全体を返す
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' A length longer than the string returns the whole string. A negative length makes Substring
    ''' throw.
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String
        ' Example: sLeft("abcde", 2) returns "ab". The length counts UTF-16 characters, not the
        ' Shift_JIS bytes that LenB counts.
        If iLength <= stTarget.Length Then
            ' 指定された長さの左文字列を返す
            Return stTarget.Substring(0, iLength)
        Else
            ' 指定された長さ以下なら対象文字列全体を返す
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Draws a markup string onto g (the 1300x600 img), starting at (xx, yy) and wrapping at su
    ''' full-width characters per line. Plain characters are drawn one by one. The marker characters
    ''' handled below switch to special layouts.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        ' Per-line state: ix is the pixel offset from xx and ic is the line width in half-width
        ' units, and both reset when a line wraps. ifx, ifj, in1, iin2, it and ii are scratch
        ' positions for the fraction layout further down.
        Dim ix As Integer, ic As Integer, idx As Integer, idy As Integer
        Dim ifx As Integer, ifi As Integer, ifj As Integer, it As Integer
        Dim ik As Integer, il As Integer, im As Integer, ii As Integer
        Dim ip As Integer, in1 As Integer, iin2 As Integer
        ' st0 and st1 hold a fraction's numerator and denominator. st2 holds the text inside a
        ' root, @ or ¢ pair, and st6 holds the padding built for that pair.
        Dim st0 As String, st1 As String, st2 As String, st4 As String, st5 As String, st6 As String, st7 As String

        ' The scratch bitmap for tall brackets is made per call and shared by all four bracket
        ' markers.
        Dim img5 As New Bitmap(50, 100) : Dim g5 As Graphics = Graphics.FromImage(img5)
        idy = 40
        ' The text is drawn 12 px below the given y. Each wrapped line moves down idy = 40 px.
        yy = 12 + yy
        ' xx does not change during the call, so every wrapped line starts at the same left edge
        ' and only yy moves.
        ix = 0 : ic = 0
        ' The loop count is fixed from the starting length of st, and every pass removes exactly
        ' one character from the front (see the Remove at the end of the loop). Markers that
        ' consume a whole section therefore pad the tail with spaces, so that later passes still
        ' have a character to remove. The padding is drawn as blank space after the real text.
        For i = 1 To st.Length
            ' Lowercase a-z are drawn in the italic fntcc. "m" and "w" get 22 px and the others 15
            ' px.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                ' Letters are drawn 4 px higher than plain characters (yy - 6 + 2), and without
                ' the 3 px inset that the markers use.
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ix, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ix = ix + 22
                Else
                    ix = ix + 15
                End If
                ' Each letter counts one width unit, even "m" and "w" with their 22 px advance.
                ' For letter runs the pixel limit (27 px per su) is therefore always reached
                ' before the unit limit (2 units per su).
                ic = ic + 1
            Else
                ' "~" draws a small "3" on the text line, and "^" draws a small "2" the same way.
                ' "Ò" and "Ó" draw them 12 px higher.
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + ix + 3, yy)
                    ix = ix + 12
                    ic = ic + 1
                Else
                    ' Brackets are drawn into the 50x100 scratch bitmap and stretched to 50x200,
                    ' giving a bracket twice the font height. The white fill clears the previous
                    ' glyph first.
                    If Strings.Left(st, 1) = "Í" Then
                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g5.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' The scratch is filled opaque white, so this paints a white 50x200 block
                        ' starting 12 px above the text, level with a fraction numerator drawn at
                        ' yy - 12. Glyphs drawn later on this line and on the following lines land
                        ' on top of the block, but anything already inside it is covered.
                        g.DrawImage(img5, xx + ix + 5, yy - 12, 50, 200)
                        ix = ix + 11
                        ic = ic + 1
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g.DrawImage(img5, xx + ix + 3, yy - 12, 50, 200)
                            ' A closing bracket advances 12 px (14 - 5 + 3), against 11 px for an
                            ' opening one. Its glyph sits 3 px further right inside the scratch
                            ' (-4 instead of -7) and the image is placed 2 px further left on the
                            ' page.
                            ix = ix + 14 - 5 + 3
                            ic = ic + 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                ' Braces reuse the bracket layout exactly, with the same offsets
                                ' and advances as the matching round brackets above.
                                g5.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g.DrawImage(img5, xx + ix + 5, yy - 12, 50, 200)
                                ix = ix + 11
                                ic = ic + 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g.DrawImage(img5, xx + ix + 3, yy - 12, 50, 200)
                                    ix = ix + 14 - 5 + 3
                                    ic = ic + 1
                                Else
                                    ' Root markup "&text&". A root sign is drawn before the
                                    ' enclosed text and an overline spans the last 16 px per
                                    ' character. Example: "&3&" advances ix by 16 + 24 = 40.
                                    If Strings.Left(st, 1) = "&" Then
                                        ' The markup must contain the closing "&". IndexOf then
                                        ' gives its position in the shortened st, so st2 is
                                        ' exactly the enclosed text. Without one, ifi is -1 and
                                        ' Strings.Left raises an error. Example: "&3&x" becomes
                                        ' "3&x   ", so ifi = 1 and st2 = "3".
                                        st = st.Remove(0, 1) + "   "
                                        ifi = st.IndexOf("&")
                                        st2 = Strings.Left(st, ifi)
                                        st6 = ""
                                        For j = 1 To st2.Length + 2
                                            st6 = st6 + " "
                                        Next
                                        ' Removing ifi characters leaves the closing "&" at the
                                        ' front, where the Remove at the end of the pass takes it.
                                        ' This pass therefore consumes st2.Length + 2 characters.
                                        ' The 3 + st2.Length + 2 padding spaces keep st from
                                        ' running out during the extra passes. For "&3&x", st
                                        ' becomes "&x" followed by 6 spaces.
                                        st = st.Remove(0, ifi) + st6
                                        ' The root sign and its text are drawn in fnt at yy, on
                                        ' the same line as plain text. They are not raised like
                                        ' the root inside a fraction numerator.
                                        g.DrawString("√", fnt, Brushes.Black, xx + ix + 3, yy)
                                        g.DrawString(st2, fnt, Brushes.Black, xx + ix + 3 + 19, yy)
                                        ix = ix + st2.Length * 16 + 24
                                        ' ic counts the root sign as one unit plus one per
                                        ' enclosed character, while ix allows 24 px for the sign.
                                        ' Example: "&12&" adds 3 units and 2 * 16 + 24 = 56 px.
                                        ic = ic + st2.Length + 1
                                        ' The overline is drawn at yy + 1 and ends at the new ix.
                                        ' Example: "&3&" at ix = 0 gives ix = 40 and a line from
                                        ' xx + 24 to xx + 40.
                                        g.DrawLine(pen1b, xx + ix - st2.Length * 16, yy + 1, xx + ix, yy + 1)
                                    Else
                                        ' "@text@" draws the enclosed text as one run, advancing
                                        ' 16 px per character.
                                        If Strings.Left(st, 1) = "@" Then
                                            ' The "@" pair is consumed exactly as the root pair
                                            ' is, so the same closing-marker rule and padding
                                            ' count apply.
                                            st = st.Remove(0, 1) + "   "
                                            ifi = st.IndexOf("@")
                                            st2 = Strings.Left(st, ifi)
                                            st6 = ""
                                            For j = 1 To st2.Length + 2
                                                st6 = st6 + " "
                                            Next
                                            st = st.Remove(0, ifi) + st6
                                            ' A single DrawString draws the whole run at the
                                            ' font's own spacing, while ix assumes 16 px and ic
                                            ' one unit per character. The wrap test runs only
                                            ' after the whole run, so a run is never split across
                                            ' lines.
                                            g.DrawString(st2, fnt, Brushes.Black, xx + ix + 3, yy)
                                            ' Example: "@ab@" adds 32 px and 2 units. The letters
                                            ' inside the run are drawn in fnt, not in the italic
                                            ' fntcc used for loose letters.
                                            ix = ix + st2.Length * 16
                                            ic = ic + st2.Length
                                        Else
                                            ' "¢text¢" draws the enclosed text like "@" and adds a
                                            ' small 170-degree arc over it.
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                ifi = st.IndexOf("¢")
                                                st2 = Strings.Left(st, ifi)
                                                st6 = ""
                                                For j = 1 To st2.Length + 2
                                                    st6 = st6 + " "
                                                Next
                                                st = st.Remove(0, ifi) + st6
                                                ' A ¢ run is drawn and counted exactly like an @
                                                ' run; the only addition is the arc below.
                                                g.DrawString(st2, fnt, Brushes.Black, xx + ix + 3, yy)
                                                ix = ix + st2.Length * 16
                                                ic = ic + st2.Length
                                                ' The arc's 24x10 box starts at the new ix minus 8
                                                ' px per character minus 8. Example: "¢AB¢" at ix =
                                                ' 0 gives ix = 32 and a box from 8 to 32, centred at
                                                ' 20, close to the middle of the text drawn from 3.
                                                ' Angles 185 to 355 cover the upper half of the
                                                ' ellipse.
                                                g.DrawArc(pen1b, xx + ix - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                ' "Æ" draws "+" over "-" in one 17 px cell.
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g.DrawString("+", fnt, Brushes.Black, xx + ix + 3, yy - 2)
                                                    ' The minus sits 10 px below the plus (yy - 2 and yy
                                                    ' + 8). Both share one 17 px cell, which counts as
                                                    ' one unit.
                                                    g.DrawString("-", fnt, Brushes.Black, xx + ix + 3, yy + 8)
                                                    ix = ix + 17
                                                    ic = ic + 1
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g.DrawString("2", fntt, Brushes.Black, xx + ix + 3, yy)
                                                        ix = ix + 12
                                                        ic = ic + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g.DrawString("2", fntt, Brushes.Black, xx + ix + 3, yy - 12)
                                                            ix = ix + 12
                                                            ic = ic + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g.DrawString("3", fntt, Brushes.Black, xx + ix + 3, yy - 12)
                                                                ix = ix + 12
                                                                ic = ic + 1
                                                            Else
                                                                ' Fraction markup "#numerator/denominator#". st0
                                                                ' takes the text before "/" and st1 the text up to
                                                                ' the closing "#". The consumed characters are
                                                                ' replaced by padding.
                                                                If Strings.Left(st, 1) = "#" Then
                                                                    ' The fraction markup needs a "/" after the "#" and
                                                                    ' a closing "#" after the "/". If either is missing,
                                                                    ' IndexOf returns -1 and Strings.Left raises an
                                                                    ' error. Example: "#3/4#" gives st0 = "3" here and
                                                                    ' st1 = "4" after the next step.
                                                                    st = st.Remove(0, 1) + "  "
                                                                    ifi = st.IndexOf("/")
                                                                    st0 = Strings.Left(st, ifi)
                                                                    ' Each step adds a fixed 22 characters of padding,
                                                                    ' one of them a full-width space, whatever the
                                                                    ' fraction's length. Example: "#3/4#" on its own is
                                                                    ' consumed in its first pass. The loop's 4 remaining
                                                                    ' passes then draw 4 half-width padding spaces at 14
                                                                    ' px and one unit each, leaving 56 px of blank at
                                                                    ' the end of the text.
                                                                    st = st.Remove(0, ifi + 1) + "                   " + "　  "
                                                                    ifi = st.IndexOf("#")
                                                                    st1 = Strings.Left(st, ifi)
                                                                    st = st.Remove(0, ifi) + "                    " + "　 "
                                                                    ' This 2 px gap is added before every fraction form,
                                                                    ' including the plain 0 and the denominator-1 forms.
                                                                    ix = ix + 2
                                                                    ' A numerator of "0" is drawn as a plain 0 with no
                                                                    ' bar or denominator.
                                                                    If st0 = "0" Then
                                                                        ' Only a numerator of exactly "0" takes this form.
                                                                        ' "00" or "0x" still build a full fraction.
                                                                        g.DrawString("0", fnt, Brushes.Black, xx + ix, yy)
                                                                        ix = ix + 15
                                                                        ic = ic + 1
                                                                    Else
                                                                        ' A denominator of "1" draws only the numerator
                                                                        ' inline, with no bar.
                                                                        If st1 = "1" Then
                                                                            ' Example: "#12/1#" draws 12 inline and advances 2 +
                                                                            ' 30 px and 2 units. ic counts one unit per
                                                                            ' numerator character even when a character is
                                                                            ' full-width.
                                                                            g.DrawString(st0, fnt, Brushes.Black, xx + ix, yy)
                                                                            ix = ix + st0.Length * 15
                                                                            ic = ic + st0.ToString.Length
                                                                        Else
                                                                            ' The shorter part is centred over the longer one by
                                                                            ' 7 px per character of length difference, half the
                                                                            ' 14 px step. Example: "#1/12#" shifts the numerator
                                                                            ' 7 px right.
                                                                            If st0.ToString.Length < st1.ToString.Length Then
                                                                                idx = (st1.ToString.Length - st0.ToString.Length) * 7
                                                                                ' ifx is the pen position for the numerator. In this
                                                                                ' branch idx is added when drawing, so the numerator
                                                                                ' starts 7 px further right per missing character,
                                                                                ' while the denominator starts at xx + ix + 5.
                                                                                ifx = xx + ix + 5
                                                                                ' ifi is reused here. It held the "/" and "#"
                                                                                ' positions and now flags a root in the numerator (0
                                                                                ' or 6). ifj becomes the overline start, in1 the
                                                                                ' overline end set by a sign, iin2 a denominator
                                                                                ' shift, and ii the end of the numerator.
                                                                                ifi = 0 : ifj = 0 : in1 = 0 : iin2 = 0 : ii = 0
                                                                                For isu = 0 To st0.Length - 1
                                                                                    ' A root sign inside the numerator starts the
                                                                                    ' overline 20 px after the sign. ifi = 6 widens the
                                                                                    ' fraction bar by 6 px, and iin2 = 2 moves the
                                                                                    ' denominator 2 px right.
                                                                                    If st0.Substring(isu, 1) = "√" Then
                                                                                        g.DrawString("√", fnt, Brushes.Black, ifx + idx, yy - 12)
                                                                                        ifj = ifx + 15 + 5
                                                                                        ifx = ifx + 15 + 2
                                                                                        ifi = 6
                                                                                        iin2 = 2
                                                                                    Else
                                                                                        ' The combined plus-minus keeps the inline layout
                                                                                        ' moved up 12 px: the plus at yy - 14 and the minus
                                                                                        ' 10 px below it. It steps 14 px instead of 17.
                                                                                        If st0.Substring(isu, 1) = "Æ" Then
                                                                                            g.DrawString("+", fnt, Brushes.Black, ifx + idx, yy - 14)
                                                                                            g.DrawString("-", fnt, Brushes.Black, ifx + idx, yy - 4)
                                                                                            ifx = ifx + 14
                                                                                        Else
                                                                                            If st0.Substring(isu, 1) = "^" Then
                                                                                                ' A "^" inside the numerator is drawn in the small
                                                                                                ' face, 4 px right of the pen, and takes only 10 px.
                                                                                                g.DrawString("2", fntt, Brushes.Black, ifx + idx + 4, yy - 12)
                                                                                                ifx = ifx + 10
                                                                                            Else
                                                                                                If st0.Substring(isu, 1) >= "a" And st0.Substring(isu, 1) <= "z" Then
                                                                                                    g.DrawString(st0.Substring(isu, 1), fntcc, Brushes.Black, ifx + idx, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g.DrawString(st0.Substring(isu, 1), fnt, Brushes.Black, ifx + idx, yy - 12)
                                                                                                End If
                                                                                                ' Every other numerator character advances a fixed
                                                                                                ' 14 px, whatever its width.
                                                                                                ifx = ifx + 14
                                                                                            End If
                                                                                        End If
                                                                                        ' After a root sign, the first "+" or "-" marks
                                                                                        ' where the overline ends, so the root covers only
                                                                                        ' the term before it.
                                                                                        If ifi = 6 Then
                                                                                            If st0.Substring(isu, 1) = "+" Or st0.Substring(isu, 1) = "-" Then
                                                                                                ' ifx has already moved 14 px past the sign, so in1
                                                                                                ' is the sign's own x plus 5. A later "+" or "-"
                                                                                                ' overwrites in1, so when several signs follow the
                                                                                                ' root, the overline stops at the last one.
                                                                                                in1 = ifx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' The overline is drawn only when a root sign
                                                                                ' appeared in the numerator. Otherwise ifi stays 0.
                                                                                If ifi = 6 Then
                                                                                    ii = ifx + 5
                                                                                    ' Once set, in1 is always below ii, because ifx only
                                                                                    ' grows. This test therefore asks, in effect,
                                                                                    ' whether a sign followed the root, since in1 stays
                                                                                    ' 0 when none did.
                                                                                    If ii > in1 And in1 > 0 Then
                                                                                        ' In this branch the root and the numerator are
                                                                                        ' drawn with idx added, so both ends of the overline
                                                                                        ' add idx as well.
                                                                                        g.DrawLine(pen1b, ifj + idx, yy - 11, in1 + idx, yy - 11)
                                                                                    Else
                                                                                        g.DrawLine(pen1b, ifj + idx, yy - 11, ii + idx, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                ' Denominator characters start at xx + ix + 5 with a
                                                                                ' fixed 15 px step, their tops at yy + 11, which is
                                                                                ' 23 px below the numerator. Letters use fntcc again
                                                                                ' and sit 3 px higher.
                                                                                For isu = 0 To st1.Length - 1
                                                                                    If st1.Substring(isu, 1) >= "a" And st1.Substring(isu, 1) <= "z" Then
                                                                                        g.DrawString(st1.Substring(isu, 1), fntcc, Brushes.Black, xx + ix + 5 + 15 * isu, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g.DrawString(st1.Substring(isu, 1), fnt, Brushes.Black, xx + ix + 5 + 15 * isu, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                ' Bar width comes from the denominator here.
                                                                                ' Example: two denominator characters give it = 31,
                                                                                ' a bar from +5 to +44, and ix moves 43 px.
                                                                                it = st1.ToString.Length * 13 + 5
                                                                                ' The bar lies at yy + 13, between the numerator at
                                                                                ' yy - 12 and the denominator at yy + 11.
                                                                                g.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + it + 13, 25 + yy - 12)
                                                                                ix = ix + it + 7 + 5
                                                                                ' ic adds one unit per denominator character plus
                                                                                ' one for the bar. The numerator length does not
                                                                                ' count in this branch.
                                                                                ic = ic + st1.ToString.Length + 1
                                                                            Else
                                                                                ' When the numerator is at least as long as the
                                                                                ' denominator, the numerator is drawn from xx + ix +
                                                                                ' 5 without idx, and the denominator is shifted
                                                                                ' right by idx instead. Equal lengths come here with
                                                                                ' idx = 0.
                                                                                idx = (st0.ToString.Length - st1.ToString.Length) * 7
                                                                                ifx = xx + ix + 5
                                                                                ifi = 0 : ifj = 0 : in1 = 0 : iin2 = 0 : ii = 0
                                                                                ' This numerator loop mirrors the one in the
                                                                                ' shorter-numerator branch, but draws without idx
                                                                                ' because here the numerator is the wider part.
                                                                                For isu = 0 To st0.Length - 1
                                                                                    If st0.Substring(isu, 1) = "√" Then
                                                                                        g.DrawString("√", fnt, Brushes.Black, ifx, yy - 12)
                                                                                        ifj = ifx + 15 + 5
                                                                                        ifx = ifx + 15 + 2
                                                                                        ifi = 6
                                                                                        iin2 = 2
                                                                                    Else
                                                                                        If st0.Substring(isu, 1) = "Æ" Then
                                                                                            g.DrawString("+", fnt, Brushes.Black, ifx, yy - 14)
                                                                                            g.DrawString("-", fnt, Brushes.Black, ifx, yy - 4)
                                                                                            ifx = ifx + 14
                                                                                        Else
                                                                                            If st0.Substring(isu, 1) = "^" Then
                                                                                                g.DrawString("2", fntt, Brushes.Black, ifx + 4, yy - 12)
                                                                                                ifx = ifx + 10
                                                                                            Else
                                                                                                If st0.Substring(isu, 1) >= "a" And st0.Substring(isu, 1) <= "z" Then
                                                                                                    g.DrawString(st0.Substring(isu, 1), fntcc, Brushes.Black, ifx, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g.DrawString(st0.Substring(isu, 1), fnt, Brushes.Black, ifx, yy - 12)
                                                                                                End If
                                                                                                ifx = ifx + 14
                                                                                            End If
                                                                                        End If
                                                                                        If ifi = 6 Then
                                                                                            If st0.Substring(isu, 1) = "+" Or st0.Substring(isu, 1) = "-" Then
                                                                                                in1 = ifx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' The overline ends at the first "+" or "-" after
                                                                                ' the root. If no such sign follows, it runs to the
                                                                                ' end of the numerator.
                                                                                If ifi = 6 Then
                                                                                    ' Example: a numerator "√2+1" drawn from X. The sign
                                                                                    ' is at X and ifj = X + 20; "2" is at X + 17; "+" is
                                                                                    ' at X + 31 and sets in1 = X + 36; "1" is at X + 45,
                                                                                    ' giving ii = X + 64. The overline runs from X + 20
                                                                                    ' to X + 36, over the 2 only.
                                                                                    ii = ifx + 5
                                                                                    If ii > in1 And in1 > 0 Then
                                                                                        g.DrawLine(pen1b, ifj, yy - 11, in1, yy - 11)
                                                                                    Else
                                                                                        g.DrawLine(pen1b, ifj, yy - 11, ii, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                For isu = 0 To st1.Length - 1
                                                                                    If st1.Substring(isu, 1) >= "a" And st1.Substring(isu, 1) <= "z" Then
                                                                                        ' The denominator is offset by idx and by iin2, the
                                                                                        ' extra 2 px set when the numerator holds a root.
                                                                                        ' Example: "#√2+1/2#" gives idx = (4 - 1) * 7 = 21,
                                                                                        ' so the 2 sits at xx + ix + 28, with ix already
                                                                                        ' including the 2 px gap.
                                                                                        g.DrawString(st1.Substring(isu, 1), fntcc, Brushes.Black, xx + ix + 5 + idx + iin2 + 15 * isu, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g.DrawString(st1.Substring(isu, 1), fnt, Brushes.Black, xx + ix + 5 + idx + iin2 + 15 * isu, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                ' Worked example for "#3/4#": it = 1*14 + 5 = 19.
                                                                                ' The bar runs from xx+ix+5 to xx+ix+26, and ix
                                                                                ' moves 26 px (plus the 2 px added before the
                                                                                ' branch), with ic up by 2.
                                                                                it = st0.ToString.Length * 14 + 5
                                                                                ' ifi widens the bar by 6 px when the numerator
                                                                                ' holds a root. Example: for "#√2+1/2#", it = 4 * 14
                                                                                ' + 5 = 61, the bar ends at xx + ix + 74, and ix
                                                                                ' moves 74 px.
                                                                                g.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + it + 7 + ifi, 25 + yy - 12)
                                                                                ix = ix + it + 7 + 5 + ifi - 5
                                                                                ' In this branch ic adds the numerator length plus
                                                                                ' one, so the longer part sets the width count.
                                                                                ic = ic + st0.ToString.Length + 1
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Any character not matched above lands here,
                                                                    ' including digits, operators, spaces, full-width
                                                                    ' text and the padding spaces added by the markers.
                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + ix, yy)
                                                                    ' A character whose Shift_JIS byte count equals its
                                                                    ' length is half-width: 14 px and 1 unit. Anything
                                                                    ' else is full-width: 28 px and 2 units.
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        ' Example: "1+2" advances 42 px and 3 units, while
                                                                        ' "あい" advances 56 px and 4 units.
                                                                        ix = ix + 14
                                                                        ic = ic + 1
                                                                    Else
                                                                        ' The degree sign is two bytes in Shift_JIS but is
                                                                        ' drawn narrow. It advances only 12 px while still
                                                                        ' counting 2 units.
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            ix = ix + 12
                                                                        Else
                                                                            ix = ix + 28
                                                                        End If
                                                                        ic = ic + 2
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

            ' Wrap rule: ic counts half-width units (a full-width character counts 2) and ix
            ' counts pixels. A new line starts when either reaches the limit set by su. Example:
            ' su = 20 wraps at 40 units or past 540 px, whichever comes first.
            If ic >= su * 2 Or ix > 27 * su Then
                ' If the next character is a comma or full stop, it is drawn at the end of this
                ' line instead of starting the next one. Appending a space and removing the
                ' current character here, plus the Remove at the end of the loop, consumes the
                ' punctuation while keeping the length the passes expect.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The punctuation is drawn at the current ix, past the point that triggered
                    ' the wrap, so it can extend one glyph beyond the limit.
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ix, yy)
                    st = st + " " : st = st.Remove(0, 1)
                End If
                ' idx holds the finished line's width until the next fraction recomputes it.
                idx = ix
                ic = 0
                ' Starting from yy = 0, line n is drawn at 12 + 40 * (n - 1), so the 15th line
                ' lands at 572 on the 600 px tall img. Any further lines fall outside the bitmap.
                yy = yy + idy
                ix = 0

            End If
            ' The wrap test reads the following character with Mid(st, 2, 1) because the current
            ' character stays at the front of st until this Remove.
            st = st.Remove(0, 1)
        Next
        ' Each call makes its own scratch bitmap and Graphics and releases both here.
        g5.Dispose() : img5.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup and wrapping rules as gyou2, but draws onto g3 (the 300x600 img3). Layout
    ''' changes must be made in both.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        ' gyou23 uses the same counters and scratch variables as gyou2 and differs only in drawing
        ' through g3. A marker added to one method needs the same branch in the other, or the two
        ' surfaces lay out the same string differently.
        Dim ix As Integer, ic As Integer, idx As Integer, idy As Integer
        Dim ifx As Integer, ifi As Integer, ifj As Integer, it As Integer
        Dim ik As Integer, il As Integer, im As Integer, ii As Integer
        Dim ip As Integer, in1 As Integer, iin2 As Integer
        Dim st0 As String, st1 As String, st2 As String, st4 As String, st5 As String, st6 As String, st7 As String

        Dim img5 As New Bitmap(50, 100) : Dim g5 As Graphics = Graphics.FromImage(img5)
        idy = 40
        ' img3 is 600 px tall like img, so the same 40 px line step fits 15 lines when yy starts
        ' at 0.
        yy = 12 + yy
        ix = 0 : ic = 0
        ' Example: gyou23(0, 0, "あい", 10) makes two passes. Each character advances 28 px and 2
        ' units, ending at ix = 56 and ic = 4, well below the limits of 20 units and 270 px.
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ix, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ix = ix + 22
                Else
                    ix = ix + 15
                End If
                ic = ic + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + ix + 3, yy)
                    ix = ix + 12
                    ic = ic + 1
                Else
                    If Strings.Left(st, 1) = "Í" Then
                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g5.DrawString("(", fnt, Brushes.Black, -7, 0)
                        ' The bracket paints the same opaque 50x200 block as in gyou2. On this 300
                        ' px wide surface, a bracket less than 50 px from the right edge has part
                        ' of the block cut off at the bitmap's edge.
                        g3.DrawImage(img5, xx + ix + 5, yy - 12, 50, 200)
                        ix = ix + 11
                        ic = ic + 1
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g3.DrawImage(img5, xx + ix + 3, yy - 12, 50, 200)
                            ix = ix + 14 - 5 + 3
                            ic = ic + 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g3.DrawImage(img5, xx + ix + 5, yy - 12, 50, 200)
                                ix = ix + 11
                                ic = ic + 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g3.DrawImage(img5, xx + ix + 3, yy - 12, 50, 200)
                                    ix = ix + 14 - 5 + 3
                                    ic = ic + 1
                                Else
                                    ' Root, @ and ¢ runs are placed as single units, so on this
                                    ' narrow surface a long run can push ix well past 27 * su
                                    ' before the wrap test sees it. Example: with su = 10, an @
                                    ' run of 15 characters starting at ix = 100 ends at 340,
                                    ' beyond the 300 px width.
                                    If Strings.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) + "   "
                                        ifi = st.IndexOf("&")
                                        st2 = Strings.Left(st, ifi)
                                        st6 = ""
                                        For j = 1 To st2.Length + 2
                                            st6 = st6 + " "
                                        Next
                                        st = st.Remove(0, ifi) + st6
                                        g3.DrawString("√", fnt, Brushes.Black, xx + ix + 3, yy)
                                        g3.DrawString(st2, fnt, Brushes.Black, xx + ix + 3 + 19, yy)
                                        ix = ix + st2.Length * 16 + 24
                                        ic = ic + st2.Length + 1
                                        g3.DrawLine(pen1b, xx + ix - st2.Length * 16, yy + 1, xx + ix, yy + 1)
                                    Else
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            ifi = st.IndexOf("@")
                                            st2 = Strings.Left(st, ifi)
                                            st6 = ""
                                            For j = 1 To st2.Length + 2
                                                st6 = st6 + " "
                                            Next
                                            st = st.Remove(0, ifi) + st6
                                            g3.DrawString(st2, fnt, Brushes.Black, xx + ix + 3, yy)
                                            ix = ix + st2.Length * 16
                                            ic = ic + st2.Length
                                        Else
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                ifi = st.IndexOf("¢")
                                                st2 = Strings.Left(st, ifi)
                                                st6 = ""
                                                For j = 1 To st2.Length + 2
                                                    st6 = st6 + " "
                                                Next
                                                st = st.Remove(0, ifi) + st6
                                                g3.DrawString(st2, fnt, Brushes.Black, xx + ix + 3, yy)
                                                ix = ix + st2.Length * 16
                                                ic = ic + st2.Length
                                                ' The arc uses the same box arithmetic as in gyou2,
                                                ' centred near the middle of the run just drawn.
                                                g3.DrawArc(pen1b, xx + ix - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fnt, Brushes.Black, xx + ix + 3, yy - 2)
                                                    g3.DrawString("-", fnt, Brushes.Black, xx + ix + 3, yy + 8)
                                                    ix = ix + 17
                                                    ic = ic + 1
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fntt, Brushes.Black, xx + ix + 3, yy)
                                                        ix = ix + 12
                                                        ic = ic + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + ix + 3, yy - 12)
                                                            ix = ix + 12
                                                            ic = ic + 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fntt, Brushes.Black, xx + ix + 3, yy - 12)
                                                                ix = ix + 12
                                                                ic = ic + 1
                                                            Else
                                                                ' The fraction layout matches gyou2's. Example:
                                                                ' "#1/12#" adds the 2 px gap, gives idx = 7, draws
                                                                ' the 1 at xx + ix + 12 and the 12 from xx + ix + 5,
                                                                ' and draws a bar out to xx + ix + 44. ix then moves
                                                                ' 43 px more, 45 px in all, and ic rises by 3.
                                                                If Strings.Left(st, 1) = "#" Then
                                                                    st = st.Remove(0, 1) + "  "
                                                                    ifi = st.IndexOf("/")
                                                                    st0 = Strings.Left(st, ifi)
                                                                    st = st.Remove(0, ifi + 1) + "                   " + "　  "
                                                                    ifi = st.IndexOf("#")
                                                                    st1 = Strings.Left(st, ifi)
                                                                    st = st.Remove(0, ifi) + "                    " + "　 "
                                                                    ix = ix + 2
                                                                    If st0 = "0" Then
                                                                        g3.DrawString("0", fnt, Brushes.Black, xx + ix, yy)
                                                                        ix = ix + 15
                                                                        ic = ic + 1
                                                                    Else
                                                                        If st1 = "1" Then
                                                                            g3.DrawString(st0, fnt, Brushes.Black, xx + ix, yy)
                                                                            ix = ix + st0.Length * 15
                                                                            ic = ic + st0.ToString.Length
                                                                        Else
                                                                            If st0.ToString.Length < st1.ToString.Length Then
                                                                                idx = (st1.ToString.Length - st0.ToString.Length) * 7
                                                                                ifx = xx + ix + 5
                                                                                ifi = 0 : ifj = 0 : in1 = 0 : iin2 = 0 : ii = 0
                                                                                For isu = 0 To st0.Length - 1
                                                                                    If st0.Substring(isu, 1) = "√" Then
                                                                                        g3.DrawString("√", fnt, Brushes.Black, ifx + idx, yy - 12)
                                                                                        ifj = ifx + 15 + 5
                                                                                        ifx = ifx + 15 + 2
                                                                                        ifi = 6
                                                                                        iin2 = 2
                                                                                    Else
                                                                                        If st0.Substring(isu, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, ifx + idx, yy - 14)
                                                                                            g3.DrawString("-", fnt, Brushes.Black, ifx + idx, yy - 4)
                                                                                            ifx = ifx + 14
                                                                                        Else
                                                                                            If st0.Substring(isu, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, ifx + idx + 4, yy - 12)
                                                                                                ifx = ifx + 10
                                                                                            Else
                                                                                                If st0.Substring(isu, 1) >= "a" And st0.Substring(isu, 1) <= "z" Then
                                                                                                    g3.DrawString(st0.Substring(isu, 1), fntcc, Brushes.Black, ifx + idx, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(st0.Substring(isu, 1), fnt, Brushes.Black, ifx + idx, yy - 12)
                                                                                                End If
                                                                                                ifx = ifx + 14
                                                                                            End If
                                                                                        End If
                                                                                        If ifi = 6 Then
                                                                                            If st0.Substring(isu, 1) = "+" Or st0.Substring(isu, 1) = "-" Then
                                                                                                in1 = ifx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If ifi = 6 Then
                                                                                    ii = ifx + 5
                                                                                    If ii > in1 And in1 > 0 Then
                                                                                        g3.DrawLine(pen1b, ifj + idx, yy - 11, in1 + idx, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, ifj + idx, yy - 11, ii + idx, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                For isu = 0 To st1.Length - 1
                                                                                    If st1.Substring(isu, 1) >= "a" And st1.Substring(isu, 1) <= "z" Then
                                                                                        g3.DrawString(st1.Substring(isu, 1), fntcc, Brushes.Black, xx + ix + 5 + 15 * isu, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(st1.Substring(isu, 1), fnt, Brushes.Black, xx + ix + 5 + 15 * isu, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                it = st1.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + it + 13, 25 + yy - 12)
                                                                                ix = ix + it + 7 + 5
                                                                                ic = ic + st1.ToString.Length + 1
                                                                            Else
                                                                                idx = (st0.ToString.Length - st1.ToString.Length) * 7
                                                                                ifx = xx + ix + 5
                                                                                ifi = 0 : ifj = 0 : in1 = 0 : iin2 = 0 : ii = 0
                                                                                For isu = 0 To st0.Length - 1
                                                                                    If st0.Substring(isu, 1) = "√" Then
                                                                                        g3.DrawString("√", fnt, Brushes.Black, ifx, yy - 12)
                                                                                        ifj = ifx + 15 + 5
                                                                                        ifx = ifx + 15 + 2
                                                                                        ifi = 6
                                                                                        iin2 = 2
                                                                                    Else
                                                                                        If st0.Substring(isu, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, ifx, yy - 14)
                                                                                            g3.DrawString("-", fnt, Brushes.Black, ifx, yy - 4)
                                                                                            ifx = ifx + 14
                                                                                        Else
                                                                                            If st0.Substring(isu, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, ifx + 4, yy - 12)
                                                                                                ifx = ifx + 10
                                                                                            Else
                                                                                                If st0.Substring(isu, 1) >= "a" And st0.Substring(isu, 1) <= "z" Then
                                                                                                    g3.DrawString(st0.Substring(isu, 1), fntcc, Brushes.Black, ifx, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(st0.Substring(isu, 1), fnt, Brushes.Black, ifx, yy - 12)
                                                                                                End If
                                                                                                ifx = ifx + 14
                                                                                            End If
                                                                                        End If
                                                                                        If ifi = 6 Then
                                                                                            If st0.Substring(isu, 1) = "+" Or st0.Substring(isu, 1) = "-" Then
                                                                                                in1 = ifx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If ifi = 6 Then
                                                                                    ii = ifx + 5
                                                                                    If ii > in1 And in1 > 0 Then
                                                                                        g3.DrawLine(pen1b, ifj, yy - 11, in1, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, ifj, yy - 11, ii, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                For isu = 0 To st1.Length - 1
                                                                                    If st1.Substring(isu, 1) >= "a" And st1.Substring(isu, 1) <= "z" Then
                                                                                        g3.DrawString(st1.Substring(isu, 1), fntcc, Brushes.Black, xx + ix + 5 + idx + iin2 + 15 * isu, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(st1.Substring(isu, 1), fnt, Brushes.Black, xx + ix + 5 + idx + iin2 + 15 * isu, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                it = st0.ToString.Length * 14 + 5
                                                                                g3.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + it + 7 + ifi, 25 + yy - 12)
                                                                                ix = ix + it + 7 + 5 + ifi - 5
                                                                                ic = ic + st0.ToString.Length + 1
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + ix, yy)
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        ix = ix + 14
                                                                        ic = ic + 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            ix = ix + 12
                                                                        Else
                                                                            ix = ix + 28
                                                                        End If
                                                                        ic = ic + 2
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

            ' Example: su = 10 wraps at 20 units or past 270 px. Ten full-width characters reach
            ' ic = 20 and ix = 280, so both tests hold at once and the line ends.
            If ic >= su * 2 Or ix > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' Trailing punctuation is drawn here on g3 at the current ix and consumed as
                    ' in gyou2.
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ix, yy)
                    st = st + " " : st = st.Remove(0, 1)
                End If
                idx = ix
                ic = 0
                yy = yy + idy
                ix = 0

            End If
            st = st.Remove(0, 1)
        Next
        g5.Dispose() : img5.Dispose()
    End Sub


    ''' <summary>
    ''' Builds the six questions chosen in ComboBox1 to ComboBox6. It fills mondai, monkotas, moniti
    ''' and za, and copies each question's picture into kotacan1 to kotacan6.
    ''' </summary>
    Sub mon1()
        ' itist, mkota and monst hold one question's six values as copied out of kensaku's array.
        ' Index 0 is not used.
        Dim itist(6) As Integer, st As String, it As String
        ' This local zan1 hides the form field of the same name inside mon1, as do the local
        ' arrays kota1 and kota2 below, so mon1 does not change those fields.
        Dim mkota(6) As String, monst(6) As String, zan1 As String
        Dim kat As String, bl As Boolean
        Dim i As Integer, j As Integer

        Dim itiout(3, 100) As Integer, ws(14) As Object
        Dim ii0(0) As Integer, ii1(1) As Integer, ii2(2) As Integer
        Dim ii3(3) As Integer, ii4(4) As Integer, ii5(5) As Integer
        Dim ist0(0) As String, ist1(1) As String, ist2(2) As String
        Dim ist3(3) As String, ist4(4) As String, ist5(5) As String
        Dim kota0(0) As String, kota1(1) As String, kota2(2) As String
        Dim kota3(3) As String, kota4(4) As String, kota5(5) As String
        Dim kotas, ttst As String
        Dim dais As String, dais1 As String
        Dim num0 As Integer, num1 As Integer, num As Integer = 0, f As Integer

        st = ""
        dais = ""
        ' num sets how many questions are built. Through num - 1 it also sets how many stored
        ' answers the duplicate check compares.
        num = 6

        ' Clearing the answers first keeps the duplicate check from matching answers left over
        ' from an earlier print run. Slots not yet filled in this run hold "".
        For i = 1 To 100
            mondai(i) = "" : monkotas(i) = ""
        Next

        zan1 = ""
        it = "" : i = 0

        ' i goes up in step with j, so i always equals j and the question from box j is stored in
        ' slot j.
        For j = 1 To num
            i = i + 1
            Do
                ' The values are reset before each attempt so that a retry starts from empty
                ' values.
                For f = 1 To 6
                    monst(f) = "" : mkota(f) = "" : itist(f) = 0
                Next
                bl = False
                Select Case j
                    ' Every case reads one box and unpacks the result in the same way; only the
                    ' ComboBox differs.
                    Case 1
                        st = ComboBox1.Text
                        ' ws was declared with 15 slots but takes the 21-slot array that kensaku
                        ' returns, because assigning to an array variable replaces the whole
                        ' array.
                        ws = kensaku(st)
                        For f = 1 To 6
                            ' Slots 1 to 6 hold the texts, 7 to 12 the answers and 13 to 18 the
                            ' itist values, matching kensaku's layout. The Object values are
                            ' converted on assignment.
                            monst(f) = ws(f) : mkota(f) = ws(f + 6)
                            itist(f) = ws(f + 12)
                        Next
                        ' ws(19) is the zan1 digit, which reaches za(i) once the Do loop ends.
                        zan1 = ws(19)
                        ' The picture is taken from the returned array and copied into the
                        ' question's own 600x600 bitmap below. A later pick replacing pic does not
                        ' change earlier questions.
                        pic = ws(20)
                    Case 2
                        st = ComboBox2.Text
                        ws = kensaku(st)
                        For f = 1 To 6
                            monst(f) = ws(f) : mkota(f) = ws(f + 6)
                            itist(f) = ws(f + 12)
                        Next
                        zan1 = ws(19)
                        pic = ws(20)
                    Case 3
                        st = ComboBox3.Text
                        ws = kensaku(st)
                        For f = 1 To 6
                            monst(f) = ws(f) : mkota(f) = ws(f + 6)
                            itist(f) = ws(f + 12)
                        Next
                        zan1 = ws(19)
                        pic = ws(20)
                    Case 4
                        st = ComboBox4.Text
                        ws = kensaku(st)
                        For f = 1 To 6
                            monst(f) = ws(f) : mkota(f) = ws(f + 6)
                            itist(f) = ws(f + 12)
                        Next
                        zan1 = ws(19)
                        pic = ws(20)
                    Case 5
                        st = ComboBox5.Text
                        ws = kensaku(st)
                        For f = 1 To 6
                            monst(f) = ws(f) : mkota(f) = ws(f + 6)
                            itist(f) = ws(f + 12)
                        Next
                        zan1 = ws(19)
                        pic = ws(20)
                    Case 6
                        st = ComboBox6.Text
                        ws = kensaku(st)
                        For f = 1 To 6
                            monst(f) = ws(f) : mkota(f) = ws(f + 6)
                            itist(f) = ws(f + 12)
                        Next
                        zan1 = ws(19)
                        pic = ws(20)

                End Select
                ' Duplicate check: the new question's first answer is compared with monkotas(1) to
                ' monkotas(5). The Do loop calls kensaku again for the same box for as long as a
                ' match is found.
                For d = 1 To num - 1
                    If mkota(1) = monkotas(d) Then bl = True
                Next
            Loop While bl = True
            ' Storage layout: item k of question i goes to index i + 10*(k-1). Example: the fourth
            ' item of question 3 is at 33. With i from 1 to 6 the highest index used is 56, inside
            ' the array bounds.
            mondai(i) = monst(1) : mondai(i + 10) = monst(2) : mondai(i + 20) = monst(3)
            mondai(i + 30) = monst(4) : mondai(i + 40) = monst(5) : mondai(i + 50) = monst(6)
            ' The answers stored here feed the duplicate check for the questions that follow.
            monkotas(i) = mkota(1) : monkotas(i + 10) = mkota(2) : monkotas(i + 20) = mkota(3)
            monkotas(i + 30) = mkota(4) : monkotas(i + 40) = mkota(5) : monkotas(i + 50) = mkota(6)
            ' moniti is not cleared at the start, but every run writes all 36 of the slots used
            ' here.
            moniti(i) = itist(1) : moniti(i + 10) = itist(2) : moniti(i + 20) = itist(3)
            moniti(i + 30) = itist(4) : moniti(i + 40) = itist(5) : moniti(i + 50) = itist(6)
            za(i) = zan1
            ' The question number picks its canvas: question i goes to kotacan i.
            Select Case i
                Case 1
                    ' The kotacan bitmap is not cleared first, so any area the new picture does
                    ' not cover keeps what an earlier run drew there. DrawImage at (0, 0) uses the
                    ' picture's own size and resolution.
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
    ''' Maps a code such as "C4" to a generator form (letter A to F gives Form11, Form21, Form31,
    ''' Form41, Form51, Form61) and a method (digit 1 to 6 gives Monq11 to Monq16). It then copies
    ''' that form's six texts, answers and itist values. The result array leaves index 0 unused: 1-6
    ''' texts, 7-12 answers, 13-18 itist, 19 zan1, 20 the picture.
    ''' </summary>
    Function kensaku(st As String) As Object()
        ' These locals mirror mon1's. They are filled from the chosen form and packed into wss at
        ' the end.
        Dim itist(6) As Integer
        Dim mkota(6) As String, monst(6) As String, zan1 As String
        ' wss(20) has 21 slots, and slot 0 stays Nothing.
        Dim wss(20) As Object, itiout(3, 100) As Integer
        Dim ii As Integer

        For ii = 1 To 6
            monst(ii) = "" : mkota(ii) = "" : itist(ii) = 0
        Next
        zan1 = ""
        ' A code not listed here leaves the texts and answers as "" and itist as 0. The returned
        ' picture is then whatever pic already held.
        Select Case UCase(st)
            ' UCase lets "a1" match as well. ComboBox.FindStringExact in Button1 is not
            ' case-sensitive, so a lower-case code typed into a box can reach this point.
            Case "A1"
                ' Each case runs one generator method on the form's default instance and reads
                ' that form's public monst, mkota, itist and pic straight afterwards. The copy
                ' relies on that call having just filled them.
                Call Form11.Monq11()
                For ii = 1 To 6
                    monst(ii) = Form11.monst(ii)
                    mkota(ii) = Form11.mkota(ii)
                    itist(ii) = Form11.itist(ii)
                Next
                ' This assignment also changes the form-level pic, which mon1 reads back from slot
                ' 20.
                pic = Form11.pic
                ' Each code has its own fixed zan1 value. mon1 stores it per question in za.
                zan1 = "3"
            Case "A2"
                Call Form11.Monq12()
                For ii = 1 To 6
                    monst(ii) = Form11.monst(ii)
                    mkota(ii) = Form11.mkota(ii)
                    itist(ii) = Form11.itist(ii)
                Next
                pic = Form11.pic
                ' Among the A codes, only A1 returns "3"; A2 to A6 return "2".
                zan1 = "2"
            Case "A3"
                Call Form11.Monq13()
                For ii = 1 To 6
                    monst(ii) = Form11.monst(ii)
                    mkota(ii) = Form11.mkota(ii)
                    itist(ii) = Form11.itist(ii)
                Next
                pic = Form11.pic
                zan1 = "2"
            Case "A4"
                Call Form11.Monq14()
                For ii = 1 To 6
                    monst(ii) = Form11.monst(ii)
                    mkota(ii) = Form11.mkota(ii)
                    itist(ii) = Form11.itist(ii)
                Next
                pic = Form11.pic
                zan1 = "2"
            Case "A5"
                Call Form11.Monq15()
                For ii = 1 To 6
                    monst(ii) = Form11.monst(ii)
                    mkota(ii) = Form11.mkota(ii)
                    itist(ii) = Form11.itist(ii)
                Next
                pic = Form11.pic
                zan1 = "2"
            Case "A6"
                Call Form11.Monq16()
                For ii = 1 To 6
                    monst(ii) = Form11.monst(ii)
                    mkota(ii) = Form11.mkota(ii)
                    itist(ii) = Form11.itist(ii)
                Next
                pic = Form11.pic
                zan1 = "2"


            ' The B codes follow the A layout on Form21. For every letter from B to F, digits 1, 4
            ' and 5 give zan1 = "2", and digits 2, 3 and 6 give "1".
            Case "B1"
                Call Form21.Monq11()
                For ii = 1 To 6
                    monst(ii) = Form21.monst(ii)
                    mkota(ii) = Form21.mkota(ii)
                    itist(ii) = Form21.itist(ii)
                Next
                pic = Form21.pic
                zan1 = "2"
            Case "B2"
                Call Form21.Monq12()
                For ii = 1 To 6
                    monst(ii) = Form21.monst(ii)
                    mkota(ii) = Form21.mkota(ii)
                    itist(ii) = Form21.itist(ii)
                Next
                pic = Form21.pic
                zan1 = "1"
            Case "B3"
                Call Form21.Monq13()
                For ii = 1 To 6
                    monst(ii) = Form21.monst(ii)
                    mkota(ii) = Form21.mkota(ii)
                    itist(ii) = Form21.itist(ii)
                Next
                pic = Form21.pic
                zan1 = "1"
            Case "B4"
                Call Form21.Monq14()
                For ii = 1 To 6
                    monst(ii) = Form21.monst(ii)
                    mkota(ii) = Form21.mkota(ii)
                    itist(ii) = Form21.itist(ii)
                Next
                pic = Form21.pic
                zan1 = "2"
            Case "B5"
                Call Form21.Monq15()
                For ii = 1 To 6
                    monst(ii) = Form21.monst(ii)
                    mkota(ii) = Form21.mkota(ii)
                    itist(ii) = Form21.itist(ii)
                Next
                pic = Form21.pic
                zan1 = "2"
            Case "B6"
                Call Form21.Monq16()
                For ii = 1 To 6
                    monst(ii) = Form21.monst(ii)
                    mkota(ii) = Form21.mkota(ii)
                    itist(ii) = Form21.itist(ii)
                Next
                pic = Form21.pic
                zan1 = "1"

            Case "C1"
                Call Form31.Monq11()
                For ii = 1 To 6
                    monst(ii) = Form31.monst(ii)
                    mkota(ii) = Form31.mkota(ii)
                    itist(ii) = Form31.itist(ii)
                Next
                pic = Form31.pic
                zan1 = "2"
            Case "C2"
                Call Form31.Monq12()
                For ii = 1 To 6
                    monst(ii) = Form31.monst(ii)
                    mkota(ii) = Form31.mkota(ii)
                    itist(ii) = Form31.itist(ii)
                Next
                pic = Form31.pic
                zan1 = "1"
            Case "C3"
                Call Form31.Monq13()
                For ii = 1 To 6
                    monst(ii) = Form31.monst(ii)
                    mkota(ii) = Form31.mkota(ii)
                    itist(ii) = Form31.itist(ii)
                Next
                pic = Form31.pic
                zan1 = "1"
            Case "C4"
                Call Form31.Monq14()
                For ii = 1 To 6
                    monst(ii) = Form31.monst(ii)
                    mkota(ii) = Form31.mkota(ii)
                    itist(ii) = Form31.itist(ii)
                Next
                pic = Form31.pic
                zan1 = "2"
            Case "C5"
                Call Form31.Monq15()
                For ii = 1 To 6
                    monst(ii) = Form31.monst(ii)
                    mkota(ii) = Form31.mkota(ii)
                    itist(ii) = Form31.itist(ii)
                Next
                pic = Form31.pic
                zan1 = "2"
            Case "C6"
                Call Form31.Monq16()
                For ii = 1 To 6
                    monst(ii) = Form31.monst(ii)
                    mkota(ii) = Form31.mkota(ii)
                    itist(ii) = Form31.itist(ii)
                Next
                pic = Form31.pic
                zan1 = "1"

            Case "D1"
                Call Form41.Monq11()
                For ii = 1 To 6
                    monst(ii) = Form41.monst(ii)
                    mkota(ii) = Form41.mkota(ii)
                    itist(ii) = Form41.itist(ii)
                Next
                pic = Form41.pic
                zan1 = "2"
            Case "D2"
                Call Form41.Monq12()
                For ii = 1 To 6
                    monst(ii) = Form41.monst(ii)
                    mkota(ii) = Form41.mkota(ii)
                    itist(ii) = Form41.itist(ii)
                Next
                pic = Form41.pic
                zan1 = "1"
            Case "D3"
                Call Form41.Monq13()
                For ii = 1 To 6
                    monst(ii) = Form41.monst(ii)
                    mkota(ii) = Form41.mkota(ii)
                    itist(ii) = Form41.itist(ii)
                Next
                pic = Form41.pic
                zan1 = "1"
            Case "D4"
                Call Form41.Monq14()
                For ii = 1 To 6
                    monst(ii) = Form41.monst(ii)
                    mkota(ii) = Form41.mkota(ii)
                    itist(ii) = Form41.itist(ii)
                Next
                pic = Form41.pic
                zan1 = "2"
            Case "D5"
                Call Form41.Monq15()
                For ii = 1 To 6
                    monst(ii) = Form41.monst(ii)
                    mkota(ii) = Form41.mkota(ii)
                    itist(ii) = Form41.itist(ii)
                Next
                pic = Form41.pic
                zan1 = "2"
            Case "D6"
                Call Form41.Monq16()
                For ii = 1 To 6
                    monst(ii) = Form41.monst(ii)
                    mkota(ii) = Form41.mkota(ii)
                    itist(ii) = Form41.itist(ii)
                Next
                pic = Form41.pic
                zan1 = "1"

            Case "E1"
                Call Form51.Monq11()
                For ii = 1 To 6
                    monst(ii) = Form51.monst(ii)
                    mkota(ii) = Form51.mkota(ii)
                    itist(ii) = Form51.itist(ii)
                Next
                pic = Form51.pic
                zan1 = "2"
            Case "E2"
                Call Form51.Monq12()
                For ii = 1 To 6
                    monst(ii) = Form51.monst(ii)
                    mkota(ii) = Form51.mkota(ii)
                    itist(ii) = Form51.itist(ii)
                Next
                pic = Form51.pic
                zan1 = "1"
            Case "E3"
                Call Form51.Monq13()
                For ii = 1 To 6
                    monst(ii) = Form51.monst(ii)
                    mkota(ii) = Form51.mkota(ii)
                    itist(ii) = Form51.itist(ii)
                Next
                pic = Form51.pic
                zan1 = "1"
            Case "E4"
                Call Form51.Monq14()
                For ii = 1 To 6
                    monst(ii) = Form51.monst(ii)
                    mkota(ii) = Form51.mkota(ii)
                    itist(ii) = Form51.itist(ii)
                Next
                pic = Form51.pic
                zan1 = "2"
            Case "E5"
                Call Form51.Monq15()
                For ii = 1 To 6
                    monst(ii) = Form51.monst(ii)
                    mkota(ii) = Form51.mkota(ii)
                    itist(ii) = Form51.itist(ii)
                Next
                pic = Form51.pic
                zan1 = "2"
            Case "E6"
                Call Form51.Monq16()
                For ii = 1 To 6
                    monst(ii) = Form51.monst(ii)
                    mkota(ii) = Form51.mkota(ii)
                    itist(ii) = Form51.itist(ii)
                Next
                pic = Form51.pic
                zan1 = "1"

            Case "F1"
                Call Form61.Monq11()
                For ii = 1 To 6
                    monst(ii) = Form61.monst(ii)
                    mkota(ii) = Form61.mkota(ii)
                    itist(ii) = Form61.itist(ii)
                Next
                pic = Form61.pic
                zan1 = "2"
            Case "F2"
                Call Form61.Monq12()
                For ii = 1 To 6
                    monst(ii) = Form61.monst(ii)
                    mkota(ii) = Form61.mkota(ii)
                    itist(ii) = Form61.itist(ii)
                Next
                pic = Form61.pic
                zan1 = "1"
            Case "F3"
                Call Form61.Monq13()
                For ii = 1 To 6
                    monst(ii) = Form61.monst(ii)
                    mkota(ii) = Form61.mkota(ii)
                    itist(ii) = Form61.itist(ii)
                Next
                pic = Form61.pic
                zan1 = "1"
            Case "F4"
                Call Form61.Monq14()
                For ii = 1 To 6
                    monst(ii) = Form61.monst(ii)
                    mkota(ii) = Form61.mkota(ii)
                    itist(ii) = Form61.itist(ii)
                Next
                pic = Form61.pic
                zan1 = "2"
            Case "F5"
                Call Form61.Monq15()
                For ii = 1 To 6
                    monst(ii) = Form61.monst(ii)
                    mkota(ii) = Form61.mkota(ii)
                    itist(ii) = Form61.itist(ii)
                Next
                pic = Form61.pic
                zan1 = "2"
            Case "F6"
                Call Form61.Monq16()
                For ii = 1 To 6
                    monst(ii) = Form61.monst(ii)
                    mkota(ii) = Form61.mkota(ii)
                    itist(ii) = Form61.itist(ii)
                Next
                pic = Form61.pic
                zan1 = "1"
        End Select

        ' The packing happens after the Select, so an unmatched code still returns a full array of
        ' empty texts and answers, zero itist values and an empty zan1.
        wss(1) = monst(1) : wss(2) = monst(2) : wss(3) = monst(3) : wss(4) = monst(4) : wss(5) = monst(5) : wss(6) = monst(6)
        wss(7) = mkota(1) : wss(8) = mkota(2) : wss(9) = mkota(3) : wss(10) = mkota(4) : wss(11) = mkota(5) : wss(12) = mkota(6)
        wss(13) = itist(1) : wss(14) = itist(2) : wss(15) = itist(3) : wss(16) = itist(4) : wss(17) = itist(5) : wss(18) = itist(6)
        ' The array is typed Object so strings, integers and a Bitmap can travel together. Callers
        ' convert back by position.
        wss(19) = zan1 : wss(20) = pic
        Return wss
    End Function

    ''' <summary>
    ''' Every one of the six boxes must hold exactly one of the listed codes, because kensaku only
    ''' knows those codes. FindStringExact returns -1 for typed text that is not an item.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The boxes are checked in order from 1 to 6, and the first failure stops the handler, so
        ' the message names only that box. The message says that box (n) has no input value and
        ' asks the user to choose from the combo box.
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
        ' mon1 runs only after all six checks pass, so kensaku always receives one of the listed
        ' codes, possibly in a different letter case.
        Call mon1()
        ' Each print form is closed before it is shown so that it opens afresh with the data mon1
        ' just built.
        Form66.Close() : Form66.Show()
        Form67.Close() : Form67.Show()
    End Sub

    ''' <summary>
    ''' The print forms are closed along with this form.
    ''' </summary>
    Private Sub Form65_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form66.Close()
        Form67.Close()
    End Sub

    ''' <summary>
    ''' Copies the single choice in ComboBox31 into all six boxes. Nothing is checked here; Button1
    ''' checks the values before printing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The text is copied even when ComboBox31 holds something that is not in its list. Button1
        ' then stops at box 1.
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
        ComboBox6.Text = ComboBox31.Text
    End Sub

    ''' <summary>
    ''' Saves the six codes to a file named by ComboBox37 in the data folder. Any existing file of
    ''' that name is overwritten.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim ss As StreamWriter = Nothing
        ' The relative path is resolved against the current working directory, so saved files
        ' follow where the program was started.
        Dim dataFolder As String = Path.GetFullPath(".\data3IA66\")
        Dim myFolder As String = dataFolder
        '基準フォルダの存在調査
        If Not (Directory.Exists(myFolder)) Then
            ' The message says the folder does not exist and will be created.
            MessageBox.Show("フォルダー[" & myFolder & "]は存在しませんので，作成します。")
            Directory.CreateDirectory(dataFolder)
        End If

        ' An empty name is refused. The folder has already been created by this point.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try
            ' File format: one line in Shift_JIS with each code followed by a comma, for example
            ' "F1,F1,F2,E3,A6,B2,". There is no line break. Button9 reads the same format.
            ss = New StreamWriter(dataFolder & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
            ss.Write(ComboBox1.Text + ",")
            ss.Write(ComboBox2.Text + ",")
            ss.Write(ComboBox3.Text + ",")
            ss.Write(ComboBox4.Text + ",")
            ss.Write(ComboBox5.Text + ",")
            ss.Write(ComboBox6.Text + ",")
        Catch ex As Exception
            ' Any error from opening or writing shows the exception text, with a title saying the
            ' file could not be saved.
            Call MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            If ss IsNot Nothing Then
                ' Close already flushes and disposes a StreamWriter, so the Dispose call after it
                ' has no further effect.
                ss.Close()
                ss.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Loads six codes from the file chosen in ComboBox38. Values are put into the boxes without
    ''' checking; Button1 checks them before printing.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim ss As StreamReader = Nothing
        ' This is the same folder as in Button8. Unlike Button8, this handler does not create it,
        ' so a missing folder shows up as an error in the Catch below.
        Dim dataFolder As String = Path.GetFullPath(".\data3IA66\")

        Dim stnum As String

        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        Else
            ' The chosen name is appended to the folder path, which ends in a backslash.
            dataFolder = dataFolder + ComboBox38.Text
        End If

        Try
            ' A name with no matching file in the folder makes the constructor throw, and the
            ' Catch reports it before any box has changed.
            ss = New StreamReader(dataFolder, System.Text.Encoding.GetEncoding("shift_jis"))
            ' An empty file gives no line, and a line with fewer than six fields fails on
            ' indexing. Either error lands in the Catch, and boxes already set before the failure
            ' keep their new values.
            stnum = ss.ReadLine
            ' The trailing comma written by Button8 adds an empty seventh field, which is ignored.
            Dim strinfo() As String = stnum.Split(","c)
            ' Each field is placed in its box as it is, without trimming. A code saved with
            ' surrounding spaces would then not match a list item exactly, and Button1 would
            ' refuse it.
            ComboBox1.Text = strinfo(0)
            ComboBox2.Text = strinfo(1)
            ComboBox3.Text = strinfo(2)
            ComboBox4.Text = strinfo(3)
            ComboBox5.Text = strinfo(4)
            ComboBox6.Text = strinfo(5)
        Catch ex As Exception
            ' The error is shown with a title saying the file could not be loaded.
            Call MessageBox.Show(ex.Message, "呼込できませんでした。")
        Finally
            If ss IsNot Nothing Then
                ss.Close()
                ss.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Both file lists are rebuilt on every mouse move over either box, so files added while the
    ''' form is open appear. The folder is created if missing.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim ss As StreamReader = Nothing
        ' This is the same folder that Button8 writes to and Button9 reads from.
        Dim dataFolder As String = Path.GetFullPath(".\data3IA66\")

        Dim myFolder As String = dataFolder
        '基準フォルダの存在調査
        If Not (Directory.Exists(myFolder)) Then
            ' The folder is created straight after the message, so the message appears only on the
            ' first move while the folder is missing.
            MessageBox.Show("フォルダー[" & myFolder & "]は存在しませんので，作成します。")
            Directory.CreateDirectory(dataFolder)
        End If

        ' Directory.GetFiles lists only the files directly inside the folder, as full paths.
        ' Path.GetFileName cuts them down to bare names, which is the form that Button8 and
        ' Button9 append to the folder path.
        With ComboBox37
            .Items.Clear()
        End With

        'ルートフォルダーに存在する全ファイル
        For Each fileName As String In Directory.GetFiles(dataFolder)
            'ComboBox37に追加
            ComboBox37.Items.Add(Path.GetFileName(fileName))
        Next

        ' ComboBox38 gets the same names, so the load list matches the save list.
        With ComboBox38
            .Items.Clear()
        End With

        'ルートフォルダーに存在する全ファイル
        For Each fileName As String In Directory.GetFiles(dataFolder)
            'ComboBox38に追加
            ComboBox38.Items.Add(Path.GetFileName(fileName))
        Next
    End Sub


    ''' <summary>
    ''' Same refresh as ComboBox37_MouseMove. Both handlers fill both lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim ss As StreamReader = Nothing
        Dim dataFolder As String = Path.GetFullPath(".\data3IA66\")
        Dim myFolder As String = dataFolder
        '基準フォルダの存在調査
        If Not (Directory.Exists(myFolder)) Then
            MessageBox.Show("フォルダー[" & myFolder & "]は存在しませんので，作成します。")
            Directory.CreateDirectory(dataFolder)
        End If

        With ComboBox37
            .Items.Clear()
        End With

        'ルートフォルダーに存在する全ファイル
        For Each fileName As String In Directory.GetFiles(dataFolder)
            'ComboBox37に追加
            ComboBox37.Items.Add(Path.GetFileName(fileName))
        Next

        With ComboBox38
            .Items.Clear()
        End With

        'ルートフォルダーに存在する全ファイル
        For Each fileName As String In Directory.GetFiles(dataFolder)
            'ComboBox38に追加
            ComboBox38.Items.Add(Path.GetFileName(fileName))
        Next
    End Sub

    ''' <summary>
    ''' All six boxes and ComboBox31 share one list of 36 codes, letters F down to A, each with
    ''' digits 1 to 6. The designer texts F1 to F6 are items of this list, so printing works without
    ''' any selection.
    ''' </summary>
    Private Sub Form65_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The codes run from F1 to F6 first and end with A6. This is the order shown in the lists,
        ' and Button1 accepts only text that matches one of these strings, ignoring case.
        Dim aitems() As String = {"F1", "F2", "F3", "F4", "F5", "F6", "E1", "E2", "E3", "E4", "E5", "E6", "D1", "D2", "D3", "D4", "D5", "D6", "C1", "C2", "C3", "C4", "C5", "C6", "B1", "B2", "B3", "B4", "B5", "B6", "A1", "A2", "A3", "A4", "A5", "A6"}

        ' Clearing first removes any existing items, so each list ends up holding exactly these 36
        ' codes.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox31.Items.Clear()

        ' ComboBox37 and ComboBox38 are left out because they hold file names, which the
        ' mouse-move handlers fill.
        ComboBox1.Items.AddRange(aitems)
        ComboBox2.Items.AddRange(aitems)
        ComboBox3.Items.AddRange(aitems)
        ComboBox4.Items.AddRange(aitems)
        ComboBox5.Items.AddRange(aitems)
        ComboBox6.Items.AddRange(aitems)
        ComboBox31.Items.AddRange(aitems)

    End Sub

End Class
