/*
 * Rewrites a byte array in place using a keystream from a linear congruential generator, seeded
 * from three seed bytes and the data length, and chains each output byte to the previous input
 * byte.
 */
using ICSharpCode.SharpZipLib.Zip;
using System.Windows.Forms;


internal static class ByteCipher
{
    public static byte[] XorTransform(byte[] seed, byte[] data)
    {
        byte seedByte = seed[1];
        int length = data.Length;
        byte previous = (byte)((length + 11) ^ (seedByte + 7));
        uint state = (seed[0] | ((uint)seed[2] << 8)) + ((uint)previous << 3);

        ushort stream = 0;
        for (int i = 0; i < length; i++)
        {
            // Each generator step gives 16 bits used as two key bytes: the low byte on even i and
            // the high byte on odd i.
            if ((i & 1) == 0)
            {
                state = unchecked(state * 214013 + 2531011);
                stream = (ushort)(state >> 16);
            }

            var keyByte = (byte)stream;
            stream >>= 8;
            var current = data[i];
            data[i] = (byte)((current ^ seedByte) ^ (byte)((previous + 3) ^ keyByte));
            previous = current;
        }
        return data;
    }
}
