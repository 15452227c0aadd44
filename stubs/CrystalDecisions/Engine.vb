' Stand-in for the Crystal Reports engine: a report document that holds the five standard sections
' of a report and renders nothing.

Namespace CrystalReports.Engine

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private ReadOnly _definition As New ReportDefinition

        Public ReadOnly Property ReportDefinition() As ReportDefinition
            Get
                Return _definition
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A report compiled into the program, found by its resource name.
    ''' </summary>
    Public Class ReportClass
        Inherits ReportDocument

        Private _resourceName As String

        Public Overridable Property ResourceName() As String
            Get
                Return _resourceName
            End Get
            Set(ByVal Value As String)
                _resourceName = Value
            End Set
        End Property

    End Class

    Public Class ReportDefinition

        Private ReadOnly _sections() As Section = { _
            New Section("ReportHeaderSection1"), New Section("PageHeaderSection1"), _
            New Section("DetailSection1"), New Section("ReportFooterSection1"), _
            New Section("PageFooterSection1")}

        Public ReadOnly Property Sections() As Section()
            Get
                Return _sections
            End Get
        End Property

    End Class

    Public Class Section

        Private ReadOnly _name As String

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

    End Class

End Namespace
