' Late-bound COM contract letting a client switch a pad's scrolling on or off.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces

	<Guid("2732620E-C610-4004-9044-357DE1E93D92"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface IScrollablePad

		''' <summary>
		''' Dispatch id 201 stays clear of the low ids used by the other pad interfaces.
		''' </summary>
		<DispId(201)>
		Property scrollEnabled() As Boolean

	End Interface
End Namespace
