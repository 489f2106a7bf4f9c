''' <summary>
''' Test helpers: the program's default windows by name, clicks, answers to modal dialogs, and
''' dark-pixel counts on the sheets.
''' </summary>
Module Kotae
    Private ReadOnly jobs As New Concurrent.BlockingCollection(Of Action)
    Private uiThread As Threading.Thread

    ''' <summary>
    ''' Runs a test's body on the one thread that all the windows live on, as in the program.
    ''' </summary>
    Sub Ui(body As Action)
        If uiThread Is Nothing Then
            uiThread = New Threading.Thread(Sub()
                                                For Each job In jobs.GetConsumingEnumerable()
                                                    job()
                                                Next
                                            End Sub) With {.IsBackground = True}
            uiThread.SetApartmentState(Threading.ApartmentState.STA)
            uiThread.Start()
        End If
        Dim err As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim()
            jobs.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             err = ex
                         Finally
                             Tojiru()
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(5)) Then Throw New TimeoutException("The window did not answer within five minutes.")
        End Using
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' Types text into a combo box as the keyboard does; under Mono it lands in the box's edit
    ''' field. Setting Text instead would pick the list item that matches in any case.
    ''' </summary>
    Sub Utsu(combo As Object, text As String)
        CType(GetType(ComboBox).GetField("textbox_ctrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(combo), TextBox).Text = text
    End Sub

    ''' <summary>
    ''' The program's default instance of the window called name, as its own code reaches it.
    ''' </summary>
    Function Mado(name As String) As Object
        Return CallByName(円周角印刷.My.MyProject.Forms, name, CallType.Get)
    End Function

    Function Ko(f As Object, name As String) As Object
        Return CType(f, Form).Controls(name)
    End Function

    Sub Oshi(f As Object, name As String)
        CType(Ko(f, name), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Raises a control's own event, as a click or a mouse move on it would.
    ''' </summary>
    Sub Hakka(c As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Runs act and presses the default button of every modal dialog that it opens (OK, Yes).
    ''' Returns the message boxes' texts and the other dialogs' titles, in order.
    ''' </summary>
    Function Kotaeru(act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick,
            Sub()
                For Each o As Form In Application.OpenForms
                    If o.Modal AndAlso o.Visible Then
                        Dim fi = o.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        seen.Add(If(fi Is Nothing, o.Text, CStr(fi.GetValue(o))))
                        If o.AcceptButton IsNot Nothing Then o.AcceptButton.PerformClick() Else o.DialogResult = DialogResult.OK
                        Exit For
                    End If
                Next
            End Sub
        t.Start()
        Try
            act()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Dark pixels of bmp inside the rectangle.
    ''' </summary>
    Function Kuro(bmp As Bitmap, r As Rectangle) As Integer
        Dim n As Integer = 0
        For y = r.Top To r.Bottom - 1
            For x = r.Left To r.Right - 1
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>
    ''' The set windows' names: FormN1 for sets A … J.
    ''' </summary>
    Function Set1(n As Integer) As String
        Return "Form" & n & "1"
    End Function

    ''' <summary>
    ''' Closes every window, and drops the default instances that were made but never shown, so
    ''' the next test starts as the program does.
    ''' </summary>
    Sub Tojiru()
        For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
            o.Close()
            o.Dispose()
        Next
        Dim forms = 円周角印刷.My.MyProject.Forms
        For Each fi In forms.GetType().GetFields()
            TryCast(fi.GetValue(forms), Form)?.Dispose()
        Next
    End Sub
End Module
