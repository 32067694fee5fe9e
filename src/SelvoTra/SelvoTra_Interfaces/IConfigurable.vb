' COM-visible contract with one parameterless configure call at dispatch id 1.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces
	<Guid("59DA2265-8316-4806-B1D9-9F4A0F8059F5"), ComVisible(True)>
	Public Interface IConfigurable
		<DispId(1)>
		Sub configure()

	End Interface
End Namespace
