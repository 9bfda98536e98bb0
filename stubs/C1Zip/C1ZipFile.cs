// Stand-in for the C1.C1Zip kit (beside C1Zip.cs): the zip file part 004 writes its error reports into
// (Create or Open, Password, Entries.Add, Close), handing on to SharpZipLib. Entries added are written,
// encrypted with the password when one is set, when the file is closed.
using System.Collections.Generic;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;

namespace C1.C1Zip
{
    public class C1ZipFile
    {
        string _file;
        readonly List<string> _pending = new List<string>();

        public C1ZipFile() { Entries = new C1ZipEntryCollection(_pending); }

        public string Password { get; set; }
        public C1ZipEntryCollection Entries { get; }

        public void Create(string fileName)
        {
            using (var zip = ZipFile.Create(fileName)) { zip.BeginUpdate(); zip.CommitUpdate(); }
            _file = fileName;
        }

        public void Open(string fileName)
        {
            if (!File.Exists(fileName)) throw new FileNotFoundException("Zip file not found.", fileName);
            _file = fileName;
        }

        public void Close()
        {
            if (_file == null || _pending.Count == 0) { _file = null; return; }
            using (var zip = new ZipFile(_file))
            {
                if (!string.IsNullOrEmpty(Password)) zip.Password = Password;
                zip.BeginUpdate();
                foreach (string f in _pending) zip.Add(f, Path.GetFileName(f));
                zip.CommitUpdate();
            }
            _pending.Clear();
            _file = null;
        }
    }

    public class C1ZipEntryCollection
    {
        readonly List<string> _pending;
        internal C1ZipEntryCollection(List<string> pending) { _pending = pending; }

        /// <summary>Adds a file (stored under its name) to the zip when it is closed.</summary>
        public void Add(string fileName) { _pending.Add(fileName); }
    }
}
