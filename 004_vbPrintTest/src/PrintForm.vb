Imports System.IO
Imports System.Drawing.Printing

''' <summary>
''' Summary description for PrintForm.
''' </summary>
Public Class PrintForm
	Private WithEvents _PDoc As PrintDocument
	Private _Data As StreamReader
	Private _currentPage As Short = 0
	Private _headerFont, _bodyFont As Font
	Private _defaultBrush As Brush = Brushes.Black
	Private _defaultPen As New Pen(Brushes.Black, 0.25F)

	''' <summary>
	'''		Main Entry Point
	''' </summary>
	<STAThread()> _
	Public Shared Sub Main()
		Application.Run(New PrintForm)
	End Sub

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' constructor
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub New()
		'
		' Required for Windows Form Designer support
		'
		InitializeComponent()
	End Sub


	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' PrintButton_Click
	' purpose:	brings up the system print dialog.
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
		Dim dlg As New PrintDialog
		dlg.Document = _PDoc
		Dim res As DialogResult = dlg.ShowDialog()
		If res = DialogResult.OK Then
			_PDoc.Print()
		End If
	End Sub


	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' PrintForm_Load
	' purpose:	loads the page; checks to make sure
	'			at least one (1) printer is installed.
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub PrintForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		_PDoc = New PrintDocument
		_PDoc.DocumentName = "printTest (VB.NET) -- Northwind Contact List"

		' This is the name PrinterSettings reports on Windows when no default printer exists;
		' Mono leaves the name empty. Both buttons are disabled because both need a printer.
		If _PDoc.PrinterSettings.PrinterName = "<no default printer>" Or _PDoc.PrinterSettings.PrinterName = "" Then
			' no installed printers?
			StatusLabel.Text = "At least one (1) printer must be installed to continue."
			PrintButton.Enabled = False
			PreviewButton.Enabled = False
		Else
			StatusLabel.Text = "You have " & PrinterSettings.InstalledPrinters.Count.ToString() & " printer(s) installed."
		End If


	End Sub


	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' PreviewButton_Click
	' purpose:	displays a PrintPreviewDialog which for the 
	'			most part is self sufficient; just show it.
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub PreviewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewButton.Click
		Dim prevDlg As New PrintPreviewDialog
		Dim res As DialogResult
		Dim pageSetupDlg As New PageSetupDialog
		With pageSetupDlg
			.Document = _PDoc
			res = .ShowDialog()
			.Dispose()
			' Only Cancel stops the preview.
			If res = DialogResult.Cancel Then
				prevDlg.Dispose()
				Return
			End If
		End With
		With prevDlg
			.Document = _PDoc
			.WindowState = FormWindowState.Maximized
			.ShowInTaskbar = True
			.ShowDialog()
			.Dispose()
		End With
	End Sub

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' _PDoc_PrintPage
	' occurs when a page needs to be printed
	' purpose:	this is where the pain happens
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private Sub _PDoc_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles _PDoc.PrintPage
		_currentPage += 1
		Dim startX As Single = 0
		Dim printTitle As String = "Northwinds Customer Contacts"
		Dim topMargin As Single = 0
		Dim yMax As Single = 0
		Dim fontHeight As Single
		Dim nextField As Single
		Dim rightMarginX As Single = 0
		Dim nextLine() As String
		Dim printableHeight As Single = 0, printableWidth As Single = 0
		Dim footerRect As RectangleF
		Dim thdc As IntPtr
		Dim MI As printTest.marginInfo

		' While the device context is held, this Graphics object cannot draw, so it is
		' released in Finally even when the constructor throws.
		thdc = ev.Graphics.GetHdc()
		Try
			MI = New printTest.marginInfo(thdc.ToInt32)
		Finally
			ev.Graphics.ReleaseHdc(thdc)
		End Try
		' One page unit is 1/100 inch, the same unit as MarginBounds, so margin values can be
		' used directly as coordinates.
		ev.Graphics.PageUnit = GraphicsUnit.Inch
		ev.Graphics.PageScale = 0.01F

		ev.Graphics.TranslateTransform(-MI.Left, -MI.Top)

		startX = ev.MarginBounds.Left - MI.Left
		rightMarginX = ev.MarginBounds.Right    ' no margin loss on the right side of the page
		topMargin = ev.MarginBounds.Top - MI.Top
		yMax = ev.MarginBounds.Bottom
		printableWidth = rightMarginX - startX
		' Line heights in page units, measured: Mono's Font.GetHeight(Graphics) leaves out PageScale.
		fontHeight = ev.Graphics.MeasureString(printTitle, _headerFont).Height
		Dim lineHeight As Single = ev.Graphics.MeasureString(printTitle, _bodyFont).Height

		printableHeight = yMax - topMargin

		Dim printRect As New RectangleF(startX, topMargin, printableWidth, fontHeight)
		' The height leaves room below for the title row and one body line.
		Dim bodyRect As New RectangleF(startX, printRect.Bottom, printableWidth, printableHeight - printRect.Height - lineHeight)
		footerRect = New RectangleF(startX, bodyRect.Bottom, printableWidth, (lineHeight * 2))
		centerText(ev.Graphics, printTitle, _headerFont, _defaultBrush, printRect)

		' Convert.ToInt16 rounds to the nearest whole line. For example, height 900 and line
		' height 15 give 60 - 1 = 59.
		Dim lineCount As Short = Convert.ToInt16(bodyRect.Height / lineHeight) - 1
		Dim currentLine As Short = 2
		nextField = 0
		Dim record As String

		' A record takes five lines, the fifth being a blank spacer. The limit is tested only
		' before a record starts.
		Do Until currentLine + 1 >= lineCount
			record = _Data.ReadLine()
			If Not record Is Nothing Then
				' Each record needs at least four comma-separated fields, or nextLine(3) throws
				' IndexOutOfRangeException. A comma inside a field also splits it.
				nextLine = record.Split(","c)
				currentLine += 1

				' last name, first name
				nextField = getCurrentY(currentLine, bodyRect.Top, lineHeight)
				ev.Graphics.DrawString(nextLine(0), _bodyFont, _defaultBrush, bodyRect.Left, nextField)

				currentLine += 1
				nextField = getCurrentY(currentLine, bodyRect.Top, lineHeight)
				ev.Graphics.DrawString(nextLine(1), _bodyFont, _defaultBrush, bodyRect.Left + 25, nextField)

				' phone
				currentLine += 1
				nextField = getCurrentY(currentLine, bodyRect.Top, lineHeight)
				ev.Graphics.DrawString("Phone: " & nextLine(2), _bodyFont, _defaultBrush, bodyRect.Left + 25, nextField)

				' fax
				currentLine += 1
				nextField = getCurrentY(currentLine, bodyRect.Top, lineHeight)
				ev.Graphics.DrawString("Fax: " & nextLine(3), _bodyFont, _defaultBrush, bodyRect.Left + 25, nextField)

				' end of record
				currentLine += 1
			Else
				Exit Do
			End If
		Loop

		Me.centerText(ev.Graphics, "Page " & _currentPage.ToString(), _bodyFont, _defaultBrush, footerRect)

		' A non-Nothing record asks for another page. If the file ends exactly as the page
		' fills, that page holds only the title and page number.
		If record Is Nothing Then
			ev.HasMorePages = False
		Else
			ev.HasMorePages = True
		End If
	End Sub

	Private Function getCurrentY(ByVal currentLine As Short, ByVal topMargin As Double, ByVal fontHeight As Double) As Double
		Return topMargin + (currentLine * fontHeight)
	End Function

	Private Sub drawRect(ByVal g As Graphics, ByVal p As Pen, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single)
		g.DrawRectangle(p, left, top, width, height)
	End Sub

	Private Sub centerText(ByVal g As Graphics, ByVal t As String, ByVal f As Font, ByVal b As Brush, ByVal rect As RectangleF)
		Dim sf As New StringFormat
		sf.Alignment = StringAlignment.Center
		sf.LineAlignment = StringAlignment.Center
		' Centred on the rectangle's middle: Mono draws nothing for a layout rectangle under PageScale.
		g.DrawString(t, f, b, New PointF(rect.X + rect.Width / 2, rect.Y + rect.Height / 2), sf)
	End Sub

	Private Sub dumpRectF(ByVal rect As RectangleF)
		System.Diagnostics.Debug.WriteLine(rect.ToString)
	End Sub

	Private Sub _PDoc_BeginPrint(ByVal sender As Object, ByVal pv As System.Drawing.Printing.PrintEventArgs) Handles _PDoc.BeginPrint
		_currentPage = 0
		' The relative path resolves against the current directory. Preview and Print each run
		' a full print job, so the file is reopened and the page count restarts every time.
		_Data = New StreamReader("contacts.csv")
		' GraphicsUnit.World makes font sizes follow the page transform: 24 units is 0.24 inch
		' and 12 units is 0.12 inch.
		_headerFont = New Font("Arial", 24, FontStyle.Underline, GraphicsUnit.World)
		_bodyFont = New Font("Arial", 12, GraphicsUnit.World)
	End Sub

	Private Sub _PDoc_EndPrint(ByVal sender As Object, ByVal pv As System.Drawing.Printing.PrintEventArgs) Handles _PDoc.EndPrint
		_Data.Close()
		_headerFont.Dispose()
		_bodyFont.Dispose()
	End Sub

End Class ' PrintForm
