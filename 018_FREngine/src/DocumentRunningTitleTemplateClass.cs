/*
 * Asks a COM object for integers. One method turns a number into a running-title id, and the other
 * turns a number into a page number. Both take an int and return an int.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine {
    [ComImport]
    [Guid("90002085-0000-1056-976E-008048D53AE3")]
    [ClassInterface(ClassInterfaceType.None)]
    public class DocumentRunningTitleTemplateClass : IDocumentRunningTitleTemplate, DocumentRunningTitleTemplate {
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(4)]
        public virtual extern int GetRunningTitleId([In] int Number);
        [MethodImpl(MethodImplOptions.InternalCall)][DispId(5)]
        public virtual extern int GetPageNumberById([In] int Number);
    }
}
