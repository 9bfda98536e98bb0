// The product icons the forms show (Properties.Resources); blank placeholders of the three products.
using System.Drawing;
using System.IO;

namespace Talsatro.Software.ProSCAN.Properties
{
    internal static class Resources
    {
        static Icon Blank()
        {
            // A 16x16 32-bit icon, every pixel transparent.
            var ms = new MemoryStream();
            var w = new BinaryWriter(ms);
            w.Write((short)0); w.Write((short)1); w.Write((short)1);
            w.Write((byte)16); w.Write((byte)16); w.Write((byte)0); w.Write((byte)0);
            w.Write((short)1); w.Write((short)32); w.Write(40 + 16 * 16 * 4 + 16 * 4); w.Write(22);
            w.Write(40); w.Write(16); w.Write(32); w.Write((short)1); w.Write((short)32);
            w.Write(0); w.Write(0); w.Write(0); w.Write(0); w.Write(0); w.Write(0);
            w.Write(new byte[16 * 16 * 4]);
            w.Write(new byte[16 * 4]);
            // The writer leaves the stream position at the end, so rewinding lets the Icon
            // constructor read the image from its first byte instead of finding no data.
            ms.Position = 0;
            return new Icon(ms);
        }

        /// <summary>
        /// Each access runs Blank again, so every read returns a new Icon, and all three properties
        /// give identical images.
        /// </summary>
        internal static Icon Jallavio => Blank();
        internal static Icon Torvitec => Blank();
        internal static Icon Dimasys => Blank();
    }
}
