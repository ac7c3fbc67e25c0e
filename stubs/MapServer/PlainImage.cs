// Stands in for the map servers' rendered pictures: a plain image of the asked size and format (a fill
// coloured by the layer, a frame and a caption naming what was asked), so a run shows which box it got.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace MapServer
{
    public static class PlainImage
    {
        /// <summary>The encoder for a MIME type or an extension (png, jpg/jpeg, gif, bmp, tif); null when unknown.</summary>
        public static ImageFormat Format(string mimeOrExtension)
        {
            var f = (mimeOrExtension ?? "").ToLowerInvariant();
            if (f.EndsWith("png")) return ImageFormat.Png;
            if (f.EndsWith("jpeg") || f.EndsWith("jpg")) return ImageFormat.Jpeg;
            if (f.EndsWith("gif")) return ImageFormat.Gif;
            if (f.EndsWith("bmp")) return ImageFormat.Bmp;
            if (f.EndsWith("tif") || f.EndsWith("tiff")) return ImageFormat.Tiff;
            return null;
        }

        public static string Mime(ImageFormat format)
        {
            if (format.Equals(ImageFormat.Jpeg)) return "image/jpeg";
            if (format.Equals(ImageFormat.Gif)) return "image/gif";
            if (format.Equals(ImageFormat.Bmp)) return "image/bmp";
            if (format.Equals(ImageFormat.Tiff)) return "image/tiff";
            return "image/png";
        }

        /// <summary>A width x height picture, its fill taken from <paramref name="key"/>, with the caption written on it.</summary>
        public static byte[] Render(int width, int height, ImageFormat format, string key, string caption)
        {
            if (width <= 0 || height <= 0 || width > 8192 || height > 8192)
                throw new ArgumentException("image size " + width + "x" + height + " out of range");
            int hash = 17;
            foreach (char c in key ?? "") hash = unchecked(hash * 31 + c);
            var fill = Color.FromArgb(160 + (hash & 0x3F), 160 + ((hash >> 6) & 0x3F), 160 + ((hash >> 12) & 0x3F));
            using (var bmp = new Bitmap(width, height, PixelFormat.Format24bppRgb))
            {
                using (var g = Graphics.FromImage(bmp))
                using (var pen = new Pen(Color.FromArgb(fill.R / 2, fill.G / 2, fill.B / 2), 1))
                {
                    g.Clear(fill);
                    g.DrawRectangle(pen, 0, 0, width - 1, height - 1);
                    g.DrawLine(pen, 0, 0, width - 1, height - 1);
                    g.DrawLine(pen, 0, height - 1, width - 1, 0);
                    try
                    {
                        using (var font = new Font(FontFamily.GenericSansSerif, 8))
                            g.DrawString(caption ?? "", font, Brushes.Black, new RectangleF(2, 2, width - 4, height - 4));
                    }
                    catch (Exception)
                    {
                        // Without fonts the picture stays plain.
                    }
                }
                using (var ms = new MemoryStream())
                {
                    bmp.Save(ms, format);
                    return ms.ToArray();
                }
            }
        }

        public static void Reply(System.Net.HttpListenerContext context, byte[] bytes, string contentType)
        {
            context.Response.StatusCode = 200;
            context.Response.ContentType = contentType;
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
        }
    }
}
