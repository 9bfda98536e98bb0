/*
 * Gives an indexed view over running-title templates held by a COM object. Item returns a
 * DocumentRunningTitleTemplate interface for an integer index, and the class keeps no state of its
 * own.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("9000207E-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentRunningTitleTemplatesClass : IDocumentRunningTitleTemplates, DocumentRunningTitleTemplates {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentRunningTitleTemplate Item([In] int index);
    }
}
