/*
 * Wraps a creatable COM class: the runtime forwards each extern method to the object registered
 * under the Guid, and the event is delivered through the ITwainEvents source interface.
 */
namespace SIGNCAPLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces(typeof(ITwainEvents)), Guid("3F03DD4B-B3D9-4BA3-96B8-B048C9EB8E59"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class TwainClass : ITwain, Twain, ITwainEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        public virtual extern void ST_IsTwainAvailable();
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ST_TwainSelect([MarshalAs(UnmanagedType.Struct)] object hWnd);
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ST_TwainAcquire([MarshalAs(UnmanagedType.Struct)] object hWnd);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ST_TwainShowDialog(int bShow);
        /// <summary>
        /// All ten values cross as 32-bit ints in the listed order, and the COM side binds them by
        /// position.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ST_TwainSetParameter(int nDocFormat, int nColor, int nDpi, int x1, int y1, int x2, int y2, int nnThreshold, int nContr, int bFeeder);
        /// <summary>
        /// Adding a handler connects to the object's ITwainEvents connection point, so the handler
        /// runs when the object fires the event.
        /// </summary>
        public virtual extern event ITwainEvents_ST_TwainDibReceivedEventHandler ST_TwainDibReceived;
    }
}
