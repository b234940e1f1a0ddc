/*
 * Turns image sources into data URIs for the device side. A source string is tried in turn as an
 * http address, then as a resource.wx path fetched from the running application's own host, then
 * as a theme image name, and the first non-null result wins. SVG payloads are rasterized to PNG,
 * and the bytes are base64-encoded together with their media type. A System.Drawing.Image is
 * instead saved in its own format, or as PNG when that format is not one of four known ones, and
 * encoded the same way. Every network read blocks the calling thread until the response arrives.
 */
using SkiaSharp.Extended.Svg;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Net.Http;
using System.Text.RegularExpressions;
using Wisej.Hybrid.Shared;
using Wisej.Hybrid.Shared.Resources;
using Wisej.Web;

namespace Wisej.Hybrid
{
    internal static class ImageHelper
    {
        /// <summary>
        /// Returns "" for null but throws when no lookup produces data, so an unknown theme name
        /// fails with an exception instead of yielding an empty image.
        /// </summary>
        public static string GetImageUrl(string imageSource)
        {
            if (imageSource == null)
                return "";

            // Order matters: http URLs and resource.wx paths are claimed by their prefix before
            // the theme lookup runs, so a theme image whose name starts with "http" is never
            // reached.
            var request = GetHttpImageData(imageSource) ??
                GetEmbeddedResourceImage(imageSource) ??
                GetThemeImage(imageSource);

            // Only the declared media type is checked, so an SVG delivered under another media
            // type is passed on unconverted.
            if (request?.Format == "image/svg+xml")
            {
                request = GetSvgImage(request);
            }

            if (request == null)
                throw new Exception(SR.Get("ImageConversionError", imageSource));

            return ConvertBytesToBase64String(request);
        }

        private static ImageSourceRequest GetSvgImage(ImageSourceRequest request)
        {
            // Mutates and returns the same request: the format becomes image/png before decoding,
            // and Bytes is replaced with the PNG encoding.
            request.Format = "image/png";
            var skSvg = new SKSvg();
            using (var ms = new MemoryStream(request.Bytes))
            {
                using (var picture = skSvg.Load(ms))
                {
                    // The bitmap size is the picture's cull rectangle truncated to whole pixels,
                    // e.g. 23.7 x 24.2 becomes 23 x 24.
                    var width = skSvg.Picture.CullRect.Width;
                    var height = skSvg.Picture.CullRect.Height;
                    using (var bitmap = new SkiaSharp.SKBitmap((int)width, (int)height, false))
                    {
                        using (var canvas = new SkiaSharp.SKCanvas(bitmap))
                        {
                            // Clearing to transparent keeps areas the SVG does not paint
                            // see-through in the resulting PNG.
                            canvas.Clear(SkiaSharp.SKColors.Transparent);
                            canvas.DrawPicture(skSvg.Picture, null);
                        }

                        using (var imageStream = SkiaSharp.SKImage.FromBitmap(bitmap).Encode(SkiaSharp.SKEncodedImageFormat.Png, 100).AsStream())
                        using (var memStream = new MemoryStream())
                        {
                            // The encoded stream is copied into a MemoryStream so ToArray can
                            // return the PNG bytes as one array.
                            imageStream.CopyTo(memStream);
                            memStream.Position = 0;

                            request.Bytes = memStream.ToArray();
                        }
                    }
                }
            }

            return request;
        }

        #region private methods

        /// <summary>
        /// Pairs raw image bytes with the media type that goes into the data URI; GetSvgImage edits
        /// both values in place.
        /// </summary>
        private class ImageSourceRequest
        {
            public byte[] Bytes
            {
                get; set;
            }

            public string Format
            {
                get; set;
            }

            public ImageSourceRequest(byte[] bytes, string format)
            {
                this.Bytes = bytes;
                this.Format = format;
            }
        }

        private static ImageSourceRequest GetHttpImageData(string url)
        {
            // Any string starting with "http" counts, so https addresses are included.
            if (!url.StartsWith("http"))
                return null;

            using (var client = new HttpClient())
            {
                // .Result blocks until the response arrives, and the body is then read the same
                // way; the media type from the Content-Type header becomes the request format.
                using (var response = client.GetAsync(url).Result)
                {
                    var data = response.Content.ReadAsByteArrayAsync().Result;
                    var mediaType = response.Content.Headers.ContentType.MediaType;

                    return new ImageSourceRequest(data, mediaType);
                }
            }
        }

        private static ImageSourceRequest GetThemeImage(string imageInformation)
        {
            var imageName = imageInformation;
            // A color suffix is removed before the theme lookup, e.g. "icon-close?color=red" is
            // looked up as "icon-close", and the color part is dropped.
            if (imageInformation.Contains("?color="))
            {
                imageName = imageInformation.Split(new string[] { "?color=" }, StringSplitOptions.RemoveEmptyEntries)[0];
            }

            string imageString = Wisej.Web.Application.Theme.Images[imageName];
            if (imageString == null)
                return null;

            // Theme entries can be URLs, which are fetched like any other http source, or inline
            // data URIs.
            if (imageString.StartsWith("http"))
                return GetHttpImageData(imageString);

            //We need to use the Regex Split here because, there might be other things that contain a "data" as a part of the string
            var parsedImageTypeSource = Regex.Split(imageString, "^data:image/(png|jpeg|svg\\+xml);base64,");

            // Because the pattern has a capture group, Regex.Split keeps the captured subtype:
            // "data:image/png;base64,AAAA" splits into "", "png" and "AAAA", so index 1 is the
            // subtype and index 2 the payload. A value that is not such a data URI yields no index
            // 2.
            var data = Convert.FromBase64String(parsedImageTypeSource[2]);
            var mediaType = "image/" + parsedImageTypeSource[1];

            return new ImageSourceRequest(data, mediaType);
        }

        private static ImageSourceRequest GetEmbeddedResourceImage(string imageSource)
        {
            if (!imageSource.StartsWith("resource.wx"))
                return null;

            var startupUri = Wisej.Web.Application.StartupUri;
            // Joins the startup URI's scheme, host and port with the source as the path; the
            // startup URI's own path is dropped, so the resource is requested from the host root.
            var url = $"{startupUri.Scheme}://{startupUri.Host}:{startupUri.Port}/{imageSource}";

            return GetHttpImageData(url);
        }

        private static string ConvertBytesToBase64String(ImageSourceRequest request)
        {
            var images = Convert.ToBase64String(request.Bytes);

            // Produces a data URI of the form data:<media type>;base64,<payload>.
            return $"data:{request.Format};base64,{images}";
        }

        #endregion
        #region Image To URL Conversion

        /// <summary>
        /// Returns null both for a null image and for any exception while saving, so callers cannot
        /// tell the two cases apart.
        /// </summary>
        public static string GetImageUrl(System.Drawing.Image image)
        {
            if (image == null)
                return null;

            try
            {
                using (MemoryStream ms = new MemoryStream())
                {
                    // The image is saved in the same format whose MIME type is reported, which
                    // keeps the data URI's label consistent with its bytes.
                    image.Save(ms, GetImageFormat(image));
                    var mimeType = GetImageMimeType(image);
                    // GetBuffer can be longer than the data written, so only the first ms.Length
                    // bytes are encoded.
                    var base64String = Convert.ToBase64String(ms.GetBuffer(), 0, (int)ms.Length);

                    return "data:" + mimeType + ";base64," + base64String;
                }
            }
            catch
            {
            }
            return null;
        }

        /// <summary>
        /// Must stay in step with GetImageFormat: both map PNG, GIF, JPEG and BMP to themselves and
        /// every other format to PNG, so such images are re-encoded as PNG and labelled image/png.
        /// </summary>
        private static string GetImageMimeType(System.Drawing.Image image)
        {
            System.Drawing.Imaging.ImageFormat rawFormat = image.RawFormat;
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Png))
            {
                return "image/png";
            }
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Gif))
            {
                return "image/gif";
            }
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg))
            {
                return "image/jpeg";
            }
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Bmp))
            {
                return "image/bmp";
            }
            return "image/png";
        }

        /// <summary>
        /// Chooses the save format; the mapping matches GetImageMimeType.
        /// </summary>
        private static System.Drawing.Imaging.ImageFormat GetImageFormat(System.Drawing.Image image)
        {
            System.Drawing.Imaging.ImageFormat rawFormat = image.RawFormat;
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Png))
            {
                return System.Drawing.Imaging.ImageFormat.Png;
            }
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Gif))
            {
                return System.Drawing.Imaging.ImageFormat.Gif;
            }
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg))
            {
                return System.Drawing.Imaging.ImageFormat.Jpeg;
            }
            if (rawFormat.Equals(System.Drawing.Imaging.ImageFormat.Bmp))
            {
                return System.Drawing.Imaging.ImageFormat.Bmp;
            }
            return System.Drawing.Imaging.ImageFormat.Png;
        }

        #endregion
    }
}
