''' <summary>
''' Opens frmMain as the program does and drives it as a user would: it finds the controls by name,
''' clicks them, and answers the message boxes and file dialogs the form opens. Under Mono those are
''' modal forms in Application.OpenForms, and a Timer on this thread ticks inside their loops.
''' </summary>
Public Class FormDriver
    Implements IDisposable

    Public ReadOnly Form As Coding1GUI.frmMain
    ''' <summary>The text of every message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents timer As New Timer With {.Interval = 50}

    ''' <summary>Starts the form in the test's output folder, which holds CODING1.dll.</summary>
    Public Sub New()
        Me.New(AppDomain.CurrentDomain.BaseDirectory)
    End Sub

    ''' <summary>Starts the form in folder; each answer handles the next dialog it opens.</summary>
    Public Sub New(folder As String, ParamArray answers() As Action(Of Form))
        Environment.CurrentDirectory = folder
        For Each answer In answers : Me.answers.Enqueue(answer) : Next
        Form = New Coding1GUI.frmMain
        timer.Start()
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Function Find(Of T As Control)(name As String) As T
        Return CType(Form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Text(name As String) As String
        Return Find(Of Control)(name).Text
    End Function

    ''' <summary>Clicks the named button or radio button; each answer handles the next dialog it opens.</summary>
    Public Sub Click(name As String, ParamArray answers() As Action(Of Form))
        For Each answer In answers : Me.answers.Enqueue(answer) : Next
        Dim ctl = Find(Of Control)(name)
        If TypeOf ctl Is RadioButton Then CType(ctl, RadioButton).PerformClick() Else CType(ctl, Button).PerformClick()
        Assert.Empty(Me.answers)
    End Sub

    ''' <summary>Chooses path in an open or save dialog.</summary>
    Public Shared Function Choose(path As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim names = AllControls(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   ' The box's history would turn a path that differs only in case into the one it holds.
                   names.Items.Clear()
                   names.Text = path
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Presses the button of that caption: "OK" or "Cancel" in a message box, "Cancel" in a file dialog.</summary>
    Public Shared Function Press(caption As String) As Action(Of Form)
        Return Sub(dialog) AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text = caption).PerformClick()
    End Function

    Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In AllControls(child) : Yield grandChild : Next
        Next
    End Function

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If dialog Is Form OrElse Not dialog.Visible OrElse Not answered.Add(dialog) Then Continue For
            Dim message = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If message IsNot Nothing Then Messages.Add(CStr(message.GetValue(dialog)))
            ' A dialog nobody expected is closed, so that a broken job fails instead of hanging.
            ' The answer runs after this tick, so that a dialog it opens in turn gets its own.
            If answers.Count > 0 Then dialog.BeginInvoke(answers.Dequeue(), dialog) Else dialog.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        If Not Form.IsDisposed Then Form.Dispose()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
    End Sub
End Class
