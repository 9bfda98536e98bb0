/*
 * Wraps a COM class for walking dictionary words; its extern methods run in the native object, and
 * Next hands back a word string plus an integer confidence.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ClassInterface((short)0)]
    [Guid("90002031-0000-1056-976E-008048D53AE3")]
    public class EnumDictionaryWordsClass : IEnumDictionaryWords, EnumDictionaryWords
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Reset();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Next(out int Confidence);
    }
}
