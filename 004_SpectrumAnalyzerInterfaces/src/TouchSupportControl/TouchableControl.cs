using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace TouchSupportControl
{
    public class GestureEventArgs : EventArgs
    {
        /// <summary>
        /// For a zoom, the distance between the two fingers.
        /// </summary>
        public readonly ulong Distance;

        public GestureEventArgs(ulong distance)
        {
            Distance = distance;
        }
    }

    /// <summary>
    /// A control that turns the touch gesture messages Windows sends (WM_GESTURE) into the
    /// OnGesture methods. Gesture messages of child windows bubble up to it.
    /// </summary>
    public class TouchableControl : Control
    {
        const int WM_GESTURE = 0x0119;
        const int GID_BEGIN = 1, GID_END = 2, GID_ZOOM = 3;

        [StructLayout(LayoutKind.Sequential)]
        struct GESTUREINFO
        {
            public int cbSize, dwFlags, dwID;
            public IntPtr hwndTarget;
            public short x, y;
            public int dwInstanceID, dwSequenceID;
            public ulong ullArguments;
            public int cbExtraArgs;
        }

        [DllImport("user32.dll")]
        static extern bool GetGestureInfo(IntPtr hGestureInfo, ref GESTUREINFO pGestureInfo);

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_GESTURE)
            {
                var gi = new GESTUREINFO { cbSize = Marshal.SizeOf(typeof(GESTUREINFO)) };
                if (GetGestureInfo(m.LParam, ref gi))
                {
                    var e = new GestureEventArgs(gi.ullArguments);
                    if (gi.dwID == GID_BEGIN) OnGestureBegin(e);
                    else if (gi.dwID == GID_ZOOM) OnGestureZoom(e);
                    else if (gi.dwID == GID_END) OnGestureEnd(e);
                }
            }
            // DefWindowProc closes the gesture info handle.
            base.WndProc(ref m);
        }

        protected virtual void OnGestureBegin(GestureEventArgs e) { }
        protected virtual void OnGestureZoom(GestureEventArgs e) { }
        protected virtual void OnGestureEnd(GestureEventArgs e) { }
    }
}
