/*
 * Tests how ByteConvert packs values into byte packets, converts them to and from hex text, and
 * computes block check values.
 */
using Torrenix.ByteManip;
using Xunit;

public class ByteConvertTests
{
    [Fact]
    public void ValuesAndHexStringsRoundTrip()
    {
        byte[] packet = new byte[4];
        var word = new ByteConvert.ByteValueStruct(1, 0, 16, "Word");
        ByteConvert.SetValue(word, ref packet, 0x1234L);
        Assert.Equal(0x1234L, ByteConvert.GetValue(word, packet));
        // The value 0x1234 lands big-endian in bytes 1 and 2, and bytes 0 and 3 stay zero.
        Assert.Equal("00123400", ByteConvert.ToHexString(packet));
        Assert.Equal(packet, ByteConvert.FromHexString("00123400"));
        Assert.Equal(0x1234, ByteConvert.ToInt(packet, 1, 2));
    }

    [Fact]
    public void BccChangesWithTheData()
    {
        byte[] data = { 1, 2, 3, 4 };
        // Changing one data byte must change the BCC computed with the same 0xFFFF argument.
        long bcc = ByteConvert.BCC(data, 0xFFFF);
        data[2] = 7;
        Assert.NotEqual(bcc, ByteConvert.BCC(data, 0xFFFF));
    }
}
