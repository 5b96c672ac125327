// Stand-in for the token's COM library: ePasClass, the face with byte buffers passed by their first element, over the in-memory token of Token.cs.
namespace ePasModLib
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("a123a483-e1c8-4f45-a94b-8e88e6ac627d")]
    public class ePasClass : IePas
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

        public void OpenDevice(int lFlags, ref byte pAppID)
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

        public void GetFileInfo(int lFlags, int lID, ref byte pName, ref WFileInfo pFileInfo)
        {
            throw new NotImplementedException();
        }

        public void Read(int lFlags, int lOffset, out byte pBuffer, int lBytesToRead, out int pBytesRead)
        {
            throw new NotImplementedException();
        }

        public void Write(int lFlags, int lOffset, ref byte pBuffer, int lBytesToWrite, out int pBytesWritten)
        {
            throw new NotImplementedException();
        }

        public void CreateDir(int lFlags, ref byte pName, ref byte pGUID, ref WDirInfo pDirInfo)
        {
            throw new NotImplementedException();
        }

        public void DeleteDir(int lFlags, int lDirID, ref byte pName)
        {
            throw new NotImplementedException();
        }

        public void GetCurrentDir(int lFlags, out int pPath, int lMaxLevel, out int pRetLevel)
        {
            throw new NotImplementedException();
        }

        public void ChangeDir(int lFlags, int lDirID, ref byte pName)
        {
            throw new NotImplementedException();
        }

        public void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo)
        {
            throw new NotImplementedException();
        }

        public void GenRandom(int lFlags, ref byte pBuffer, int lSizeOfBuffer)
        {
            throw new NotImplementedException();
        }

        public void HashToken(int lFlags, int lRefData, ref byte pBuffer, int lBufferSize, out byte pResponse, int lRespSize, out int returnedLength)
        {
            throw new NotImplementedException();
        }

        public void MD5HMAC(int lKeyID1, int lKeyID2, ref byte pText, int lTextLen, out byte pDigest)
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

        public void GetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize)
        {
            throw new NotImplementedException();
        }

        public void SetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize)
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
