' COM-visible, late-bound contract describing a pad background: its width and height in
' millimetres, a source file, that file's type and which page of it to use.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces

	<Guid("A428DBB9-FD94-46EF-AA53-71526DE80D9E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface IBacground_Properties

		<DispId(1)>
		Property backgroudWidthMM() As Integer

		<DispId(2)>
		Property backgroudHeightMM() As Integer

		<DispId(3)>
		Property file() As String

		<DispId(4)>
		Property fileType() As BK_FILE_TYPES

		<DispId(5)>
		Property backgroudFilePageToUse() As Integer

	End Interface

End Namespace
