// Stand-in (007): Win32's window-message registration, and the native globals 007 reads and writes: the
// string constants the messages are registered under, the message ids, the OLE date threshold and the
// page-modified guard. The rest of the native side is in Native007.cs.
internal unsafe partial class Module1
{
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "RegisterWindowMessageA")] internal static extern uint RegisterWindowMessageA(sbyte* lpString);
    internal static sbyte* brx, bjd, bis, bvd, btt, btq;
    internal static uint bej, bcu, bfi, bsr, bsm, bsw;
    internal static double bog;
    internal static int bti;
}

namespace Microsoft.VisualC.MFC { internal struct CWinFormsControlSite { } }
