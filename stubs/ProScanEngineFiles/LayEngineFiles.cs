// Stand-in for the OCR/imaging engine's installed files (FREngine folder, dictionaries under DB, native
// libraries) that part 004's required-files check asks for: the engine can't be had, so the build lays down a
// plain placeholder for each file the check lists (read from Check_Required_Files.cs) that the output folder
// lacks. A placeholder the check reads a version of is a copy of this program with that file version written
// into its version resource; the others hold one line. Files already there (the parts' own assemblies) are kept.
// Usage: mono LayEngineFiles.exe Check_Required_Files.cs OUTPUT_FOLDER
using System;
using System.IO;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;

// The longest version text, so that any version fits over it in the copies.
[assembly: AssemblyFileVersion("65534.65534.65534.65534")]

static class LayEngineFiles
{
    static int Main(string[] args)
    {
        byte[] template = File.ReadAllBytes(Assembly.GetExecutingAssembly().Location);
        // VS_FIXEDFILEINFO: its signature followed by the structure version 1.0.
        byte[] signature = new byte[8];
        BitConverter.GetBytes(0xFEEF04BDu).CopyTo(signature, 0);
        BitConverter.GetBytes(0x00010000u).CopyTo(signature, 4);
        int fixedInfo = Find(template, signature, 0);
        if (fixedInfo < 0) throw new InvalidDataException("No version resource in the template.");
        byte[] versionText = Encoding.Unicode.GetBytes("65534.65534.65534.65534");
        var entry = new Regex(@"new FileSystem\(""([^""]+)"",\s*@""([^""]*)""(?:,\s*(\d+),\s*(\d+),\s*(\d+),\s*(\d+))?\)");
        int laid = 0;
        foreach (Match m in entry.Matches(File.ReadAllText(args[0])))
        {
            string dir = Path.Combine(args[1], m.Groups[2].Value.Trim('\\').Replace('\\', Path.DirectorySeparatorChar));
            string file = Path.Combine(dir, m.Groups[1].Value);
            if (File.Exists(file)) continue;
            Directory.CreateDirectory(dir);
            if (m.Groups[3].Success)
            {
                byte[] b = (byte[])template.Clone();
                int[] v = new int[4];
                for (int i = 0; i < 4; i++) v[i] = int.Parse(m.Groups[3 + i].Value);
                BitConverter.GetBytes((uint)(v[0] << 16 | v[1])).CopyTo(b, fixedInfo + 8);
                BitConverter.GetBytes((uint)(v[2] << 16 | v[3])).CopyTo(b, fixedInfo + 12);
                // The version texts too, padded with NULs.
                for (int at = Find(b, versionText, 0); at >= 0; at = Find(b, versionText, at + 1))
                {
                    Array.Clear(b, at, versionText.Length);
                    Encoding.Unicode.GetBytes(string.Join(".", v)).CopyTo(b, at);
                }
                File.WriteAllBytes(file, b);
            }
            else
                File.WriteAllText(file, "Placeholder for the engine file " + m.Groups[1].Value + " (stubs/ProScanEngineFiles)." + Environment.NewLine, Encoding.ASCII);
            laid++;
        }
        Console.WriteLine("ProScanEngineFiles: {0} placeholder(s) laid down in {1}", laid, args[1]);
        return 0;
    }

    static int Find(byte[] data, byte[] what, int from)
    {
        for (int i = from; i + what.Length <= data.Length; i++)
        {
            int j = 0;
            while (j < what.Length && data[i + j] == what[j]) j++;
            if (j == what.Length) return i;
        }
        return -1;
    }
}
