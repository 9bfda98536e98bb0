// Stand-in (015): the layouts 015 reads by field name from the native side, in the order the native headers
// give them: Win32's MSG and MINMAXINFO, and MFC's arrays (CObArray, and the CArray instances eu and ev of
// tree items and rights items), whose GetCount is the header's inline (the size field). The rest of the
// native side is in Native015.cs.
internal struct tagPOINT { internal int x, y; }

internal unsafe struct tagMSG
{
    internal HWND__* hwnd;
    internal uint message;
    internal nuint wParam;
    internal nint lParam;
    internal uint time;
    internal tagPOINT pt;
}

internal struct tagMINMAXINFO { internal tagPOINT ptReserved, ptMaxSize, ptMaxPosition, ptMinTrackSize, ptMaxTrackSize; }

internal unsafe struct CObArray
{
    void* vfptr;
    internal CObject** m_pData;
    internal int m_nSize, m_nMaxSize, m_nGrowBy;
}

internal unsafe struct eu
{
    void* vfptr;
    internal _TREEITEM** m_pData;
    internal int m_nSize, m_nMaxSize, m_nGrowBy;
    internal int GetCount() => m_nSize;
}

internal unsafe struct ev
{
    void* vfptr;
    internal CAllRightsItem** m_pData;
    internal int m_nSize, m_nMaxSize, m_nGrowBy;
    internal int GetCount() => m_nSize;
}

internal unsafe partial class Module1
{
    // The C runtime's exit registration and the native function 015 registers with it.
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "_atexit_m")] internal static extern int _atexit_m(delegate*<void> f);
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "drq")] internal static extern void drq();
}

internal unsafe partial class Module1
{
    // Win32's window-message registration and the native string constants and message ids it is used with.
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "RegisterWindowMessageA")] internal static extern uint RegisterWindowMessageA(sbyte* lpString);
    internal static sbyte* bpf, bvo;
    internal static uint bme, bum;
}
