Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs a program's window on a thread of its own, as its program would, and lets a test act on
''' it there. Message boxes it shows are recorded and answered OK.
''' </summary>
Public Class Gui
    Implements IDisposable

    Public Form As Form
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly uiThread As Thread
    Private ReadOnly shown As New ManualResetEvent(False)
    ''' <summary>A control of the window's thread that outlives the window, to end its message loop.</summary>
    Private pump As Control

    Public Sub New(ByVal create As Func(Of Form))
        uiThread = New Thread(Sub()
                                  Dim watcher As New Windows.Forms.Timer With {.Interval = 50}
                                  AddHandler watcher.Tick, AddressOf AnswerMessageBoxes
                                  watcher.Start()
                                  pump = New Control()
                                  pump.CreateControl()
                                  Form = create()
                                  ' A desktop's window manager activates a window it shows; bare Xvfb has none.
                                  AddHandler Form.Shown, Sub()
                                                             GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {EventArgs.Empty})
                                                             shown.Set()
                                                         End Sub
                                  Application.Run(Form)
                                  Form.Dispose()
                                  watcher.Dispose()
                                  shown.Set()
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        shown.WaitOne(30000)
    End Sub

    Private ReadOnly seen As New HashSet(Of Form)

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each window As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Form AndAlso f.GetType().Name <> "MessageBoxForm" AndAlso seen.Add(f)).ToList()
            SyncLock Messages
                Messages.AddRange(window.Controls.OfType(Of Label)().Select(Function(l) l.Text))
            End SyncLock
        Next
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso seen.Add(f)).ToList()
            SyncLock Messages
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            End SyncLock
            ' Closed on the thread that shows it: closing a box from another thread ends that thread's message loop.
            box.BeginInvoke(Sub() box.DialogResult = DialogResult.OK)
        Next
    End Sub

    ''' <summary>Runs code on the window's thread and returns its result.</summary>
    Public Function [Do](Of T)(ByVal code As Func(Of T)) As T
        Return CType(Form.Invoke(code), T)
    End Function

    Public Sub [Do](ByVal code As Action)
        Form.Invoke(code)
    End Sub

    ''' <summary>Clicks a control that the window or one of its pages holds, by name.</summary>
    Public Sub Click(ByVal page As Control, ByVal name As String)
        [Do](Sub() CType(page.Controls(name), Button).PerformClick())
    End Sub

    ''' <summary>Shows a page in the window's Panel1 in place of the one it shows.</summary>
    Public Sub Show(ByVal page As Control)
        [Do](Sub()
                 Form.Controls("Panel1").Controls.Clear()
                 Form.Controls("Panel1").Controls.Add(page)
             End Sub)
    End Sub

    ''' <summary>Calls a control's protected On... method on the window's thread, as a user's action would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        [Do](Sub() target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e}))
    End Sub

    ''' <summary>True once the condition, checked on the window's thread, holds; False after 20 s.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 20000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            If Ended(0) Then Return False
            Try
                If [Do](condition) Then Return True
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
            Thread.Sleep(50)
        End While
        Return False
    End Function

    Public Function MessageShown(ByVal part As String) As Boolean
        SyncLock Messages
            Return Messages.Any(Function(m) m.Contains(part))
        End SyncLock
    End Function

    ''' <summary>True when the program's message loop has ended within the time given.</summary>
    Public Function Ended(ByVal milliseconds As Integer) As Boolean
        Return uiThread.Join(milliseconds)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Two threads pumping the X display at once break Mono's driver, so a loop that is still
        ' running ends here; one that lost its quit message to Mono is aborted.
        If Not Ended(0) Then
            pump.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
            If Not Ended(5000) Then
                uiThread.Abort()
                Ended(5000)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts back the Shared fields of the given classes (the pages' single instances, the choices
    ''' they share) as they were the first time this was called, so each test starts the program anew.
    ''' </summary>
    Public Shared Sub ResetShared(ByVal ParamArray types() As Type)
        For Each type As Type In types
            Dim fields As FieldInfo() = type.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Where(Function(f) Not f.IsLiteral AndAlso Not f.IsInitOnly).ToArray()
            If Not initial.ContainsKey(type) Then initial(type) = fields.Select(Function(f) f.GetValue(Nothing)).ToArray()
            For i As Integer = 0 To fields.Length - 1
                fields(i).SetValue(Nothing, initial(type)(i))
            Next
        Next
    End Sub

    Private Shared ReadOnly initial As New Dictionary(Of Type, Object())

End Class
