' Three generations of a COM signature factory, chained by inheritance. The base loads a signature
' module from an ini string and returns an ITCSign. The second adds the pad and workstation names,
' and the third adds a version string. Dispatch ids continue across the levels (1, then 2 and 3,
' then 4), so members never collide.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces
	'Interface pour identifier le provider de signature à mettre en oeuvre
	<Guid("988EDD4B-6820-4219-B0C4-4BD6CD8735D4"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface _ITCSignFactory
		<DispId(1)>
		Function loadSignatureModule(ini As String) As ITCSign
	End Interface

	<Guid("BA766F7E-898B-4D89-B0BC-CF85F699B77C"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface ITCSignFactory2
		Inherits _ITCSignFactory
		<DispId(2)>
		ReadOnly Property padName() As String
		<DispId(3)>
		ReadOnly Property padWorkstationName() As String
	End Interface

	<Guid("9779E2D8-88EB-4D6F-ADA0-B0175A39725B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface ITCSignFactory3
		Inherits ITCSignFactory2

		''' <summary>
		''' numeros de version du provider 
		''' </summary>
		<DispId(4)>
		ReadOnly Property version() As String

	End Interface

End Namespace
