/*
 * Exercises EasyCalcDialog's node and machine lookup and its ProEasyLib device calls against a
 * network project and driver description that the constructor writes into a fresh temp folder.
 * xUnit builds a new instance per test, so each test reloads that project before it runs. Lookup
 * resolves a node and a machine to a NodeMachineInfo, and the device address calls take that info
 * to reach the driver of the machine. The image reads use the file IDs that the driver description
 * lists.
 */
using System;
using System.IO;
using EasyCalcDialog.Data;
using EasyCalcDialog.UnManaged;
using ProEasyDotNet;
using Xunit;

public class EasyCalcDialogNativeTests
{
    const ushort SignedWord = 2;
    readonly string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

    public EasyCalcDialogNativeTests()
    {
        Directory.CreateDirectory(Path.Combine(dir, "drivers"));
        // The variable is process-wide, which is why the assembly runs its tests one at a time.
        Environment.SetEnvironmentVariable("PROEASY_STUB_DIR", dir);
        // There are two nodes: GP1 has PLC1 on MELSEC.dll and PLC2 on OMRON.dll, and GP2 has PLC1
        // on OMRON.dll. The type byte, IP address and number follow each node name.
        File.WriteAllText(Path.Combine(dir, "line.npx"), "title Line 1\n" +
            "node GP1 0x21 127.0.0.1 1\nmachine PLC1 MELSEC.dll\nmachine PLC2 OMRON.dll\n" +
            "node GP2 0x03 127.0.0.2 2\nmachine PLC1 OMRON.dll\n");
        // Only MELSEC.dll gets a description: its connect IDs, the machine range 0 to 31, its
        // device types and the members of struct device T. OMRON machines get none of these.
        File.WriteAllText(Path.Combine(dir, "drivers", "MELSEC.dll.txt"),
            "connect 1001 3 2001\nmachines 0 31\ntypes 2 D W R\nmembers T ACC PRE DN\n");
        // The files are named by the ext and tag file IDs of the connect line, 1001 and 2001.
        File.WriteAllBytes(Path.Combine(dir, "ext_1001.bin"), new byte[] { 1, 2, 3 });
        File.WriteAllBytes(Path.Combine(dir, "tag_2001.bin"), new byte[] { 9, 8 });
        Assert.Equal(0, ProEasy.EasyLoadNetworkProject(Path.Combine(dir, "line.npx")));
    }

    NodeMachineInfo Lookup(string node, string machine, out uint err)
    {
        // The error is seeded non-zero so the success case proves that the call writes 0 back.
        err = 1;
        return NodeMachineInfoFactory.GetNodeMachineInfo(node, machine, SignedWord, ref err);
    }

    [Fact]
    public void GetNodeMachineInfoFindsTheNodeAndMachineAndTheirHandle()
    {
        uint err;
        NodeMachineInfo info = Lookup("GP2", "PLC1", out err);
        Assert.Equal(0u, err);
        Assert.Equal("GP2", info.NodeName);
        Assert.Equal(0x03, info.NodeInfoMation.m_bNodeTypeEx);
        Assert.Equal(0x7F000002u, info.NodeInfoMation.m_dwIPAdr);
        Assert.Equal("PLC1", info.MachineName);
        Assert.Equal("OMRON.dll", info.DllName);
        Assert.Equal(ProEasyLib.GetHandle("OMRON.dll"), info.DllHandle);
        Assert.NotEqual(0u, info.DllHandle);
        Assert.Equal(SignedWord, info.DataType);

        info = Lookup("GP1", "PLC1", out err);
        Assert.Equal(1001, info.DriverConnectPoint.m_iExtFileID);
        Assert.Equal(3, info.DriverConnectPoint.m_wModel);
        Assert.Equal(2001, info.DriverConnectPoint.m_iTagFileID);
        // MELSEC and OMRON machines get different handles, and a DLL that no machine uses gets 0.
        Assert.NotEqual(info.DllHandle, ProEasyLib.GetHandle("OMRON.dll"));
        Assert.Equal(0u, ProEasyLib.GetHandle("NONE.dll"));

        // An unknown node and a machine missing from a known node both give null, each with its
        // own error code.
        Assert.Null(Lookup("GP3", "PLC1", out err));
        Assert.Equal(0xC0B00067u, err);
        Assert.Null(Lookup("GP2", "PLC2", out err));
        Assert.Equal(0xC0B00253u, err);
    }

    [Fact]
    public void DeviceAddressCallsFollowTheDriverOfTheMachine()
    {
        uint err;
        string name, address, machine, member, merged, types;
        int min, max;
        NodeMachineInfo info = Lookup("GP1", "PLC1", out err);

        // The address splits into device T, address 0005, machine 1 and member ACC, and merging
        // the four parts rebuilds the same string.
        Assert.Equal(0u, ProEasyLib.SplitDevice(info, "1#T0005.ACC", out name, out address, out machine, out member));
        Assert.Equal(new[] { "T", "0005", "1", "ACC" }, new[] { name, address, machine, member });
        Assert.Equal(0u, ProEasyLib.MargeDevice(info, out merged, name, address, machine, member));
        Assert.Equal("1#T0005.ACC", merged);
        // A failed split leaves the name empty, not null.
        Assert.NotEqual(0u, ProEasyLib.SplitDevice(info, "100D", out name, out address, out machine, out member));
        Assert.Equal("", name);
        Assert.NotEqual(0u, ProEasyLib.MargeDevice(info, out merged, "D", "", "", ""));

        // Normalizing upper-cases the device and drops leading zeros, so d0100 becomes D100; a
        // bare device with no address is rejected.
        Assert.True(ProEasyLib.FairDeviceStringExW(info, "d0100", out merged));
        Assert.Equal("D100", merged);
        Assert.False(ProEasyLib.FairDeviceStringExW(info, "D", out merged));

        Assert.True(ProEasyLib.IsMachineMode(info, out min, out max));
        Assert.Equal(31, max);
        Assert.Equal(0u, ProEasyLib.GetDeviceType(info, out types));
        Assert.Equal("D\tW\tR", types);
        Assert.Equal(0u, ProEasyLib.GetStructMemberName(info, "T", out member));
        Assert.Equal("ACC\tPRE\tDN", member);
        // D is not listed as a struct device in the description, so the call fails and hands back
        // an empty string.
        Assert.NotEqual(0u, ProEasyLib.GetStructMemberName(info, "D", out member));
        Assert.Equal("", member);

        // PLC2 on GP1 uses OMRON.dll, which has no description, so the mode and type queries fail.
        info = Lookup("GP1", "PLC2", out err);
        Assert.False(ProEasyLib.IsMachineMode(info, out min, out max));
        Assert.NotEqual(0u, ProEasyLib.GetDeviceType(info, out types));
    }

    [Fact]
    public void ImageReadsGiveThePayloadAfterTheHeader()
    {
        byte[] image;
        // The images come back as the exact bytes of ext_1001.bin and tag_2001.bin.
        Assert.Equal(0, ProEasyLib.GetConnectDriverExtFileImage(0, 1001, out image));
        Assert.Equal(new byte[] { 1, 2, 3 }, image);
        Assert.Equal(0, ProEasyLib.GetNodePropertyTagFileImage(0, 2001, out image));
        Assert.Equal(new byte[] { 9, 8 }, image);
        // An unknown ID, or an ext ID asked of the tag read, fails and leaves the image null.
        Assert.NotEqual(0, ProEasyLib.GetConnectDriverExtFileImage(0, 1002, out image));
        Assert.Null(image);
        Assert.NotEqual(0, ProEasyLib.GetNodePropertyTagFileImage(0, 1001, out image));
        Assert.Null(image);
    }
}
