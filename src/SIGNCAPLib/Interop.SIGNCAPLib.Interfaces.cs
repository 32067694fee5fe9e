/*
 * Declares the COM interfaces through which managed code drives the signature-pad components and
 * the TWAIN component. Each IPad* interface lists methods with no managed body. The runtime
 * forwards each call to the COM object, by declared order for vtable calls and by DispId for
 * late-bound calls. The coclass-style interfaces add no members and carry a CoClass attribute, so
 * `new PadX()` yields the named class and calls then run through the inherited members. The two
 * *_Event interfaces are hidden from COM and only give managed code an event surface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SIGNCAPLib
{
	/// <summary>
	/// Interfaces that the classes of Interop.SIGNCAPLib.cs, Interop.SIGNCAPLib.PadWacomLCDClass.cs and
	/// Interop.TWAINU.cs implement. Each IPad* interface has the members and DispIds of its class;
	/// their GUIDs were made up here, as the code names none. Each coclass interface (PadTopaz, ...)
	/// has the GUID of its interface and names its class, so `new PadTopaz()` creates PadTopazClass.
	/// </summary>
	[ComImport, Guid("BFD4CA31-9AF4-4FD5-BBC0-13ECBEA44789"), TypeLibType(0x1040)]
	public interface IPadAtpos
	{
		/// <summary>
		/// The interface is ComImport with no InterfaceType attribute, so the runtime treats it as
		/// dual. A vtable call uses the slot given by declaration order after the IDispatch
		/// methods, while a late-bound call uses the DispId. Inserting or reordering members shifts
		/// every later slot even when the DispIds are kept.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		/// <summary>
		/// InternalCall with MethodCodeType.Runtime marks the member as having no managed body, and
		/// the runtime routes the call to the COM object. No C# implementation can be given here,
		/// and the signature must match the COM method exactly.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void FreeHandle();
		/// <summary>
		/// The path crosses as a BSTR that the marshaller allocates for the call and frees
		/// afterwards; a null string passes a null BSTR. bDeleteImage is a plain 32-bit int, not a
		/// marshalled bool, so no true/false conversion takes place.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		/// <summary>
		/// The port number is a 16-bit short to match the COM parameter. Changing it to int would
		/// make the managed signature disagree with the method the slot points to.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		void SetComPort(short nPort);
		/// <summary>
		/// The DispIds here jump from 2 to 5 and later skip 8. Each must equal the id the COM
		/// object reports for that method, so they must not be renumbered to look consecutive.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		void SetPenWidth(int nPenWidth);
		/// <summary>
		/// nImageType, bTimeStamp and bDeleteImage are forwarded as 32-bit ints unchanged. Which
		/// values are accepted is decided by the COM object, since nothing is checked on the
		/// managed side.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
	}

	/// <summary>
	/// The empty body means PadAtpos adds no slots of its own, so every call runs through the
	/// IPadAtpos layout. New members belong on IPadAtpos, not here.
	/// </summary>
	[ComImport, Guid("BFD4CA31-9AF4-4FD5-BBC0-13ECBEA44789"), CoClass(typeof(PadAtposClass))]
	public interface PadAtpos : IPadAtpos
	{
	}

	/// <summary>
	/// Names match IPadAtpos but the layout differs: SetComPort is second with DispId 4 here, and
	/// fourth with DispId 6 there. Each interface has to be edited against its own object's order
	/// and ids.
	/// </summary>
	[ComImport, Guid("85177A8A-4FF9-4C60-85BB-FD704C0A3BD0"), TypeLibType(0x1040)]
	public interface IPadBlue
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		void SetComPort(short nPort);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(13)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
	}

	[ComImport, Guid("85177A8A-4FF9-4C60-85BB-FD704C0A3BD0"), CoClass(typeof(PadBlueClass))]
	public interface PadBlue : IPadBlue
	{
	}

	/// <summary>
	/// SetPadType is last here and carries DispId 11, while the same method on IPadTopaz sits
	/// elsewhere with DispId 12. Ids are per interface and are not shared across pads.
	/// </summary>
	[ComImport, Guid("9FA9F9FB-E8B3-43DD-B177-6EF620ADF885"), TypeLibType(0x1040)]
	public interface IPadEP1
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void SetPadType(short nType);
	}

	[ComImport, Guid("9FA9F9FB-E8B3-43DD-B177-6EF620ADF885"), CoClass(typeof(PadEP1Class))]
	public interface PadEP1 : IPadEP1
	{
	}

	[ComImport, Guid("3218C952-4389-4717-8CBD-F68F687CDD3E"), TypeLibType(0x1040)]
	public interface IPadInk
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		/// <summary>
		/// The parent window handle is declared as a 32-bit int, so a caller holding an IntPtr
		/// handle must cast it before the call. nMaxWait is forwarded as a plain int.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void CaptureWithoutDlg(int hWndParent, int nMaxWait);
		/// <summary>
		/// Only bstrText is converted, to a BSTR. The coordinates, text size, bold flag and index
		/// are all 32-bit ints passed as given.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		void SetLCDText(int x, int y, [In][MarshalAs(UnmanagedType.BStr)] string bstrText, int nTextSize, int bBold, int nIndex);
		/// <summary>
		/// Takes only a file name, unlike SetLCDBitmap on IPadTopaz, which also takes a position.
		/// DispId 14 follows 12 directly, and that gap must stay as it is.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(14)]
		void SetLCDRawBitmap([In][MarshalAs(UnmanagedType.BStr)] string bstrFilename);
	}

	[ComImport, Guid("3218C952-4389-4717-8CBD-F68F687CDD3E"), CoClass(typeof(PadInkClass))]
	public interface PadInk : IPadInk
	{
	}

	/// <summary>
	/// IPadSO offers SaveSignatureEx but no SaveSignature. Code saving from this pad must use the
	/// Ex form with its image-type, timestamp and delete arguments.
	/// </summary>
	[ComImport, Guid("4CBC0D1F-5C50-4210-830D-C6146B076022"), TypeLibType(0x1040)]
	public interface IPadSO
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SetPenWidth(int nPensize);
		/// <summary>
		/// nIndex is a 16-bit short and the text a BSTR, both forwarded without checks. The valid
		/// index range is whatever the COM object accepts.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void SelectDialog(short nIndex, [In][MarshalAs(UnmanagedType.BStr)] string bstrConfirmationtext);
	}

	[ComImport, Guid("4CBC0D1F-5C50-4210-830D-C6146B076022"), CoClass(typeof(PadSOClass))]
	public interface PadSO : IPadSO
	{
	}

	/// <summary>
	/// DispIds 1 to 6 follow declaration order, then jump to 10 and 11. The vtable slot still comes
	/// from position alone, independent of the DispId.
	/// </summary>
	[ComImport, Guid("6C108714-238E-4FCA-9F2F-84249D334539"), TypeLibType(0x1040)]
	public interface IPadTabletPC
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void SelectDialog(short nIndex, [In][MarshalAs(UnmanagedType.BStr)] string bstrConfirmationtext);
	}

	[ComImport, Guid("6C108714-238E-4FCA-9F2F-84249D334539"), CoClass(typeof(PadTabletPCClass))]
	public interface PadTabletPC : IPadTabletPC
	{
	}

	/// <summary>
	/// The widest pad interface, with fourteen members. An addition or reorder near the top moves
	/// the slots of all the LCD and dialog methods that follow.
	/// </summary>
	[ComImport, Guid("F0F28629-1C8B-4C52-9801-E69AF86C9A79"), TypeLibType(0x1040)]
	public interface IPadTopaz
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		void SetComPort(short nPort);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		void SetPenWidth(int nPensize);
		/// <summary>
		/// Parameter names do not reach the call, which is positional for both vtable and dispatch
		/// paths. bDeleteHandle here binds the same way as bDeleteImage on the other pads: only
		/// type and position matter.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrFilename, int bDeleteHandle);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		void SetPadType(short nType);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(14)]
		void CaptureWithoutDlg(int hWndParent, int nMaxWait);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(15)]
		void SetLCDText(int x, int y, [In][MarshalAs(UnmanagedType.BStr)] string bstrText, int nTextSize, int bBold, int nIndex);
		/// <summary>
		/// nReserved is forwarded as given; what value the object expects for it is not set by this
		/// code.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(16)]
		void SetLCDBitmap(int x, int y, [In][MarshalAs(UnmanagedType.BStr)] string bstrFilename, int nReserved);
		/// <summary>
		/// Unlike SelectDialog, which takes a 16-bit index, this index is a 32-bit int, so the two
		/// cannot share a helper that passes the same numeric type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(17)]
		void SetDlgButtonText([In][MarshalAs(UnmanagedType.BStr)] string bstrText, int nIndex);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(18)]
		void ClearLCDDisplay();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(19)]
		void SelectDialog(short nIndex, [In][MarshalAs(UnmanagedType.BStr)] string bstrConfirmationtext);
	}

	[ComImport, Guid("F0F28629-1C8B-4C52-9801-E69AF86C9A79"), CoClass(typeof(PadTopazClass))]
	public interface PadTopaz : IPadTopaz
	{
	}

	/// <summary>
	/// Like the pad interfaces above, construction through `new PadWTab()` produces a PadWTabClass,
	/// and every call runs through the members inherited from IPadWTab.
	/// </summary>
	[ComImport, Guid("36022B77-1776-47D1-AE6B-9BE26FCD92B5"), CoClass(typeof(PadWTabClass))]
	public interface PadWTab : IPadWTab
	{
	}

	/// <summary>
	/// PadWacomLCDClass implements both this interface and IPadWacomLCD. The object from `new
	/// PadWacomLCD()` can therefore be held as either type, and its Capture and SetWindowText use
	/// DispIds 1 and 2.
	/// </summary>
	[ComImport, Guid("E9282647-E634-4B32-A58A-C2CECFF2D04D"), CoClass(typeof(PadWacomLCDClass))]
	public interface PadWacomLCD : IPadWacomLCD
	{
	}

	/// <summary>
	/// `new Twain()` creates a TwainClass, and callers then work through the ITwain members. The
	/// DIB-received event is declared separately on ITwainEvents_Event.
	/// </summary>
	[ComImport, Guid("33F50D57-A818-4E8A-8AA3-7362C183830C"), CoClass(typeof(TwainClass))]
	public interface Twain : ITwain
	{
	}

	/// <summary>
	/// .NET view of the ITwainEvents source interface. No ComEventInterface: that would need an
	/// event provider class, which this library does not have.
	/// </summary>
	[ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface ITwainEvents_Event
	{
		/// <summary>
		/// Handlers are typed by ITwainEvents_ST_TwainDibReceivedEventHandler. With
		/// ComVisible(false), the interface stays out of any type library exported from this
		/// assembly, so only managed code sees this event.
		/// </summary>
		event ITwainEvents_ST_TwainDibReceivedEventHandler ST_TwainDibReceived;
	}

	/// <summary>
	/// .NET view of the IPadBlueEvents source interface; the code names no event of it.
	/// </summary>
	[ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface IPadBlueEvents_Event
	{
	}
}
