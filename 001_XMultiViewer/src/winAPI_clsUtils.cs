/*
 * Declares sequential-layout structs that match the Win32 point, rectangle and window-placement
 * records field for field, so they can be marshalled to native calls; WindowPlacement nests the
 * other two in that order.
 */
using System.Runtime.InteropServices;

namespace XMultiViewer
{
    #region private

    [StructLayout(LayoutKind.Sequential)]
    internal struct PointAPI
    {
        public int x;
        public int y;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct Rect
    {
        public int left;
        public int top;
        public int right;
        public int bottom;
    }

    [StructLayout(LayoutKind.Sequential)]
    internal struct WindowPlacement
    {
        public int length;
        public int flags;
        public int showCmd;
        public PointAPI minPosition;
        public PointAPI maxPosition;
        public Rect normalPosition;
    }

    #endregion
}
