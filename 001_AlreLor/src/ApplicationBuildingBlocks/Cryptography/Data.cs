/*
 * Holds one byte array, empty at first, and converts it on each read or write to UTF-8 text, an
 * uppercase hex string without separators, or Base64. Each setter replaces the array. The
 * byte-array constructor and Bytes keep the caller's own array.
 */
using System;
using System.Text;

namespace AlreLor.ApplicationBuildingBlocks.Cryptography
{
    /// <summary>
    /// A byte buffer that can be read or set as UTF-8 text, hex or Base64.
    /// </summary>
    public class Data
    {
        private byte[] _bytes = new byte[0];

        public Data() { }

        public Data(string text)
        {
            Text = text;
        }

        public Data(byte[] bytes)
        {
            _bytes = bytes;
        }

        public byte[] Bytes
        {
            get
            {
                return _bytes;
            }
            set
            {
                _bytes = value;
            }
        }

        public string Text
        {
            get
            {
                return Encoding.UTF8.GetString(_bytes);
            }
            set
            {
                _bytes = Encoding.UTF8.GetBytes(value);
            }
        }

        public string Hex
        {
            get
            {
                // BitConverter gives pairs joined by dashes, such as "0A-FF", which becomes
                // "0AFF".
                return BitConverter.ToString(_bytes).Replace("-", "");
            }
            set
            {
                // An odd length drops the last character: "ABC" gives one byte, from "AB". A pair
                // that is not hex makes Convert.ToByte throw.
                byte[] bytes = new byte[value.Length / 2];
                for (int i = 0; i < bytes.Length; i++)
                    bytes[i] = Convert.ToByte(value.Substring(i * 2, 2), 16);
                _bytes = bytes;
            }
        }

        public string Base64
        {
            get
            {
                return Convert.ToBase64String(_bytes);
            }
            set
            {
                _bytes = Convert.FromBase64String(value);
            }
        }
    }
}
