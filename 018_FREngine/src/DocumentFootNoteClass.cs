/*
 * Wraps a COM object in a managed class with no body of its own. The runtime forwards each
 * integer-taking method to the COM object and turns the returned BSTR into a managed string.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("90002087-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentFootNoteClass : IDocumentFootNote, DocumentFootNote {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(4)]        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAnchorsId([In] int Id);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(6)]        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetContentsId([In] int Id);
    }
}
