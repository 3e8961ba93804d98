Imports System.Linq

' Test helper for programs that end the process (VB End) or wait on message boxes: runs the program
' given (its Main, in this process) and answers its windows. Each message box is written to stdout
' ("MsgBox: text") and closed; a form with a button whose text is the next answer given is written
' ("Form: name") and the button clicked. Arguments after "--" go to the program.
' Usage: Launcher.exe program.exe [answer ...] [-- argument ...]
Module Launcher

    Private ReadOnly objAnswers As New Queue(Of String)

    <STAThread()>
    Function Main(ByVal strArgs() As String) As Integer
        For Each strAnswer As String In strArgs.Skip(1).TakeWhile(Function(s) s <> "--")
            objAnswers.Enqueue(strAnswer)
        Next
        Dim objTimer As New Timer With {.Interval = 200}
        AddHandler objTimer.Tick, AddressOf Answer
        objTimer.Start()
        Return AppDomain.CurrentDomain.ExecuteAssembly(strArgs(0), strArgs.SkipWhile(Function(s) s <> "--").Skip(1).ToArray())
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Dim objText As Reflection.FieldInfo = objForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If objText IsNot Nothing Then
                Console.WriteLine("MsgBox: " & CStr(objText.GetValue(objForm)))
                objForm.Close()
            ElseIf objAnswers.Count > 0 AndAlso objForm.Visible Then
                For Each objButton As Button In objForm.Controls.OfType(Of Button)()
                    If objButton.Text = objAnswers.Peek() Then
                        Console.WriteLine("Form: " & objForm.Name)
                        objAnswers.Dequeue()
                        objButton.PerformClick()
                        Return
                    End If
                Next
            End If
        Next
    End Sub

End Module
