Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection

Public Class PrintFormTests

    Private Shared Function Document(ByVal form As PrintForm) As PrintDocument
        ' PrintForm keeps its PrintDocument in the non-public _PDoc property, which is read here
        ' by reflection.
        Return DirectCast(GetType(PrintForm).GetProperty("_PDoc", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), PrintDocument)
    End Function

    <Fact>
    Public Sub StatusCountsTheInstalledPrinters()
        Using form As New PrintForm
            form.Show()
            ' With two printers, for example, the label reads "You have 2 printer(s) installed."
            Assert.Equal("You have " & PrinterSettings.InstalledPrinters.Count & " printer(s) installed.", form.StatusLabel.Text)
            Assert.True(form.PreviewButton.Enabled And form.PrintButton.Enabled)
        End Using
    End Sub

    ' Run in a process of its own (test.sh), where CUPS is put out of reach before anything asks it.
    <Fact, Trait("Process", "Own")>
    Public Sub WithoutADefaultPrinterBothButtonsAreOff()
        Environment.SetEnvironmentVariable("CUPS_SERVER", "/nonexistent")
        Using form As New PrintForm
            form.Show()
            Assert.Equal("At least one (1) printer must be installed to continue.", form.StatusLabel.Text)
            Assert.False(form.PreviewButton.Enabled Or form.PrintButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInPageSetupShowsNoPreview()
        Using form As New PrintForm
            form.Show()
            Dim previewed As Boolean = False
            ' The watcher is kept so it can be stopped: after Cancel no preview should open, and
            ' the watcher would otherwise linger.
            Dim previews As Timer = WhenShown(Of PrintPreviewDialog)(Sub(shown)
                                                                         previewed = True
                                                                         shown.Close()
                                                                     End Sub)
            ' The page setup dialog is the first new modal form, and its Cancel button is pressed
            ' as soon as it shows.
            WhenShown(Of Form)(Sub(pageSetup) pageSetup.CancelButton.PerformClick())
            form.PreviewButton.PerformClick()
            ' This gives a pending tick a chance to run before the preview watcher is stopped, so
            ' a preview that did open would still be noticed.
            Application.DoEvents()
            previews.Stop()
            Assert.False(previewed)
        End Using
    End Sub

    <Fact>
    Public Sub PreviewDrawsTheContactsOnMoreThanOnePage()
        Using form As New PrintForm
            form.Show()
            Dim doc As PrintDocument = Document(form)
            Dim preview As New PreviewPrintController
            ' A PreviewPrintController draws each page into an in-memory image instead of sending
            ' it to the printer, so Print here runs the form's page drawing without printing.
            doc.PrintController = preview
            doc.Print()
            Dim pages() As PreviewPageInfo = preview.GetPreviewPageInfo()
            Assert.True(pages.Length > 1)
            ' Each page has a contact's last name where the body starts, left of the title.
            For Each page As PreviewPageInfo In pages
                Dim image As Bitmap = DirectCast(page.Image, Bitmap)
                Dim ink As Integer = 0
                ' This counts dark pixels (brightness under 0.5) in the left quarter, between a
                ' tenth and a fifth of the height; on an 850 by 1100 image that is x 0 to 212 and
                ' y 110 to 220, and more than 20 such pixels counts as text.
                For x As Integer = 0 To image.Width \ 4
                    For y As Integer = image.Height \ 10 To image.Height \ 5
                        If image.GetPixel(x, y).GetBrightness() < 0.5 Then ink += 1
                    Next
                Next
                Assert.True(ink > 20)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PrintWritesAPdfToTheDefaultPrinter()
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The time is set one second early, so a PDF written in the same second as the click still
        ' counts as new.
        Dim before As Date = Date.Now.AddSeconds(-1)
        Using form As New PrintForm
            form.Show()
            ' The print dialog is accepted through its AcceptButton, as pressing Enter would do.
            WhenShown(Of Form)(Sub(print) print.AcceptButton.PerformClick())
            form.PrintButton.PerformClick()
        End Using
        Dim waited As Integer = 0
        ' This checks every half second for a PDF written since the click and fails after 30
        ' seconds, which is 60 checks.
        Do Until Directory.Exists(folder) AndAlso Directory.GetFiles(folder, "*.pdf").Any(Function(f) File.GetLastWriteTime(f) > before)
            Assert.True(waited < 30000, "no PDF in " & folder)
            Threading.Thread.Sleep(500)
            waited += 500
        Loop
    End Sub

End Class
