// Stand-in for the token's COM library: HashClass, the software MD5 and MD5-HMAC. A character
// is one byte and hex text is upper case, first byte first.
namespace ePasModLib
{
    using System;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Security.Cryptography;

    [Guid("ca858a00-72a5-4b04-85e1-8e12b2d8535d")]
    public class HashClass : IHash
    {
        public object MD5Hash(string pData)
        {
            return Token.Hex(MD5.Create().ComputeHash(Token.Bytes(pData)));
        }

        public void MD5HMAC(string pData, string pAuthKey, ref object pKey1, ref object pKey2, ref object pDigest)
        {
            byte[] key = Token.Bytes(pAuthKey);
            if (key.Length > 32)
                key = MD5.Create().ComputeHash(key);
            Array.Resize(ref key, 32);
            pKey1 = Token.Hex(key.Take(16).ToArray());
            pKey2 = Token.Hex(key.Skip(16).ToArray());
            pDigest = Token.Hex(Token.Hmac(key, Token.Bytes(pData)));
        }
    }
}
