Partial Class PrintForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	'''		Clean up any resources being used.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Friend WithEvents PreviewButton As System.Windows.Forms.Button
	Friend WithEvents PrintButton As System.Windows.Forms.Button
	Friend WithEvents StatusLabel As System.Windows.Forms.Label

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' WinForm Designer support routine
	' do not change the code below using a code editor
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.PreviewButton = New System.Windows.Forms.Button
		Me.PrintButton = New System.Windows.Forms.Button
		Me.StatusLabel = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'PreviewButton
		'
		Me.PreviewButton.Location = New System.Drawing.Point(88, 32)
		Me.PreviewButton.Name = "PreviewButton"
		Me.PreviewButton.TabIndex = 0
		Me.PreviewButton.Text = "Preview"
		'
		'PrintButton
		'
		Me.PrintButton.Location = New System.Drawing.Point(184, 32)
		Me.PrintButton.Name = "PrintButton"
		Me.PrintButton.TabIndex = 1
		Me.PrintButton.Text = "Print"
		'
		'StatusLabel
		'
		Me.StatusLabel.Location = New System.Drawing.Point(8, 0)
		Me.StatusLabel.Name = "StatusLabel"
		Me.StatusLabel.Size = New System.Drawing.Size(352, 23)
		Me.StatusLabel.TabIndex = 4
		Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'PrintForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(362, 61)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.StatusLabel, Me.PrintButton, Me.PreviewButton})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "PrintForm"
		Me.Text = "Print Demo"
		Me.ResumeLayout(False)

	End Sub

End Class
