' Stand-in for the host's soldaro.ui: real message boxes. A test's own call may queue the answers
' that a person would give, so that no box waits for one.
Imports System.Windows.Forms

Namespace soldaro.ui
    Public Module UI
        Private ReadOnly c_answers As New Queue(Of Boolean)

        ''' <summary>The text of the last box shown.</summary>
        Public Property LastMessage As String

        ''' <summary>For tests: the next box is answered with this (True is Yes, or OK) instead of being shown.</summary>
        Public Sub QueueAnswer(answer As Boolean)
            c_answers.Enqueue(answer)
        End Sub

        Private Function Show(text As String, owner As IWin32Window, buttons As MessageBoxButtons, icon As MessageBoxIcon, Optional def As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As Boolean
            LastMessage = text
            If c_answers.Count > 0 Then Return c_answers.Dequeue()
            Dim r As DialogResult = MessageBox.Show(owner, text, Application.ProductName, buttons, icon, def)
            Return r = DialogResult.Yes OrElse r = DialogResult.OK
        End Function

        Public Function Question(text As String, Optional owner As IWin32Window = Nothing) As Boolean
            Return Show(text, owner, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Function

        ''' <summary>A question whose answer is hard to undo: No is the default button.</summary>
        Public Function QuestionImportant(text As String, Optional owner As IWin32Window = Nothing) As Boolean
            Return Show(text, owner, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        End Function

        Public Sub [Error](text As String, Optional owner As IWin32Window = Nothing)
            Show(text, owner, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Sub [Error](ex As Exception)
            Show(If(ex?.Message, ""), Nothing, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Public Sub Alert(text As String, Optional owner As IWin32Window = Nothing)
            Show(text, owner, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub
    End Module
End Namespace
