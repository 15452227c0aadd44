''' <summary>
''' The main window opens modal dialogs: an about box, three setups of one search dialog, and an
''' invoice report shown by double-clicking the invoice list. Each search command sets the dialog's
''' label, caption and which input is visible, then shows it. The search and report dialogs are
''' disposed once ShowDialog returns.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim dlgAbout As New SingSong.about
        dlgAbout.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Closing the main form ends the program.
        Me.Close()
    End Sub

    Private Sub mnuByDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuByDate.Click
        Dim dlgSearch As New SingSong.frmSearch

        ' The search dialog gets a reference back to this form, set before ShowDialog because that
        ' call blocks until the dialog closes.
        dlgSearch.prevForm = Me
        dlgSearch.lbSearch.Text = "Date:"
        dlgSearch.Text = "Search by Date..."
        ' Date search hides the text box and shows the date picker; the other two searches do the
        ' reverse.
        dlgSearch.txtSearch.Visible = False
        dlgSearch.dtpDate.Visible = True
        dlgSearch.ShowDialog()
        ' A form shown with ShowDialog is hidden, not disposed, when closed, so it is released
        ' here.
        dlgSearch.Dispose()
    End Sub

    Private Sub mnuByInvoiceNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuByInvoiceNumber.Click
        Dim dlgSearch As New SingSong.frmSearch
        dlgSearch.prevForm = Me
        dlgSearch.lbSearch.Text = "Number:"
        dlgSearch.Text = "Search by invoice number..."
        dlgSearch.txtSearch.Visible = True
        dlgSearch.dtpDate.Visible = False
        dlgSearch.ShowDialog()
        dlgSearch.Dispose()
    End Sub

    Private Sub mnuByName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuByName.Click
        Dim dlgSearch As New SingSong.frmSearch

        dlgSearch.prevForm = Me
        dlgSearch.lbSearch.Text = "Name:"
        dlgSearch.Text = "Search by Name/Company..."
        dlgSearch.txtSearch.Visible = True
        dlgSearch.dtpDate.Visible = False
        dlgSearch.ShowDialog()
        dlgSearch.Dispose()
    End Sub

    Private Sub lvInvoices_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvInvoices.DoubleClick

        Dim dlgReport As New SingSong.frmReport
        ' The path is built from the executable's folder, so report\Invoice.rpt must sit beside
        ' it.
        dlgReport.crReport.ReportSource = Application.StartupPath & "\report\Invoice.rpt"
        dlgReport.ShowDialog()
        dlgReport.Dispose()
    End Sub

End Class
