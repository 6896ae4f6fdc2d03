/*
 * Overrides Random so each overridden method draws from the RandomNumberGenerator got from
 * CryptoUtilities: NextBytes fills buffers through CryptoUtilities.q, Next and NextDouble read
 * four bytes into one shared buffer, and the ranged overloads scale NextDouble.
 */
using System;
using System.Security.Cryptography;

namespace OAuthClient {
    internal sealed class CryptoRandom : Random {
        RandomNumberGenerator generator = CryptoUtilities.H("RNG");
        /// <summary>
        /// Reused by Next and NextDouble on every call, so both share this one array.
        /// </summary>
        byte[] buffer4 = new byte[4];

        public override int Next() {
            NextBytes(buffer4);
            // The sign bit is cleared, so negative values cannot occur.
            int nextInt = BitConverter.ToInt32(buffer4, 0) & 0x7FFFFFFF;
            return nextInt;
        }
        public override int Next(int maxValue) {
            if (maxValue < 0) {
                throw new ArgumentOutOfRangeException("maxValue");
            }
            return Next(0, maxValue);
        }
        public override int Next(int minValue, int maxValue) {
            if (minValue > maxValue) {
                throw new ArgumentOutOfRangeException("minValue is greater than maxValue.");
            }
            // The 0.5 shift and rounding can leave the range, hence the clamp: min 0, max 10,
            // NextDouble 0 gives -0.5, rounded away from zero to -1, clamped to 0; NextDouble 0.97
            // gives 9.2, returning 9.
            return (int)Math.Min(Math.Max(Math.Round(minValue + NextDouble() * (maxValue - minValue) - 0.5, 0, MidpointRounding.AwayFromZero), minValue), maxValue);
        }
        public override void NextBytes(byte[] buffer) {
            if (buffer == null) {
                throw new ArgumentOutOfRangeException("buffer");
            }
            CryptoUtilities.q(generator, buffer, 0, buffer.Length);
        }
        public override double NextDouble() {
            NextBytes(buffer4);
            uint i = BitConverter.ToUInt32(buffer4, 0);
            double nextDouble = i / (Math.Pow(2.0, 32.0));
            return nextDouble;
        }
    }
}
