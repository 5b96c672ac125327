// Stand-in for the token's COM library: ePasClass, the face with byte buffers passed by their
// first element, over the in-memory token of Token.cs. As many elements are read or written from
// that element as the length argument says.
namespace ePasModLib
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("a123a483-e1c8-4f45-a94b-8e88e6ac627d")]
    public class ePasClass : Token, IePas
    {
        public void OpenDevice(int lFlags, ref byte pAppID)
        {
            base.OpenDevice();
        }

        public void GetFileInfo(int lFlags, int lID, ref byte pName, ref WFileInfo pFileInfo)
        {
            pFileInfo = base.GetFileInfo(lID);
        }

        public void Read(int lFlags, int lOffset, out byte pBuffer, int lBytesToRead, out int pBytesRead)
        {
            pBuffer = 0;
            pBytesRead = CopyTo(base.Read(lOffset, lBytesToRead), ref pBuffer, lBytesToRead);
        }

        public void Write(int lFlags, int lOffset, ref byte pBuffer, int lBytesToWrite, out int pBytesWritten)
        {
            pBytesWritten = base.Write(lOffset, BytesAt(ref pBuffer, lBytesToWrite));
        }

        public void CreateDir(int lFlags, ref byte pName, ref byte pGUID, ref WDirInfo pDirInfo)
        {
            base.CreateDir(pDirInfo);
        }

        public void DeleteDir(int lFlags, int lDirID, ref byte pName)
        {
            base.DeleteDir(lDirID);
        }

        public unsafe void GetCurrentDir(int lFlags, out int pPath, int lMaxLevel, out int pRetLevel)
        {
            int[] path = base.GetCurrentDir(lMaxLevel);
            pPath = 0;
            fixed (int* p = &pPath)
                Marshal.Copy(path, 0, (IntPtr)p, path.Length);
            pRetLevel = path.Length;
        }

        public void ChangeDir(int lFlags, int lDirID, ref byte pName)
        {
            base.ChangeDir(lFlags, lDirID);
        }

        public void GenRandom(int lFlags, ref byte pBuffer, int lSizeOfBuffer)
        {
            CopyTo(base.GenRandom(lSizeOfBuffer), ref pBuffer, lSizeOfBuffer);
        }

        public void HashToken(int lFlags, int lRefData, ref byte pBuffer, int lBufferSize, out byte pResponse, int lRespSize, out int returnedLength)
        {
            byte[] hash = base.HashToken(lFlags, lRefData, BytesAt(ref pBuffer, lBufferSize));
            pResponse = 0;
            returnedLength = CopyTo(hash, ref pResponse, lRespSize);
        }

        public void MD5HMAC(int lKeyID1, int lKeyID2, ref byte pText, int lTextLen, out byte pDigest)
        {
            pDigest = 0;
            CopyTo(base.MD5HMAC(lKeyID1, lKeyID2, BytesAt(ref pText, lTextLen)), ref pDigest, 16);
        }

        public void GetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize)
        {
            object value = base.GetProperty(lFlags);
            CopyTo(value is int number ? BitConverter.GetBytes(number) : Bytes(value), ref pPropData, lPropSize);
        }

        public void SetProperty(int lFlags, ref byte pRefData, ref byte pPropData, int lPropSize)
        {
            base.SetProperty(lFlags, BytesAt(ref pPropData, lPropSize));
        }
    }
}
