/*
 * Works on a list of DocumentInformationDictionaryItem objects kept inside a COM object. Item
 * reads by index, while Add, Insert, Remove and RemoveAll change the list. CopyFrom fills the list
 * from another dictionary. The class has no fields, so every call goes straight to the COM side.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("90002079-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentInformationDictionaryClass : IDocumentInformationDictionary, DocumentInformationDictionary {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(9)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentInformationDictionaryItem Item([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(4)]
        public virtual extern void Insert([In][MarshalAs(UnmanagedType.Interface)] DocumentInformationDictionaryItem Value,[In] int index);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(5)]
        public virtual extern void Add([In][MarshalAs(UnmanagedType.Interface)] DocumentInformationDictionaryItem Value);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(6)]
        public virtual extern void Remove([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(7)]
        public virtual extern void RemoveAll();
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(8)]
        public virtual extern void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] DocumentInformationDictionary From);
    }
}
