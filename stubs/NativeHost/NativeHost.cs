// Stand-in for the native accounting host (the C++ application that owns the dossier), which can't be had.
// Its objects are what the host's pointers point at: each struct holds one GCHandle to the managed data of a
// dossier folder. The dossier keeps its common block in common.ini (key=value: company, SEP identifiers and
// options) and one ';'-separated table per file with a header line (customers.csv, suppliers.csv, sales.csv,
// purchases.csv, ...). Module1.dam and Module1.cys are the host's accessors for the common block and the
// accounting handle of a dossier (NativeMethods.GetCommon is dam under the name 005 calls it).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

static class HostHandle
{
    internal static unsafe T* New<T>(object target) where T : unmanaged
    {
        T* p = (T*)Marshal.AllocHGlobal(sizeof(T));
        *(IntPtr*)p = GCHandle.ToIntPtr(GCHandle.Alloc(target));
        return p;
    }

    internal static unsafe object Target(void* p) => GCHandle.FromIntPtr(*(IntPtr*)p).Target;

    internal static unsafe void Free(void* p)
    {
        GCHandle.FromIntPtr(*(IntPtr*)p).Free();
        Marshal.FreeHGlobal((IntPtr)p);
    }
}

/// <summary>The dossier data behind the host's pointers.</summary>
class HostDossier
{
    internal readonly string Folder;
    internal readonly Dictionary<string, string> Common = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    internal unsafe CCommon* pCommon;
    internal unsafe CAccting* pAccting;

    internal HostDossier(string folder)
    {
        Folder = Path.GetFullPath(folder);
        string ini = Path.Combine(Folder, "common.ini");
        if (File.Exists(ini))
            foreach (string line in File.ReadAllLines(ini))
            {
                int i = line.IndexOf('=');
                if (i > 0) Common[line.Substring(0, i).Trim()] = line.Substring(i + 1).Trim();
            }
    }

    internal void SaveCommon() =>
        File.WriteAllLines(Path.Combine(Folder, "common.ini"), Common.Select(kv => kv.Key + "=" + kv.Value));
}

public unsafe struct CDossier
{
    private IntPtr m_hData;

    /// <summary>Opens the dossier held in a folder, as the host does before calling its add-ons.</summary>
    public static CDossier* Open(string folder)
    {
        var data = new HostDossier(folder);
        CDossier* p = HostHandle.New<CDossier>(data);
        data.pCommon = HostHandle.New<CCommon>(data);
        data.pAccting = HostHandle.New<CAccting>(data);
        return p;
    }

    public static void Close(CDossier* p)
    {
        var data = (HostDossier)HostHandle.Target(p);
        HostHandle.Free(data.pCommon);
        HostHandle.Free(data.pAccting);
        HostHandle.Free(p);
    }
}

/// <summary>The dossier's common block: company data, SEP identifiers and options.</summary>
public unsafe struct CCommon
{
    private IntPtr m_hData;

    public string GetAt(string key)
    {
        fixed (CCommon* p = &this)
            return ((HostDossier)HostHandle.Target(p)).Common.TryGetValue(key, out string v) ? v : "";
    }

    public void SetAt(string key, string value)
    {
        fixed (CCommon* p = &this)
        {
            var d = (HostDossier)HostHandle.Target(p);
            d.Common[key] = value ?? "";
            d.SaveCommon();
        }
    }
}

/// <summary>The accounting handle of a dossier: its tables and files.</summary>
public unsafe struct CAccting
{
    private IntPtr m_hData;

    private string Folder { get { fixed (CAccting* p = &this) return ((HostDossier)HostHandle.Target(p)).Folder; } }

    /// <summary>Full path of a file of the dossier.</summary>
    public string GetPath(string name) => Path.Combine(Folder, name);

    public List<Dictionary<string, string>> GetTable(string name)
    {
        var rows = new List<Dictionary<string, string>>();
        string file = GetPath(name + ".csv");
        if (!File.Exists(file)) return rows;
        string[] lines = File.ReadAllLines(file).Where(l => l.Trim().Length > 0).ToArray();
        if (lines.Length == 0) return rows;
        string[] head = lines[0].Split(';');
        foreach (string line in lines.Skip(1))
        {
            string[] cells = line.Split(';');
            var row = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < head.Length; i++) row[head[i]] = i < cells.Length ? cells[i] : "";
            rows.Add(row);
        }
        return rows;
    }

    public void SetTable(string name, List<Dictionary<string, string>> rows)
    {
        var head = new List<string>();
        foreach (var row in rows)
            foreach (string k in row.Keys)
                if (!head.Contains(k, StringComparer.OrdinalIgnoreCase)) head.Add(k);
        var lines = new List<string> { string.Join(";", head) };
        lines.AddRange(rows.Select(r => string.Join(";", head.Select(h => r.TryGetValue(h, out string v) ? v : ""))));
        File.WriteAllLines(GetPath(name + ".csv"), lines);
    }
}

/// <summary>The SEP identifiers typed in before the account exists (serial, licence, password).</summary>
public unsafe struct CLicenceTmpSep
{
    private IntPtr m_hData;

    public static CLicenceTmpSep* Create(string serial, string licence, string password) =>
        HostHandle.New<CLicenceTmpSep>(new[] { serial ?? "", licence ?? "", password ?? "" });

    public static void Free(CLicenceTmpSep* p) => HostHandle.Free(p);

    private string Item(int i) { fixed (CLicenceTmpSep* p = &this) return ((string[])HostHandle.Target(p))[i]; }
    public string GetSerial() => Item(0);
    public string GetLicence() => Item(1);
    public string GetPassword() => Item(2);
}

/// <summary>MFC's string-to-string map.</summary>
public unsafe struct CMapStringToString
{
    private IntPtr m_hData;

    public static CMapStringToString* Create() => HostHandle.New<CMapStringToString>(new Dictionary<string, string>());
    public static void Free(CMapStringToString* p) => HostHandle.Free(p);

    private Dictionary<string, string> Map { get { fixed (CMapStringToString* p = &this) return (Dictionary<string, string>)HostHandle.Target(p); } }
    public void SetAt(string key, string value) => Map[key] = value;
    public bool Lookup(string key, out string value) => Map.TryGetValue(key, out value);
    public int GetCount() => Map.Count;
    public void RemoveAll() => Map.Clear();
    public IEnumerable<string> Keys => Map.Keys;
}

/// <summary>MFC's byte array.</summary>
public unsafe struct CByteArray
{
    private IntPtr m_hData;

    public static CByteArray* Create() => HostHandle.New<CByteArray>(new byte[1][] { new byte[0] });
    public static void Free(CByteArray* p) => HostHandle.Free(p);

    private byte[][] Box { get { fixed (CByteArray* p = &this) return (byte[][])HostHandle.Target(p); } }
    public void SetData(byte[] data) => Box[0] = data ?? new byte[0];
    public byte[] GetData() => Box[0];
}

public static unsafe class Module1
{
    /// <summary>Common block of a dossier.</summary>
    public static CCommon* dam(CDossier* pDossier) => ((HostDossier)HostHandle.Target(pDossier)).pCommon;

    /// <summary>Accounting handle of a dossier (the callers pass 100, 0).</summary>
    public static CAccting* cys(CDossier* pDossier, int nType, int nFlag) => ((HostDossier)HostHandle.Target(pDossier)).pAccting;
}

public static unsafe class NativeMethods
{
    /// <summary>Common block of a dossier, under the name 005 calls it (the same accessor as Module1.dam).</summary>
    public static CCommon* GetCommon(CDossier* pDossier) => Module1.dam(pDossier);
}
