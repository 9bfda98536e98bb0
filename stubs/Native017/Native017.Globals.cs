// Stand-in (017): Win32's window-message registration with the native string constant and message id 017
// uses, the C runtime's exit registration and unwind helper with the native functions 017 hands them, the
// string's character buffer (CSimpleString::GetString, multi-byte build), and the dialog-template
// form of CDialog::Create (the 16-bit resource id) that 017's Create(UINT) passes on to. The rest of the
// native side is in Native017.cs.
internal unsafe partial class Module1
{
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "RegisterWindowMessageA")] internal static extern uint RegisterWindowMessageA(sbyte* lpString);
    internal static sbyte* fyn;
    internal static uint fvc;
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "_atexit_m")] internal static extern int _atexit_m(delegate*<void> f);
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "iev")] internal static extern void iev();
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "___CxxCallUnwindDelDtor")] internal static extern void ___CxxCallUnwindDelDtor(delegate*<void*, void> pDtor, void* pThis);
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "ipm")] internal static extern sbyte* ipm(ATL.bc* str);
    [System.Runtime.InteropServices.DllImport(Native, EntryPoint = "glz")] internal static extern int glz(CDialog* _this, ushort nIDTemplate, CWnd* pParentWnd);
}
