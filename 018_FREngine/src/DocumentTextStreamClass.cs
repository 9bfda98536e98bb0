/*
 * Reads a text stream held by a COM object. GetElementId returns a string id for an integer index,
 * and the two carried-paragraph methods step from a given paragraph id to a neighbouring one.
 * GetAllCarriedParagraphPairs returns a ParagraphPairsCollection.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("90002083-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentTextStreamClass : IDocumentTextStream, DocumentTextStream {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(5)]        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetElementId([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(12)]        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetPreviousCarriedParagraph([In][MarshalAs(UnmanagedType.BStr)] string paragraphId,out int styleId);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(13)]        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetNextCarriedParagraph([In][MarshalAs(UnmanagedType.BStr)] string paragraphId,out int styleId);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(14)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ParagraphPairsCollection GetAllCarriedParagraphPairs();
    }
}
