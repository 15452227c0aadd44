Imports System.Runtime.InteropServices

Namespace printTest

	''' <summary>
	'''		The printer's hard margins: how far from the paper's left and top
	'''		edges its printable area starts, in 1/100 inch.
	''' </summary>
	Public Class marginInfo
		Private Const LOGPIXELSX As Integer = 88
		Private Const LOGPIXELSY As Integer = 90
		Private Const PHYSICALOFFSETX As Integer = 112
		Private Const PHYSICALOFFSETY As Integer = 113

		Private _left As Single = 0
		Private _top As Single = 0

		<DllImport("gdi32.dll")> _
		Private Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal index As Integer) As Integer
		End Function

		Public Sub New(ByVal hdc As Integer)
			Dim dc As New IntPtr(hdc)
			Try
				_left = GetDeviceCaps(dc, PHYSICALOFFSETX) * 100.0F / GetDeviceCaps(dc, LOGPIXELSX)
				_top = GetDeviceCaps(dc, PHYSICALOFFSETY) * 100.0F / GetDeviceCaps(dc, LOGPIXELSY)
			Catch ex As EntryPointNotFoundException
				' Mono's gdi32 (libgdiplus) has no GetDeviceCaps: the margins stay 0.
			Catch ex As DllNotFoundException
			End Try
		End Sub

		Public ReadOnly Property Left() As Single
			Get
				Return _left
			End Get
		End Property

		Public ReadOnly Property Top() As Single
			Get
				Return _top
			End Get
		End Property

	End Class

End Namespace
