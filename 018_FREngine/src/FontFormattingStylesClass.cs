/*
 * Wraps a COM collection of font styles whose three extern methods each return a
 * FontFormattingStyle interface, found by position, found by Id or newly created.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ClassInterface((short)0)]
    [Guid("9000207B-0000-1056-976E-008048D53AE3")]
    public class FontFormattingStylesClass : IFontFormattingStyles, FontFormattingStyles
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern FontFormattingStyle Item([In] int index);
        /// <summary>
        /// Id is a separate key from the position that Item takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern FontFormattingStyle FindItemById([In] int Id);
        /// <summary>
        /// Takes no arguments, and the new style comes back as an interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern FontFormattingStyle CreateStyle();
    }
}
