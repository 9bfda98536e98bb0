/*
 * Sits one level above the footnote series. Item takes an integer index and returns a
 * DocumentFootNoteSeries, whose own Item reaches single footnotes, so callers walk from collection
 * to series to note.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("9000207F-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentFootNoteSeriesCollectionClass : IDocumentFootNoteSeriesCollection, DocumentFootNoteSeriesCollection {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentFootNoteSeries Item([In] int index);
    }
}
