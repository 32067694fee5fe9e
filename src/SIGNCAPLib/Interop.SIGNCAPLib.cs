/*
 * Declares managed bindings for a native COM library: the interfaces describe COM contracts, and
 * the classes stand for creatable COM objects whose extern methods have no C# bodies but are
 * supplied by the runtime and routed through COM interop. A caller creates a pad object with new,
 * which makes the runtime instantiate the COM class named by that class's Guid, then calls its
 * methods. On every call, string arguments are converted to BSTRs and object arguments to
 * VARIANTs, and a failing HRESULT surfaces as an exception because each signature returns void. No
 * type here holds fields, so whatever state exists sits in the native objects, and any required
 * order of calls is defined there rather than in this code.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;

namespace SIGNCAPLib
{
	/// <summary>
	/// COM interface bound by its Guid; with no InterfaceType attribute the runtime treats it as
	/// dual, so calls through a reference of this type use vtable slots in declaration order, while
	/// the DispIds serve late-bound calls. Reordering, inserting or removing members shifts the
	/// slots and makes a call land on a different native method. The DispIds are not consecutive (1
	/// to 4, then 8, 10, 11, 12) and must stay equal to those declared on PadWTabClass.
	/// </summary>
	[ComImport, Guid("36022B77-1776-47D1-AE6B-9BE26FCD92B5"), TypeLibType(0x1040)]
	public interface IPadWTab
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
		void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		void LoadLCDBitmap([In][MarshalAs(UnmanagedType.BStr)] string bstrFilename);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
	}

	/// <summary>
	/// Flagged dual and dispatchable, so the same slot rule holds: Capture must stay first and
	/// SetWindowText second after the inherited IDispatch methods, matching DispIds 1 and 2.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("E9282647-E634-4B32-A58A-C2CECFF2D04D")]
	public interface IPadWacomLCD
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
	}

	/// <summary>
	/// Dual interface for image acquisition; every method returns void, so a failure can only reach
	/// managed code as an exception from the HRESULT, not as a return value.
	/// </summary>
	[ComImport, Guid("33F50D57-A818-4E8A-8AA3-7362C183830C"), TypeLibType(0x1040)]
	public interface ITwain
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		void ST_IsTwainAvailable();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		void ST_TwainSelect([In][MarshalAs(UnmanagedType.Struct)] object hWnd);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
		void ST_TwainAcquire([In][MarshalAs(UnmanagedType.Struct)] object hWnd);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		void ST_TwainShowDialog(int bShow);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		void ST_TwainSetParameter(int nDocFormat, int nColor, int nDpi, int x1, int y1, int x2, int y2, int nnThreshold, int nContr, int bFeeder);
	}

	/// <summary>
	/// Outgoing interface for the acquisition object: a sink implementing it receives
	/// ST_TwainDibReceived with the image handle wrapped in a VARIANT, which arrives in managed
	/// code as an object whose CLR type depends on the VARIANT type the native side chose.
	/// </summary>
	[ComImport, Guid("931494CE-3E05-4CEC-B555-2CDBEFEE3D17"), TypeLibType(0x1000)]
	public interface ITwainEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ST_TwainDibReceived([MarshalAs(UnmanagedType.Struct)] object varDibHandle);
	}

	/// <summary>
	/// Handler type with the same signature as ST_TwainDibReceived, so a managed method can receive
	/// the VARIANT-wrapped handle; ComVisible(false) keeps the delegate out of what the assembly
	/// exposes to COM.
	/// </summary>
	[ComVisible(false)]
	public delegate void ITwainEvents_ST_TwainDibReceivedEventHandler([MarshalAs(UnmanagedType.Struct)] object varDibHandle);

	/// <summary>
	/// Creatable COM class: new PadAtposClass() creates the native object from the class Guid, and
	/// each extern method is forwarded through the COM interface that declares it;
	/// ClassInterfaceType.None means no extra class interface is generated. DispIds belong to each
	/// class, not to a shared contract, for example Capture is 1 here but 2 on PadWTabClass, so
	/// numbers cannot be copied between classes.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("1449A6A0-C7AD-482C-A4AD-2BE288D528F7"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
	public class PadAtposClass : IPadAtpos, PadAtpos
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		/// <summary>
		/// The port number is a 16-bit short, so an int value needs an explicit cast and nothing
		/// above 32767 can be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		public virtual extern void SetComPort(short nPort);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		public virtual extern void SetPenWidth(int nPenWidth);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
	}

	/// <summary>
	/// Same creation pattern, plus events: ComSourceInterfaces names the outgoing interface in a
	/// null-separated list ending in a double null, and implementing IPadBlueEvents_Event lets
	/// managed code attach handlers, which the runtime turns into a connection-point subscription
	/// on the native object. Its SaveSignatureEx uses DispId 9 while PadEP1Class uses 8 for the
	/// same call.
	/// </summary>
	[ComImport, Guid("1BF60814-AA61-4CC9-A029-70447CC5F26C"), ComSourceInterfaces("SIGNCAPLib.IPadBlueEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
	public class PadBlueClass : IPadBlue, PadBlue, IPadBlueEvents_Event
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		public virtual extern void SetComPort(short nPort);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		public virtual extern void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(13)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
	}

	/// <summary>
	/// Creatable like the other pad classes; besides the shared capture, save, pen width, window
	/// text and license calls it adds SetPadType, whose short argument is interpreted by the native
	/// object.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("93769AB2-99F2-4980-9A44-B4BF5B205F40"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
	public class PadEP1Class : IPadEP1, PadEP1
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		public virtual extern void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void SetPadType(short nType);
	}

	/// <summary>
	/// Extends the shared set with a capture call that takes a parent window and a wait limit, and
	/// with calls that place text or a raw bitmap file on a display.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("851B1111-B5A9-44D5-A674-93148C3C824E"), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PadInkClass : IPadInk, PadInk
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		public virtual extern void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void CaptureWithoutDlg(int hWndParent, int nMaxWait);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		public virtual extern void SetLCDText(int x, int y, [In][MarshalAs(UnmanagedType.BStr)] string bstrText, int nTextSize, int bBold, int nIndex);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(14)]
		public virtual extern void SetLCDRawBitmap([In][MarshalAs(UnmanagedType.BStr)] string bstrFilename);
	}

	/// <summary>
	/// Unlike the classes above it declares no two-argument SaveSignature, only SaveSignatureEx, so
	/// code moved to this class must use the four-argument save.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("1357FB92-98A5-466C-90CB-C8B72863176D"), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PadSOClass : IPadSO, PadSO
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SetPenWidth(int nPensize);
		/// <summary>
		/// nIndex is a 16-bit short and the confirmation text is sent as a BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void SelectDialog(short nIndex, [In][MarshalAs(UnmanagedType.BStr)] string bstrConfirmationtext);
	}

	/// <summary>
	/// Offers the shared members plus SelectDialog; here the DispIds run 1 to 6, then 10 and 11,
	/// and must stay as declared.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("BED9F26B-2E41-448B-A494-9F795C85BCD8"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
	public class PadTabletPCClass : IPadTabletPC, PadTabletPC
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(5)]
		public virtual extern void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void SelectDialog(short nIndex, [In][MarshalAs(UnmanagedType.BStr)] string bstrConfirmationtext);
	}

	/// <summary>
	/// The largest class: on top of the shared members it adds a COM port, pad type, dialog-free
	/// capture, display text and bitmap placement, button text, display clearing and SelectDialog.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("CF449225-A5C6-4E11-A5DE-9C1A3B146AF1"), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PadTopazClass : IPadTopaz, PadTopaz
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		public virtual extern void SetComPort(short nPort);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(7)]
		public virtual extern void SetPenWidth(int nPensize);
		/// <summary>
		/// Parameter names differ from the other classes' SaveSignature, but marshaling is
		/// positional, so the path still goes first and the int flag second.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrFilename, int bDeleteHandle);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(9)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		public virtual extern void SetPadType(short nType);
		/// <summary>
		/// Same argument layout as PadInkClass.CaptureWithoutDlg, though under DispId 14 here
		/// instead of 11.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(14)]
		public virtual extern void CaptureWithoutDlg(int hWndParent, int nMaxWait);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(15)]
		public virtual extern void SetLCDText(int x, int y, [In][MarshalAs(UnmanagedType.BStr)] string bstrText, int nTextSize, int bBold, int nIndex);
		/// <summary>
		/// Takes a position and a file name, passed as a BSTR, followed by one more int, all in
		/// this fixed order.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(16)]
		public virtual extern void SetLCDBitmap(int x, int y, [In][MarshalAs(UnmanagedType.BStr)] string bstrFilename, int nReserved);
		/// <summary>
		/// nIndex follows the text here, the reverse of SelectDialog, where the index comes first.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(17)]
		public virtual extern void SetDlgButtonText([In][MarshalAs(UnmanagedType.BStr)] string bstrText, int nIndex);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(18)]
		public virtual extern void ClearLCDDisplay();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(19)]
		public virtual extern void SelectDialog(short nIndex, [In][MarshalAs(UnmanagedType.BStr)] string bstrConfirmationtext);
	}

	/// <summary>
	/// Creatable class for the IPadWTab contract: its members, their order and their DispIds match
	/// IPadWTab one for one, so an edit to either declaration must be mirrored in the other.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), Guid("0B1AA5DC-E249-48D2-A452-1CF9AE8BA427")]
	public class PadWTabClass : IPadWTab, PadWTab
	{
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
		public virtual extern void FreeHandle();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
		public virtual extern void Capture();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
		public virtual extern void SaveSignature([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(4)]
		public virtual extern void SetPenWidth(int nPensize);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(8)]
		public virtual extern void LoadLCDBitmap([In][MarshalAs(UnmanagedType.BStr)] string bstrFilename);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		public virtual extern void SaveSignatureEx([In][MarshalAs(UnmanagedType.BStr)] string bstrPath, int nImageType, int bTimeStamp, int bDeleteImage);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(11)]
		public virtual extern void SetWindowText([In][MarshalAs(UnmanagedType.BStr)] string bstrText);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(12)]
		public virtual extern void SetLicenseKey([In][MarshalAs(UnmanagedType.BStr)] string bstrLicense);
	}
}
