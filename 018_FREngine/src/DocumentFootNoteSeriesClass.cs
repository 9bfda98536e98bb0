/*
 * Gives indexed access to a COM collection. Item passes an integer index to the COM object and
 * hands back that element as a DocumentFootNote interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("90002086-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentFootNoteSeriesClass : IDocumentFootNoteSeries, DocumentFootNoteSeries {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(3)]        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern DocumentFootNote Item([In] int index);
    }
}
