/*
 * Wraps a COM class whose single extern method, SetDictionary, passes a managed
 * IExternalDictionary to the native object as a COM interface pointer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ClassInterface((short)0)]
    [Guid("90002065-0000-1056-976E-008048D53AE3")]
    public class ExternalDictionaryDescriptionClass : IExternalDictionaryDescription, ExternalDictionaryDescription
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(42)]
        public virtual extern void SetDictionary([MarshalAs(UnmanagedType.Interface), In] IExternalDictionary Dictionary);
    }
}
