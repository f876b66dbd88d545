Imports System.Threading

''' <summary>
''' Test harness: one UI thread with a message loop; keys are pressed as real X key events
''' (xdotool) into the active window, and modal dialogs are answered the same way.
''' </summary>
Public Module Ui
    Private mHost As Control

    Private Sub Start()
        If mHost IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim th As New Thread(Sub()
                                 mHost = New Control
                                 mHost.CreateControl()
                                 Dim h = mHost.Handle
                                 Dim keep As New Windows.Forms.Timer With {.Interval = 20}
                                 AddHandler keep.Tick, Sub()
                                                           ' Mono's form finalizer fails when it detaches a form from an owner that is disposed or
                                                           ' drawn on the UI thread. The program's App.config lets it go on; the test runner does not
                                                           ' read that config, so here the program's forms are not finalized.
                                                           For Each frm As Form In Application.OpenForms
                                                               GC.SuppressFinalize(frm)
                                                           Next
                                                       End Sub
                                 keep.Start()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        th.IsBackground = True
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        ready.WaitOne()
    End Sub

    Public Sub Run(ByVal act As Action)
        Start()
        mHost.Invoke(act)
    End Sub

    Public Function Eval(Of T)(ByVal fnc As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = fnc())
        Return result
    End Function

    ''' <summary>Runs the action on the UI thread without waiting (it may open a modal dialog).</summary>
    Public Sub Post(ByVal act As Action)
        Start()
        mHost.BeginInvoke(act)
    End Sub

    Public Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal what As String = "condition", Optional ByVal seconds As Integer = 20)
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            If Eval(cond) Then Return
            Thread.Sleep(100)
        Loop While Now < limit
        Diagnostics.Process.Start("import", "-window root /tmp/ya0501-timeout.png").WaitForExit()
        Throw New TimeoutException("timed out waiting for " & what)
    End Sub

    ' The last opened form still shown is the active window (Mono keeps no active form without a window manager).
    Public Function TopForm() As Form
        Dim top As Form = Nothing
        For Each frm As Form In Application.OpenForms
            If frm.Visible Then top = frm
        Next
        Return top
    End Function

    Public Function ActiveForm() As Form
        Return Eval(AddressOf TopForm)
    End Function

    ''' <summary>Waits until a form of type T is the active window.</summary>
    Public Function WaitForm(Of T As Form)() As T
        WaitFor(Function() TypeOf TopForm() Is T AndAlso TopForm().Visible, GetType(T).Name)
        Thread.Sleep(300)
        Return CType(ActiveForm(), T)
    End Function

    Private Sub Xdo(ByVal args As String)
        Dim wid As IntPtr = Eval(Function() TopForm().Handle)
        Dim psi As New Diagnostics.ProcessStartInfo("bash", "-c ""xdotool windowfocus --sync " & wid.ToString & " && xdotool " & args & """")
        psi.UseShellExecute = False
        Diagnostics.Process.Start(psi).WaitForExit()
        Thread.Sleep(250)
        Run(Sub() Application.DoEvents())
    End Sub

    ''' <summary>Presses keys (xdotool names: Return, Home, F12, shift+F5 ...) in the active window.</summary>
    Public Sub Press(ParamArray keys() As String)
        Xdo("key --delay 80 " & String.Join(" ", keys))
    End Sub

    ''' <summary>Types text (ASCII) into the focused control of the active window.</summary>
    Public Sub Type(ByVal text As String)
        Xdo("type --delay 60 '" & text & "'")
    End Sub

    ''' <summary>Waits for a message box, returns its text and answers it.</summary>
    Public Function AnswerMessage(Optional ByVal answer As DialogResult = DialogResult.OK) As String
        WaitFor(Function() TopForm() IsNot Nothing AndAlso TopForm().GetType.Name = "MessageBoxForm", "message box")
        Thread.Sleep(300)
        Dim box As Form = ActiveForm()
        Dim text As String = Eval(Function() CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
        Select Case answer
            Case DialogResult.Yes : Press("y")              'Mono's message box takes the initial of its button
            Case DialogResult.No : Press("n")
            Case Else : Press("Return")
        End Select
        WaitFor(Function() TopForm() IsNot box, "message box to close")
        Return text
    End Function

End Module
