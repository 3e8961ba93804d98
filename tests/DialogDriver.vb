Imports System.Reflection

''' <summary>
''' Answers the modal forms and message boxes that the code under test opens, so a test can call
''' code that blocks in ShowDialog or MsgBox. Queue steps with [On] / Click; a WinForms Timer on the
''' test's thread (it ticks inside ShowDialog and MsgBox) runs each step, in order, once a visible
''' form with that caption or type name is open, and logs "caption: message" in Seen. If a step's
''' form is not open within 20 seconds, the driver gives up its steps and answers Cancel to each
''' visible form, topmost first (Mono's Close keeps a reshown dialog's last DialogResult), so the code
''' under test unwinds and the test ends with Pending > 0. A modal form that no step expects is logged
''' ("Unexpected ...") and cancelled after 10 seconds, and counts in Pending too.
''' Under Mono a MsgBox is a Form (MessageBox+MessageBoxForm) listed in Application.OpenForms.
''' </summary>
Friend NotInheritable Class DialogDriver
    Implements IDisposable

    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly queSteps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents objTimer As New System.Windows.Forms.Timer With {.Interval = 100}
    Private datLast As Date = Date.Now
    Private intMissed As Integer

    ''' <summary>Only the newest driver answers, so one a test left undisposed can't take another test's forms.</summary>
    Private Shared objNewest As DialogDriver

    Friend Sub New()
        objNewest = Me
        objTimer.Start()
    End Sub

    ''' <summary>When the form is open: act on it (the action is posted to the form's queue).</summary>
    Friend Function [On](ByVal strForm As String, ByVal actStep As Action(Of Form)) As DialogDriver
        queSteps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(strForm, actStep))
        Return Me
    End Function

    ''' <summary>When the form is open: click its button with this name or text.</summary>
    Friend Function Click(ByVal strForm As String, ByVal strButton As String) As DialogDriver
        Return [On](strForm, Sub(f) CType(FindControl(f, strButton), Button).PerformClick())
    End Function

    ''' <summary>The next notice (FrmNotice or its kin) of type strNotice: its text goes into the list, and OK closes it.</summary>
    Friend Function Notice(ByVal strNotice As String) As List(Of String)
        Dim lstSeen As New List(Of String)
        [On](strNotice, Sub(f)
                            lstSeen.Add(CType(f, ElneDor.FrmNotice).Label.Text)
                            CType(f, ElneDor.FrmNotice).btn_OK.PerformClick()
                        End Sub)
        Return lstSeen
    End Function

    Friend ReadOnly Property Pending As Integer
        Get
            Return queSteps.Count + intMissed
        End Get
    End Property

    Private Sub objTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles objTimer.Tick
        If objNewest IsNot Me Then Return
        If queSteps.Count > 0 Then
            Dim objForm As Form = FindForm(queSteps.Peek().Key)
            If objForm IsNot Nothing Then
                Dim actStep As Action(Of Form) = queSteps.Dequeue().Value
                Seen.Add(objForm.Text & ": " & MessageText(objForm))
                datLast = Date.Now
                objForm.BeginInvoke(actStep, objForm)
            ElseIf (Date.Now - datLast).TotalSeconds > 20 Then
                intMissed = queSteps.Count
                queSteps.Clear()
            End If
        Else
            ' A dialog no step expects is logged, counted and cancelled after 10 seconds.
            Dim objTop As Form = FindForm(Nothing)
            If objTop Is Nothing OrElse (intMissed = 0 AndAlso (Not objTop.Modal OrElse (Date.Now - datLast).TotalSeconds < 10)) Then Return
            If intMissed = 0 Then
                intMissed = 1
                Seen.Add("Unexpected " & objTop.Text & ": " & MessageText(objTop))
            End If
            objTop.DialogResult = DialogResult.Cancel
            If Not objTop.Modal Then objTop.Close()
        End If
    End Sub

    ''' <summary>The last opened visible form whose caption or type name is strForm (any if Nothing), or Nothing.</summary>
    Friend Shared Function FindForm(ByVal strForm As String) As Form
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim objForm As Form = Application.OpenForms(i)
            If objForm.Visible AndAlso (strForm Is Nothing OrElse objForm.Text = strForm OrElse objForm.GetType().Name = strForm) Then Return objForm
        Next
        Return Nothing
    End Function

    ''' <summary>The control (at any depth) with this name or text, or Nothing.</summary>
    Friend Shared Function FindControl(ByVal objParent As Control, ByVal strName As String) As Control
        For Each objChild As Control In objParent.Controls
            If objChild.Name = strName OrElse objChild.Text = strName Then Return objChild
            Dim objFound As Control = FindControl(objChild, strName)
            If objFound IsNot Nothing Then Return objFound
        Next
        Return Nothing
    End Function

    ''' <summary>A message box's text, "" for other forms.</summary>
    Friend Shared Function MessageText(ByVal objForm As Form) As String
        Dim fldText As FieldInfo = objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fldText Is Nothing Then Return ""
        Return CStr(fldText.GetValue(objForm))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        objTimer.Dispose()
    End Sub

End Class
