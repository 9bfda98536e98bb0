/*
 * Two verbs open every remaining argument as a file in an XViewer or MultiView window and run it
 * as the main form. When the window closes, each verb prints any error and returns 1, or 0 if
 * there was none.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace Host
{
    static partial class Program
    {
        /// <summary>view [--lang=fr|nl|en] FILE...: part 001's XViewer on the files (language 0=FR, 1=NL, 2=EN; product 0).</summary>
        static int Verb_view(string[] args)
        {
            var viewer = new XMultiViewer.XViewer(ViewerLanguage(ref args), false, 0) { ViewFileName = true };
            foreach (var file in args) viewer.AddFile(file);
            Application.Run(viewer);
            if (viewer.InError) Console.Error.WriteLine(viewer.ErrorMessage);
            return viewer.InError ? 1 : 0;
        }

        /// <summary>multiview [--lang=fr|nl|en] FILE...: part 002's MultiView on the files (product 0).</summary>
        static int Verb_multiview(string[] args)
        {
            var viewer = new MultiViewer.MultiView(ViewerLanguage(ref args), 0) { ViewFileName = true };
            foreach (var file in args) viewer.AddFile(file);
            Application.Run(viewer);
            if (viewer.Error != "") Console.Error.WriteLine(viewer.Error);
            return viewer.Error == "" ? 0 : 1;
        }

        /// <summary>
        /// Removes the --lang token from args by reference, so it is never added as a file. Returns
        /// the code's index in fr, nl, en: "--lang=NL" gives 1, no option gives 2, and an unlisted
        /// code gives -1 from Array.IndexOf.
        /// </summary>
        static int ViewerLanguage(ref string[] args)
        {
            var option = args.FirstOrDefault(a => a.StartsWith("--lang="));
            args = args.Where(a => a != option).ToArray();
            return option == null ? 2 : Array.IndexOf(new[] { "fr", "nl", "en" }, option.Substring(7).ToLower());
        }
    }
}
