/*
 * Wraps a COM rectangle that is set through one extern method.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ClassInterface((short)0)]
    [Guid("90002073-0000-1056-976E-008048D53AE3")]
    [TypeLibType((short)0x0002)]
    public class FRRectangleClass : IFRRectangle, FRRectangle
    {
        /// <summary>
        /// Takes sizes, not corners: for a left edge at 100 and a right edge at 300, pass Left 100
        /// and Width 200.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void SetRectangle([In] int Left, [In] int Top, [In] int Width, [In] int Height);
    }
}
