' Embedded-interop declarations for part of the wgssSTU COM library: error codes, the pen-data
' event delegate, scaling modes, tablet capabilities and pen samples. ComImport with
' TypeIdentifier makes each type equivalent to the library's own type of the same GUID or name.
' Only the members declared here, matched by dispatch id, can be reached.
Imports SelvoTra
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Global.wgssSTU
	''' <summary>
	''' DefaultMember("value") makes the numeric code the default property, so late-bound reads of
	''' the object return value.
	''' </summary>
	<ComImport(), DefaultMember("value"), Guid("20001A79-3839-4E67-9855-075A7312AA0D"), TypeIdentifier()> _
	Public Interface IErrorCode
		' Properties:
		<DispId(0)> ReadOnly Property value() As Integer
		<DispId(7682)> ReadOnly Property message() As <MarshalAs(UnmanagedType.BStr)> String
	End Interface

	''' <summary>
	''' Matched to the library's event handler by type-library GUID and name; each raise hands over
	''' one IPenData sample.
	''' </summary>
	<TypeIdentifier("20007867-2524-410F-A904-CF6A6A976D89", "wgssSTU.ITabletEvents2_onPenDataEventHandler")> _
	Public Delegate Sub ITabletEvents2_onPenDataEventHandler(<[In](), MarshalAs(UnmanagedType.Interface)> ByVal pPenData As IPenData)

	<TypeIdentifier("20007867-2524-410F-A904-CF6A6A976D89", "wgssSTU.Scale")> _
	Public Enum Scale
		Scale_Stretch = 0
		Scale_Fit = 1
		Scale_Clip = 2
	End Enum

	<ComImport(), Guid("200028BD-1A2E-4C77-BEBB-EBEF8989EFEA"), TypeIdentifier()> _
	Public Interface ICapability
		' Properties:
		<DispId(3073)> ReadOnly Property tabletMaxX() As UShort
		<DispId(3074)> ReadOnly Property tabletMaxY() As UShort
		<DispId(3076)> ReadOnly Property screenWidth() As UShort
		<DispId(3077)> ReadOnly Property screenHeight() As UShort
	End Interface

	<ComImport(), Guid("20003BCE-8DD9-43AD-819B-F746171CA1EC"), TypeIdentifier()> _
	Public Interface IPenData
		' Properties:
		<DispId(3330)> ReadOnly Property sw() As Byte
		''' <summary>
		''' Coordinates use unsigned 16-bit values, the same type as tabletMaxX and tabletMaxY.
		''' </summary>
		<DispId(3332)> ReadOnly Property x() As UShort
		<DispId(3333)> ReadOnly Property y() As UShort
	End Interface

End Namespace
