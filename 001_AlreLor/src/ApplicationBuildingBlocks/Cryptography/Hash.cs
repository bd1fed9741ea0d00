/*
 * Hashes a Data's bytes with MD5 or SHA-1, chosen by the constructor's Provider; anything but MD5
 * selects SHA-1. Each Calculate call creates and disposes its own algorithm.
 */
using System.Security.Cryptography;

namespace AlreLor.ApplicationBuildingBlocks.Cryptography
{
    public class Hash
    {
        public enum Provider
        {
            MD5,
            Sha1
        }

        private Provider _provider;

        public Hash(Provider provider)
        {
            _provider = provider;
        }

        public Data Calculate(Data data)
        {
            using (HashAlgorithm algorithm = _provider == Provider.MD5 ? (HashAlgorithm)MD5.Create() : SHA1.Create())
                return new Data(algorithm.ComputeHash(data.Bytes));
        }
    }
}
