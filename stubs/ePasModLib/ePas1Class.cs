// Stand-in for the token's COM library: ePas1Class, the face with object and string buffers, over the in-memory token of Token.cs.
namespace ePasModLib
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("25720bc4-3033-458c-b304-ffa8d7dad085")]
    public class ePas1Class : IePas1
    {
        private readonly Token token = new Token();

        public void CreateContext(int lFlags, int lApiVersion)
        {
            token.CreateContext();
        }

        public void DeleteContext()
        {
            token.DeleteContext();
        }

        public void OpenDevice(int lFlags, object appID)
        {
            throw new NotImplementedException();
        }

        public void CloseDevice()
        {
            token.CloseDevice();
        }

        public void CreateFile(int lFlags, ref WFileInfo pFileInfo)
        {
            throw new NotImplementedException();
        }

        public void DeleteFile(int lFlags, int lFileID)
        {
            throw new NotImplementedException();
        }

        public void OpenFile(int lFlags, int lFileID, ref WFileInfo pFileInfo)
        {
            throw new NotImplementedException();
        }

        public void CloseFile()
        {
            throw new NotImplementedException();
        }

        public void GetFileInfo(int lFlags, int lID, string name, ref WFileInfo pFileInfo)
        {
            throw new NotImplementedException();
        }

        public object Read(int lFlags, int lOffset, int lBytesToRead, out int pBytesRead)
        {
            throw new NotImplementedException();
        }

        public void Write(int lFlags, int lOffset, object buffer, int lBytesToWrite, out int pBytesWritten)
        {
            throw new NotImplementedException();
        }

        public void CreateDir(int lFlags, string name, object gUID, ref WDirInfo pDirInfo)
        {
            throw new NotImplementedException();
        }

        public void DeleteDir(int lFlags, int lDirID, string name)
        {
            throw new NotImplementedException();
        }

        public object GetCurrentDir(int lFlags, int lMaxLevel, out int pRetLevel)
        {
            throw new NotImplementedException();
        }

        public void ChangeDir(int lFlags, int lDirID, string name)
        {
            throw new NotImplementedException();
        }

        public void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo)
        {
            throw new NotImplementedException();
        }

        public object GenRandom(int lFlags, int lSizeOfBuffer)
        {
            throw new NotImplementedException();
        }

        public object HashToken(int lFlags, int lRefData, object buffer, int lBufferSize, out int returnedLength)
        {
            throw new NotImplementedException();
        }

        public void MD5HMAC(int lKeyID1, int lKeyID2, string pText, int lTextLen, ref object pDigest)
        {
            throw new NotImplementedException();
        }

        public void Verify(int lFlags, ref byte pData, int lDataLen)
        {
            throw new NotImplementedException();
        }

        public void ChangeCode(int lFlags, ref byte pOldCode, int lSizeOfOldCode, ref byte pNewCode, int lNewCodeLen)
        {
            throw new NotImplementedException();
        }

        public void ResetSecurityState(int lFlags)
        {
            throw new NotImplementedException();
        }

        public string GetProperty(int lFlags, string refData, int lPropSize)
        {
            throw new NotImplementedException();
        }

        public void SetProperty(int lFlags, string refData, object propData, int lPropSize)
        {
            throw new NotImplementedException();
        }

        public void GetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo)
        {
            throw new NotImplementedException();
        }

        public void SetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo)
        {
            throw new NotImplementedException();
        }

        public void GetVersionInfo(ref WVersionInfo pVersionInfo)
        {
            throw new NotImplementedException();
        }

        public void GetSysInfo(ref WSysInfo pSysInfo)
        {
            throw new NotImplementedException();
        }

        public void Cleanup(int lFlags)
        {
            throw new NotImplementedException();
        }

        public int GetLibVersion()
        {
            return Token.LibVersion;
        }

        public int GetDriverVersion()
        {
            return Token.DriverVersion;
        }
    }
}
