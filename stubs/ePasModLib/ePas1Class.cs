// Stand-in for the token's COM library: ePas1Class, the face with object and string buffers,
// over the in-memory token of Token.cs, which holds the members both faces share.
namespace ePasModLib
{
    using System.Runtime.InteropServices;

    [Guid("25720bc4-3033-458c-b304-ffa8d7dad085")]
    public class ePas1Class : Token, IePas1
    {
        public void OpenDevice(int lFlags, object appID)
        {
            base.OpenDevice();
        }

        public void GetFileInfo(int lFlags, int lID, string name, ref WFileInfo pFileInfo)
        {
            pFileInfo = base.GetFileInfo(lID);
        }

        public object Read(int lFlags, int lOffset, int lBytesToRead, out int pBytesRead)
        {
            byte[] data = base.Read(lOffset, lBytesToRead);
            pBytesRead = data.Length;
            return data;
        }

        public void Write(int lFlags, int lOffset, object buffer, int lBytesToWrite, out int pBytesWritten)
        {
            pBytesWritten = base.Write(lOffset, Bytes(buffer, lBytesToWrite));
        }

        public void CreateDir(int lFlags, string name, object gUID, ref WDirInfo pDirInfo)
        {
            base.CreateDir(pDirInfo);
        }

        public void DeleteDir(int lFlags, int lDirID, string name)
        {
            base.DeleteDir(lDirID);
        }

        public object GetCurrentDir(int lFlags, int lMaxLevel, out int pRetLevel)
        {
            int[] path = base.GetCurrentDir(lMaxLevel);
            pRetLevel = path.Length;
            return path;
        }

        public void ChangeDir(int lFlags, int lDirID, string name)
        {
            base.ChangeDir(lFlags, lDirID);
        }

        public object GenRandom(int lFlags, int lSizeOfBuffer)
        {
            return base.GenRandom(lSizeOfBuffer);
        }

        public object HashToken(int lFlags, int lRefData, object buffer, int lBufferSize, out int returnedLength)
        {
            byte[] hash = base.HashToken(lFlags, lRefData, Bytes(buffer, lBufferSize));
            returnedLength = hash.Length;
            return hash;
        }

        public void MD5HMAC(int lKeyID1, int lKeyID2, string pText, int lTextLen, ref object pDigest)
        {
            pDigest = Hex(base.MD5HMAC(lKeyID1, lKeyID2, Bytes(pText, lTextLen)));
        }

        public string GetProperty(int lFlags, string refData, int lPropSize)
        {
            object value = base.GetProperty(lFlags);
            return value is byte[] bytes ? Hex(bytes) : value.ToString();
        }

        public void SetProperty(int lFlags, string refData, object propData, int lPropSize)
        {
            base.SetProperty(lFlags, Bytes(propData, lPropSize));
        }
    }
}
