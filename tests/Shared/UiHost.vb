' Test helper: starts a program through its own entry point on a UI thread, runs code on that
' thread, and answers the modal dialogs (message boxes, input boxes) the program opens.
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

Public Module UiHost
    Public MainForm As Form
    Private uiThread As Thread

    ''' <summary>Runs the exe's entry point on its own thread and waits for its visible, loaded Form1.</summary>
    Public Function Start(ByVal program As Assembly) As Form
        If MainForm IsNot Nothing Then Return MainForm
        Dim entry As MethodInfo = program.EntryPoint
        uiThread = New Thread(Sub()
                                  Dim args As Object() = If(entry.GetParameters().Length = 0, Nothing, New Object() {New String() {}})
                                  entry.Invoke(Nothing, args)
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        MainForm = WaitFor(Function() FindForm("Form1", program), 60000)
        WaitFor(Function() Loaded(MainForm) OrElse FindForm("MessageBoxForm") IsNot Nothing, 60000)
        Return MainForm
    End Function

    ''' <summary>True once the form's Load has ended and Shown was raised (Mono's own flag).</summary>
    Public Function Loaded(ByVal form As Form) As Boolean
        Return CBool(GetType(Form).GetField("shown_raised", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form))
    End Function

    Public Function FindForm(ByVal name As String, Optional ByVal program As Assembly = Nothing) As Form
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name = name AndAlso (program Is Nothing OrElse f.GetType().Assembly Is program) Then Return f
        Next
        Return Nothing
    End Function

    Public Function WaitFor(Of T)(ByVal probe As Func(Of T), Optional ByVal timeoutMs As Integer = 20000) As T
        Dim until As Date = Date.Now.AddMilliseconds(timeoutMs)
        Do
            Dim value As T = probe()
            If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            If Date.Now > until Then Throw New TimeoutException("waited in vain")
            Thread.Sleep(50)
        Loop
    End Function

    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        Return CType(MainForm.Invoke(f), T)
    End Function

    Public Sub OnUi(ByVal a As Action)
        MainForm.Invoke(a)
    End Sub

    ''' <summary>Starts an action on the UI thread without waiting: for clicks that open a dialog.</summary>
    Public Sub Post(ByVal a As Action)
        MainForm.BeginInvoke(a)
    End Sub

    Public Function Control(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>The value of a member of the form: a WithEvents control (a property) or a form-level variable.</summary>
    Public Function Field(ByVal form As Object, ByVal name As String) As Object
        Const all As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = form.GetType().GetProperty(name, all)
        If p IsNot Nothing Then Return p.GetValue(form)
        Return form.GetType().GetField(name, all).GetValue(form)
    End Function

    ''' <summary>Waits for a modal message box, closes it with the answer and returns its text.</summary>
    Public Function Answer(Optional ByVal result As DialogResult = DialogResult.OK, Optional ByVal timeoutMs As Integer = 20000) As String
        Dim box As Form = WaitFor(Function() FindForm("MessageBoxForm"), timeoutMs)
        Dim text As String = OnUi(Function() CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
        OnUi(Sub() box.DialogResult = result)
        ' The box's loop ends only after that call returns: wait until the box is closed.
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Contains(box))
        Return text
    End Function

    ''' <summary>Waits for an input box (a form with one text box), types the text and presses OK.</summary>
    Public Sub AnswerInput(ByVal text As String, Optional ByVal timeoutMs As Integer = 20000)
        Dim box As Form = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot MainForm AndAlso f.Modal AndAlso f.Controls.OfType(Of TextBox).Any()), timeoutMs)
        OnUi(Sub()
                 box.Controls.OfType(Of TextBox).First().Text = text
                 box.DialogResult = DialogResult.OK
             End Sub)
    End Sub

    ''' <summary>Closes every message box still open, answering OK; returns their texts.</summary>
    Public Function AnswerAll(Optional ByVal quietMs As Integer = 1500) As List(Of String)
        Dim texts As New List(Of String)
        Do
            Try
                texts.Add(Answer(DialogResult.OK, quietMs))
            Catch ex As TimeoutException
                Return texts
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Ends the program as Application.Exit does and waits for its thread. A program thread still running
    ''' when the runner exits is aborted by Mono; an abort that lands in a window's handler reaches the
    ''' program's ThreadException handler, whose message box then keeps the runner from ever exiting.
    ''' </summary>
    Public Sub CloseProgram()
        If MainForm Is Nothing Then Return
        Post(Sub() Application.Exit())
        If Not uiThread.Join(20000) Then AnswerAll()
        uiThread.Join(20000)
    End Sub
End Module

''' <summary>Every test class of an assembly is in this collection, so the program they share is ended after the last.</summary>
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramEnd)
End Class

Public Class ProgramEnd
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseProgram()
    End Sub
End Class
