using System.Linq;
using System.Windows.Forms;

namespace Host
{
    static partial class Program
    {
        /// <summary>pview [--lang=fr|nl|en] [--scan=N] FILE...: part 010's CMultiViewer on the files (product 0); PDFs and other files open outside;
        /// --scan holds the viewer on file N (from 0), the one being scanned (SetIndex).</summary>
        static int Verb_pview(string[] args)
        {
            var viewer = new PMultiViewer.CMultiViewer(ViewerLanguage(ref args), false, 0);
            var scan = args.FirstOrDefault(a => a.StartsWith("--scan="));
            args = args.Where(a => a != scan).ToArray();
            if (scan != null) viewer.SetIndex(int.Parse(scan.Substring(7)));
            foreach (var file in args) viewer.AddFile(file);
            Application.Run(viewer);
            if (viewer.m_bError) System.Console.Error.WriteLine(viewer.m_strMessage);
            return viewer.m_bError ? 1 : 0;
        }
    }
}
