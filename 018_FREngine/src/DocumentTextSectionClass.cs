/*
 * Stands for a section in a COM document model. Item takes an integer index and returns one
 * DocumentTextStream, so a section is read as a list of streams.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("90002082-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentTextSectionClass : IDocumentTextSection, DocumentTextSection {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentTextStream Item([In] int index);
    }
}
