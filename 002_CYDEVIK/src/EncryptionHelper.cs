/*
 * Decrypts Base64 text with AES using a static key and IV shared by all callers, which InfoSet can
 * reset; DecryptString returns the decoded plaintext, or null on any failure.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

public class EncryptionHelper
{
    private static byte[] AesKey = Encoding.UTF8.GetBytes("PLACEHOLDER-AES-KEY-32-BYTES-XXX");
    private static byte[] AesIV = Encoding.UTF8.GetBytes("1234567890123456");

    public static void InfoSet(string vector)
    {
        // AES needs a 16-byte IV and the suffix adds 6 UTF-8 bytes, so vector must encode to
        // exactly 10 bytes; otherwise assigning IV in DecryptString throws and that call returns
        // null.
        AesIV = Encoding.UTF8.GetBytes(vector + "202404");
    }

    public static string DecryptString(string cipherText)
    {
        try
        {
            using (Aes aesAlg = Aes.Create())
            {
                aesAlg.Key = AesKey;
                aesAlg.IV = AesIV;

                ICryptoTransform decryptor = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV);

                using (MemoryStream msDecrypt = new MemoryStream(Convert.FromBase64String(cipherText)))
                using (CryptoStream csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                using (StreamReader srDecrypt = new StreamReader(csDecrypt))
                {
                    return srDecrypt.ReadToEnd();
                }
            }
        }
        catch (Exception)
        {
            return null;
        }
    }
}
