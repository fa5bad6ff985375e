// Stand-in for the ImageResizer library (package not served): the members 009 and 012 call.
// ImageJob takes a Bitmap source and a Stream dest; Instructions is the query string
// "width=..&height=..&format=jpg&mode=..". Build resizes (when width/height are given) and
// encodes to the asked format with System.Drawing.
using System;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Web;

namespace ImageResizer
{
    public class Instructions : NameValueCollection
    {
        public Instructions() { }

        public Instructions(string queryString)
            : base(HttpUtility.ParseQueryString(queryString ?? "")) { }

        private int? Int(string key)
        {
            int n;
            return int.TryParse(this[key], out n) && n > 0 ? n : (int?)null;
        }

        public int? Width { get { return Int("width"); } }
        public int? Height { get { return Int("height"); } }
        public string Format { get { return this["format"]; } }
        public string Mode { get { return this["mode"]; } }
    }

    public class ImageJob
    {
        public object Source { get; set; }
        public object Dest { get; set; }
        public Instructions Instructions { get; set; }
        public bool DisposeSourceObject { get; set; } = true;

        public ImageJob() { }

        public ImageJob(object source, object dest, Instructions instructions)
        {
            Source = source; Dest = dest; Instructions = instructions;
        }

        public ImageJob Build()
        {
            var ins = Instructions ?? new Instructions();
            Image src = Source as Image;
            bool own = false;
            if (src == null && Source is Stream) { src = Image.FromStream((Stream)Source); own = true; }
            if (src == null && Source is string) { src = Image.FromFile((string)Source); own = true; }
            if (src == null) throw new ArgumentException("Source must be an Image, a Stream or a path.");
            try
            {
                // TargetSize can give a size larger than the source, so a small image is enlarged
                // to the asked width or height; ImageResizer by default (scale=down) never
                // enlarges.
                Size size = TargetSize(src.Size, ins);
                using (var bmp = new Bitmap(size.Width, size.Height))
                {
                    using (var g = Graphics.FromImage(bmp))
                    {
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                        g.Clear(Color.White);
                        g.DrawImage(src, new Rectangle(Point.Empty, size));
                    }
                    ImageFormat fmt = FormatOf(ins.Format, src.RawFormat);
                    if (Dest is Stream) bmp.Save((Stream)Dest, fmt);
                    else if (Dest is string) bmp.Save((string)Dest, fmt);
                    else throw new ArgumentException("Dest must be a Stream or a path.");
                }
            }
            finally
            {
                if (own || DisposeSourceObject) src.Dispose();
            }
            return this;
        }

        // width and height both given: that box (mode=stretch/carve fill it, others keep the aspect inside it);
        // one given: scaled keeping the aspect; none: the source size.
        private static Size TargetSize(Size s, Instructions ins)
        {
            int? w = ins.Width, h = ins.Height;
            if (w == null && h == null) return s;
            if (w != null && h != null)
            {
                string mode = (ins.Mode ?? "").ToLowerInvariant();
                // Only stretch and carve fill the box exactly here. Any other mode, crop and pad
                // included, fits the image inside the box with its aspect kept, so the output can
                // be smaller than the box; ImageResizer's crop and pad give the whole box.
                if (mode == "stretch" || mode == "carve") return new Size(w.Value, h.Value);
                double r = Math.Min((double)w.Value / s.Width, (double)h.Value / s.Height);
                return new Size(Math.Max(1, (int)Math.Round(s.Width * r)), Math.Max(1, (int)Math.Round(s.Height * r)));
            }
            if (w != null) return new Size(w.Value, Math.Max(1, (int)Math.Round((double)s.Height * w.Value / s.Width)));
            return new Size(Math.Max(1, (int)Math.Round((double)s.Width * h.Value / s.Height)), h.Value);
        }

        private static ImageFormat FormatOf(string format, ImageFormat original)
        {
            switch ((format ?? "").ToLowerInvariant())
            {
                case "jpg": case "jpeg": return ImageFormat.Jpeg;
                case "png": return ImageFormat.Png;
                case "gif": return ImageFormat.Gif;
                case "bmp": return ImageFormat.Bmp;
                default: return original != null && original.Guid != ImageFormat.MemoryBmp.Guid ? original : ImageFormat.Png;
            }
        }
    }
}
