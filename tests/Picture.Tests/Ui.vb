' Runs the program's forms the way Mono's WinForms wants them, and answers the dialogs they show.
Friend Module Ui

    ' Runs body on an STA thread of its own and rethrows what it threw.
    Sub RunSta(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    ' Runs action on this (STA) thread; each modal dialog it opens meanwhile is answered in turn
    ' by the next of answers: a file dialog gets it as the file name and its Open or Save button,
    ' a message box or the version dialog its OK.
    ' Returns the dialogs seen, as "title: message".
    Function Answering(ByVal action As Action, ParamArray answers() As String) As List(Of String)
        Return Answering(action, Nothing, answers)
    End Function

    ' The same; note, when given, is added to each dialog seen, as it was when the dialog came.
    Function Answering(ByVal action As Action, ByVal note As Func(Of String), ParamArray answers() As String) As List(Of String)
        Dim seen As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim answered As Form = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Nothing
                For Each f As Form In Application.OpenForms
                    If f.Modal AndAlso f.Visible Then dialog = f
                Next
                If dialog Is Nothing OrElse dialog Is answered Then Return
                answered = dialog
                Dim text As Object = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(dialog)
                seen.Add(dialog.Text & ": " & CStr(text) & If(note Is Nothing, "", " " & note()))
                Dim typed As String = If(pending.Count > 0, pending.Dequeue(), "")
                If typed <> "" Then FileNameBox(dialog).Text = typed
                If dialog.AcceptButton IsNot Nothing Then dialog.AcceptButton.PerformClick() Else dialog.Close()
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function

    ' The file name box of a file dialog: its one editable combo box.
    Private Function FileNameBox(ByVal parent As Control) As Control
        For Each c As Control In parent.Controls
            If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return c
            Dim found As Control = FileNameBox(c)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Function Res(ByVal id As Integer) As String
        Return Global.壁紙書き換えソフト.My.Resources.ResourceManager.GetString("str" & id)
    End Function
End Module
