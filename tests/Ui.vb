Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs window code on the tests' one STA thread and answers, in order, the message boxes and
''' file dialogs that it opens, as a user would: a path typed in the file name box then Open,
''' or a button of the message box.
''' </summary>
Public Class Ui

    ''' <summary>For a file dialog a path, or "cancel"; for a message box "ok", "yes", "no" or "cancel".</summary>
    Public ReadOnly Answers As New Queue(Of String)
    ''' <summary>The texts of the message boxes answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    Private ReadOnly answered As New HashSet(Of Form)
    Private failure As Exception

    Public Sub New(ByVal ParamArray answers() As String)
        For Each answer As String In answers
            Me.Answers.Enqueue(answer)
        Next
    End Sub

    ''' <summary>
    ''' All window work runs on one STA thread, as in the program, where every window lives on
    ''' the thread that started it. After a window that does not return, the others fail at once.
    ''' </summary>
    Private Shared ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private Shared ui_thread As Thread
    Private Shared stuck As Boolean

    Public Sub Run(ByVal body As Action)
        If stuck Then Throw New TimeoutException("An earlier window did not return.")
        If ui_thread Is Nothing Then
            ui_thread = New Thread(Sub()
                                       For Each item As Action In work.GetConsumingEnumerable()
                                           item()
                                       Next
                                   End Sub)
            ui_thread.IsBackground = True
            ui_thread.SetApartmentState(ApartmentState.STA)
            ui_thread.Start()
        End If
        Dim done As New ManualResetEventSlim()
        work.Add(Sub()
                     Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                     AddHandler timer.Tick, AddressOf answer_dialogs
                     timer.Start()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         timer.Dispose()
                         For Each open_form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             open_form.Dispose()
                         Next
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(60000) Then
            stuck = True
            Throw New TimeoutException("The window did not return; answers left: " & String.Join(", ", Answers) & "; messages: " & String.Join(" / ", Messages))
        End If
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
        Assert.Empty(Answers)
    End Sub

    ''' <summary>Pumps the window's messages until the condition holds.</summary>
    Public Shared Sub Wait(ByVal condition As Func(Of Boolean))
        Dim limit As Date = Date.Now.AddSeconds(60)
        Do Until condition()
            If Date.Now > limit Then Throw New TimeoutException("Condition not met.")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs the action once, on the window's thread, as soon as the condition holds.</summary>
    Public Shared Sub Once(ByVal condition As Func(Of Boolean), ByVal action As Action)
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   If Not condition() Then Return
                                   timer.Dispose()
                                   action()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Calls a control's protected On... method, as the user's click or hover does.</summary>
    Public Shared Sub raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
    End Sub

    Private Sub answer_dialogs(ByVal sender As Object, ByVal e As EventArgs)
        answered.RemoveWhere(Function(f) Not f.Visible)
        For Each open_form As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If answered.Contains(open_form) OrElse Not open_form.Visible Then Continue For
            ' Mono's message box keeps its text in msgbox_text; its file dialogs are a form whose
            ' owner field holds the FileDialog.
            Dim text As String = TryCast(field(open_form, "msgbox_text"), String)
            Dim dialog As FileDialog = TryCast(field(open_form, "owner"), FileDialog)
            If text Is Nothing AndAlso dialog Is Nothing Then Continue For
            answered.Add(open_form)
            Dim answer As String = "cancel"
            If Answers.Count > 0 Then
                answer = Answers.Dequeue()
            Else
                failure = New Exception("Unexpected dialog: " & If(text, dialog.Title))
            End If
            If text IsNot Nothing Then
                Messages.Add(text)
                open_form.DialogResult = CType([Enum].Parse(GetType(DialogResult), answer, True), DialogResult)
            ElseIf answer = "cancel" Then
                open_form.DialogResult = DialogResult.Cancel
            Else
                CType(field(dialog, "fileNameComboBox"), ComboBox).Text = answer
                ' Posted, since the click may open a message box (overwrite?) that this tick answers.
                Dim open_save As Button = CType(field(dialog, "openSaveButton"), Button)
                open_form.BeginInvoke(New Action(AddressOf open_save.PerformClick))
            End If
        Next
    End Sub

    Private Shared Function field(ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = target.GetType()
        Do While type IsNot Nothing
            Dim found As FieldInfo = type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If found IsNot Nothing Then Return found.GetValue(target)
            type = type.BaseType
        Loop
        Return Nothing
    End Function

End Class
