' Runs an invoice search chosen by the lbSearch label text (date, invoice number or customer name)
' and appends each match to the calling form's list view. The button handler reads a connection
' string and a database-type flag from the local-machine registry, then sends control to either a
' SQL Server stored-procedure search or an OLE DB parameterized query. Both paths expect the same
' three result columns, an integer number, name text and a date, and write them into
' prevForm.lvInvoices, so prevForm must be set before a search runs.
Option Explicit On 

Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class frmSearch

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by the opening form; the searches add rows to its lvInvoices without clearing the rows
    ''' already there.
    ''' </summary>
    Public prevForm As frmMain

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' A hidden text box skips the empty-text check, so a search can go ahead using only the
        ' date picker.
        If txtSearch.Text.Length > 0 Or Not txtSearch.Visible Then
            Dim myRegKey As RegistryKey
            ' A missing key or a missing DBConnectionString value is treated as a broken install
            ' and ends the application.
            myRegKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Norlator\InvoiceManager")
            If myRegKey Is Nothing Then
                MessageBox.Show("Error... Some data are missing from the registry. Try to reinstall the application")
                Application.Exit()
                Exit Sub
            End If
            Dim strConnection As String = myRegKey.GetValue("DBConnectionString")
            If strConnection Is Nothing Then
                MessageBox.Show("Error... Some data are missing from the registry. Try to reinstall the application")
                Application.Exit()
                Exit Sub
            End If
            ' An IsSQLServer value of 1 selects the stored-procedure search; any other value uses
            ' OLE DB.
            If myRegKey.GetValue("IsSQLServer") = 1 Then
                DoSqlSearch(strConnection)
            Else
                ' Only the OLE DB string has {1} replaced by the program folder, e.g. Data
                ' Source={1}\data.mdb with a startup path of C:\App becomes Data
                ' Source=C:\App\data.mdb.
                strConnection = strConnection.Replace("{1}", Application.StartupPath)
                DoOleDbSearch(strConnection)
            End If
            myRegKey.Close()
        Else
            MessageBox.Show("Please, specify the text you want to search...")
            txtSearch.Focus()
        End If
    End Sub
    Private Sub DoSqlSearch(ByVal strConnection As String)
        Dim sqlConn As SqlConnection = New SqlConnection(strConnection)
        Dim sqlCmd As SqlCommand = New SqlCommand
        Dim sqlRead As SqlDataReader
        Try
            sqlConn.Open()
            sqlCmd.Connection = sqlConn
            sqlCmd.CommandType = CommandType.StoredProcedure
            ' The label text picks both the stored procedure and its single parameter; any text
            ' other than Date: or Number: means a name search.
            If lbSearch.Text = "Date:" Then
                sqlCmd.CommandText = "spSearchByDate"
                sqlCmd.Parameters.Add("@InvoiceDate", SqlDbType.DateTime)
            ElseIf lbSearch.Text = "Number:" Then
                sqlCmd.CommandText = "spSearchByInvoiceNumber"
                sqlCmd.Parameters.Add("@ID", SqlDbType.Int)
            Else
                sqlCmd.CommandText = "spSearchByName"
                sqlCmd.Parameters.Add("@Name", SqlDbType.VarChar, 100, "")
            End If
            If lbSearch.Text = "Date:" Then
                ' Parameters(0) is the one parameter added above; the date is passed as its short
                ' date string.
                sqlCmd.Parameters(0).Value = dtpDate.Value.ToShortDateString
            Else
                sqlCmd.Parameters(0).Value = txtSearch.Text
            End If
            ' CloseConnection makes closing the reader close the connection too; the Finally block
            ' still checks the connection in case no reader was created.
            sqlRead = sqlCmd.ExecuteReader(CommandBehavior.CloseConnection)
            ' The first Read both tests for an empty result and moves onto row one, so the loop
            ' body handles that row before Loop While reads the next.
            If sqlRead Is Nothing Or (Not sqlRead.Read) Then
                MessageBox.Show("No records found.")
            Else
                Dim lvItem As ListViewItem
                Do
                    lvItem = New ListViewItem
                    lvItem.Text = sqlRead.GetInt32(0).ToString
                    lvItem.SubItems.Add(sqlRead.GetString(1))
                    lvItem.SubItems.Add(sqlRead.GetDateTime(2).ToLongDateString)
                    prevForm.lvInvoices.Items.Add(lvItem)
                Loop While sqlRead.Read
            End If
        Catch SQLExc As SqlException
            MessageBox.Show(SQLExc.Message)
        Catch Exc As Exception
            MessageBox.Show(Exc.Message)
        Finally
            ' sqlRead is still Nothing when Open or ExecuteReader failed, hence the check before
            ' closing.
            If Not sqlRead Is Nothing AndAlso Not sqlRead.IsClosed Then sqlRead.Close()
            If sqlConn.State = ConnectionState.Open Then sqlConn.Close()
        End Try
    End Sub
    Private Sub DoOleDbSearch(ByVal strConnection As String)
        Dim oleConn As OleDbConnection = New OleDbConnection(strConnection)
        Dim oleCmd As OleDbCommand
        Dim oleRead As OleDbDataReader
        Dim strSql As String
        ' All three queries join tabInvoice to tabName on ID_NAME and return the same columns; the
        ' name search compares with FirstName, a space and LastName, so it matches a whole name
        ' such as Ann Lee, not one part alone.
        If lbSearch.Text = "Date:" Then
            strSql = "SELECT A.ID_INVOICE_NUMBER, " & _
                    "B.FirstName + ' ' + B.LastName AS Name, A.INVOICE_DATE " & _
                    "FROM tabInvoice A, tabName B " & _
                    "WHERE A.ID_NAME = B.ID_NAME AND A.INVOICE_DATE=?"
        ElseIf lbSearch.Text = "Number:" Then
            strSql = "SELECT A.ID_INVOICE_NUMBER, " & _
                    "B.FirstName + ' ' + B.LastName AS Name, A.INVOICE_DATE " & _
                    "FROM tabInvoice A, tabName B " & _
            "WHERE A.ID_NAME = B.ID_NAME AND A.ID_INVOICE_NUMBER=?"

        Else
            strSql = "SELECT A.ID_INVOICE_NUMBER, " & _
                    "B.FirstName + ' ' + B.LastName AS Name, A.INVOICE_DATE " & _
                    "FROM tabInvoice A, tabName B " & _
                    "WHERE A.ID_NAME = B.ID_NAME AND B.FirstName + ' ' + B.LastName=?"
        End If
        oleCmd = New OleDbCommand(strSql, oleConn)
        ' OLE DB binds the ? placeholder by position, so these names only label the single
        ' parameter; the picker's Date drops the time of day before the comparison.
        If lbSearch.Text = "Date:" Then
            oleCmd.Parameters.Add("@InvoiceDate", OleDbType.Date).Value = dtpDate.Value.Date
        ElseIf lbSearch.Text = "Number:" Then
            oleCmd.Parameters.Add("@ID", OleDbType.Integer).Value = txtSearch.Text
        Else
            oleCmd.Parameters.Add("@Name", OleDbType.VarWChar).Value = txtSearch.Text
        End If
        Try
            oleConn.Open()
            oleRead = oleCmd.ExecuteReader(CommandBehavior.CloseConnection)
            If oleRead Is Nothing Or (Not oleRead.Read) Then
                MessageBox.Show("No records found.")
            Else
                Dim lvItem As ListViewItem
                Do
                    lvItem = New ListViewItem
                    lvItem.Text = oleRead.GetInt32(0).ToString
                    lvItem.SubItems.Add(oleRead.GetString(1))
                    lvItem.SubItems.Add(oleRead.GetDateTime(2).ToLongDateString)
                    prevForm.lvInvoices.Items.Add(lvItem)
                Loop While oleRead.Read
            End If
        Catch OleExc As OleDbException
            MessageBox.Show(OleExc.Message)
        Catch Exc As Exception
            MessageBox.Show(Exc.Message)
        Finally
            If Not oleRead Is Nothing AndAlso Not oleRead.IsClosed Then oleRead.Close()
            If oleConn.State = ConnectionState.Open Then oleConn.Close()
        End Try
    End Sub
End Class
