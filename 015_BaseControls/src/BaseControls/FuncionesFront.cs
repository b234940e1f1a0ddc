/*
 * Helpers that turn a stream or a byte array into a System.Drawing Image. Each returns null for
 * null input and for any exception thrown while decoding, so callers need only a null check.
 */
using System;
using System.Drawing;
using System.IO;
using Wisej.Web;

namespace BaseControls
{
    public class FuncionesFront
    {

        public static Image StreamToImage(Stream stream)
        {
            try
            {
                if (stream == null)
                {
                    return null;
                }
                else
                {
                    return Image.FromStream(stream);
                }
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        public static Image ByteToImage(byte[] imagen)
        {
            try
            {
                if (imagen == null)
                {
                    return null;
                }
                else
                {
                    // The MemoryStream is not disposed here, because GDI+ needs the source stream
                    // to stay open for as long as the image is used.
                    return Image.FromStream(new MemoryStream(imagen));
                }
            }
            catch (Exception ex)
            {
                return null;
            }
        }

    }
}
