''' <summary>
''' Drives the modal dialogs that the forms open: a WinForms timer finds the next dialog of type T,
''' one not open yet at the call, once ShowDialog has it on screen, and hands it to the test.
''' The timer is returned, to be stopped where the dialog may not come. Shared by the Visual Basic
''' test projects.
''' </summary>
Module Dialogs

    Function WhenShown(Of T As Form)(ByVal handle As Action(Of T)) As Timer
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If TypeOf open Is T AndAlso open.Modal AndAlso open.Visible AndAlso Not before.Contains(open) Then
                                           timer.Stop()
                                           handle(DirectCast(open, T))
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

End Module
