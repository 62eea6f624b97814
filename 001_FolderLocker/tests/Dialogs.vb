Friend Module Dialogs
    ' Runs the action and answers each modal window that it opens: a message box is closed, a
    ' dialog gets OK or, where accept is False, Cancel. Returns the texts of the message boxes.
    Function Answer(ByVal action As Action, Optional ByVal accept As Boolean = True) As List(Of String)
        Dim messages As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not open.Modal Then Continue For
                    Dim text = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        messages.Add(text.GetValue(open))
                        open.Close()
                    Else
                        CType(If(accept, open.AcceptButton, open.CancelButton), Button).PerformClick()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return messages
    End Function
End Module
