// Stand-in for the token's COM library ePasModLib as .NET interop presents it: its interfaces
// and structures, with only the members that this project calls. The classes behind them are
// in the other files of this folder.
namespace ePasModLib
{
    public struct WFileInfo
    {
        public int lID;
        public int lFlags;
        public int lFileSize;
        public byte ucFileType;
        public byte ucReadAccess;
        public byte ucWriteAccess;
        public byte ucCryptAccess;
        public byte ucGrantedAccess;
    }

    public struct WDirInfo
    {
        public int lID;
        public int lFlags;
    }

    public struct WAccessInfo
    {
        public byte ucMaxPinRetries;
        public byte ucCurPinCounter;
        public byte ucCreateAccess;
        public byte ucDeleteAccess;
    }

    public struct WVersionInfo
    {
        public int lDriverVersion;
        public byte ucFwVerMajor;
        public byte ucFwVerMinor;
        public byte ucProductCode;
    }

    public struct WSysInfo
    {
        public int lFlags;
        public int lFreeSpace;
        public byte ucFileSysType;
        public byte ucMaxDirLevels;
    }

    public interface IePas
    {
        void CreateContext(int lFlags, int lApiVersion);
        void DeleteContext();
        void OpenDevice(int lFlags, ref byte pAppID);
        void CloseDevice();
        void CreateFile(int lFlags, ref WFileInfo pFileInfo);
        void DeleteFile(int lFlags, int lFileID);
        void OpenFile(int lFlags, int lFileID, ref WFileInfo pFileInfo);
        void CloseFile();
        void GetFileInfo(int lFlags, int lID, ref byte pName, ref WFileInfo pFileInfo);
        void Read(int lFlags, int lOffset, out byte pBuffer, int lBytesToRead, out int pBytesRead);
        void Write(int lFlags, int lOffset, ref byte pBuffer, int lBytesToWrite, out int pBytesWritten);
        void CreateDir(int lFlags, ref byte pName, ref byte pGUID, ref WDirInfo pDirInfo);
        void DeleteDir(int lFlags, int lDirID, ref byte pName);
        void GetCurrentDir(int lFlags, out int pPath, int lMaxLevel, out int pRetLevel);
        void ChangeDir(int lFlags, int lDirID, ref byte pName);
        void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo);
        void GenRandom(int lFlags, ref byte pBuffer, int lSizeOfBuffer);
        void HashToken(int lFlags, int lRefData, ref byte pBuffer, int lBufferSize, out byte pResponse, int lRespSize, out int returnedLength);
        void MD5HMAC(int lKeyID1, int lKeyID2, ref byte pText, int lTextLen, out byte pDigest);
        void Verify(int lFlags, ref byte pData, int lDataLen);
        void ChangeCode(int lFlags, ref byte pOldCode, int lSizeOfOldCode, ref byte pNewCode, int lNewCodeLen);
        void ResetSecurityState(int lFlags);
        void GetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize);
        void SetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize);
        void GetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo);
        void SetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo);
        void GetVersionInfo(ref WVersionInfo pVersionInfo);
        void GetSysInfo(ref WSysInfo pSysInfo);
        void Cleanup(int lFlags);
        int GetLibVersion();
        int GetDriverVersion();
    }

    public interface IePas1
    {
        void CreateContext(int lFlags, int lApiVersion);
        void DeleteContext();
        void OpenDevice(int lFlags, object appID);
        void CloseDevice();
        void CreateFile(int lFlags, ref WFileInfo pFileInfo);
        void DeleteFile(int lFlags, int lFileID);
        void OpenFile(int lFlags, int lFileID, ref WFileInfo pFileInfo);
        void CloseFile();
        void GetFileInfo(int lFlags, int lID, string name, ref WFileInfo pFileInfo);
        object Read(int lFlags, int lOffset, int lBytesToRead, out int pBytesRead);
        void Write(int lFlags, int lOffset, object buffer, int lBytesToWrite, out int pBytesWritten);
        void CreateDir(int lFlags, string name, object gUID, ref WDirInfo pDirInfo);
        void DeleteDir(int lFlags, int lDirID, string name);
        object GetCurrentDir(int lFlags, int lMaxLevel, out int pRetLevel);
        void ChangeDir(int lFlags, int lDirID, string name);
        void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo);
        object GenRandom(int lFlags, int lSizeOfBuffer);
        object HashToken(int lFlags, int lRefData, object buffer, int lBufferSize, out int returnedLength);
        void MD5HMAC(int lKeyID1, int lKeyID2, string pText, int lTextLen, ref object pDigest);
        void Verify(int lFlags, ref byte pData, int lDataLen);
        void ChangeCode(int lFlags, ref byte pOldCode, int lSizeOfOldCode, ref byte pNewCode, int lNewCodeLen);
        void ResetSecurityState(int lFlags);
        string GetProperty(int lFlags, string refData, int lPropSize);
        void SetProperty(int lFlags, string refData, object propData, int lPropSize);
        void GetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo);
        void SetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo);
        void GetVersionInfo(ref WVersionInfo pVersionInfo);
        void GetSysInfo(ref WSysInfo pSysInfo);
        void Cleanup(int lFlags);
        int GetLibVersion();
        int GetDriverVersion();
    }

    public interface IHash
    {
        object MD5Hash(string pData);
        void MD5HMAC(string pData, string pAuthKey, ref object pKey1, ref object pKey2, ref object pDigest);
    }
}
