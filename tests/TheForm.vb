' Form1 as the program runs it, made once for the whole test run on a thread of its own:
' a second Form1 in one process is refused.
Module TheForm
    Private ReadOnly shown As New ManualResetEvent(False)
    Private window As Form1

    Function Form() As Form1
        SyncLock shown
            If window Is Nothing Then
                Dim ui As New Thread(Sub()
                                         window = New Form1()
                                         AddHandler window.Shown, Sub() shown.Set()
                                         Application.Run(window)
                                     End Sub)
                ui.SetApartmentState(ApartmentState.STA)
                ui.IsBackground = True
                ui.Start()
                shown.WaitOne()
            End If
        End SyncLock
        Return window
    End Function

    ' Runs a step on the window's thread.
    Function OnForm(Of T)(stepOnForm As Func(Of T)) As T
        Return CType(Form.Invoke(stepOnForm), T)
    End Function

    Sub OnForm(stepOnForm As Action)
        Form.Invoke(stepOnForm)
    End Sub

    Function Control(name As String) As Object
        Return Form.Controls(name)
    End Function

    ' Clicks a button that opens a file dialog, types the path into the dialog and accepts it.
    Sub ClickAndAnswer(button As String, path As String)
        AndAnswer(Sub() Control(button).PerformClick(), path)
    End Sub

    ' Runs a step on the window's thread and accepts each dialog or message box that it opens.
    Sub AndAnswer(stepOnForm As Action, Optional path As String = Nothing)
        Dim running = Form.BeginInvoke(stepOnForm)
        Do Until running.IsCompleted
            Thread.Sleep(300)
            OnForm(Sub()
                       Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot Form AndAlso f.AcceptButton IsNot Nothing)
                       If dialog Is Nothing Then Return
                       If path IsNot Nothing Then dialog.Controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                       dialog.AcceptButton.PerformClick()
                   End Sub)
        Loop
        Form.EndInvoke(running)
    End Sub
End Module
