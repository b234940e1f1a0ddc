// Stands in for the AFIP web services: draws the code image (a PNG of bars from the authorized data) that WSREMCARNE hands back as qr.
using System;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace AfipServer
{
    public static class Png
    {
        /// <summary>A black-and-white PNG: one 3-pixel bar per bit of the text, 40 pixels high.</summary>
        public static byte[] Barras(string text)
        {
            byte[] data = Encoding.UTF8.GetBytes(text);
            // The image is plain vertical stripes, 24 pixels wide per byte of text; unlike a real
            // QR code, a two-dimensional matrix with finder patterns, no QR reader can decode it.
            int width = data.Length * 8 * 3, height = 40;
            var raw = new MemoryStream();
            for (int y = 0; y < height; y++)
            {
                raw.WriteByte(0);
                for (int x = 0; x < width; x++)
                {
                    int bit = x / 3;
                    bool on = (data[bit / 8] >> (7 - bit % 8) & 1) == 1;
                    raw.WriteByte(on ? (byte)0 : (byte)255);
                }
            }
            var png = new MemoryStream();
            png.Write(new byte[] { 137, 80, 78, 71, 13, 10, 26, 10 });
            var ihdr = new byte[13];
            Be(ihdr, 0, width); Be(ihdr, 4, height);
            ihdr[8] = 8; ihdr[9] = 0;
            Chunk(png, "IHDR", ihdr);
            var z = new MemoryStream();
            using (var zs = new ZLibStream(z, CompressionLevel.Optimal, true)) raw.WriteTo(zs);
            Chunk(png, "IDAT", z.ToArray());
            Chunk(png, "IEND", Array.Empty<byte>());
            return png.ToArray();
        }

        private static void Be(byte[] b, int o, int v) { b[o] = (byte)(v >> 24); b[o + 1] = (byte)(v >> 16); b[o + 2] = (byte)(v >> 8); b[o + 3] = (byte)v; }

        private static void Chunk(Stream s, string type, byte[] data)
        {
            var len = new byte[4]; Be(len, 0, data.Length); s.Write(len);
            var td = new byte[4 + data.Length];
            Encoding.ASCII.GetBytes(type).CopyTo(td, 0); data.CopyTo(td, 4);
            s.Write(td);
            var crc = new byte[4]; Be(crc, 0, (int)Crc(td)); s.Write(crc);
        }

        private static uint Crc(byte[] b)
        {
            uint c = 0xFFFFFFFF;
            foreach (byte x in b)
            {
                c ^= x;
                for (int k = 0; k < 8; k++) c = (c & 1) != 0 ? 0xEDB88320 ^ (c >> 1) : c >> 1;
            }
            return c ^ 0xFFFFFFFF;
        }
    }
}
