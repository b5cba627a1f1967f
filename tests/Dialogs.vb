' Answers the modal dialogs (MsgBox, InputBox, file dialogs) that a job shows, in order, and keeps their texts;
' it stops when the queued answers run out.
Public Module Dialogs
    Public Shown As New List(Of String)
    Private answers As New Queue(Of String)
    Private WithEvents tick As New Timer With {.Interval = 50}

    ''' <summary>Queues answers: a button's result name (Yes, No, OK, Cancel) or, for an InputBox or a file dialog, the text (file name) to enter.</summary>
    Public Sub Answer(ParamArray Sanswers() As String)
        Shown.Clear()
        answers.Clear()
        For Each s As String In Sanswers
            answers.Enqueue(s)
        Next
        tick.Start()
    End Sub

    Private Sub tick_Tick(sender As Object, e As EventArgs) Handles tick.Tick
        If answers.Count = 0 Then tick.Stop() : Exit Sub
        For Each frm As Form In Application.OpenForms
            If Not frm.Modal OrElse frm.GetType().Assembly Is GetType(mainF).Assembly Then Continue For
            Dim Sanswer As String = answers.Dequeue()
            Shown.Add(DialogText(frm))
            Dim box As Control = AllControls(frm).FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
            Dim Sresult As String = Sanswer
            If box IsNot Nothing Then box.Text = Sanswer : Sresult = "OK"
            Dim btn As IButtonControl = AllControls(frm).OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult.ToString() = Sresult)
            If btn Is Nothing AndAlso box IsNot Nothing Then btn = frm.AcceptButton
            If btn IsNot Nothing Then btn.PerformClick() Else frm.DialogResult = [Enum].Parse(GetType(DialogResult), Sresult)
            Exit For
        Next
    End Sub

    Private Function DialogText(frm As Form) As String
        Dim fld = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fld IsNot Nothing Then Return CStr(fld.GetValue(frm))
        Return String.Join(" ", AllControls(frm).OfType(Of Label)().Select(Function(l) l.Text))
    End Function

    Private Function AllControls(ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module
