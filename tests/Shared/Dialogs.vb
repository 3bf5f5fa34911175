Imports System.Windows.Forms

' Answers the modal windows that the code under test opens, as a user would.
Friend Module Dialogs

    ''' <summary>Runs answer on the first modal window that opens while show runs.</summary>
    Friend Sub AnswerDialog(ByVal answer As Action(Of Form), ByVal show As Action)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Modal Then
                                           timer.Stop()
                                           answer(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            show()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>Pumps window messages until the condition holds, for at most ten seconds.</summary>
    Friend Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(10)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function
End Module
