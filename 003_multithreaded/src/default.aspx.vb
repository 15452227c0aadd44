Imports System.Threading
Imports System.Xml

Public Class DefaultPage
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ' Each load starts a run of its own: the threads of earlier runs stop writing the session.
    ' One lock for every request, as each request has a Session.SyncRoot of its own.
    Private Shared ReadOnly RunLock As New Object
    Private ReadOnly ThisRun As New Object

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        SyncLock RunLock
            Session("Finished") = False
            Session("Results") = ""
            Session("Run") = ThisRun
        End SyncLock
    End Sub
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents RequiredFieldValidator1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents MinValue As System.Web.UI.WebControls.TextBox
    Protected WithEvents MaxValue As System.Web.UI.WebControls.TextBox
    Protected WithEvents RegularExpressionValidator1 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents RegularExpressionValidator2 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents RequiredFieldValidator2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ShowPartial As System.Web.UI.WebControls.CheckBox


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If Page.IsValid = True Then
            Dim NewThread As New Thread(New ThreadStart(AddressOf GeneratePrimeNumbers))
            NewThread.Priority = ThreadPriority.Lowest
            NewThread.Start()
            Response.Redirect("/multithreaded/results1.aspx")
        End If

    End Sub

    Sub GeneratePrimeNumbers()

        'Place for the final results.
        Dim XMLDoc As New Xml.XmlDocument
        Dim NumbersNodes As Xml.XmlNode = XMLDoc.CreateElement("PrimeNumbers")
        XMLDoc.AppendChild(NumbersNodes)

        SyncLock RunLock
            If Session("Run") Is ThisRun Then Session("Results") = XMLDoc.InnerXml
        End SyncLock


        For i As Integer = Convert.ToInt32(MinValue.Text) To Convert.ToInt32(MaxValue.Text)

            Dim IsPrimeNumber As Boolean = (i > 1)

            For j As Integer = 2 To i - 1
                If i Mod j = 0 Then IsPrimeNumber = False
            Next

            If IsPrimeNumber = True Then
                Dim CurrentNode As Xml.XmlNode = XMLDoc.CreateElement("Number")
                CurrentNode.InnerText = i
                XMLDoc.DocumentElement.AppendChild(CurrentNode)
                If ShowPartial.Checked = True Then
                    SyncLock RunLock
                        If Session("Run") Is ThisRun Then Session("Results") = XMLDoc.InnerXml
                    End SyncLock
                End If
            End If

        Next

        SyncLock RunLock
            If Session("Run") Is ThisRun Then
                Session("Results") = XMLDoc.InnerXml
                Session("Finished") = True
            End If
        End SyncLock
    End Sub


End Class
