Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The searches, against the database that setup.sh installs (MariaDB behind stubs/TdsServer).
''' </summary>
Public Class SearchTests

    ' Opens the search dialog through the menu, fills it in and presses Search; returns the text of
    ' the message box that the search shows, or Nothing.
    Private Shared Function Search(ByVal main As frmMain, ByVal menu As MenuItem, ByVal fill As Action(Of frmSearch)) As String
        ' This is set from inside the nested handler, and it stays Nothing when the search shows
        ' no message box.
        Dim message As String = Nothing
        WhenShown(Of frmSearch)(Sub(dialog)
                                    fill(dialog)
                                    ' The search dialog is already open when this is armed, so it
                                    ' is in the before list and only a modal form opened
                                    ' afterwards, the message box, is matched; the box's text is
                                    ' read from its private msgbox_text field.
                                    Dim boxes As Timer = WhenShown(Of Form)(Sub(box)
                                                                                message = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                                                                box.Close()
                                                                            End Sub)
                                    ' This returns only after any message box has been closed,
                                    ' since the box is modal.
                                    dialog.btnSearch.PerformClick()
                                    ' When no box came, this stops the watcher, so it cannot catch
                                    ' and close a later dialog, such as the next frmSearch in a
                                    ' repeated search.
                                    boxes.Stop()
                                    ' Closing the dialog ends its ShowDialog, which lets
                                    ' menu.PerformClick below return.
                                    dialog.Close()
                                End Sub)
        menu.PerformClick()
        Return message
    End Function

    Private Shared Function Rows(ByVal main As frmMain) As String()
        ' Each row becomes its cells joined by " | ", e.g. "1003 | Celia Dunmore | " followed by
        ' the long date.
        Return main.lvInvoices.Items.Cast(Of ListViewItem)().Select(Function(row) String.Join(" | ", row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(cell) cell.Text))).ToArray()
    End Function

    <Fact>
    Public Sub SearchByDateAppendsEachInvoiceOfThatDay()
        Using main As New frmMain
            main.Show()
            ' The same date is searched twice, and the expected rows are the day's two invoices
            ' twice over, four in all, so each search must append rather than replace.
            For Each time As Integer In {1, 2}
                Assert.Null(Search(main, main.mnuByDate, Sub(dialog) dialog.dtpDate.Value = New Date(2002, 3, 14)))
            Next
            Dim day As String = New Date(2002, 3, 14).ToLongDateString()
            Dim found() As String = {"1001 | Ada Brightwater | " & day, "1002 | Bruno Castellan | " & day}
            Assert.Equal(found.Concat(found), Rows(main))
        End Using
    End Sub

    <Fact>
    Public Sub SearchByInvoiceNumberAppendsThatInvoice()
        Using main As New frmMain
            main.Show()
            ' The text "abc" cannot become the Int32 parameter, so the conversion error is shown
            ' as the message and no row is added; only 1003 is listed afterwards.
            Assert.Equal("Failed to convert parameter value from a String to a Int32.",
                         Search(main, main.mnuByInvoiceNumber, Sub(dialog) dialog.txtSearch.Text = "abc"))
            Assert.Null(Search(main, main.mnuByInvoiceNumber, Sub(dialog) dialog.txtSearch.Text = "1003"))
            Assert.Equal({"1003 | Celia Dunmore | " & New Date(2002, 4, 2).ToLongDateString()}, Rows(main))
        End Using
    End Sub

    <Fact>
    Public Sub SearchByNameAppendsTheInvoicesOfThatExactName()
        Using main As New frmMain
            main.Show()
            ' A partial name finds nothing; only the full name matches, giving invoices 1001 and
            ' 1004.
            Assert.Equal("No records found.", Search(main, main.mnuByName, Sub(dialog) dialog.txtSearch.Text = "Ada"))
            Assert.Null(Search(main, main.mnuByName, Sub(dialog) dialog.txtSearch.Text = "Ada Brightwater"))
            Assert.Equal({"1001 | Ada Brightwater | " & New Date(2002, 3, 14).ToLongDateString(),
                          "1004 | Ada Brightwater | " & New Date(2002, 5, 20).ToLongDateString()}, Rows(main))
        End Using
    End Sub

    <Fact>
    Public Sub EmptySearchTextIsAskedFor()
        Using main As New frmMain
            main.Show()
            Assert.Equal("Please, specify the text you want to search...", Search(main, main.mnuByInvoiceNumber, Sub(dialog) dialog.txtSearch.Text = ""))
            Assert.Empty(Rows(main))
        End Using
    End Sub

    ' Run in a process of its own (test.sh): Application.Exit ends every dialog after it.
    <Fact, Trait("Process", "Own")>
    Public Sub AMissingRegistryKeyShowsItsErrorAndEndsTheProgram()
        Const path As String = "SOFTWARE\Norlator\InvoiceManager"
        ' The key must already exist: OpenSubKey gives Nothing otherwise, and the test fails here,
        ' before anything is deleted.
        Dim installed As RegistryKey = Registry.LocalMachine.OpenSubKey(path)
        ' The values are saved by name so the Finally block can rebuild the key after its tree is
        ' deleted.
        Dim values = installed.GetValueNames().ToDictionary(Function(name) name, Function(name) installed.GetValue(name))
        Registry.LocalMachine.DeleteSubKeyTree(path)
        Try
            Dim main As New frmMain
            main.Show()
            Assert.Equal("Error... Some data are missing from the registry. Try to reinstall the application",
                         Search(main, main.mnuByInvoiceNumber, Sub(dialog) dialog.txtSearch.Text = "1001"))
            ' The error ends the program, so the main window is no longer visible.
            Assert.False(main.Visible)
        Finally
            Dim restored As RegistryKey = Registry.LocalMachine.CreateSubKey(path)
            For Each value In values
                restored.SetValue(value.Key, value.Value)
            Next
            restored.Close()
        End Try
    End Sub

End Class
