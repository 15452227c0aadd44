Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Talks HTTP to the site as serve.sh starts it (MULTITHREADED_URL, else port 8080 on loopback).
''' </summary>
Public Class PrimePagesTests

    ''' <summary>
    ''' MULTITHREADED_URL wins when it is set; the two-argument If falls back to the loopback
    ''' address only when it is Nothing.
    ''' </summary>
    Private Shared ReadOnly Site As String = If(Environment.GetEnvironmentVariable("MULTITHREADED_URL"), "http://127.0.0.1:8080/multithreaded/")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so these cookies, and with them the site's
    ''' session, are shared only by the requests of one test.
    ''' </summary>
    Private ReadOnly _cookies As New CookieContainer

    Private Function Send(ByVal page As String, Optional ByVal form As String = Nothing) As HttpWebResponse
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(Site & page), HttpWebRequest)
        request.CookieContainer = _cookies
        ' Redirects are not followed, so a test can see the 302 and its Location header.
        request.AllowAutoRedirect = False
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using body As New StreamWriter(request.GetRequestStream())
                body.Write(form)
            End Using
        End If
        ' Status codes of 400 and up throw WebException here; a 302 comes back as a response
        ' because redirects are off.
        Return DirectCast(request.GetResponse(), HttpWebResponse)
    End Function

    Private Shared Function Text(ByVal response As HttpWebResponse) As String
        Using reader As New StreamReader(response.GetResponseStream())
            Return reader.ReadToEnd()
        End Using
    End Function

    ' Fills in default.aspx and presses Button1, sending back the page's hidden state as a browser does.
    Private Function PostBounds(ByVal min As String, ByVal max As String) As HttpWebResponse
        ' A GET comes first to collect the hidden "__" fields, such as the view state; the regex
        ' takes their name and value from inputs written with name, id and value in that order.
        Dim page As String = Text(Send("default.aspx"))
        ' Including Button1 in the form is what makes ASP.NET raise that button's click.
        Dim form As String = "MinValue=" & Uri.EscapeDataString(min) & "&MaxValue=" & Uri.EscapeDataString(max) & "&Button1=Find+prime+numbers"
        For Each hidden As Match In Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form &= "&" & hidden.Groups(1).Value & "=" & Uri.EscapeDataString(hidden.Groups(2).Value)
        Next
        Return Send("default.aspx", form)
    End Function

    <Fact>
    Public Sub AValidRangeIsComputedThroughToExactlyItsPrimes()
        Dim posted As HttpWebResponse = PostBounds("10", "30")
        Assert.Equal(HttpStatusCode.Found, posted.StatusCode)
        Assert.Equal("/multithreaded/results1.aspx", posted.Headers("Location"))
        Dim page As String = Text(Send("results1.aspx"))
        Assert.True(page.Contains("Processing. . .") Or page.Contains("Finished! :)"))
        Dim waited As Integer = 0
        ' The page may still be processing, so this polls once a second and gives up after 30
        ' tries.
        Do Until page.Contains("Finished! :)") Or waited >= 30
            Threading.Thread.Sleep(1000)
            waited += 1
            page = Text(Send("results1.aspx"))
        Loop
        Assert.Contains("Finished! :)", page)
        Dim primes = Regex.Matches(page, "<li>(\d+)</li>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value)
        ' These are the primes from 10 to 30, in order.
        Assert.Equal("11 13 17 19 23 29", String.Join(" ", primes))
    End Sub

    <Fact>
    Public Sub EmptyOrNonNumericBoundsAreRefusedByTheValidators()
        Dim refused As HttpWebResponse = PostBounds("", "3a")
        ' The validators keep the post on default.aspx, so the answer is a 200 carrying the error
        ' texts rather than a redirect.
        Assert.Equal(HttpStatusCode.OK, refused.StatusCode)
        Dim page As String = Text(refused)
        Assert.Contains("Please enter the lowest number.", page)
        Assert.Contains("The highest number must be a whole number.", page)
    End Sub

End Class
