namespace GARDENOR
{
    /// <summary>CRC-32 (IEEE 802.3, reflected polynomial 0xEDB88320), as zip and PNG use it: SharpZipLib's.</summary>
    public static class Crc32
    {
        public static uint Compute(byte[] data)
        {
            ICSharpCode.SharpZipLib.Checksum.Crc32 crc = new ICSharpCode.SharpZipLib.Checksum.Crc32();
            crc.Update(data);
            return (uint)crc.Value;
        }
    }
}
