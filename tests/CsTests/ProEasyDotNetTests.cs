/*
 * Calls the ProEasy .NET wrapper with PROEASY_STUB_DIR pointing at a per-test temp folder. It
 * covers typed device reads and writes, variant and symbol writes, backup reads, network project
 * loads, CF and SD card files and error messages. The constructor gives each test a fresh folder
 * with a subfolder for node #WinGP, which the backup and card tests fill. Records and Text turn
 * the fixed-size records that a card listing writes to a file back into structs and strings. Each
 * M variant takes a server handle first; the tests pass 1 and expect the same results as the plain
 * call.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using ProEasyDotNet;
using Xunit;

public class ProEasyDotNetTests
{
    const string Node = "#WinGP";
    readonly string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly IntPtr server = (IntPtr)1;

    public ProEasyDotNetTests()
    {
        // Backup sources and card folders for #WinGP live in this node subfolder.
        Directory.CreateDirectory(Path.Combine(dir, Node));
        // The variable is set per instance, after the folder exists, because it is process-wide
        // and each test has its own folder.
        Environment.SetEnvironmentVariable("PROEASY_STUB_DIR", dir);
    }

    /// <summary>
    /// Reads a file of back-to-back marshalled records of type T; leftover bytes short of one
    /// record are dropped by the integer division.
    /// </summary>
    static T[] Records<T>(string file)
    {
        byte[] bytes = File.ReadAllBytes(file);
        int size = Marshal.SizeOf(typeof(T));
        T[] records = new T[bytes.Length / size];
        // The buffer is pinned so its address stays fixed while each record is copied out at
        // offset i * size, and it is freed before returning.
        GCHandle pin = GCHandle.Alloc(bytes, GCHandleType.Pinned);
        for (int i = 0; i < records.Length; i++)
        {
            records[i] = (T)Marshal.PtrToStructure(pin.AddrOfPinnedObject() + i * size, typeof(T));
        }
        pin.Free();
        return records;
    }

    static string Text(byte[] bytes)
    {
        // Fixed byte fields are padded with NULs, which are trimmed so names compare as plain
        // strings.
        return Encoding.ASCII.GetString(bytes).TrimEnd('\0');
    }

    [Fact]
    public void EasyInitNeedsTheStandInFolderAndEachCodeHasAMessage()
    {
        string message;
        // Init succeeds with the folder set, and pointing the variable at a folder that does not
        // exist makes it fail.
        Assert.Equal(0, ProEasy.EasyInit());
        Environment.SetEnvironmentVariable("PROEASY_STUB_DIR", Path.Combine(dir, "missing"));
        int code = ProEasy.EasyInit();
        Assert.NotEqual(0, code);
        Assert.Equal(0, ProEasy.EasyLoadErrorMessageEx(code, out message));
        Assert.Equal("The file or folder is not found.", message);
        // An unknown code still gets a message, but the call returns non-zero.
        Assert.NotEqual(0, ProEasy.EasyLoadErrorMessageEx(999, out message));
        Assert.Equal("Unknown error code 999.", message);
    }

    [Fact]
    public void TypedWritesAreReadBackAndUnwrittenSlotsReadZero()
    {
        short[] words = new short[3];
        int[] dwords = new int[2];
        float[] floats = new float[1];
        double[] doubles = new double[1];
        StringBuilder text = new StringBuilder(5);
        // Bits travel as one short per bit.
        Assert.Equal(0, ProEasy.WriteDeviceBit(Node, "X0", new short[] { 1, 0, 1 }, 3));
        Assert.Equal(0, ProEasy.ReadDeviceBit(Node, "X0", words, 3));
        Assert.Equal(new short[] { 1, 0, 1 }, words);
        Assert.Equal(0, ProEasy.WriteDevice16(Node, "D0", new short[] { -2, 300 }, 2));
        // Reading three words after writing two shows that slots never written read as 0.
        Assert.Equal(0, ProEasy.ReadDevice16(Node, "D0", words, 3));
        Assert.Equal(new short[] { -2, 300, 0 }, words);
        Assert.Equal(0, ProEasy.WriteDevice32(Node, "D10", new[] { 70000, -1 }, 2));
        Assert.Equal(0, ProEasy.ReadDevice32(Node, "D10", dwords, 2));
        Assert.Equal(new[] { 70000, -1 }, dwords);
        Assert.Equal(0, ProEasy.WriteDeviceFloat(Node, "F0", new[] { 1.5f }, 1));
        Assert.Equal(0, ProEasy.ReadDeviceFloat(Node, "F0", floats, 1));
        Assert.Equal(1.5f, floats[0]);
        Assert.Equal(0, ProEasy.WriteDeviceDouble(Node, "R0", new[] { Math.PI }, 1));
        Assert.Equal(0, ProEasy.ReadDeviceDouble(Node, "R0", doubles, 1));
        Assert.Equal(Math.PI, doubles[0]);
        // The length 5 cuts the written text to Hello, which is then read back into the sized
        // StringBuilder.
        Assert.Equal(0, ProEasy.WriteDeviceStr(Node, "S0", "Hello GP", 5));
        Assert.Equal(0, ProEasy.ReadDeviceStr(Node, "S0", text, 5));
        Assert.Equal("Hello", text.ToString());

        // Another node has its own store, so its slots read as zero rather than the values written
        // to #WinGP.
        Assert.Equal(0, ProEasy.ReadDevice32("#Other", "D10", dwords, 2));
        Assert.Equal(new[] { 0, 0 }, dwords);
        // An empty node name and a zero count are both rejected with a non-zero code.
        Assert.NotEqual(0, ProEasy.WriteDevice16("", "D0", words, 1));
        Assert.NotEqual(0, ProEasy.ReadDevice16(Node, "D0", words, 0));
    }

    [Fact]
    public void VariantWritesTakeTheTypedWriteOfTheirAppKind()
    {
        short[] words = new short[2];
        int[] dwords = new int[1];
        float[] floats = new float[1];
        double[] doubles = new double[1];
        StringBuilder text = new StringBuilder(4);
        // The app kind picks the typed write, and the elements are converted to it, so the string
        // "8" becomes the word 8.
        Assert.Equal(0, ProEasy.WriteDeviceVariant(Node, "D0", new object[] { 7, "8" }, 2, (short)ProEasy.eEASY_AppKind.SignedWord));
        Assert.Equal(0, ProEasy.ReadDevice16(Node, "D0", words, 2));
        Assert.Equal(new short[] { 7, 8 }, words);
        // A BOOL write of true reads back as bit 1.
        Assert.Equal(0, ProEasy.WriteDeviceVariant(Node, "X0", new ProEasy.EasyObject(true), 1, (short)ProEasy.eEASY_AppKind.BOOL));
        Assert.Equal(0, ProEasy.ReadDeviceBit(Node, "X0", words, 1));
        Assert.Equal(1, words[0]);
        Assert.Equal(0, ProEasy.WriteDeviceVariantD(Node, "D2", new ProEasy.EasyObject(123456), 1, (short)ProEasy.eEASY_AppKind.UnsignedDWord));
        Assert.Equal(0, ProEasy.ReadDevice32(Node, "D2", dwords, 1));
        Assert.Equal(123456, dwords[0]);
        Assert.Equal(0, ProEasy.WriteDeviceVariantM(server, Node, "F0", 2.5, 1, (short)ProEasy.eEASY_AppKind.Float));
        Assert.Equal(0, ProEasy.ReadDeviceFloat(Node, "F0", floats, 1));
        Assert.Equal(2.5f, floats[0]);
        // A float written as Real reads back through the double read.
        Assert.Equal(0, ProEasy.WriteDeviceVariantDM(server, Node, "R0", new ProEasy.EasyObject(0.125f), 1, (short)ProEasy.eEASY_AppKind.Real));
        Assert.Equal(0, ProEasy.ReadDeviceDouble(Node, "R0", doubles, 1));
        Assert.Equal(0.125, doubles[0]);
        // With Str, the number is written as its text "42".
        Assert.Equal(0, ProEasy.WriteDeviceVariant(Node, "S0", 42, 4, (short)ProEasy.eEASY_AppKind.Str));
        Assert.Equal(0, ProEasy.ReadDeviceStr(Node, "S0", text, 4));
        Assert.Equal("42", text.ToString());
        // Group has no typed write, so the call throws ArgumentException instead of returning a
        // code.
        Assert.Throws<ArgumentException>(() => ProEasy.WriteDeviceVariant(Node, "D0", 1, 1, (short)ProEasy.eEASY_AppKind.Group));
    }

    [Fact]
    public void SymbolWritesTakeTheTypedWriteOfTheirElementType()
    {
        short[] words = new short[2];
        int[] dwords = new int[2];
        double[] doubles = new double[1];
        StringBuilder text = new StringBuilder(8);
        // Here the element type of the value picks the write: int[] goes as 32-bit words, bool[]
        // as bits, a string as text and a double as a double.
        Assert.Equal(0, ProEasy.WriteSymbolVariant(Node, "Counts", new[] { 5, -6 }));
        Assert.Equal(0, ProEasy.ReadDevice32(Node, "Counts", dwords, 2));
        Assert.Equal(new[] { 5, -6 }, dwords);
        Assert.Equal(0, ProEasy.WriteSymbolVariantD(Node, "Flags", new ProEasy.EasyObject(new[] { false, true })));
        Assert.Equal(0, ProEasy.ReadDeviceBit(Node, "Flags", words, 2));
        Assert.Equal(new short[] { 0, 1 }, words);
        Assert.Equal(0, ProEasy.WriteSymbolVariantM(server, Node, "Name", new ProEasy.EasyObject("Line 1")));
        Assert.Equal(0, ProEasy.ReadDeviceStr(Node, "Name", text, 8));
        Assert.Equal("Line 1", text.ToString());
        Assert.Equal(0, ProEasy.WriteSymbolVariantDM(server, Node, "Speed", 9.75));
        Assert.Equal(0, ProEasy.ReadDeviceDouble(Node, "Speed", doubles, 1));
        Assert.Equal(9.75, doubles[0]);
        // A long has no matching typed write and throws ArgumentException.
        Assert.Throws<ArgumentException>(() => ProEasy.WriteSymbolVariant(Node, "Big", 1L));
    }

    [Fact]
    public void BackupDataIsReadIntoAFileRewrittenOrAppended()
    {
        string save = Path.Combine(dir, "filing.csv");
        // This is the source file for the FILING reads below, laid out in the node folder.
        File.WriteAllText(Path.Combine(dir, Node, "backup_1_3.csv"), "1,2\n");
        Assert.Equal(0, ProEasy.EasyBackupDataReadEx(save, Node, (short)ProEasy.eEASY_BackupDataType.FILING, (short)ProEasy.eEASY_BackupData_SaveMode.SaveMode_Rewrite, 3));
        // Append adds to the file that the Rewrite call created, which gives two copies of the
        // line.
        Assert.Equal(0, ProEasy.EasyBackupDataReadExM(server, save, Node, (short)ProEasy.eEASY_BackupDataType.FILING, (short)ProEasy.eEASY_BackupData_SaveMode.SaveMode_Append, 3));
        Assert.Equal("1,2\n1,2\n", File.ReadAllText(save));
        // Rewrite replaces the whole content again.
        Assert.Equal(0, ProEasy.EasyBackupDataReadEx(save, Node, (short)ProEasy.eEASY_BackupDataType.FILING, (short)ProEasy.eEASY_BackupData_SaveMode.SaveMode_Rewrite, 3));
        Assert.Equal("1,2\n", File.ReadAllText(save));

        // Each of these fails: the TREND type, a save mode of 2, and an empty save path on the M
        // variant.
        Assert.NotEqual(0, ProEasy.EasyBackupDataReadEx(save, Node, (short)ProEasy.eEASY_BackupDataType.TREND, 0));
        Assert.NotEqual(0, ProEasy.EasyBackupDataReadEx(save, Node, (short)ProEasy.eEASY_BackupDataType.FILING, 2, 3));
        Assert.NotEqual(0, ProEasy.EasyBackupDataReadExM(server, "", Node, (short)ProEasy.eEASY_BackupDataType.FILING, 0));
    }

    [Fact]
    public void NetworkProjectLoadsAndAnUnknownFileIsAnError()
    {
        string npx = Path.Combine(dir, "line.npx");
        // A line starting with # is accepted alongside the title, node and machine lines.
        File.WriteAllText(npx, "# line 1\ntitle Line 1\nnode #WinGP 0x21 127.0.0.1 1\nmachine PLC1 MELSEC.dll\n");
        Assert.Equal(0, ProEasy.EasyLoadNetworkProject(npx));
        Assert.Equal(0, ProEasy.EasyLoadNetworkProjectM(server, npx));
        Assert.NotEqual(0, ProEasy.EasyLoadNetworkProject(Path.Combine(dir, "none.npx")));
        // Text in another layout, such as an INI-style section, is refused, as is a missing file.
        File.WriteAllText(npx, "[Project]\nName=1\n");
        Assert.NotEqual(0, ProEasy.EasyLoadNetworkProject(npx));
    }

    [Fact]
    public void CardFilesAreListedReadWrittenRenamedAndDeleted()
    {
        string local = Path.Combine(dir, "recipe.csv");
        string back = Path.Combine(dir, "back.csv");
        string list = Path.Combine(dir, "list.bin");
        int count, size, low, high;
        File.WriteAllText(local, "a,b,c");
        Directory.CreateDirectory(Path.Combine(dir, Node, "DATA", "SUB"));
        // CF and SD calls act on the same folders under the node folder, so the SD list and rename
        // below find what the CF write put there.
        Assert.Equal(0, ProEasy.EasyFileWriteInCfCard(Node, local, "\\DATA", "RECIPE01.CSV"));
        Assert.Equal(0, ProEasy.EasyFileWriteInSdCard(Node, local, "\\DATA\\SUB", "LONGNAME123.TXT"));

        // The listing goes into the list file as EasyDirInfo records, and count is one here
        // because the other file sits in SUB.
        Assert.Equal(0, ProEasy.EasyGetListInCfCard(Node, "\\DATA", out count, list));
        ProEasy.EasyDirInfo[] files = Records<ProEasy.EasyDirInfo>(list);
        Assert.Equal(1, count);
        // The name and the extension are separate fixed fields, without the dot.
        Assert.Equal("RECIPE01", Text(files[0].bFileName));
        Assert.Equal("CSV", Text(files[0].bExt));
        Assert.Equal(5u, files[0].dwFileSize);
        // The recursive list accepts a trailing backslash and descends into SUB; each record
        // carries its folder, and the long name is cut to eight characters.
        Assert.Equal(0, ProEasy.EasyGetListRecursivelyInSdCard(Node, "\\DATA\\", out count, list));
        ProEasy.EasyRecursiveDirInfo[] all = Records<ProEasy.EasyRecursiveDirInfo>(list);
        Assert.Equal(2, count);
        Assert.Equal("\\DATA", Text(all[0].bFolderName));
        Assert.Equal("LONGNAME", Text(all[1].bFileName));
        Assert.Equal("\\DATA\\SUB", Text(all[1].bFolderName));

        Assert.Equal(0, ProEasy.EasyFileReadInCfCard(Node, "\\DATA", "RECIPE01.CSV", back, out size));
        Assert.Equal(5, size);
        Assert.Equal("a,b,c", File.ReadAllText(back));
        // After the rename the old name is gone, so the read of it fails.
        Assert.Equal(0, ProEasy.EasyFileRenameInSdCard(Node, "\\DATA", "RECIPE01.CSV", "RECIPE02.CSV"));
        Assert.NotEqual(0, ProEasy.EasyFileReadInSdCard(Node, "\\DATA", "RECIPE01.CSV", back, out size));
        Assert.Equal(0, ProEasy.EasyFileDeleteInCfCard(Node, "\\DATA", "RECIPE02.CSV"));
        // A second delete of the same file fails.
        Assert.NotEqual(0, ProEasy.EasyFileDeleteInSdCard(Node, "\\DATA", "RECIPE02.CSV"));
        Assert.NotEqual(0, ProEasy.EasyGetListInSdCard(Node, "\\NONE", out count, list));

        // Free space comes back as two 32-bit halves, and the test only needs one of them to be
        // non-zero.
        Assert.Equal(0, ProEasy.EasyGetCfFreeSpaceEx(Node, out low, out high));
        Assert.True(low != 0 || high != 0);
        Assert.Equal(0, ProEasy.EasyGetSdFreeSpace(Node, out low));
        // An unknown node fails.
        Assert.NotEqual(0, ProEasy.EasyGetCfFreeSpace("#Missing", out low));
    }

    [Fact]
    public void EasyObjectGivesNullForAnotherType()
    {
        ProEasy.EasyObject text = new ProEasy.EasyObject("abc");
        Assert.Equal("abc", text.GetStringData());
        // Each getter gives null when the held object is of the other kind, rather than converting
        // it.
        Assert.Null(text.GetArray());
        ProEasy.EasyObject array = new ProEasy.EasyObject();
        array.SetObject(new short[] { 1 });
        Assert.Null(array.GetStringData());
        Assert.Equal(new short[] { 1 }, array.GetArray());
    }
}
