// Stand-in for the token itself, a device: one in-memory token per process, shared by every
// object of the library, while each object keeps its own session on it (context, open state,
// current directory and open file). It is the base of both faces, ePas1Class and ePasClass,
// and holds the members that they share; the faces only convert their buffers.
namespace ePasModLib
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Security.Cryptography;

    public abstract class Token
    {
        private const int LibVersion = 0x02000001;
        private const int DriverVersion = 0x02000003;
        private const int MemorySize = 8192;
        private const int Capabilities = 0x1; // EPAS_CAPS_MD5HMAC
        private static readonly byte[] SerialNumber = { 0x10, 0x32, 0x54, 0x76, 0x98, 0xBA, 0xDC, 0xFE };

        private static readonly Entry Root = new Entry { Items = new List<Entry>() };
        private static string name = Environment.GetEnvironmentVariable("EPAS_FRIENDLY_NAME") ?? "Demo Token";
        private static WAccessInfo access = new WAccessInfo { ucMaxPinRetries = 15, ucCurPinCounter = 15 };
        private static byte[] userPin = Bytes("1234"), officerPin = Bytes("12345678");
        private static bool userVerified, officerVerified;

        private bool context;
        private bool open;
        private Entry current;
        private Entry file;

        private class Entry
        {
            public WFileInfo Info;
            public byte[] Data;
            public List<Entry> Items;
            public Entry Parent;
        }

        internal static COMException Error(int code)
        {
            return new COMException("Token error " + code, unchecked((int)0x80040000) + code);
        }

        internal static byte[] Bytes(object data, int count = int.MaxValue)
        {
            byte[] bytes = data as byte[] ?? ((string)data).Select(c => (byte)c).ToArray();
            return bytes.Take(count).ToArray();
        }

        internal static string Text(byte[] bytes)
        {
            return new string(bytes.TakeWhile(b => b != 0).Select(b => (char)b).ToArray());
        }

        internal static string Hex(byte[] bytes)
        {
            return BitConverter.ToString(bytes).Replace("-", "");
        }

        internal static byte[] Hmac(byte[] key, byte[] text)
        {
            return new HMACMD5(key).ComputeHash(text);
        }

        internal static unsafe byte[] BytesAt(ref byte first, int count)
        {
            byte[] bytes = new byte[count];
            fixed (byte* p = &first)
                Marshal.Copy((IntPtr)p, bytes, 0, count);
            return bytes;
        }

        internal static unsafe int CopyTo(byte[] data, ref byte first, int count)
        {
            count = Math.Min(data.Length, count);
            fixed (byte* p = &first)
                Marshal.Copy(data, 0, (IntPtr)p, count);
            return count;
        }

        public void CreateContext(int lFlags, int lApiVersion)
        {
            context = true;
        }

        public void DeleteContext()
        {
            CloseDevice();
            context = false;
        }

        internal void OpenDevice()
        {
            if (!context)
                throw Error(3); // FT_INVALID_COMMAND
            if (Environment.GetEnvironmentVariable("EPAS_NO_TOKEN") != null)
                throw Error(6); // FT_UNIT_NOT_FOUND
            open = true;
            current = Root;
            file = null;
        }

        public void CloseDevice()
        {
            open = false;
            file = null;
        }

        private void Opened()
        {
            if (!open)
                throw Error(3); // FT_INVALID_COMMAND
        }

        private static void Allow(byte level)
        {
            if (!(level == 0 || level == 1 && userVerified || level == 2 && officerVerified))
                throw Error(4); // FT_ACCESS_DENIED
        }

        private static int Used(Entry dir)
        {
            return dir.Items.Sum(e => e.Items == null ? e.Data.Length : Used(e));
        }

        private Entry Find(Entry dir, int id, bool isDir, int notFound)
        {
            Entry found = dir.Items.FirstOrDefault(e => e.Info.lID == id && (e.Items != null) == isDir);
            if (found == null)
                throw Error(notFound);
            return found;
        }

        private void Add(Entry entry)
        {
            Opened();
            Allow(access.ucCreateAccess);
            if (current.Items.Any(e => e.Info.lID == entry.Info.lID))
                throw Error(15); // FT_ALREADY_EXISTS
            if (entry.Data != null && entry.Data.Length > MemorySize - Used(Root))
                throw Error(16); // FT_NOT_ENOUGH_MEMORY
            entry.Parent = current;
            current.Items.Add(entry);
        }

        internal void CreateDir(WDirInfo info)
        {
            Entry dir = new Entry { Items = new List<Entry>() };
            dir.Info.lID = info.lID;
            dir.Info.lFlags = info.lFlags;
            dir.Info.ucFileType = 1; // EPAS_FILETYPE_DIR
            Add(dir);
            current = dir;
        }

        internal void ChangeDir(int flags, int id)
        {
            Opened();
            if ((flags & 0xF0) == 0x20) // EPAS_DIR_TO_PARENT
                current = current.Parent ?? current;
            else
                current = Find((flags & 0xF0) == 0x10 ? current : Root, id, true, 9); // FT_DIR_NOT_FOUND
        }

        internal void DeleteDir(int id)
        {
            Opened();
            Allow(access.ucDeleteAccess);
            current.Items.Remove(Find(current, id, true, 9)); // FT_DIR_NOT_FOUND
        }

        internal int[] GetCurrentDir(int maxLevel)
        {
            Opened();
            List<int> path = new List<int>();
            for (Entry dir = current; dir != Root; dir = dir.Parent)
                path.Insert(0, dir.Info.lID);
            return path.Take(maxLevel).ToArray();
        }

        public void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo)
        {
            Opened();
            if (lIndex < 0 || lIndex >= current.Items.Count)
                throw Error(24); // FT_ITEM_NOT_FOUND
            pFileInfo = current.Items[lIndex].Info;
        }

        public void CreateFile(int lFlags, ref WFileInfo pFileInfo)
        {
            Entry created = new Entry { Info = pFileInfo, Data = new byte[pFileInfo.lFileSize] };
            Add(created);
            file = created;
        }

        private Entry File(int id)
        {
            Opened();
            return Find(current, id, false, 10); // FT_FILE_NOT_FOUND
        }

        public void OpenFile(int lFlags, int lFileID, ref WFileInfo pFileInfo)
        {
            file = File(lFileID);
            pFileInfo = file.Info;
            pFileInfo.ucGrantedAccess = (byte)((lFlags >> 4) & 7);
        }

        internal WFileInfo GetFileInfo(int id)
        {
            return File(id).Info;
        }

        public void CloseFile()
        {
            Opened();
            file = null;
        }

        public void DeleteFile(int lFlags, int lFileID)
        {
            Entry deleted = File(lFileID);
            Allow(access.ucDeleteAccess);
            current.Items.Remove(deleted);
            if (file == deleted)
                file = null;
        }

        private Entry OpenedFile()
        {
            Opened();
            if (file == null)
                throw Error(20); // FT_INVALID_FILE_SELECTED
            return file;
        }

        internal byte[] Read(int offset, int count)
        {
            Entry read = OpenedFile();
            Allow(read.Info.ucReadAccess);
            return read.Data.Skip(offset).Take(count).ToArray();
        }

        internal int Write(int offset, byte[] buffer)
        {
            Entry written = OpenedFile();
            Allow(written.Info.ucWriteAccess);
            int count = Math.Max(0, Math.Min(buffer.Length, written.Data.Length - offset));
            Array.Copy(buffer, 0, written.Data, offset, count);
            return count;
        }

        internal object GetProperty(int index)
        {
            Opened();
            switch (index)
            {
                case 0: // EPAS_PROP_CAPABILITIES
                    return Capabilities;
                case 1: // EPAS_PROP_MEM_SIZE
                    return MemorySize;
                case 7: // EPAS_PROP_SERNUM
                    return SerialNumber;
                case 11: // EPAS_PROP_FRIENDLY_NAME
                    if (string.IsNullOrEmpty(name))
                        throw Error(24); // FT_ITEM_NOT_FOUND
                    return name;
                default:
                    throw Error(17); // FT_INVALID_PARAMETER
            }
        }

        internal void SetProperty(int index, byte[] data)
        {
            Opened();
            if (index == 11) // EPAS_PROP_FRIENDLY_NAME
                name = Text(data);
            else if (index != 8 && index != 9) // EPAS_PROP_LED_ON, EPAS_PROP_LED_OFF
                throw Error(17); // FT_INVALID_PARAMETER
        }

        public void GetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo)
        {
            Opened();
            pAccessInfo = access;
        }

        public void SetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo)
        {
            Opened();
            access = pAccessInfo;
        }

        public void GetVersionInfo(ref WVersionInfo pVersionInfo)
        {
            Opened();
            pVersionInfo = new WVersionInfo { lDriverVersion = DriverVersion, ucFwVerMajor = 3, ucFwVerMinor = 1, ucProductCode = 0x20 };
        }

        public void GetSysInfo(ref WSysInfo pSysInfo)
        {
            Opened();
            pSysInfo = new WSysInfo { lFreeSpace = MemorySize - Used(Root), ucFileSysType = 1, ucMaxDirLevels = 8 };
        }

        private static void Check(bool officer, byte[] code)
        {
            if (!code.SequenceEqual(officer ? officerPin : userPin))
            {
                if (access.ucCurPinCounter > 0)
                    access.ucCurPinCounter--;
                throw Error(access.ucCurPinCounter == 0 ? 14 : 4); // FT_PIN_EXPIRED, FT_ACCESS_DENIED
            }
            access.ucCurPinCounter = access.ucMaxPinRetries;
            if (officer)
                officerVerified = true;
            else
                userVerified = true;
        }

        public void Verify(int lFlags, ref byte pData, int lDataLen)
        {
            Opened();
            Check((lFlags & 0xF) == 1, BytesAt(ref pData, lDataLen)); // EPAS_VERIFY_SO_PIN
        }

        public void ChangeCode(int lFlags, ref byte pOldCode, int lSizeOfOldCode, ref byte pNewCode, int lNewCodeLen)
        {
            Opened();
            int kind = lFlags & 0xF; // EPAS_CHANGE_MASK
            if (kind > 2)
                throw Error(17); // FT_INVALID_PARAMETER
            Check(kind != 0, BytesAt(ref pOldCode, lSizeOfOldCode)); // EPAS_UNBLOCK_USER_PIN and EPAS_CHANGE_SO_PIN take the SO PIN
            if (kind == 2)
                officerPin = BytesAt(ref pNewCode, lNewCodeLen);
            else
                userPin = BytesAt(ref pNewCode, lNewCodeLen);
        }

        public void ResetSecurityState(int lFlags)
        {
            Opened();
            userVerified = officerVerified = false;
        }

        public void Cleanup(int lFlags)
        {
            ResetSecurityState(lFlags);
            file = null;
        }

        internal byte[] GenRandom(int size)
        {
            Opened();
            byte[] bytes = new byte[size];
            RandomNumberGenerator.Create().GetBytes(bytes);
            return bytes;
        }

        private byte[] Key(int id)
        {
            Entry key = File(id);
            Allow(key.Info.ucCryptAccess);
            return key.Data;
        }

        internal byte[] MD5HMAC(int keyID1, int keyID2, byte[] text)
        {
            return Hmac(Key(keyID1).Concat(Key(keyID2)).ToArray(), text);
        }

        internal byte[] HashToken(int flags, int refData, byte[] buffer)
        {
            Opened();
            if ((flags & 0xFF) != 1) // EPAS_HASH_MD5_HMAC
                throw Error(3); // FT_INVALID_COMMAND
            return Hmac(Key(refData), buffer);
        }

        public int GetLibVersion()
        {
            return LibVersion;
        }

        public int GetDriverVersion()
        {
            if (Environment.GetEnvironmentVariable("EPAS_NO_DRIVER") != null)
                throw Error(1); // FT_CANNOT_OPEN_DRIVER
            return DriverVersion;
        }
    }
}
