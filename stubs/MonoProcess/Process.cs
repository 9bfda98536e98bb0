// Stand-in for System.Diagnostics.Process.Start(string) on a document, used by 010 through a global using alias
// (Process = MonoProcess.Process). Mono 6.8's shell execute on Linux fails for every non-executable file, even with an
// opener installed ("Access denied"); this hands the file to the desktop's opener, xdg-open (Debian xdg-utils), as the
// Windows shell hands it to the program registered for its extension, and returns the started process.
namespace MonoProcess
{
    public static class Process
    {
        public static System.Diagnostics.Process Start(string fileName) =>
            System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("xdg-open", "\"" + fileName + "\"") { UseShellExecute = false });
    }
}
