/*
 * Declares a COM parameter object with a single read-write boolean, DontRecognize; each get and
 * set is a call into the engine.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("80002042-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10c0), ComImport]
    public interface IFCPictureRecognitionParams
    {
        [DispId(1)]
        bool DontRecognize { [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] [param: In] set; }
    }
}
