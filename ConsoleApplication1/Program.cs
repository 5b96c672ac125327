/*
 * Runs one scripted pass over a device reached through the ePas1Class COM wrapper. It creates a
 * context and opens the device, then prints four properties. Next it builds a directory holding
 * four files, writes and reads some of them, and removes everything it created before closing.
 * Write, Read and CloseFile take no file ID, so they act on whichever file the last OpenFile
 * opened, and the steps must keep this order. The first COMException skips all remaining steps and
 * jumps to the catch block, which closes the device and deletes the context.
 */
using System;
using ePasModLib;
using System.Runtime.InteropServices;

namespace ConsoleApplication1
{
    class Program
    {
        /// <summary>
        /// Main ignores args, and all device work sits in one try block so that a failing COM call
        /// falls through to the shared teardown.
        /// </summary>
        static void Main(string[] args)        
        {
            // These structs start at default values and are passed by ref below. info is reused
            // for all four CreateFile calls, so each call only overwrites the fields set before
            // it; lFlags, for example, is set once for file 1 and stays 0 for files 2 to 4.
            WFileInfo info = default(WFileInfo);
            WDirInfo dir = default(WDirInfo);
            WAccessInfo access = default(WAccessInfo);
            WVersionInfo vinfo = default(WVersionInfo);
            WSysInfo sysinfo = default(WSysInfo);

            string szProperty = "";
            // ByteRes starts as a 128-byte buffer for the first Write, but is later replaced by
            // the arrays returned from Read and GenRandom.
            byte[] ByteRes = new byte[128];
            byte[] ByteSource = new byte[16];
            string szStr = "";
            string szStr1 = "";
            int i, j, k;
            byte[] UID = new byte[1024];
            // This array is replaced by the cast result of GetCurrentDir, which is asked for up to
            // 8 entries.
            int[] path = new int[8];

            System.Console.WriteLine("start test private com ... ");
            int count, bytes;
            // The same token instance holds the context and open device for the whole run, and the
            // catch block tears it down.
            ePas1Class token = new ePas1Class();
            try
            {
                //create context
                token.CreateContext(0, 512);

                System.Console.WriteLine("Try to open a token... ");
                //open devic
                token.OpenDevice(1, UID);
                szStr = "";
                //get property
                System.Console.WriteLine("GetProperty...");
                // The third argument differs per property (4, 4, 32, 8), and each returned string
                // is printed unchanged.
                szProperty = token.GetProperty(0, "", 4);
                szStr = "    Capability   : " + szProperty;
                System.Console.WriteLine(szStr);
                szProperty = token.GetProperty(1, "", 4);
                szStr = "    Memory Size   : " + szProperty;
                System.Console.WriteLine(szStr);
                szProperty = token.GetProperty(11, "", 32);
                szStr = "    Friendly Name   : " + szProperty;
                System.Console.WriteLine(szStr);
                szProperty = token.GetProperty(7, "", 8);
                szStr = "    Serial Number : ";
                szStr = szStr + szProperty;
                System.Console.WriteLine(szStr);


                //get version and system info
                token.GetVersionInfo(ref vinfo);
                token.GetSysInfo(ref sysinfo);

                //get access
                token.GetAccessInfo(3, ref access);

                //create directory
                dir.lID = 0x1000;
                dir.lFlags = 0x00;
                // The ID 0x1000 set on dir is also passed to ChangeDir and DeleteDir below, so all
                // three must change together.
                token.CreateDir(0, "", ByteSource, ref dir);
                System.Console.WriteLine("CreateDir 0x1000 succeed.");

                //change directory
                token.ChangeDir(0x200, 0x1000, "");
                System.Console.WriteLine("ChangeDir To Dir 0x1000 succeed.");

                token.ChangeDir(0x20, 0x00, "");
                token.ChangeDir(0x20, 0x00, "");
                System.Console.WriteLine("ChangeDir To Root Dir succeed. ");

                //current path
                // GetCurrentDir returns an object, so a cast to int[] is needed; it throws
                // InvalidCastException, not COMException, if the returned type differs.
                path = (int[])token.GetCurrentDir(0, 8, out count);
                System.Console.WriteLine("GetCurrentPath succeed. ");
                szStr = "    Current Path : ";
                // Only the first count entries are printed, in decimal, each after a backslash;
                // for example, count 2 with entries 16 and 4096 gives "    Current Path :
                // \16\4096".
                for (i = 0; i < count; i++)
                {
                    szStr = szStr + "\\" + path[i].ToString();
                }
                System.Console.WriteLine(szStr);

                //create file
                info.lID = 0x01;
                info.lFlags = 0x00;
                // File 1 is 4 bytes, matching the 4-byte Write and Read done on it below.
                info.lFileSize = 4;
                info.ucFileType = 0x02;
                info.ucReadAccess = 0;
                info.ucWriteAccess = 0;
                info.ucCryptAccess = 0x07;
                token.CreateFile(0, ref info);
                System.Console.WriteLine("CreatFile 1 succeed.");

                info.lID = 0x02;
                info.lFileSize = 64;
                info.ucFileType = 0x02;
                info.ucReadAccess = 0;
                info.ucWriteAccess = 0;
                info.ucCryptAccess = 0x07;
                token.CreateFile(0, ref info);
                System.Console.WriteLine("CreatFile 2 succeed.");

                info.lID = 0x03;
                info.lFileSize = 16;
                info.ucFileType = 0x04;
                info.ucReadAccess = 0;
                info.ucWriteAccess = 0;
                info.ucCryptAccess = 0x00;
                token.CreateFile(0, ref info);
                System.Console.WriteLine("CreatFile 3 succeed.");

                info.lID = 0x04;
                info.lFileSize = 16;
                info.ucFileType = 0x04;
                info.ucReadAccess = 0;
                info.ucWriteAccess = 0;
                info.ucCryptAccess = 0x00;
                token.CreateFile(0, ref info);
                System.Console.WriteLine("CreatFile 4 succeed.");

                //get file info
                token.GetFileInfo(0, 0x02, "", ref info);
                System.Console.WriteLine("GetFileInfo 2 succeed.");

                token.OpenFile(0x30, 0x01, ref info);
                System.Console.WriteLine("OpenFile 1 succeed.");

                // Only the first four bytes are set to 56, and Write is told to send 4 of the 128.
                ByteRes[0x00] = ByteRes[0x01] = ByteRes[0x02] = ByteRes[0x03] = 56;
                token.Write(0, 0, ByteRes, 4, out bytes);
                szStr = "Write succeed. " + bytes.ToString() + " bytes written.<br>";
                System.Console.WriteLine(szStr);

                // Read returns an object that must be cast. bytes reports how many bytes were
                // read, and the loop uses it instead of ByteRes.Length.
                ByteRes = (byte[])token.Read(0, 0, 0x04, out bytes);
                System.Console.WriteLine("Read succeed. ");
                szStr = "    File Content : ";
                for (i = 0; i < bytes; i++)
                {
                    // Each byte is split into high and low nibbles, and each nibble is printed as
                    // one hex digit. So 56 (0x38) prints "38", and 5 prints "05" rather than the
                    // "5" that one Convert.ToString(5, 16) would give.
                    j = ByteRes[i];
                    k = ByteRes[i];
                    j = j & 0xF;
                    k >>= 4;
                    k = k & 0xF;
                    szStr = szStr + Convert.ToString(k, 16) + Convert.ToString(j, 16);
                }
                System.Console.WriteLine(szStr);

                token.CloseFile();
                System.Console.WriteLine("CloseFile 1 succeed.");


                token.OpenFile(0x30, 0x02, ref info);
                System.Console.WriteLine("OpenFile 2 succeed.");
                // ucGrantedAccess is read from info after OpenFile, which received the struct by
                // ref.
                szStr = "     Granted Access Right : 0x" + Convert.ToString(info.ucGrantedAccess, 16);
                System.Console.WriteLine(szStr);
                szStr1 = "Test data to be written to the file.";
                // This Write takes the string itself, with szStr1.Length (36 characters) as its
                // size, within file 2's 64 bytes.
                token.Write(0, 0, szStr1, szStr1.Length, out bytes);
                szStr = "Write succeed. " + bytes.ToString() + " bytes written.";
                System.Console.WriteLine(szStr);

                ByteRes = (byte[])token.Read(0, 0, szStr1.Length, out bytes);
                szStr = "Read succeed. " + bytes.ToString() + " bytes read.";
                System.Console.WriteLine(szStr);

                token.CloseFile();
                System.Console.WriteLine("CloseFile 2 succeed.");


                token.OpenFile(0x20, 0x03, ref info);
                System.Console.WriteLine("OpenFile 3 succeed.");
                // GenRandom's 16 bytes exactly fill file 3, which was created with size 16.
                ByteRes = (byte[])token.GenRandom(0, 16);
                System.Console.WriteLine("GenRandom succeed.");
                token.Write(0, 0, ByteRes, 16, out bytes);
                szStr = "Write succeed. " + bytes.ToString() + " bytes written.";
                System.Console.WriteLine(szStr);
                token.CloseFile();
                System.Console.WriteLine("CloseFile 3 succeed.");

                token.OpenFile(0x60, 0x04, ref info);
                System.Console.WriteLine("OpenFile 4 succeed.");
                token.CloseFile();
                System.Console.WriteLine("CloseFile 4 succeed.");

                // Files are deleted in reverse order of creation. The directory is deleted only
                // after its files are gone and ChangeDir has moved back to the root.
                token.DeleteFile(0, 0x04);
                System.Console.WriteLine("DeleteFile 4 succeed.");
                token.DeleteFile(0, 0x03);
                System.Console.WriteLine("DeleteFile 3 succeed.");
                token.DeleteFile(0, 0x02);
                System.Console.WriteLine("DeleteFile 2 succeed.");
                token.DeleteFile(0, 0x01);
                System.Console.WriteLine("DeleteFile 1 succeed.");
                token.ChangeDir(0x20, 0x00, "");
                System.Console.WriteLine("ChangeDir To Root Dir succeed.");
                token.DeleteDir(0x200, 0x1000, "");
                System.Console.WriteLine("DeleteDir 0x1000 succeed.");


                // On success the device is closed before the context is deleted, the same order
                // the catch block uses.
                token.CloseDevice();
                token.DeleteContext();
                System.Console.WriteLine("Close the opened token...");
            }
            catch (COMException)
            {
                // Only COMException reaches this teardown; other exceptions, such as an
                // InvalidCastException from the casts above, leave Main without it.
                token.CloseDevice();
                token.DeleteContext();
                System.Console.WriteLine("Access Key Exception...");
            }
        }
    }
}
