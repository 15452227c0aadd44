' Stand-in for the Crystal Reports viewer control: it renders no report, it shows which report it
' was given and whether that report file exists.

Imports System.IO

Namespace Windows.Forms

    Public Class CrystalReportViewer
        Inherits Control

        Private _activeViewIndex As Integer
        Private _reportSource As Object

        Public Property ActiveViewIndex() As Integer
            Get
                Return _activeViewIndex
            End Get
            Set(ByVal Value As Integer)
                _activeViewIndex = Value
            End Set
        End Property

        Public Property ReportSource() As Object
            Get
                Return _reportSource
            End Get
            Set(ByVal Value As Object)
                _reportSource = Value
                ' Here the source is only echoed into Text; the real viewer loads and draws the
                ' report instead.
                If Value Is Nothing Then
                    Text = ""
                ElseIf TypeOf Value Is String AndAlso Not File.Exists(CStr(Value)) Then
                    Text = "Report file not found: " & CStr(Value)
                Else
                    Text = "Report: " & Value.ToString()
                End If
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawString(Text, Font, Brushes.Black, 8, 8)
        End Sub

    End Class

End Namespace
