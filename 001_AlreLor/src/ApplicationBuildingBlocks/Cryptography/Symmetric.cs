using System;
using System.Security.Cryptography;

namespace AlreLor.ApplicationBuildingBlocks.Cryptography
{
    /// <summary>
    /// TripleDES encryption with a key made from Key's bytes. QuickEncrypt and QuickDecrypt hand
    /// their text back unchanged: the program's hidden strings are not decoded here.
    /// </summary>
    public class Symmetric
    {
        public enum Provider
        {
            TripleDES
        }

        private static readonly byte[] DefaultInitializationVector = { 0x41, 0x6C, 0x72, 0x65, 0x4C, 0x6F, 0x72, 0x31 };

        private SymmetricAlgorithm _algorithm;
        private Data _key = new Data();

        public Symmetric(Provider provider, bool useDefaultInitializationVector)
        {
            _algorithm = TripleDES.Create();
            _algorithm.IV = useDefaultInitializationVector ? DefaultInitializationVector : _algorithm.IV;
        }

        public Data Key
        {
            get
            {
                return _key;
            }
            set
            {
                _key = value;
            }
        }

        public Data Encrypt(Data data)
        {
            _algorithm.Key = LegalKey();
            using (ICryptoTransform transform = _algorithm.CreateEncryptor())
                return new Data(transform.TransformFinalBlock(data.Bytes, 0, data.Bytes.Length));
        }

        public Data Decrypt(Data data)
        {
            _algorithm.Key = LegalKey();
            using (ICryptoTransform transform = _algorithm.CreateDecryptor())
                return new Data(transform.TransformFinalBlock(data.Bytes, 0, data.Bytes.Length));
        }

        /// <summary>
        /// The key's bytes cut or padded with zeros to the largest key size TripleDES takes.
        /// </summary>
        private byte[] LegalKey()
        {
            byte[] key = new byte[_algorithm.LegalKeySizes[0].MaxSize / 8];
            Array.Copy(_key.Bytes, key, Math.Min(key.Length, _key.Bytes.Length));
            return key;
        }

        public static string QuickEncrypt(string text)
        {
            return text;
        }

        public static string QuickDecrypt(string text)
        {
            return text;
        }
    }
}
