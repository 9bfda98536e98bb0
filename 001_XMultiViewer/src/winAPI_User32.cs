/*
 * Maps a window handle to its WinForms Form to read or apply the form's normal rectangle and show
 * state, and reports the active form's handle; each placement call returns false when the handle
 * belongs to no form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace XMultiViewer
{
    /// <summary>
    /// Managed stand-in for the three user32 calls the viewers make (Mono has no user32): the placement is read
    /// from and applied to the WinForms window behind the handle.
    /// </summary>
    internal static class User32
    {
        const int SW_SHOWNORMAL = 1, SW_SHOWMINIMIZED = 2, SW_SHOWMAXIMIZED = 3;

        internal static bool GetWindowPlacement(IntPtr handle, ref WindowPlacement wp)
        {
            var form = Control.FromHandle(handle) as Form;
            if (form == null) return false;
            // A maximized or minimized form's Bounds describe that state, so RestoreBounds gives
            // the normal rectangle instead.
            Rectangle bounds = form.WindowState == FormWindowState.Normal ? form.Bounds : form.RestoreBounds;
            // Right and bottom are exclusive edges: Left 100 and Width 800 give right 900, which
            // FromLTRB in SetWindowPlacement turns back into Width 800.
            wp.normalPosition = new Rect { left = bounds.Left, top = bounds.Top, right = bounds.Right, bottom = bounds.Bottom };
            wp.showCmd = form.WindowState == FormWindowState.Maximized ? SW_SHOWMAXIMIZED
                : form.WindowState == FormWindowState.Minimized ? SW_SHOWMINIMIZED : SW_SHOWNORMAL;
            return true;
        }

        internal static bool SetWindowPlacement(IntPtr handle, ref WindowPlacement wp)
        {
            var form = Control.FromHandle(handle) as Form;
            if (form == null) return false;
            // Switching to Normal first makes the rectangle land as the normal bounds before the
            // saved state is reapplied.
            form.WindowState = FormWindowState.Normal;
            form.Bounds = Rectangle.FromLTRB(wp.normalPosition.left, wp.normalPosition.top, wp.normalPosition.right, wp.normalPosition.bottom);
            // Any showCmd other than the maximized or minimized code restores as Normal.
            form.WindowState = wp.showCmd == SW_SHOWMAXIMIZED ? FormWindowState.Maximized
                : wp.showCmd == SW_SHOWMINIMIZED ? FormWindowState.Minimized : FormWindowState.Normal;
            return true;
        }

        internal static int GetForegroundWindow()
        {
            return Form.ActiveForm == null ? 0 : (int)Form.ActiveForm.Handle;
        }
    }
}
