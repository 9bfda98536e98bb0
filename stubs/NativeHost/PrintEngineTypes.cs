// Part of the native-host stand-in, for 005 PrintEngine: the host's print-engine connection (CPEConnect), Windows'
// DEVMODEA (only pointed at); NativeMethods.GetCommon is in NativeHost.cs. The connection belongs to a dossier: it builds a report's
// temporary data by copying the dossier's table (TABLE.csv) into the temporary database folder (the report's DBQ).
using System;
using System.IO;

public unsafe struct CPEConnect
{
    private IntPtr m_hData;

    private sealed class Connection
    {
        internal string Folder;
        internal bool Connecting;
    }

    /// <summary>Opens the print-engine connection on the data of a dossier; the stand-in opens it at once.</summary>
    public static CPEConnect* Open(CDossier* pDossier)
    {
        var c = new Connection { Folder = ((HostDossier)HostHandle.Target(pDossier)).Folder, Connecting = true };
        CPEConnect* p = HostHandle.New<CPEConnect>(c);
        c.Connecting = false;
        return p;
    }

    public static void Close(CPEConnect* p) => HostHandle.Free(p);

    private Connection Data { get { fixed (CPEConnect* p = &this) return (Connection)HostHandle.Target(p); } }

    public bool IsConnecting() => Data.Connecting;

    /// <summary>Writes the temporary data of one table into the temporary database folder; false when the dossier
    /// has no such table or no folder is given.</summary>
    public bool CreateTmpData(string strDBQTmp, string strTable)
    {
        string source = Path.Combine(Data.Folder, strTable + ".csv");
        if (string.IsNullOrEmpty(strDBQTmp) || !File.Exists(source))
            return false;
        string target = Path.Combine(Path.GetFullPath(strDBQTmp), strTable + ".csv");
        if (target != source)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(target));
            File.Copy(source, target, true);
        }
        return true;
    }
}

/// <summary>Windows' DEVMODEA; the print engine only holds a pointer to it.</summary>
public struct _devicemodeA
{
}
