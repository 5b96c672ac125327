// Stand-in for the token's COM library: ePasClass, the face with byte buffers passed by their
// first element, over the in-memory token of Token.cs. As many elements are read or written from
// that element as the length argument says.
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
            token.OpenDevice();
        }

        public void CloseDevice()
        {
            token.CloseDevice();
        }

        public void CreateFile(int lFlags, ref WFileInfo pFileInfo)
        {
            token.CreateFile(pFileInfo);
        }

        public void DeleteFile(int lFlags, int lFileID)
        {
            token.DeleteFile(lFileID);
        }

        public void OpenFile(int lFlags, int lFileID, ref WFileInfo pFileInfo)
        {
            pFileInfo = token.OpenFile(lFlags, lFileID);
        }

        public void CloseFile()
        {
            token.CloseFile();
        }

        public void GetFileInfo(int lFlags, int lID, ref byte pName, ref WFileInfo pFileInfo)
        {
            pFileInfo = token.GetFileInfo(lID);
        }

        public void Read(int lFlags, int lOffset, out byte pBuffer, int lBytesToRead, out int pBytesRead)
        {
            pBuffer = 0;
            pBytesRead = Token.CopyTo(token.Read(lOffset, lBytesToRead), ref pBuffer, lBytesToRead);
        }

        public void Write(int lFlags, int lOffset, ref byte pBuffer, int lBytesToWrite, out int pBytesWritten)
        {
            pBytesWritten = token.Write(lOffset, Token.BytesAt(ref pBuffer, lBytesToWrite));
        }

        public void CreateDir(int lFlags, ref byte pName, ref byte pGUID, ref WDirInfo pDirInfo)
        {
            token.CreateDir(pDirInfo);
        }

        public void DeleteDir(int lFlags, int lDirID, ref byte pName)
        {
            token.DeleteDir(lDirID);
        }

        public unsafe void GetCurrentDir(int lFlags, out int pPath, int lMaxLevel, out int pRetLevel)
        {
            int[] path = token.GetCurrentDir(lMaxLevel);
            pPath = 0;
            fixed (int* p = &pPath)
                Marshal.Copy(path, 0, (IntPtr)p, path.Length);
            pRetLevel = path.Length;
        }

        public void ChangeDir(int lFlags, int lDirID, ref byte pName)
        {
            token.ChangeDir(lFlags, lDirID);
        }

        public void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo)
        {
            pFileInfo = token.Directory(lIndex);
        }

        public void GenRandom(int lFlags, ref byte pBuffer, int lSizeOfBuffer)
        {
            Token.CopyTo(token.GenRandom(lSizeOfBuffer), ref pBuffer, lSizeOfBuffer);
        }

        public void HashToken(int lFlags, int lRefData, ref byte pBuffer, int lBufferSize, out byte pResponse, int lRespSize, out int returnedLength)
        {
            byte[] hash = token.HashToken(lFlags, lRefData, Token.BytesAt(ref pBuffer, lBufferSize));
            pResponse = 0;
            returnedLength = Token.CopyTo(hash, ref pResponse, lRespSize);
        }

        public void MD5HMAC(int lKeyID1, int lKeyID2, ref byte pText, int lTextLen, out byte pDigest)
        {
            pDigest = 0;
            Token.CopyTo(token.MD5HMAC(lKeyID1, lKeyID2, Token.BytesAt(ref pText, lTextLen)), ref pDigest, 16);
        }

        public void Verify(int lFlags, ref byte pData, int lDataLen)
        {
            token.Verify(lFlags, Token.BytesAt(ref pData, lDataLen));
        }

        public void ChangeCode(int lFlags, ref byte pOldCode, int lSizeOfOldCode, ref byte pNewCode, int lNewCodeLen)
        {
            token.ChangeCode(lFlags, Token.BytesAt(ref pOldCode, lSizeOfOldCode), Token.BytesAt(ref pNewCode, lNewCodeLen));
        }

        public void ResetSecurityState(int lFlags)
        {
            token.ResetSecurityState();
        }

        public void GetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize)
        {
            object value = token.GetProperty(lFlags);
            Token.CopyTo(value is int number ? BitConverter.GetBytes(number) : Token.Bytes(value), ref pPropData, lPropSize);
        }

        public void SetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize)
        {
            token.SetProperty(lFlags, Token.BytesAt(ref pPropData, lPropSize));
        }

        public void GetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo)
        {
            pAccessInfo = token.GetAccessInfo();
        }

        public void SetAccessInfo(int lFlags, ref WAccessInfo pAccessInfo)
        {
            token.SetAccessInfo(pAccessInfo);
        }

        public void GetVersionInfo(ref WVersionInfo pVersionInfo)
        {
            pVersionInfo = token.GetVersionInfo();
        }

        public void GetSysInfo(ref WSysInfo pSysInfo)
        {
            pSysInfo = token.GetSysInfo();
        }

        public void Cleanup(int lFlags)
        {
            token.Cleanup();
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
