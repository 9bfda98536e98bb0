/*
 * Runs VALMENOImage, VALMENOImageViewer and BarcodeReader from command-line arguments, with the
 * file path always at args[0]. The other arguments are NAME=VALUE tokens: the name is the text
 * before the first '=', and the value is the text after it, split at commas. FormatOf picks the
 * format from the file extension for every image load and save. Verb_image applies its operations
 * in the given order to one image, so each operation sees the changes made before it, and prints
 * the image state after each one. Verb_imageview shows the image in a window that WebScanForm can
 * close on a timer.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VALMENO.Barcode;
using VALMENO.Image;

namespace Host
{
    static partial class Program
    {
        /// <summary>
        /// The extension is lowercased before the match, so "Scan.TIFF" gives ".tiff" and
        /// ImageFormatTif. A path with no extension, or an unlisted one, gets ImageFormatUnknown,
        /// which is passed unchanged to the load or save.
        /// </summary>
        static VALMENOImageFormat FormatOf(string file)
        {
            switch (Path.GetExtension(file).ToLowerInvariant())
            {
                case ".bmp": return VALMENOImageFormat.ImageFormatBmp;
                case ".png": return VALMENOImageFormat.ImageFormatPng;
                case ".jpg": case ".jpeg": return VALMENOImageFormat.ImageFormatJpg;
                case ".tif": case ".tiff": return VALMENOImageFormat.ImageFormatTif;
                default: return VALMENOImageFormat.ImageFormatUnknown;
            }
        }

        /// <summary>image FILE OP...: 003's VALMENOImage loads FILE and runs the operations in order, one line each with the page,
        /// size, bpp, DPI and TIFF compression: page=N delete=N split=N,FILE1,FILE2 gray brightness=B,C dilate erode rotate=DEG
        /// flip mirror negative binarize despeck blank skew add=FILE[,AFTER] copy=FILE xdpi=N ydpi=N save=FILE[,CODEC]
        /// (pages from 0; CODEC: a TIFF compression code, or the JPG quality).</summary>
        static int Verb_image(string[] args)
        {
            var img = new VALMENOImage(args[0], FormatOf(args[0]));
            foreach (var op in args.Skip(1))
            {
                // A token without '=' has IndexOf -1, so the whole token becomes v[0]: "gray"
                // gives ["gray"]. "split=2,a.tif,b.tif" gives ["2","a.tif","b.tif"].
                var v = op.Substring(op.IndexOf('=') + 1).Split(',');
                // This is reset for every operation, so a query result appears only on the report
                // line of the operation that produced it.
                string shows = "";
                switch (op.Split('=')[0])
                {
                    case "page": img.CurrentPage = int.Parse(v[0]); break;
                    case "delete": img.DeletePage(int.Parse(v[0])); break;
                    case "split":
                        // Each of the two resulting images is saved right away under its own name,
                        // v[1] or v[2], in the format of its own extension.
                        img.Split(int.Parse(v[0]), out var part1, out var part2);
                        part1.SaveAs(v[1], FormatOf(v[1])); part2.SaveAs(v[2], FormatOf(v[2]));
                        shows = $" -> {part1.PageCount} + {part2.PageCount} pages"; break;
                    case "gray": img.ConvertToGrayScale(); break;
                    case "brightness": img.BrightnessContrast(int.Parse(v[0]), int.Parse(v[1])); break;
                    case "dilate": img.Dilate(); break;
                    case "erode": img.Erode(); break;
                    // The invariant culture makes "1.5" mean one and a half degrees whatever the
                    // machine's locale is.
                    case "rotate": img.Rotate(float.Parse(v[0], System.Globalization.CultureInfo.InvariantCulture)); break;
                    case "flip": img.Flip(); break;
                    case "mirror": img.Mirror(); break;
                    case "negative": img.Negative(); break;
                    case "binarize": img.Binarize(BinarizeMethod.ErrorDiffusion); break;
                    case "despeck": img.Despeck(); break;
                    case "blank": shows = " -> " + (img.IsBlank() ? "blank" : "not blank"); break;
                    // The angle is printed with one decimal, so 0.04 shows as "0.0".
                    case "skew": shows = $" -> {img.GetSkewAngle():0.0} degrees"; break;
                    case "add":
                        var added = new VALMENOImage(v[0], FormatOf(v[0]));
                        // A second value picks the page position overload; without one, the
                        // one-argument overload is used.
                        if (v.Length > 1) img.AddPage(added, int.Parse(v[1])); else img.AddPage(added); break;
                    case "copy":
                        var copy = img.MakeCopy();
                        copy.SaveAs(v[0], FormatOf(v[0]));
                        shows = $" -> {copy.PageCount} pages"; break;
                    case "xdpi": img.XDPI = int.Parse(v[0]); break;
                    case "ydpi": img.YDPI = int.Parse(v[0]); break;
                    // Without a CODEC value, 0 is passed.
                    case "save": img.SaveAs(v[0], FormatOf(v[0]), v.Length > 1 ? int.Parse(v[1]) : 0); break;
                    // This stops at the first unknown token with exit code 2. Operations and saves
                    // done before it remain in effect.
                    default: Console.Error.WriteLine("unknown operation " + op); return 2;
                }
                // Printed after every operation, so the effect of each step, such as a new size
                // after rotate, can be read in sequence.
                Console.WriteLine($"{op}{shows}: page {img.CurrentPage} of {img.PageCount}, {img.Width}x{img.Height}, {img.Bpp} bpp{(img.GrayScale ? ", gray" : "")}, {img.XDPI}x{img.YDPI} dpi, {img.TiffCompression}");
            }
            return 0;
        }

        /// <summary>imageview FILE [zoom=N|fitwidth|fitheight] [page=N] [rect=X,Y,W,H ...] [SECONDS]: 003's VALMENOImageViewer on a
        /// form with the image, zoomed (zoom=1: own size; default fit to width), its rectangle annotations (page pixels) outlined;
        /// page=N moves CurrentPage (from 0) once the window is up; SECONDS closes the window.</summary>
        static int Verb_imageview(string[] args)
        {
            var img = new VALMENOImage(args[0], FormatOf(args[0]));
            var viewer = new VALMENOImageViewer { Dock = DockStyle.Fill, ShowAnnotations = true };
            int page = -1;
            // Only tokens with '=' or starting with "fit" are options. The other tokens are kept
            // for WebScanForm as the SECONDS value.
            foreach (var op in args.Skip(1).Where(a => a.Contains("=") || a.StartsWith("fit")))
            {
                var v = op.Substring(op.IndexOf('=') + 1);
                switch (op.Split('=')[0])
                {
                    // FitToWidth is cleared so that a fit mode does not replace the given factor
                    // when the panel paints.
                    case "zoom": viewer.FitToWidth = false; viewer.ZoomFactor = float.Parse(v, CultureInfo.InvariantCulture); break;
                    case "fitwidth": viewer.FitToWidth = true; break;
                    case "fitheight": viewer.FitToHeight = true; break;
                    // The page is only recorded here; it is applied in the Shown handler once the
                    // window is up.
                    case "page": page = int.Parse(v); break;
                    case "rect":
                        // "X,Y,W,H" is parsed as four integers; any values after the fourth are
                        // ignored.
                        var r = v.Split(',').Select(int.Parse).ToArray();
                        img.Annotations.Add(new AnnotationRect(r[0], r[1], r[2], r[3])); break;
                    default: Console.Error.WriteLine("unknown option " + op); return 2;
                }
            }
            viewer.Image = img;
            // Index 0 of the leftover tokens is SECONDS. For example, "imageview a.tif zoom=2 5"
            // leaves ["5"], and the window closes after 5 seconds.
            var form = WebScanForm("imageview " + Path.GetFileName(args[0]), viewer, args.Skip(1).Where(a => !a.Contains("=") && !a.StartsWith("fit")).ToArray(), 0);
            // The Shown handler sets the page first, then refreshes and pumps messages, so the
            // printed zoom is the one the fit mode has just set.
            form.Shown += (s, e) =>
            {
                if (page >= 0) img.CurrentPage = page;
                viewer.Refresh();
                Application.DoEvents(); // the panel paints, which sets the zoom of the fit modes
                Console.WriteLine($"page {img.CurrentPage} of {img.PageCount}, {img.Width}x{img.Height}, zoom {viewer.ZoomFactor:0.###}, {img.Annotations.Count} annotation(s)");
            };
            Application.Run(form);
            return 0;
        }

        /// <summary>barcode FILE [SETTING=VALUE...]: 009's BarcodeReader, its properties set by name
        /// (e.g. ReadCode128=false ScanRectangle=0,0,400,200 ScanPage=1), reads FILE; one line a barcode.</summary>
        static int Verb_barcode(string[] args)
        {
            var reader = new BarcodeReader();
            foreach (var s in args.Skip(1))
            {
                // The property is looked up by the exact text before '='.
                var p = typeof(BarcodeReader).GetProperty(s.Split('=')[0]);
                // The property type's converter parses the value with the invariant culture. For
                // example, a bool property takes "false".
                p.SetValue(reader, TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(s.Substring(s.IndexOf('=') + 1)));
            }
            var codes = reader.Read(args[0]);
            foreach (var c in codes)
                Console.WriteLine($"{c.Type} page {c.Page} {c.Direction} at {c.BoundingRect}: {c.BarcodeString}");
            Console.WriteLine($"{codes.Length} barcode(s)");
            return 0;
        }
    }
}
