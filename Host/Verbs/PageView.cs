/*
 * Opens one TIFF in the web page viewer, docked in a form, and once the form is on screen drives
 * it through load, zoom in and out, zoom to a rectangle, fit to screen, next and previous page,
 * and rotation. After each step it prints the result and the inner picture box's image size, zoom
 * percentage and rectangle count. The viewer takes the file as HTML-encoded Base64 text, not as a
 * path.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using PELMEVEL.WebScan.Lib.Controls;

namespace Host
{
    static partial class Program
    {
        /// <summary>pageview TIFF [RECTS] [SECONDS]: 006's web page viewer (ScrollPictureBoxWeb) on a TIFF handed over as
        /// HTML-encoded Base64, with field rectangles RECTS ("name-{X=..,Y=..,Width=..,Height=..}|page;..."): paging, zoom, rotate.</summary>
        static int Verb_pageview(string[] args)
        {
            var web = new ScrollPictureBoxWeb { Dock = DockStyle.Fill, SetImageFileStream = System.Net.WebUtility.HtmlEncode(Convert.ToBase64String(File.ReadAllBytes(args[0]))) };
            web.SetRectangleDSFromString(args.Length > 1 ? args[1] : "");
            // The cast expects the viewer's first child control to be the inner picture box, which
            // state() reads for image, zoom and rectangles.
            var box = (PELMEVEL.Lib.Controls.ScrollPictureBox)web.Controls[0];
            Func<string> state = () => "page size " + box.Image?.Size + ", zoom " + box.CurrentZoomValue + "%, rectangles " + box.PipeLine.Rectangles.Count;
            var form = WebScanForm("pageview " + Path.GetFileName(args[0]), web, args, 2);
            // The steps run in Shown so the viewer is laid out before it loads and zooms; each
            // printed line shows the state after its step.
            form.Shown += (s, e) =>
            {
                Console.WriteLine("load: " + web.LoadImage(0) + ", pages " + web.GetPageCount() + ", " + state());
                web.ZoomIn(); Console.WriteLine("zoom in: " + state());
                web.ZoomOut(); Console.WriteLine("zoom out: " + state());
                web.ZoomRect(new Rectangle(0, 0, 200, 100)); Console.WriteLine("zoom rect: " + state());
                web.ImageFitToScreen(); Console.WriteLine("fit screen: " + state());
                Console.WriteLine("next page: " + web.GotoNextPage() + ", " + state());
                Console.WriteLine("previous page: " + web.GotoPrevPage() + ", " + state());
                Console.WriteLine("rotate 90: " + web.Rotate(90) + ", " + state());
            };
            Application.Run(form);
            return 0;
        }
    }
}
