// Stand-in for System.Diagnostics.Process.Start(string) on a document, used by 010 through a global using alias
// (Process = MonoProcess.Process). Mono 6.8's shell execute on Linux fails for every non-executable file, even with an
// opener installed ("Access denied"). As the Windows shell starts the program registered for the file's type, this
// starts the desktop's default application for it (xdg-mime, Debian xdg-utils: the type, then its .desktop entry's
// Exec line) and returns that process, the one that shows the document, so that killing it closes the document;
// where that program ends at once, having handed the document on, no process is returned.
// A type with no application goes to xdg-open, which tries its other openers; then, as Process.Start does when the
// shell hands a document to a program it does not start, no process is returned.
using System.IO;
using System.Linq;

namespace MonoProcess
{
    public static class Process
    {
        public static System.Diagnostics.Process Start(string fileName)
        {
            string type = Ask("query filetype \"" + fileName + "\"").Split(';')[0];
            string entry = type == "" ? "" : Ask("query default " + type).Split(';')[0];
            string home = System.Environment.GetEnvironmentVariable("XDG_DATA_HOME") ?? Path.Combine(System.Environment.GetEnvironmentVariable("HOME") ?? "/", ".local/share");
            string dirs = System.Environment.GetEnvironmentVariable("XDG_DATA_DIRS") ?? "/usr/local/share:/usr/share";
            string desktop = entry == "" ? null : (home + ":" + dirs).Split(':').Select(d => Path.Combine(d, "applications", entry)).FirstOrDefault(File.Exists);
            string exec = desktop == null ? null : File.ReadLines(desktop).Where(l => l.StartsWith("Exec=")).Select(l => l.Substring(5)).FirstOrDefault();
            string quoted = "\"" + fileName.Replace("\"", "\\\"") + "\"";
            if (exec == null)
            {
                Run("xdg-open", quoted).Dispose();
                return null;
            }
            // Field codes: %f %F %u %U take the file, the others (%i, %c, %k, ...) are dropped; with none, the file goes last.
            var words = exec.Split(' ').Where(w => w != "").ToList();
            var args = words.Skip(1).Where(w => !w.StartsWith("%") || "fFuU".Contains(w.Substring(1))).Select(w => w.StartsWith("%") ? quoted : w).ToList();
            if (!args.Contains(quoted)) args.Add(quoted);
            // A program that hands the document on and ends at once (a launcher, or one already running) shows it elsewhere: no process.
            var shown = Run(words[0], string.Join(" ", args));
            return shown.WaitForExit(500) ? null : shown;
        }

        static System.Diagnostics.Process Run(string program, string arguments) =>
            System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(program, arguments) { UseShellExecute = false });

        static string Ask(string arguments)
        {
            var info = new System.Diagnostics.ProcessStartInfo("xdg-mime", arguments) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (var p = System.Diagnostics.Process.Start(info))
            {
                string answer = p.StandardOutput.ReadToEnd().Trim();
                p.WaitForExit();
                return p.ExitCode == 0 ? answer : "";
            }
        }
    }
}
