' Late-bound COM contract for aligning the signature horizontally and vertically, plus the
' vertical alignment enum.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces
	<Guid("40734C0E-AB8B-4CCE-B904-66D5FEFBC4DC"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface ITCSignWithAlign
		<DispId(101)>
		Property horizontalSignatureAlign() As HorizontalSignatureAlign

		<DispId(102)>
		Property verticalSignatureAlign() As VerticalSignatureAlign
	End Interface

	''' <summary>
	''' COM clients pass these values as plain integers, so the explicit 0 to 2 numbering must stay
	''' fixed.
	''' </summary>
	<Guid("E4F5D09C-0A15-4D69-9059-FE0A4E6CCC6B"), ComVisible(True)>
	Public Enum VerticalSignatureAlign
		Top = 0
		Center = 1
		Bottom = 2
	End Enum
End Namespace
