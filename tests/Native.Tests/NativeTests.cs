extern alias p015;
extern alias p017;
using System;
using System.Runtime.InteropServices;
using Admin = p015::Module1;
using PExchg = p017::Module1;
using System.Text;
using Xunit;

// The managed pieces of 015 and 017 that hold logic of their own, run through the real functions of Module1.
// The natives they call come from FakeNative.c (libNative015.so / libNative017.so).
public unsafe class NativeTests
{
    [DllImport("Native017")] static extern sbyte* Item(int i);
    [DllImport("Native015")] static extern int DdxId(void* member);

    // 015 CPEMarginsPage: inches <-> twips (1440 a inch, 3 decimals back) and metric <-> twips (534.85, 2 decimals).
    [Fact]
    public void MarginsConvertInchAndMetricToTwipsAndBack()
    {
        Assert.Equal(1080, Admin.dhe(null, 0.75));
        Assert.Equal(0.75, Admin.dhf(null, 1080));
        Assert.Equal(0.694, Admin.dhf(null, 1000));
        Assert.Equal(1070, Admin.dhg(null, 2.0));
        Assert.Equal(2.0, Admin.dhh(null, 1070));
        Assert.Equal(2.5, Admin.dhh(null, Admin.dhg(null, 2.5)));
    }

    // 015 CAddToTreeDlg.ReadSelection: the first level with no selection takes the next id (last id + 1, or 0).
    [Theory]
    [InlineData(new[] { 2, -1, -1, -1, -1, -1, -1 }, 3, 41, 1, 42, 102)]
    [InlineData(new[] { 0, 4, 1, -1, -1, -1, -1 }, 0, 41, 3, 0, 301)]
    [InlineData(new[] { 0, 0, 0, 0, 0, 0, 5 }, 1, 7, 6, 8, 600)]
    public void TreeSelectionFindsTheFirstFreeLevel(int[] selected, int count, int lastId, int level, int newId, int keptData)
    {
        fixed (byte* dlg = new byte[2200])
        {
            for (int i = 0; i < 7; i++)
            {
                *(nint*)(dlg + 268 + 116 * i) = i + 1;
                *(int*)(dlg + 2104 + 4 * i) = selected[i];
            }
            *(int*)(dlg + 192) = lastId;
            *(int*)(dlg + 196) = count;
            Admin.CAddToTreeDlg_ReadSelection((p015::CAddToTreeDlg*)dlg);
            int* itemData = (int*)(dlg + 200);
            Assert.Equal(level, *(int*)(dlg + 228));
            Assert.Equal(newId, itemData[level]);
            Assert.Equal(keptData, itemData[level - 1]);
        }
    }

    // 015 CSelectAllRights: the Cancel check value is exchanged with its check box (1220, as CUpdateRightsDlg's), not the Cancel push button.
    [Fact]
    public void AllRightsDialogExchangesItsCancelCheckWithTheCheckBox()
    {
        var dlg = new p015::CSelectAllRights();
        Admin.dpt(&dlg, null);
        Assert.Equal(1210, DdxId(&dlg.m_buttonCancel));
        Assert.Equal(1217, DdxId(&dlg.m_bCheck));
        Assert.Equal(1220, DdxId(&dlg.m_bCancel));
    }

    // 017 CImportDlg: blanks advance the column (a tab to the next stop), then the comma list is split in place.
    [Theory]
    [InlineData("\t a,,b,", 5, new[] { "a", "", "b" })]
    [InlineData(" \n", 2, new string[0])]
    public void ImportParametersSplitAtCommas(string param, int column, string[] items)
    {
        byte[] text = Encoding.ASCII.GetBytes(param + "\0");
        fixed (byte* dlg = new byte[5000])
        {
            *(int*)(dlg + 148) = 4;
            fixed (byte* p = text)
            {
                uint n = PExchg.hmy((p017::CImportDlg*)dlg, (sbyte*)p);
                Assert.Equal((uint)items.Length, n);
            }
            Assert.Equal(column, *(int*)(dlg + 152));
            Assert.Equal(items.Length, *(int*)(dlg + 4320 + 8));
            for (int i = 0; i < items.Length; i++)
                Assert.Equal(items[i], new string(Item(i)));
        }
    }
}
