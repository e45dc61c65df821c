namespace design
{
    using System;
    using System.Security.Cryptography;
    using System.Text;

    /// <summary>
    /// Encrypts a setting value with a pass phrase (Triple DES, key from the phrase's MD5 hash)
    /// and gives it back as Base64 text; Decrypt reverses it. An empty value stays empty.
    /// </summary>
    public class EncryptionClass
    {
        private static ICryptoTransform Transform(string key, bool encrypt)
        {
            TripleDESCryptoServiceProvider des = new TripleDESCryptoServiceProvider();
            des.Key = new MD5CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes(key));
            des.Mode = CipherMode.ECB;
            des.Padding = PaddingMode.PKCS7;
            return encrypt ? des.CreateEncryptor() : des.CreateDecryptor();
        }

        public static string Encrypt(string text, string key)
        {
            if (string.IsNullOrEmpty(text))
            {
                return "";
            }
            byte[] data = Encoding.UTF8.GetBytes(text);
            return Convert.ToBase64String(Transform(key, true).TransformFinalBlock(data, 0, data.Length));
        }

        public static string Decrypt(string text, string key)
        {
            if (string.IsNullOrEmpty(text))
            {
                return "";
            }
            byte[] data = Convert.FromBase64String(text);
            return Encoding.UTF8.GetString(Transform(key, false).TransformFinalBlock(data, 0, data.Length));
        }
    }
}
