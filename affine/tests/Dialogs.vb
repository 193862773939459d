Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmMain as the user would: raises the events its handlers are joined to, and answers
''' the modal dialogs that they open, in turn, from a timer on the UI thread.
''' </summary>
Friend Module Dialogs
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Runs work; each modal dialog it opens gets the next answer. A dialog beyond the answers is
    ' cancelled and fails the test.
    Public Sub Answering(ByVal work As Action, ByVal ParamArray answers() As Action(Of Form))
        Dim seen As New List(Of Form)
        Dim unexpected As Integer = 0
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, _
            Sub()
                For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If dialog.Modal AndAlso dialog.Visible AndAlso Not seen.Contains(dialog) Then
                        seen.Add(dialog)
                        If seen.Count <= answers.Length Then
                            answers(seen.Count - 1)(dialog)
                        Else
                            unexpected += 1
                            dialog.DialogResult = DialogResult.Cancel
                        End If
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            work()
        Finally
            timer.Dispose()
        End Try
        Assert.Equal(0, unexpected)
        Assert.Equal(answers.Length, seen.Count)
    End Sub

    ' Raises the button's Click event, which frmMain's handler is joined to.
    Public Sub Click(ByVal button As Button, ByVal ParamArray answers() As Action(Of Form))
        Answering(Sub() GetType(Control).GetMethod("OnClick", Hidden).Invoke(button, New Object() {EventArgs.Empty}), answers)
    End Sub

    ' Leaves a dialog that the test itself shows to its own work.
    Public ReadOnly Leaving As Action(Of Form) = Sub(dialog) Return

    ' Notes the text of a message box and closes it.
    Public Function Message(ByVal texts As List(Of String)) As Action(Of Form)
        Return Sub(box)
                   texts.Add(CStr(box.GetType().GetField("msgbox_text", Hidden).GetValue(box)))
                   box.DialogResult = DialogResult.OK
               End Sub
    End Function

    ' Types text into the input box and presses OK.
    Public Function Typing(ByVal text As String) As Action(Of Form)
        Return Sub(box)
                   box.Controls.OfType(Of TextBox)().First().Text = text
                   DirectCast(box.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Public Function Cancelling() As Action(Of Form)
        Return Sub(box) box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel" OrElse b.Text = "キャンセル").PerformClick()
    End Function

    ' Enters the path as the file name in a file dialog and presses Open or Save.
    Public Function Choosing(ByVal path As String) As Action(Of Form)
        Return Sub(dialog)
                   Descendants(dialog).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   DirectCast(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    Public Function SetField(ByVal frm As frmMain, ByVal name As String, ByVal value As Object) As frmMain
        GetType(frmMain).GetField(name, Hidden).SetValue(frm, value)
        Return frm
    End Function
End Module
