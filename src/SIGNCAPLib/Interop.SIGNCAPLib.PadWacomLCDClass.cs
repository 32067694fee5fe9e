/*
 * Wraps a creatable COM class: creating it activates the object registered under the Guid, and the
 * runtime forwards each extern method to that object.
 */
namespace SIGNCAPLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("1A6A700B-0E84-4A38-956F-5146AEF9C935"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport, ClassInterface(ClassInterfaceType.None)]
    public class PadWacomLCDClass : IPadWacomLCD, PadWacomLCD
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        public virtual extern void Capture();
        /// <summary>
        /// The managed string is passed as a COM BSTR.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetWindowText([MarshalAs(UnmanagedType.BStr)] string bstrText);
    }
}
