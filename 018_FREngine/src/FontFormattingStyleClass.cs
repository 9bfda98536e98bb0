/*
 * Wraps a COM font style whose single extern method sets a font by name plus a FontTypeEnum
 * family, and passes both to the native object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ClassInterface((short)0)]
    [Guid("90002080-0000-1056-976E-008048D53AE3")]
    public class FontFormattingStyleClass : IFontFormattingStyle, FontFormattingStyle
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern void SetFont([In, MarshalAs(UnmanagedType.BStr)] string FontName, [ComAliasName("FREngine.FontTypeEnum"), In] FontTypeEnum fontFamily);
    }
}
