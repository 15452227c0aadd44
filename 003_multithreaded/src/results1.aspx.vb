Public Class results1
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Session("Finished") = False Then
            Response.Write("<META HTTP-EQUIV=Refresh CONTENT=""3; URL="">" & " ")   'This is not precise programming.  I just did not take the time to figure out the correct R-Value for a string literal
            Label1.Text = "Processing. . ."
        Else
            Label1.Text = "Finished! :)"
        End If


        xml.DocumentContent = CStr(Session("Results"))
        xml.TransformSource = "/multithreaded/results.xsl"

    End Sub

    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents xml As System.Web.UI.WebControls.Xml

End Class
