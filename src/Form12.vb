''' <summary>
''' Problem sheet of Form11's six problems on one 1300 × 1935 page. The other set and selection
''' windows' sheets inherit it and name their source window in moto; Form13 and its heirs add the
''' answers.
''' </summary>
Public Class Form12
    ''' <summary>
    ''' The page; gyou2 draws here, PictureBox1 shows it and printing sends it.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(1300, 1935)
    ''' <summary>
    ''' Every drawing call on the page goes through g, both the Load fill and every gyou2 call, so g
    ''' must stay alive as long as img is shown or printed.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    ''' <summary>
    ''' Load uses these fonts in plain and bold pairs to fill fonttype1 to 3. fnti is used only for
    ''' the £ segments in gyou2, whichever setting is chosen.
    ''' </summary>
    Dim fnt As Font = New Font("ＭＳ 明朝", 20)
    Dim fntb As Font = New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As Font = New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    ''' <summary>
    ''' This italic serif pair becomes fonttype3, used for lowercase letters.
    ''' </summary>
    Dim fntcc As Font = New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As Font = New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    ''' <summary>
    ''' This small pair becomes fonttype2, used for the superscript digits and the small exponents.
    ''' </summary>
    Dim fntt As Font = New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As Font = New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    ''' <summary>
    ''' A one-pixel pen draws every rule in gyou2: fraction bars, root overlines and the arc over ¢
    ''' segments.
    ''' </summary>
    Dim pen1b As Pen = New Pen(Color.Black, 1)
    ''' <summary>
    ''' moniti(k) for k 1 to 6 is the vertical offset of problem k's text inside its cell. Load adds
    ''' it to the row origin.
    ''' </summary>
    Public moniti(100) As Integer '問題文章の配置
    ''' <summary>
    ''' Form13 reads the answer for label n of problem k at index k + 10·(n−1), so problem 2's
    ''' answers sit at 2, 12 and 22.
    ''' </summary>
    Public monkotas(100) As String '答え
    ''' <summary>
    ''' mondai(k) holds the problem text, and mondai(k+10), (k+20) and (k+30) hold its three labels.
    ''' Load fills indices 1 to 100 only.
    ''' </summary>
    Public mondai(120) As String '問題の記号
    ''' <summary>
    ''' Load assigns these three fonts before its first gyou2 call. gyou2 draws with them, so it
    ''' must not run before Load.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' The window whose six problems this sheet shows, read through its default instance.
    ''' </summary>
    Protected Overridable Function moto() As Form
        ' The sheet reads the arrays, controls and kotacan pictures of this instance, so that
        ' window must hold its six problems before the sheet loads.
        Return Form11
    End Function
    ''' <summary>
    ''' Text of the n-th label (1 … 3) under problem k; the answer sheet adds the answer.
    ''' </summary>
    Protected Overridable Function kaitou(k As Integer, n As Integer) As String
        ' For example, k = 2 and n = 3 returns mondai(32).
        Return mondai(k + 10 * n)
    End Function
    ''' <summary>
    ''' Byte count in Shift_JIS: single-byte characters count 1 and double-byte characters 2.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        ' gyou2 treats a character as half-width when its length equals this count. "x" gives 1
        ' and a kana gives 2.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Margins are in hundredths of an inch: 2 in at the top and bottom, 1.5 in at the left and
    ''' right. The print dialog comes first and page setup second.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The document is local to this click, and its PrintPage handler is attached here.
        Dim pd As New Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim dlgPrint As New PrintDialog
        dlgPrint.Document = pd
        Dim PrintSetting = New PageSetupDialog
        PrintSetting.Document = pd
        ' Once Document is set, the dialog's PageSettings are pd's default page settings. These
        ' margins therefore reach pd and appear as the defaults in page setup.
        PrintSetting.PageSettings.Margins.Top = 200
        PrintSetting.PageSettings.Margins.Bottom = 200
        PrintSetting.PageSettings.Margins.Right = 150
        PrintSetting.PageSettings.Margins.Left = 150
        ' Cancelling either dialog prints nothing.
        If dlgPrint.ShowDialog = DialogResult.OK Then
            If PrintSetting.ShowDialog = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stretches the page into the margin rectangle; the sheet always fits on one page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As Printing.PrintPageEventArgs)
        ' The 1300 × 1935 bitmap is scaled to the margin rectangle without keeping its ratio. On
        ' an 8.5 × 11 in page that rectangle is 550 × 700 hundredths, a ratio of 0.79 against the
        ' image's 0.67.
        e.Graphics.DrawImage(PictureBox1.Image, e.MarginBounds)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' gyou2 draws st as one math line at (xx, yy) on g. i is the pen offset in pixels from xx, j
    ''' is the width in half-width units, and su sets the wrap width. Each pass reads st's first
    ''' character, and the end of the pass removes it. Marker characters open segments such as
    ''' fractions, roots and literal runs, and a segment consumes many characters in a single pass.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        ' A wrapped line starts 40 px lower.
        Dim gyoukan As Integer '行の間隔
        Dim hosei As Integer '分子の位置の補正
        Dim owari As Integer '根号の線の終わり
        Dim stbunsi As String
        Dim stbunbo As String
        Dim stwork As String
        Dim len As Integer
        ' This scratch patch lets brackets be drawn once and then stretched to 50 × 200, twice
        ' their height, so they can enclose fractions. It is disposed at the end.
        Dim img11 As Bitmap = New Bitmap(50, 100)
        Dim g11 As Graphics = Graphics.FromImage(img11)
        ' anshen is set by Þ, ß and á and cleared by Ý. While it is set, plain denominator
        ' characters drop 4 px (yy−8 instead of yy−12). The flag lasts for the rest of the call.
        Dim anshen As Boolean = False '改行でアンダーラインをつけない
        ' r and arg are used only for the root overline in a numerator that is shorter than its
        ' denominator.
        Dim r As Int32 'radical 根号
        Dim arg As Int32 'argument 根号の後の数
        gyoukan = 40
        yy = 12 + yy '縦方向の補正
        i = 0
        j = 0
        ' The bound st.Length is taken once at entry. Segment branches therefore append spaces, so
        ' that st still has a character for the Remove at the end of every remaining pass.
        For za As Integer = 1 To st.Length
            ' Þ and Ý draw nothing and move neither i nor j, but the wrap check still runs.
            If Strings.Left(st, 1) = "Þ" Then
                anshen = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                anshen = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, za) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + i, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i += 22
                Else
                    i += 15
                End If
                j += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + i + 3, yy)
                i += 12
                j += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + i + 3, yy)
                i += 12
                j += 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(
                g11.FillRectangle(Brushes.White, 0, 0, 50, 100) 'まず塗りつぶし
                g11.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img11, xx + i + 5, yy - 12, 50, 200)
                i += 11
                j += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')
                g11.FillRectangle(Brushes.White, 0, 0, 50, 100) 'まず塗りつぶし
                g11.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img11, xx + i + 3, yy - 12, 50, 200)
                ' The advance works out to 12 px, 1 px more than for the opening bracket.
                i += 14 - 5 + 3
                j += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                g11.FillRectangle(Brushes.White, 0, 0, 50, 100) 'まず塗りつぶし
                g11.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img11, xx + i + 5, yy - 12, 50, 200)
                i += 11
                j += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                g11.FillRectangle(Brushes.White, 0, 0, 50, 100) 'まず塗りつぶし
                g11.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img11, xx + i + 3, yy - 12, 50, 200)
                i += 14 - 5 + 3
                j += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                stbunsi = Strings.Left(st, k)
                stwork = ""
                For sp = 1 To stbunsi.Length + 2
                    stwork += " "
                Next
                st = st.Remove(0, k) + stwork
                g.DrawString("√", fonttype1, Brushes.Black, xx + i + 3, yy)
                g.DrawString(stbunsi, fonttype1, Brushes.Black, xx + i + 3 + 19, yy)
                ' The radicand gets 16 px per character plus 24 px for the √ and the gap. The line
                ' covers only the last stbunsi.Length·16 px, so for "3" i grows by 40 and the line
                ' spans the final 16 px.
                i = i + stbunsi.Length * 16 + 24
                j = j + stbunsi.Length + 1
                g.DrawLine(pen1b, xx + i - stbunsi.Length * 16, yy + 1, xx + i, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                stbunsi = Strings.Left(st, k)
                stwork = ""
                For sp = 1 To stbunsi.Length + 2
                    stwork += " "
                Next
                st = st.Remove(0, k) + stwork
                g.DrawString(stbunsi, fonttype1, Brushes.Black, xx + i + 3, yy)
                i = i + stbunsi.Length * 16
                j = j + stbunsi.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("¢")
                stbunsi = Strings.Left(st, k)
                stwork = ""
                For sp = 1 To stbunsi.Length + 2
                    stwork += " "
                Next
                st = st.Remove(0, k) + stwork
                g.DrawString(stbunsi, fonttype1, Brushes.Black, xx + i + 3, yy)
                i = i + stbunsi.Length * 16
                j = j + stbunsi.Length
                g.DrawArc(pen1b, xx + i - stbunsi.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "£" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("£")
                stbunsi = Strings.Left(st, k)
                stwork = ""
                For sp = 1 To stbunsi.Length + 2
                    stwork += " "
                Next
                st = st.Remove(0, k) + stwork
                g.DrawString(stbunsi, fnti, Brushes.Black, xx + i + 3, yy)
                If stbunsi.Length = LenB(stbunsi) Then
                    i = i + stbunsi.Length * 14
                    j = j + stbunsi.Length
                Else
                    ' For "あx", Length is 2 and LenB is 3, giving one wide and one narrow
                    ' character. i grows by 32 + 14 = 46, and j by 1 + 0.5, which CInt rounds.
                    i += (LenB(stbunsi) - stbunsi.Length) * 32 + (stbunsi.Length - (LenB(stbunsi) - stbunsi.Length)) * 14
                    j = CInt(j + (LenB(stbunsi) - stbunsi.Length) + (stbunsi.Length - (LenB(stbunsi) - stbunsi.Length)) / 2)
                End If
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + i + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + i + 3, yy + 8)
                i += 17
                j += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + i + 3, yy)
                i += 12
                j += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + i + 3, yy - 12)
                i += 12
                j += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + i + 3, yy - 12)
                i += 12
                j += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                k = st.IndexOf("/")
                stbunsi = Strings.Left(st, k)
                st = st.Remove(0, k + 1) +
             "                   　  "
                k = st.IndexOf("#")
                stbunbo = Strings.Left(st, k)
                st = st.Remove(0, k) +
             "                    　 "
                i += 2 '分母に合わせて補正
                ' A numerator of 0 draws only "0", and a denominator of 1 draws the numerator as a
                ' whole number without a bar.
                If stbunsi = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + i, yy)
                    i += 15
                    j += 1
                ElseIf stbunbo = "1" Then
                    g.DrawString(stbunsi, fonttype1, Brushes.Black, xx + i, yy)
                    i = i + stbunsi.Length * 15
                    j += stbunsi.ToString.Length
                Else
                    ' When the numerator is shorter, hosei moves it right by 7 px per missing
                    ' character. For 1/12, hosei is 7.
                    If stbunsi.ToString.Length < stbunbo.ToString.Length Then
                        hosei = (stbunbo.ToString.Length - stbunsi.ToString.Length) * 7
                        k = xx + i + 5
                        l = 0
                        m = 0
                        owari = 0
                        o = 0
                        n = 0
                        ' k is an absolute x. A √ records r, the start of the radicand, and sets l
                        ' to 6 and o to 2.
                        For secho = 0 To stbunsi.Length - 1
                            If stbunsi.Substring(secho, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, k + hosei, yy - 12)
                                m = k + 15 + 5
                                k = k + 15 + 2
                                l = 6
                                o = 2
                                r = k
                                arg = stbunsi.Length - stbunsi.IndexOf("√")
                            ElseIf stbunsi.Substring(secho, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, k + hosei, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, k + hosei, yy - 4)
                                k = k + 14
                            ElseIf stbunsi.Substring(secho, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, k + hosei + 4, yy - 12)
                                k = k + 10
                            ElseIf stbunsi.Substring(secho, 1) >= "a" And stbunsi.Substring(secho, 1) <= "z" Then
                                g.DrawString(stbunsi.Substring(secho, 1), fonttype3, Brushes.Black, k + hosei, yy - 12 - 5 + 2)
                                k = k + 14
                            Else
                                g.DrawString(stbunsi.Substring(secho, 1), fonttype1, Brushes.Black, k + hosei, yy - 12)
                                k = k + 14
                            End If
                            ' After a root, n records the x just before a following + or −, so the
                            ' overline can stop there.
                            If l = 6 Then
                                If stbunsi.Substring(secho, 1) = "+" Or stbunsi.Substring(secho, 1) = "-" Then
                                    n = k + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline runs 15 px per arg character less 7, whenever the numerator
                        ' holds a √ (IndexOf >= 0). For 2√3: arg = 3 - 1 = 2, so the line
                        ' is 23 px.
                        If stbunsi.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, r + hosei, yy - 11, r + hosei + 15 * arg - 7, yy - 11)
                        End If
                        ' Denominator characters sit at a fixed 15 px pitch, 23 px below the
                        ' numerator row.
                        For chisei = 0 To stbunbo.Length - 1
                            If stbunbo.Substring(chisei, 1) >= "a" And stbunbo.Substring(chisei, 1) <= "z" Then
                                g.DrawString(stbunbo.Substring(chisei, 1), fonttype3, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 12 - 5 + 2)
                            ElseIf stbunbo.Substring(chisei, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 12 + 2)
                            ElseIf stbunbo.Substring(chisei, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 8)
                                anshen = True
                                g.DrawLine(pen1b, xx + i + 15 + 15 * (chisei + 1), 25 + yy - 9, xx + i + 15 + 15 * (chisei + 1) + 10, 25 + yy - 9)
                            ElseIf stbunbo.Substring(chisei, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 8)
                                anshen = True
                                g.DrawLine(pen1b, xx + i + 15 + 15 * (chisei + 1), 25 + yy - 9, xx + i + 15 + 15 * (chisei + 1) + 25, 25 + yy - 9)
                            Else
                                If anshen = False Then
                                    g.DrawString(stbunbo.Substring(chisei, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 12)
                                    g.DrawString(stbunbo.Substring(chisei, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 12)
                                Else
                                    g.DrawString(stbunbo.Substring(chisei, 1), fonttype1, Brushes.Black, xx + i + 5 + 15 * chisei, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the bar follows the denominator, at 13 px per character plus 5. For
                        ' "12", len is 31, the bar spans xx+i+5 to xx+i+44, and i grows by 43.
                        len = stbunbo.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + len + 13, 25 + yy - 12)
                        i += len + 7 + 5
                        j += stbunbo.ToString.Length + 1
                    Else
                        ' In this branch the numerator is at least as long as the denominator, so
                        ' hosei shifts the denominator right instead, and the numerator starts at
                        ' xx+i+5 unshifted.
                        hosei = (stbunsi.ToString.Length - stbunbo.ToString.Length) * 7
                        k = xx + i + 5
                        l = 0
                        m = 0
                        owari = 0
                        o = 0
                        n = 0
                        For seto = 0 To stbunsi.Length - 1
                            If stbunsi.Substring(seto, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, k, yy - 12)
                                m = k + 15 + 5
                                k = k + 15 + 2
                                l = 6
                                o = 2
                            ElseIf stbunsi.Substring(seto, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, k, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, k, yy - 4)
                                k = k + 14
                            ElseIf stbunsi.Substring(seto, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, k + 4, yy - 12)
                                k = k + 10
                            ElseIf stbunsi.Substring(seto, 1) >= "a" And stbunsi.Substring(seto, 1) <= "z" Then
                                g.DrawString(stbunsi.Substring(seto, 1), fonttype3, Brushes.Black, k, yy - 12 - 5 + 2)
                                k = k + 14
                            Else
                                g.DrawString(stbunsi.Substring(seto, 1), fonttype1, Brushes.Black, k, yy - 12)
                                k = k + 14
                            End If
                            If l = 6 Then
                                If stbunsi.Substring(seto, 1) = "+" Or stbunsi.Substring(seto, 1) = "-" Then
                                    n = k + 5 - 14
                                End If
                            End If
                        Next
                        ' For "√3+1", with k0 = xx+i+5: m is k0+20, n is k0+36 and owari is k0+64.
                        ' The overline therefore stops at n, before the +.
                        If l = 6 Then
                            owari = k + 5
                            If owari > n And n > 0 Then
                                g.DrawLine(pen1b, m, yy - 11, n, yy - 11)
                            Else
                                g.DrawLine(pen1b, m, yy - 11, owari, yy - 11)
                            End If
                        End If
                        ' The extra o of 2 px shifts the denominator further when the numerator
                        ' holds a root.
                        For retu = 0 To stbunbo.Length - 1
                            If stbunbo.Substring(retu, 1) >= "a" And stbunbo.Substring(retu, 1) <= "z" Then
                                g.DrawString(stbunbo.Substring(retu, 1), fonttype3, Brushes.Black, xx + i + 5 + hosei + o + 15 * retu, 23 + yy - 12 - 5 + 2)
                            ElseIf stbunbo.Substring(retu, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + i + 5 + hosei + o + 15 * retu, 23 + yy - 12 + 2)
                            ElseIf stbunbo.Substring(retu, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + hosei + o + 15 * retu, 23 + yy - 8)
                                anshen = True
                                g.DrawLine(pen1b, xx + i + 15 + hosei + o + 15 * (retu + 1), 25 + yy - 9, xx + i + 15 + hosei + o + 15 * (retu + 1) + 10, 25 + yy - 9)
                            ElseIf stbunbo.Substring(retu, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + i + 5 + hosei + o + 15 * retu, 23 + yy - 8)
                                anshen = True
                                g.DrawLine(pen1b, xx + i + 15 + hosei + o + 15 * (retu + 1), 25 + yy - 9, xx + i + 15 + hosei + o + 15 * (retu + 1) + 25, 25 + yy - 9)
                            Else
                                If anshen = False Then
                                    g.DrawString(stbunbo.Substring(retu, 1), fonttype1, Brushes.Black, xx + i + 5 + hosei + o + 15 * retu, 23 + yy - 12)
                                Else
                                    g.DrawString(stbunbo.Substring(retu, 1), fonttype1, Brushes.Black, xx + i + 5 + hosei + o + 15 * retu, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar follows the numerator, at 14 px per character plus 5, and gains
                        ' l = 6 px with a root. For "√3+1", len is 61, the bar ends at xx+i+74,
                        ' and i grows by 74.
                        len = stbunsi.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + len + 7 + l, 25 + yy - 12)
                        i = i + len + 7 + 5 + l - 5
                        j = j + stbunsi.ToString.Length + 1
                    End If
                End If
            Else
                ' A half-width character advances 14 px and counts 1. A double-byte character
                ' advances 28 px and counts 2, except ° at 12 px.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    i += 14
                    j += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        i += 12
                    Else
                        i += 28
                    End If
                    j += 2
                End If
            End If
            ' Load passes su = 20, so a line wraps at 40 half-width units or past 540 px.
            ' Punctuation that comes next is drawn at the end of the current line, and the
            ' appended space plus the extra Remove skip it.
            If j >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + i, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                len = i
                j = 0
                yy = yy + gyoukan
                i = 0
            End If
            ' This Remove is the step that makes every pass read a new first character.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch patch is freed here, because g and img stay in use.
        g11.Dispose()
        img11.Dispose()
    End Sub

    ''' <summary>
    ''' The True argument asks the clipboard to keep the image after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim dr As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        If dr = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then Clipboard.SetDataObject(.Image, True)
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Builds the sheet from the source window: its 太字 (RadioButton1) picks the font set, its
    ''' moniti, monkotas and mondai are copied, and its six figures go in two columns 650 px apart
    ''' and three rows 645 px apart with the texts laid out as in Form6.
    ''' </summary>
    Private Sub Form12_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The members are late-bound, so the source window needs RadioButton1, the arrays moniti,
        ' monkotas and mondai, and the properties kotacan1 to kotacan6. A missing member fails
        ' only at run time.
        Dim src As Object = moto()
        ' Each heir shows its own class name as the window title.
        Me.Text = Me.GetType().Name
        If src.Controls("RadioButton1").Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Index 0 is not copied.
        For za As Integer = 1 To 100
            moniti(za) = src.moniti(za)
            monkotas(za) = src.monkotas(za)
            mondai(za) = src.mondai(za)
        Next
        g.FillRectangle(Brushes.White, 0, 0, 1300, 1935)
        For k As Integer = 1 To 6
            ' The cell origins run from k = 1 at (0, 0) and k = 2 at (650, 0) to k = 6 at (650,
            ' 1290). 1290 + 645 gives the 1935 px page height.
            Dim j As Integer = 650 * ((k - 1) Mod 2)
            Dim i As Integer = 645 * ((k - 1) \ 2)
            ' CallByName reads kotacan1 to kotacan6 as properties and draws each picture at its
            ' own size at the cell origin.
            g.DrawImage(CallByName(src, "kotacan" & k, CallType.Get), j, i)
            ' The problem number is converted to full width, so 1 is drawn as "１.", 13 px below
            ' the text offset.
            g.DrawString(StrConv(k.ToString, VbStrConv.Wide) + ".", fnt, Brushes.Black, j, moniti(k) + 13 + i)
            ' The labels are drawn at y 560 in the cell and at x 50, 250 and 450. Their tests
            ' check the raw label, not kaitou's result.
            gyou2(20 + j, moniti(k) + i, mondai(k), 20)
            ' The first label is always drawn; the other two only when not empty.
            gyou2(50 + j, 560 + i, kaitou(k, 1), 20)
            If mondai(k + 20) <> "" Then
                gyou2(250 + j, 560 + i, kaitou(k, 2), 20)
            End If
            If mondai(k + 30) <> "" Then
                gyou2(450 + j, 560 + i, kaitou(k, 3), 20)
            End If
        Next
        ' The same bitmap that was drawn on becomes the displayed and printed image.
        PictureBox1.Image = img
    End Sub
End Class
