/// <summary>
/// Changes data in place and returns the same array. Each byte is XORed with key[1], with the
/// previous input byte plus 3, and with one byte of a linear congruential stream seeded from
/// key[0], key[2] and the length. The key needs at least three bytes.
/// </summary>
internal static class XorStreamCipher
{

    public static byte[] Apply(byte[] key, byte[] data)
    {
        byte keyByte = key[1];
        int length = data.Length;
        byte previous = (byte)(length + 11 ^ keyByte + 7);
        uint state = (key[0] | (uint)key[2] << 8) + ((uint)previous << 3);
        ushort keystream = 0;
        for (int i = 0; i < length; i++)
        {
            if ((i & 1) == 0)
            {
                state = state * 0x343FD + 0x269EC3;
                keystream = (ushort)(state >> 0x10);
            }
            byte mask = (byte)keystream;
            keystream >>= 8;
            byte current = data[i];
            data[i] = (byte)(current ^ keyByte ^ previous + 3 ^ mask);
            previous = current;
        }
        return data;
    }
}
