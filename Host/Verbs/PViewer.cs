using System.Windows.Forms;

namespace Host
{
    static partial class Program
    {
        /// <summary>pview [--lang=fr|nl|en] FILE...: part 010's CMultiViewer on the files (product 0); PDFs and other files open outside.</summary>
        static int Verb_pview(string[] args)
        {
            var viewer = new PMultiViewer.CMultiViewer(ViewerLanguage(ref args), false, 0);
            foreach (var file in args) viewer.AddFile(file);
            Application.Run(viewer);
            if (viewer.m_bError) System.Console.Error.WriteLine(viewer.m_strMessage);
            return viewer.m_bError ? 1 : 0;
        }
    }
}
