Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents chDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuByDate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuByInvoiceNumber As System.Windows.Forms.MenuItem
    Friend WithEvents chInvoiceNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuByName As System.Windows.Forms.MenuItem
    Friend WithEvents lvInvoices As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuSearch = New System.Windows.Forms.MenuItem()
        Me.mnuByDate = New System.Windows.Forms.MenuItem()
        Me.mnuByInvoiceNumber = New System.Windows.Forms.MenuItem()
        Me.mnuByName = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.lvInvoices = New System.Windows.Forms.ListView()
        Me.chInvoiceNumber = New System.Windows.Forms.ColumnHeader()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chDate = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuSearch, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "&Exit"
        '
        'mnuSearch
        '
        Me.mnuSearch.Index = 1
        Me.mnuSearch.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuByDate, Me.mnuByInvoiceNumber, Me.mnuByName})
        Me.mnuSearch.Text = "&Search"
        '
        'mnuByDate
        '
        Me.mnuByDate.Index = 0
        Me.mnuByDate.Text = "by &Date"
        '
        'mnuByInvoiceNumber
        '
        Me.mnuByInvoiceNumber.Index = 1
        Me.mnuByInvoiceNumber.Text = "by &Invoice Number"
        '
        'mnuByName
        '
        Me.mnuByName.Index = 2
        Me.mnuByName.Text = "by &Name"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuHelp.Text = "?"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "&About Invoice Manager"
        '
        'lvInvoices
        '
        Me.lvInvoices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chInvoiceNumber, Me.chName, Me.chDate})
        Me.lvInvoices.Name = "lvInvoices"
        Me.lvInvoices.Size = New System.Drawing.Size(624, 440)
        Me.lvInvoices.TabIndex = 0
        Me.lvInvoices.View = System.Windows.Forms.View.Details
        '
        'chInvoiceNumber
        '
        Me.chInvoiceNumber.Text = "InvoiceNumber"
        Me.chInvoiceNumber.Width = 120
        '
        'chName
        '
        Me.chName.Text = "Name/Company"
        Me.chName.Width = 180
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.Width = 120
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvInvoices})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice Manager..."
        Me.ResumeLayout(False)

    End Sub

End Class
