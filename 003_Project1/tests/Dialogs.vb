Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the message boxes that a handler opens, as a person would: reads each and closes it.
''' </summary>
Module Dialogs
    ''' <summary>
    ''' Runs the action; returns what each message box that opened meanwhile said.
    ''' </summary>
    Function Answer(ByVal action As Action) As List(Of String)
        Dim said As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible Then
                                           said.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                           box.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return said
    End Function

    ''' <summary>
    ''' Lets the forms handle their messages for a while.
    ''' </summary>
    Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub
End Module
