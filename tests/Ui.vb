Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test's body as a user works the program: on its own UI thread (the program's default
''' form instances belong to the thread that reaches them), answering the message boxes and file
''' dialogs that a handler opens the way a user would.
''' </summary>
Public Module Ui
    ''' <summary>The texts of the message boxes answered since the last Click or Act.</summary>
    Public Said As New List(Of String)
    Private Pending As New Queue(Of String)

    ''' <summary>
    ''' Runs body on a new UI thread, in a new empty working directory (where the program's
    ''' hard-coded D:\… paths are names), with the Cyrillic culture the program's texts need.
    ''' </summary>
    Public Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Dim home = Environment.CurrentDirectory
        Dim work = IO.Path.Combine(IO.Path.GetTempPath(), "renbeRel-test-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(work)
        ' Mono's file dialogs fall back to the desktop folder when the one they remember is gone.
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Environment.CurrentDirectory = work
        Dim t As New Thread(Sub()
                                Dim watcher = Watch()
                                Try
                                    Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
                                    Unexpected = Nothing
                                    Act(body)
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    watcher.Dispose()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                        f.Dispose()
                                    Next
                                End Try
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        If Not t.Join(TimeSpan.FromMinutes(5)) Then Throw New TimeoutException("UI thread did not finish")
        Environment.CurrentDirectory = home
        IO.Directory.Delete(work, True)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>The main window, shown, as the program's code reaches it (Form1.…).</summary>
    Public Function Main() As renbeRel.Form1
        Dim f = renbeRel.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show()
        Return f
    End Function

    ''' <summary>
    ''' A key pressed while control has the focus: raises its KeyDown as the control does on a key
    ''' (Xvfb has no window manager to give the window the keyboard focus that SendKeys needs).
    ''' </summary>
    Public Sub PressKey(control As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The click of a button that the designer keeps disabled, or hidden (PerformClick ignores
    ''' such a button): raises its Click event, which runs the handler wired to it.
    ''' </summary>
    Public Function ClickHidden(button As Button, ParamArray answers() As String) As List(Of String)
        Return Act(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty}), answers)
    End Function

    Public Function Click(button As Button, ParamArray answers() As String) As List(Of String)
        Return Act(Sub() button.PerformClick(), answers)
    End Function

    ''' <summary>
    ''' Does what a user does and answers each dialog it opens, in order: a message box gets the
    ''' button of that text ("OK", "Yes", "No"); a file dialog gets the path (or several paths)
    ''' typed into its name box and its Open or Save button. Returns the message box texts.
    ''' </summary>
    Public Function Act(action As Action, ParamArray answers() As String) As List(Of String)
        Said = New List(Of String)
        Pending = New Queue(Of String)(answers)
        ' Dialogs closed earlier may still stand in OpenForms for a while: they are not answered.
        Answered = New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        action()
        If Unexpected IsNot Nothing Then Throw New Exception("Unanswered dialog: " & Unexpected & " after " & String.Join(" | ", Said).Replace(vbCrLf, " "))
        If Pending.Count > 0 Then Throw New Exception(Pending.Count & " answers left unused; said: " & String.Join(" | ", Said))
        Return Said
    End Function

    Private Unexpected As String
    Private Answered As New HashSet(Of Form)

    ''' <summary>
    ''' Mono's file dialog makes thumbnails of the pictures in its folder on a thread that holds a
    ''' lock while it waits for the UI thread; closing the dialog then waits for that lock, and both
    ''' wait for ever. So the thumbnails are stopped, and the dialog is answered once the lock is free.
    ''' </summary>
    Private Function ThumbnailsBusy(f As Form) As Boolean
        Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim view = f.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.GetType.Name = "MWFFileView")
        If view Is Nothing Then Return False
        Dim creator = view.GetType.GetField("thumbCreator", Hidden).GetValue(view)
        If creator Is Nothing Then Return False
        creator.GetType.GetField("stopped", Hidden).SetValue(creator, True)
        Dim lock = creator.GetType.GetField("lockobject", Hidden).GetValue(creator)
        If Not Monitor.TryEnter(lock) Then Return True
        Monitor.Exit(lock)
        Return False
    End Function

    ''' <summary>
    ''' The timer that answers the dialogs of the UI thread for the whole test. A dialog is answered
    ''' after the tick returns (BeginInvoke), so that the timer ticks again for a message box that
    ''' the answer itself opens; one that no answer awaits is closed and fails the test.
    ''' </summary>
    Private Function Watch() As Windows.Forms.Timer
        Dim tm As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                    If Not f.Modal OrElse Not f.Visible OrElse Answered.Contains(f) Then Continue For
                                    If ThumbnailsBusy(f) Then Continue For
                                    Answered.Add(f)
                                    Dim answer As String = If(Pending.Count > 0, Pending.Dequeue(), Nothing)
                                    If answer Is Nothing Then Unexpected = DescribeDialog(f)
                                    f.BeginInvoke(Sub()
                                                      Try
                                                          If ThumbnailsBusy(f) Then
                                                              Answered.Remove(f)
                                                              Pending = New Queue(Of String)({answer}.Concat(Pending))
                                                              Return
                                                          End If
                                                          AnswerDialog(f, answer)
                                                          ' A file dialog that refused the name (its message box answered) is still up.
                                                          If f.Visible AndAlso Not f.IsDisposed Then Answered.Remove(f)
                                                      Catch ex As Exception
                                                          Unexpected = ex.ToString
                                                      End Try
                                                  End Sub)
                                    Exit For
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    Private Function DescribeDialog(f As Form) As String
        Dim text = MessageText(f)
        Return f.GetType.Name & " '" & f.Text & "' " & If(text, "").Replace(vbCrLf, " ")
    End Function

    Private Function MessageText(f As Form) As String
        If Not f.GetType.Name.Contains("MessageBox") Then Return Nothing
        Dim fld = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CStr(fld.GetValue(f))
    End Function

    Private Sub AnswerDialog(f As Form, answer As String)
        Dim text = MessageText(f)
        Dim buttons = f.Controls.OfType(Of Button)().ToList
        If text IsNot Nothing Then
            Said.Add(text)
            Dim b = buttons.FirstOrDefault(Function(x) x.Text = answer)
            If b Is Nothing Then b = buttons.First
            b.PerformClick()
        Else
            ' A file dialog: a cancelled one gets Cancel.
            If answer Is Nothing OrElse answer = "Cancel" Then
                buttons.First(Function(x) x.Text = "Cancel").PerformClick()
                Return
            End If
            Dim label = f.Controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
            Dim nameBox = f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType Is GetType(ComboBox)).OrderBy(Function(c) Math.Abs(c.Top - label.Top)).First
            Dim okButton = buttons.First(Function(x) x.Text = "Open" OrElse x.Text = "Save")
            nameBox.Text = answer
            okButton.PerformClick()
        End If
    End Sub
End Module
