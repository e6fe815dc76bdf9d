/*
 * Encrypts strings with AES and returns Base64 text, and decrypts such text back to a string. The
 * one-argument overloads use the PublicKey constant. A round trip only succeeds when Encrypt and
 * Decrypt are given the same key.
 */
using System;
using System.Text;
using System.Security.Cryptography;

namespace Warehouse.DAL.Encrypt
{
  public class AESHelper
    {
      private const string PublicKey = "YOUR_AES_KEY_16B";
      private const string Iv = "abcdefghijklmnop";

      /// <summary>
      /// 加密字符串
      /// </summary>
      /// <param name="str"></param>
      /// <returns></returns>
      public static string Encrypt(string str)
      {
          return Encrypt(str, PublicKey);
      }

      /// <summary>
      /// 解密字符串
      /// </summary>
      /// <param name="str"></param>
      /// <returns></returns>
      public static string Decrypt(string str)
      {
          return Decrypt(str, PublicKey);
      }

      /// <summary>
      /// 加密字符串
      /// </summary>
      /// <param name="str">字符串</param>
      /// <param name="key">密匙</param>
      /// <returns></returns>
      public static string Encrypt(string str, string key)
      {
          // The key's UTF-8 bytes become the AES key, so the key must encode to 16, 24 or 32 bytes
          // or setting Key throws; a 16-byte key gives AES-128.
          byte[] keyArray = UTF8Encoding.UTF8.GetBytes(key);
          byte[] toEncryptArray = UTF8Encoding.UTF8.GetBytes(str);

          var rDel = new RijndaelManaged();
          rDel.Key = keyArray;
          // With ECB and PKCS7 padding the output is always a whole number of 16-byte blocks. For
          // example, a 5-byte input encrypts to 16 bytes and a 16-byte input to 32 bytes.
          rDel.Mode = CipherMode.ECB;
          rDel.Padding = PaddingMode.PKCS7;
          rDel.IV = UTF8Encoding.UTF8.GetBytes(Iv);

          ICryptoTransform cTransform = rDel.CreateEncryptor();
          byte[] resultArray = cTransform.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length);

          return Convert.ToBase64String(resultArray, 0, resultArray.Length);
      }

      /// <summary>
      /// 解密字符串
      /// </summary>
      /// <param name="str">字符串</param>
      /// <param name="key">密匙</param>
      /// <returns></returns>
      public static string Decrypt(string str, string key)
      {
          byte[] keyArray = UTF8Encoding.UTF8.GetBytes(key);
          byte[] toEncryptArray = Convert.FromBase64String(str);

          var rDel = new RijndaelManaged();
          rDel.Key = keyArray;
          rDel.Mode = CipherMode.ECB;
          rDel.Padding = PaddingMode.PKCS7;
          rDel.IV = UTF8Encoding.UTF8.GetBytes(Iv);


          ICryptoTransform cTransform = rDel.CreateDecryptor();
          // Throws a CryptographicException when the decrypted padding is not valid, which a wrong
          // key usually causes. FromBase64String above throws a FormatException on text that is
          // not Base64.
          byte[] resultArray = cTransform.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length);


          return UTF8Encoding.UTF8.GetString(resultArray);
      }
    }
}
