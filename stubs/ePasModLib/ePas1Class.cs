// Stand-in for the token's COM library: ePas1Class, the face with object and string buffers,
// over the in-memory token of Token.cs.
namespace ePasModLib
{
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

        public void GetFileInfo(int lFlags, int lID, string name, ref WFileInfo pFileInfo)
        {
            pFileInfo = token.GetFileInfo(lID);
        }

        public object Read(int lFlags, int lOffset, int lBytesToRead, out int pBytesRead)
        {
            byte[] data = token.Read(lOffset, lBytesToRead);
            pBytesRead = data.Length;
            return data;
        }

        public void Write(int lFlags, int lOffset, object buffer, int lBytesToWrite, out int pBytesWritten)
        {
            pBytesWritten = token.Write(lOffset, Token.Bytes(buffer, lBytesToWrite));
        }

        public void CreateDir(int lFlags, string name, object gUID, ref WDirInfo pDirInfo)
        {
            token.CreateDir(pDirInfo);
        }

        public void DeleteDir(int lFlags, int lDirID, string name)
        {
            token.DeleteDir(lDirID);
        }

        public object GetCurrentDir(int lFlags, int lMaxLevel, out int pRetLevel)
        {
            int[] path = token.GetCurrentDir(lMaxLevel);
            pRetLevel = path.Length;
            return path;
        }

        public void ChangeDir(int lFlags, int lDirID, string name)
        {
            token.ChangeDir(lFlags, lDirID);
        }

        public void Directory(int lFlags, int lIndex, ref WFileInfo pFileInfo)
        {
            pFileInfo = token.Directory(lIndex);
        }

        public object GenRandom(int lFlags, int lSizeOfBuffer)
        {
            return token.GenRandom(lSizeOfBuffer);
        }

        public object HashToken(int lFlags, int lRefData, object buffer, int lBufferSize, out int returnedLength)
        {
            byte[] hash = token.HashToken(lFlags, lRefData, Token.Bytes(buffer, lBufferSize));
            returnedLength = hash.Length;
            return hash;
        }

        public void MD5HMAC(int lKeyID1, int lKeyID2, string pText, int lTextLen, ref object pDigest)
        {
            pDigest = Token.Hex(token.MD5HMAC(lKeyID1, lKeyID2, Token.Bytes(pText, lTextLen)));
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

        public string GetProperty(int lFlags, string refData, int lPropSize)
        {
            object value = token.GetProperty(lFlags);
            return value is byte[] bytes ? Token.Hex(bytes) : value.ToString();
        }

        public void SetProperty(int lFlags, string refData, object propData, int lPropSize)
        {
            token.SetProperty(lFlags, Token.Bytes(propData, lPropSize));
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
