Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers each modal dialog that opens while it lives, as a user would: with the next queued
''' answer, else (or where that is Nothing) Yes or OK. Keeps "caption:message" of each one in Seen.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Done As New HashSet(Of Form)
    Private WithEvents Clock As New Timer With {.Interval = 100}

    Sub New(ParamArray answers() As Action(Of Form))
        For Each a In answers : Me.Answers.Enqueue(a) : Next
        For Each f As Form In Application.OpenForms : Done.Add(f) : Next
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Done.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
            Done.Add(f)
            Dim xMsg = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Seen.Add(f.Text & ":" & If(xMsg Is Nothing, "", CStr(xMsg.GetValue(f))))
            Dim xAnswer As Action(Of Form) = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
            If xAnswer Is Nothing Then f.DialogResult = DialogResult.Yes Else xAnswer(f)
        Next
    End Sub

    Public Shared Sub No(f As Form)
        f.DialogResult = DialogResult.No
    End Sub

    ''' <summary>Presses the dialog's default button, as Enter does.</summary>
    Public Shared Sub Accept(f As Form)
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Calls a control's protected On... method, as the window system would.</summary>
    Public Shared Sub Raise(c As Control, name As String, args As EventArgs)
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(c, {args})
    End Sub

    Public Shared Function Drop(ParamArray paths() As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
    End Sub
End Class
