/*
 * Sits at the top of the text hierarchy. Item returns a DocumentTextSection by index, while
 * FindStreamByElementId skips the section step and returns a DocumentTextStream for a string id.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("9000207D-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentTextSectionsClass : IDocumentTextSections, DocumentTextSections {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentTextSection Item([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(4)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentTextStream FindStreamByElementId([In][MarshalAs(UnmanagedType.BStr)] string Id);
    }
}
