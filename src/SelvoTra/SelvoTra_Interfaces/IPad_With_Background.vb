' Lets a pad expose its background settings to COM clients through one read-only, late-bound
' property.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces
	<Guid("28F0A2BE-935C-4D76-AD13-A9E3D71F3859"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface IPad_With_Background

		<DispId(1)>
		ReadOnly Property backgroud() As IBacground_Properties

	End Interface
End Namespace
