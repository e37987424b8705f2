Imports System.Reflection

''' <summary>
''' Test helper: answers the modal windows that the program opens (message boxes and file
''' dialogs), and pumps the message loop while a test waits.
''' </summary>
Public Class ModalAnswerer
    Implements IDisposable

    Private WithEvents poTimer As New Windows.Forms.Timer With {.Interval = 50}
    Private poAnswers As New Queue(Of DialogResult)
    Private poSeen As New List(Of Form)

    ''' <summary>The prompt of every message box seen, in order.</summary>
    Public ReadOnly Property Messages As New List(Of String)
    ''' <summary>The type name of every other modal window seen (file dialogs, the program's dialogs).</summary>
    Public ReadOnly Property Dialogs As New List(Of String)
    ''' <summary>Called with each other modal form (the program's own dialogs); without it they are closed.</summary>
    Public Property OnForm As Action(Of Form) = Nothing
    ''' <summary>The answer to other modal windows: Cancel, or OK (AcceptButton clicked).</summary>
    Public Property DialogAnswer As DialogResult = DialogResult.Cancel
    ''' <summary>The name typed into a file dialog before OK.</summary>
    Public Property FileName As String = Nothing

    ''' <summary>Each message box gets the next answer; when they run out, OK.</summary>
    Public Sub New(ParamArray answers() As DialogResult)
        For Each a In answers
            poAnswers.Enqueue(a)
        Next
        poTimer.Start()
    End Sub

    Private Sub poTimer_Tick(sender As Object, e As EventArgs) Handles poTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If poSeen.Contains(f) OrElse Not f.Modal Then Continue For
            Dim sType = f.GetType().FullName
            If sType.Contains("MessageBox") Then
                poSeen.Add(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(poAnswers.Count > 0, poAnswers.Dequeue(), DialogResult.OK)
            ElseIf sType.Contains("CommonDialog") Then
                poSeen.Add(f)
                Dialogs.Add(sType)
                AnswerCommonDialog(f)
            Else
                poSeen.Add(f)
                Dialogs.Add(sType)
                If OnForm Is Nothing Then f.Close() Else OnForm.Invoke(f)
            End If
        Next
    End Sub

    Private Sub AnswerCommonDialog(f As Form)
        If DialogAnswer <> DialogResult.OK Then
            f.DialogResult = DialogAnswer
            Return
        End If
        ' Mono's file dialog: the name goes into its editable combo box, then its accept button.
        Dim oCombo = FindControls(f).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        If oCombo IsNot Nothing AndAlso FileName IsNot Nothing Then oCombo.Text = FileName
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    Private Shared Function FindControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(FindControls(x)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        poTimer.Stop()
        poTimer.Dispose()
    End Sub

    ''' <summary>Runs the message loop until the condition holds or the time is up.</summary>
    Public Shared Function PumpUntil(cond As Func(Of Boolean), Optional nTimeoutMs As Integer = 10000) As Boolean
        Dim dtEnd = DateTime.Now.AddMilliseconds(nTimeoutMs)
        Do
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(10)
        Loop While DateTime.Now < dtEnd
        Return cond()
    End Function

End Class
