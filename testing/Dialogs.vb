''' <summary>
''' Drives the modal dialogs that the forms open: a WinForms timer finds the dialog of type T once
''' ShowDialog has it on screen and hands it to the test. Shared by the Visual Basic test projects.
''' </summary>
Module Dialogs

    Sub WhenShown(Of T As Form)(ByVal handle As Action(Of T))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If TypeOf open Is T AndAlso open.Modal AndAlso open.Visible Then
                                           timer.Stop()
                                           handle(DirectCast(open, T))
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

End Module
