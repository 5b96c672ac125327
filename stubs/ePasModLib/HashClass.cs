// Stand-in for the token's COM library: HashClass, the software MD5 and MD5-HMAC.
namespace ePasModLib
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("ca858a00-72a5-4b04-85e1-8e12b2d8535d")]
    public class HashClass : IHash
    {
        public object MD5Hash(string pData)
        {
            throw new NotImplementedException();
        }

        public void MD5HMAC(string pData, string pAuthKey, ref object pKey1, ref object pKey2, ref object pDigest)
        {
            throw new NotImplementedException();
        }
    }
}
