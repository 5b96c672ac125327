/*
 * Drives the AxHash and AxePas wrappers over the in-memory stub library. Hosted calls BeginInit
 * and then EndInit, and in the AxHost stub EndInit creates the library object, so it must run
 * before any call on a wrapper. The byte-buffer test passes each buffer as a ref to its first
 * element and checks how far reads and writes reach into the rest of the caller's array.
 */
using System;
using System.ComponentModel;
using AxePasModLib;
using ePasModLib;
using Xunit;

public class LibraryTests
{
    private static T Hosted<T>(T control) where T : ISupportInitialize
    {
        control.BeginInit();
        control.EndInit();
        return control;
    }

    [Fact]
    public void AxHashGivesTheKnownMD5()
    {
        Assert.Equal("9E107D9D372BB6826BD81D3542A419D6", Hosted(new AxHash()).MD5Hash("The quick brown fox jumps over the lazy dog"));
    }

    [Fact]
    public void AxePasPassesBuffersAsTheFirstElementOfTheCallersArray()
    {
        AxePas token = Hosted(new AxePas());
        byte[] name = new byte[1];
        token.CreateContext(0, 0x200);
        token.OpenDevice(1, ref name[0]);
        byte[] memorySize = new byte[4];
        token.GetProperty(1, ref name[0], ref memorySize[0], 4);
        // The stub reports a memory size of 8192, or 0x2000, and BitConverter writes it low byte
        // first on a little-endian machine.
        Assert.Equal(new byte[] { 0x00, 0x20, 0, 0 }, memorySize);

        WDirInfo dir = new WDirInfo { lID = 0x3000 };
        token.CreateDir(0, ref name[0], ref name[0], ref dir);
        dir.lID = 0x3100;
        token.CreateDir(0, ref name[0], ref name[0], ref dir);
        // CreateDir makes the new directory current, so 0x3100 sits inside 0x3000. The -1 filler
        // shows that only two ints were written.
        int[] path = { -1, -1, -1 };
        int levels;
        token.GetCurrentDir(0, out path[0], 8, out levels);
        Assert.Equal(new[] { 0x3000, 0x3100, -1 }, path);
        Assert.Equal(2, levels);

        WFileInfo info = new WFileInfo { lID = 1, lFileSize = 8, ucFileType = 2 };
        token.CreateFile(0, ref info);
        byte[] data = { 1, 2, 3, 4, 5 };
        int count;
        token.Write(0, 0, ref data[0], 5, out count);
        // CreateFile leaves the new 8-byte file open, so the 5-byte write needs no OpenFile and
        // the file holds 1 to 5 and then three zeros. Reading from offset 2 yields the 6 bytes
        // that remain, and the last three 9s stay untouched.
        byte[] read = { 9, 9, 9, 9, 9, 9, 9, 9, 9 };
        token.Read(0, 2, out read[0], 8, out count);
        Assert.Equal(new byte[] { 3, 4, 5, 0, 0, 0, 9, 9, 9 }, read);
        Assert.Equal(6, count);

        // Each 0x20 step climbs to the parent, from 0x3100 to 0x3000 and then to the root, where
        // DeleteDir can find 0x3000.
        token.ChangeDir(0x20, 0, ref name[0]);
        token.ChangeDir(0x20, 0, ref name[0]);
        token.DeleteDir(0, 0x3000, ref name[0]);
    }
}
