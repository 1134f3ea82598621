' Shows Form1 as the program builds it on a thread of its own and answers its message boxes, which
' are modal under Mono too.
Public Class FormDriver

    Public ReadOnly Messages As New List(Of String)
    ' The answer to the overwrite question; every other box is answered OK.
    Public OverwriteAnswer As DialogResult = DialogResult.No
    ' Called on every tick of the answering timer, which ticks while a modal dialog is open.
    Public WhileRunning As Action(Of Form1)

    Public Sub Run(action As Action(Of Form1))
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Try
                    Using form As New Form1(), timer As New Windows.Forms.Timer()
                        timer.Interval = 50
                        AddHandler timer.Tick,
                            Sub()
                                Try
                                    OnTick(form)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub
                        timer.Start()
                        form.Show()
                        Application.DoEvents()
                        action(form)
                    End Using
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        Assert.True(thread.Join(TimeSpan.FromMinutes(2)), "Form1 did not come back within two minutes.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub OnTick(form As Form1)
        WhileRunning?.Invoke(form)
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Dim textField As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If textField IsNot Nothing AndAlso open.Visible Then
                Messages.Add(open.Text & ": " & CStr(textField.GetValue(open)))
                open.DialogResult = If(open.Text = "上書き確認", OverwriteAnswer, DialogResult.OK)
            End If
        Next
    End Sub

    Public Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ' Raises a protected event handler such as OnDragDrop, as Windows Forms does.
    Public Shared Sub Raise(control As Control, handler As String, args As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
    End Sub

End Class
