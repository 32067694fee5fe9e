' Late-bound COM contract for a signature capture. Its properties carry the document name, file
' path, signature size in pixels and window title. Its methods show the capture and save, cancel
' or start a new signature.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces
	<Guid("BA1A7A35-7C7A-456a-843D-56BA056F429D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), ComVisible(True)>
	Public Interface ITCSign
		<DispId(1)>
		Property documentName() As String

		<DispId(2)>
		Property filePath() As String

		''' <summary>
		''' Hauteur en pixel
		''' </summary>
		<DispId(3)>
		Property signatureHeight() As Integer

		''' <summary>
		''' Larguer en pixel
		''' </summary>
		<DispId(4)>
		Property signatureWidth() As Integer

		<DispId(5)>
		Property windowTitle() As String


		''' <summary>
		''' show is the only member returning a result to the caller, as a Boolean.
		''' </summary>
		<DispId(6)>
		Function show() As Boolean

		<DispId(7)>
		Sub saveSignature()

		<DispId(8)>
		Sub cancel()

		<DispId(9)>
		Sub newSignature()
	End Interface
End Namespace
