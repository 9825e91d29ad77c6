Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The app's main window, built by the program's own start path (My.MyApplication) on a thread
''' of its own, against the stand-in instrument of one family; the test drives it by its controls.
''' </summary>
Public Class AppUnderTest
    Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase
    Public Form As FVC3.frmGDS
    Public Scope As Scope

    ''' <summary>Runs body on a new STA thread with the main window shown.</summary>
    Public Shared Sub Run(ByVal family As String, ByVal body As Action(Of AppUnderTest))
        Dim err As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim t As New Thread(
            Sub()
                Try
                    Using s As New Scope(family)
                        Dim app As New AppUnderTest With {.Scope = s}
                        Dim myApp = GetType(FVC3.frmGDS).Assembly.GetType("My.MyApplication")
                        Dim instance = Activator.CreateInstance(myApp, True)
                        myApp.GetMethod("OnCreateMainForm", Any).Invoke(instance, Nothing)
                        app.Form = CType(myApp.GetProperty("MainForm", Any).GetValue(instance), FVC3.frmGDS)
                        app.Form.Show()
                        Try
                            body(app)
                        Finally
                            app.Form.Dispose()
                        End Try
                    End Using
                Catch ex As Exception
                    err = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
                End Try
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If err IsNot Nothing Then err.Throw()
    End Sub

    ''' <summary>A control, field or property of the main window by its name.</summary>
    Public Function Item(ByVal name As String) As Object
        Dim p = GetType(FVC3.frmGDS).GetProperty(name, Any)
        If p IsNot Nothing Then Return p.GetValue(Form)
        Return GetType(FVC3.frmGDS).GetField(name, Any).GetValue(Form)
    End Function

    ''' <summary>Calls a method of the main window.</summary>
    Public Function [Call](ByVal name As String, ByVal ParamArray args() As Object) As Object
        Try
            Return GetType(FVC3.frmGDS).GetMethod(name, Any).Invoke(Form, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>Clicks a control, as a user does, by raising its Click event.</summary>
    Public Sub Click(ByVal name As String)
        Dim c = CType(Item(name), Control)
        c.GetType().GetMethod("OnClick", Any).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Lets the window work until the condition holds; fails after the timeout.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim until = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Throw New TimeoutException("condition not met")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Answers the next modal window that opens (a file dialog, message box or other dialog)
    ''' with the action, from a timer that runs while that window's loop runs.
    ''' </summary>
    Public Sub Answer(ByVal action As Action(Of Form))
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f IsNot Form AndAlso f.Modal Then
                        timer.Stop()
                        action(f)
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    ' ---- Helpers for the tab tests ----

    ''' <summary>Raises an event of a control (DoubleClick, MouseClick, MouseWheel...) as the user's action does.</summary>
    Public Sub Raise(ByVal name As String, ByVal eventName As String, ByVal args As EventArgs)
        Dim c = Item(name)
        Try
            c.GetType().GetMethod("On" & eventName, Any).Invoke(c, {args})
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub

    ''' <summary>
    ''' Answers the next modal window by typing text into its text box (an input box) or editable
    ''' combo box (a file dialog's file name) and pressing its accept button; then answers the
    ''' window after it with thenAnswer, if given.
    ''' </summary>
    Public Sub AnswerText(ByVal text As String, Optional ByVal thenAnswer As Action(Of Form) = Nothing)
        Answer(Sub(f)
                   f.Controls.Cast(Of Control).First(Function(c) TypeOf c Is TextBox OrElse
                       (c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = text
                   If thenAnswer IsNot Nothing Then Answer(thenAnswer)
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub)
    End Sub

    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XSetInputFocus(ByVal d As IntPtr, ByVal w As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XCloseDisplay(ByVal d As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Gives the main window the input focus, as the user's click on it does. The virtual display has
    ''' no window manager to do so, and Mono's Form.ActiveForm then stays Nothing.
    ''' </summary>
    Public Sub Activate()
        Dim d = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(d, Form.Handle, 2, IntPtr.Zero)
        XCloseDisplay(d)
        WaitFor(Function() Form.ActiveForm Is Form, 5)
    End Sub

    ''' <summary>
    ''' Answers the next modal window on whatever thread shows it (e.g. a message box of a worker
    ''' thread while the window's thread waits for that thread), running the action on its thread.
    ''' </summary>
    Public Sub AnswerAnyThread(ByVal action As Action(Of Form))
        Dim poll As Threading.Timer = Nothing
        poll = New Threading.Timer(
            Sub(o)
                Try
                    For Each f In Application.OpenForms.Cast(Of Form).ToArray()
                        If f IsNot Form AndAlso f.Modal AndAlso f.Visible Then
                            poll.Dispose()
                            f.BeginInvoke(New MethodInvoker(Sub() action(f)))
                            Exit For
                        End If
                    Next
                Catch ex As InvalidOperationException
                End Try
            End Sub, Nothing, 200, 200)
    End Sub

    ''' <summary>Runs open, which shows the context menu, and clicks item index of that menu.</summary>
    Public Sub ChooseInMenu(ByVal menu As ContextMenu, ByVal index As Integer, ByVal open As Action)
        Form.BeginInvoke(New MethodInvoker(
            Sub()
                menu.MenuItems(index).PerformClick()
                CType(GetType(Menu).GetField("Wnd", Any).GetValue(menu), Control).Hide()
            End Sub))
        open()
    End Sub

    ''' <summary>Raises a mouse event ("MouseDown", "MouseMove", "MouseUp") on a control.</summary>
    Public Shared Sub Mouse(ByVal c As Control, ByVal ev As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        c.GetType().GetMethod("On" & ev, Any).Invoke(c, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub
End Class
