// Stand-in support: the wire format of the Elvetia SDK web service. A request is the
// StringCipher-encrypted Rijndael key and IV, each followed by "||%%", then the Base64 of the
// gzip body encrypted with them; an answer is the key line, the IV line, then the encrypted
// gzip answer. Bodies are padded with spaces to the cipher block.
using System;
using System.IO;
using System.IO.Compression;
using System.Security.Cryptography;
using System.Text;

namespace StandIns
{
    public static class SdkWire
    {
        // The protocol constants shared with the client's StringCipher.
        private static readonly byte[] CipherKey = Encoding.UTF8.GetBytes("REPLACE_WITH_32_CHARACTER_KEY___");
        private static readonly byte[] CipherIV = Encoding.UTF8.GetBytes("REPLACE_IV_16CHR");

        private static byte[] Transform(ICryptoTransform transform, byte[] data)
        {
            MemoryStream output = new MemoryStream();
            using (CryptoStream crypto = new CryptoStream(output, transform, CryptoStreamMode.Write))
            {
                crypto.Write(data, 0, data.Length);
            }
            return output.ToArray();
        }

        private static Rijndael Cipher(PaddingMode padding)
        {
            Rijndael cipher = Rijndael.Create();
            cipher.Mode = CipherMode.CBC;
            cipher.Padding = padding;
            return cipher;
        }

        private static string ProtectLine(byte[] value)
        {
            using (Rijndael c = Cipher(PaddingMode.PKCS7))
                return Convert.ToBase64String(Transform(c.CreateEncryptor(CipherKey, CipherIV), Encoding.UTF8.GetBytes(Convert.ToBase64String(value))));
        }

        private static byte[] UnprotectLine(string line)
        {
            using (Rijndael c = Cipher(PaddingMode.PKCS7))
                return Convert.FromBase64String(Encoding.UTF8.GetString(Transform(c.CreateDecryptor(CipherKey, CipherIV), Convert.FromBase64String(line.Trim()))));
        }

        /// <summary>The SOAP envelope of a request body, decrypted and inflated as needed.</summary>
        public static string ReadRequest(string body)
        {
            string[] parts = body.Split(new[] { "||%%" }, StringSplitOptions.None);
            if (parts.Length != 3) return body;
            byte[] plain;
            using (Rijndael c = Cipher(PaddingMode.None))
                plain = Transform(c.CreateDecryptor(UnprotectLine(parts[0]), UnprotectLine(parts[1])), Convert.FromBase64String(parts[2]));
            if (plain.Length > 1 && plain[0] == 0x1f && plain[1] == 0x8b)
            {
                MemoryStream inflated = new MemoryStream();
                using (GZipStream gzip = new GZipStream(new MemoryStream(plain), CompressionMode.Decompress))
                    gzip.CopyTo(inflated);
                plain = inflated.ToArray();
            }
            return Encoding.UTF8.GetString(plain).TrimEnd(' ', '\0');
        }

        /// <summary>The answer body for a SOAP envelope: gzipped, encrypted, key and IV first.</summary>
        public static string WriteAnswer(string envelope)
        {
            MemoryStream zipped = new MemoryStream();
            using (GZipStream gzip = new GZipStream(zipped, CompressionMode.Compress, true))
            {
                byte[] xml = Encoding.UTF8.GetBytes(envelope);
                gzip.Write(xml, 0, xml.Length);
            }
            while (zipped.Length % 16 != 0) zipped.WriteByte(32);
            using (Rijndael c = Cipher(PaddingMode.None))
            {
                c.GenerateKey();
                c.GenerateIV();
                byte[] secret = Transform(c.CreateEncryptor(), zipped.ToArray());
                return ProtectLine(c.Key) + "\n" + ProtectLine(c.IV) + "\n" + Convert.ToBase64String(secret);
            }
        }
    }
}
