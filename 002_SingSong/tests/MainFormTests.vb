Imports System.ComponentModel
Imports System.Reflection
Imports CrystalDecisions.Windows.Forms

Public Class MainFormTests

    <Fact>
    Public Sub AboutOpensWithItsIconAndOKClosesIt()
        Using main As New frmMain
            main.Show()
            Dim dialog As about = Nothing
            ' Armed before the click, because the click returns only once the modal About box has
            ' closed; the timer tick runs inside that box's message loop, keeps the box and
            ' presses OK.
            WhenShown(Of about)(Sub(shown)
                                    dialog = shown
                                    shown.btnOK.PerformClick()
                                End Sub)
            main.mnuAbout.PerformClick()
            Assert.NotNull(dialog.Icon)
            Assert.False(dialog.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainWindow()
        Dim main As New frmMain
        main.Show()
        ' Closing a form that was opened with Show disposes it, so IsDisposed shows that the menu
        ' closed the window, and no Using block is needed.
        main.mnuExit.PerformClick()
        Assert.True(main.IsDisposed)
    End Sub

    <Fact>
    Public Sub DoubleClickOnARowShowsTheInvoiceReport()
        Using main As New frmMain
            main.Show()
            main.lvInvoices.Items.Add("1")
            Dim viewer As CrystalReportViewer = Nothing
            WhenShown(Of frmReport)(Sub(shown)
                                        viewer = shown.crReport
                                        shown.Close()
                                    End Sub)
            ' OnDoubleClick is protected, so it is reached by reflection to raise the list's
            ' DoubleClick event as a user's double-click would.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
                .Invoke(main.lvInvoices, New Object() {EventArgs.Empty})
            Assert.Equal(Application.StartupPath & "\report\Invoice.rpt", viewer.ReportSource)
            ' The viewer sets this text only when the file named by ReportSource exists, so this
            ' also checks that Invoice.rpt is in the report folder under the startup path.
            Assert.Equal("Report: " & viewer.ReportSource, viewer.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CachedInvoiceCreatesAFiveSectionInvoiceOnItsSite()
        Using container As New Container
            Dim cached As New CachedInvoice
            ' Adding the component to the Container gives it a Site, and CreateReport has to pass
            ' that Site on to the report it makes.
            container.Add(cached)
            Dim report As Invoice = DirectCast(cached.CreateReport(), Invoice)
            Assert.Same(cached.Site, report.Site)
            Assert.Equal("Invoice.rpt", report.ResourceName)
            Assert.NotNull(report.Section5)
        End Using
    End Sub

End Class
