/*
 * Checks the static helpers of Functions: SimplifiedExtractCallsign splits a call written with a
 * slash into the call and its prefix, whichever side the prefix is on, and FixModeToV3 and
 * FixModeToInternal map the internal DIGI mode to and from sideband names.
 */
using LogOM.Common;
using Xunit;

public class FunctionsTests
{
    [Fact]
    public void ExtractCallsign_SplitsPrefixAndCall()
    {
        Assert.True(Functions.SimplifiedExtractCallsign("F/K1XYZ/P", out string call, out string prefix));
        Assert.Equal("K1XYZ", call);
        Assert.Equal("F", prefix);
    }

    [Fact]
    public void ExtractCallsign_LongerSuffixBecomesTheCall()
    {
        // With the slash at the end, the longer part K1XYZ is still taken as the call and the
        // shorter F as the prefix.
        Assert.True(Functions.SimplifiedExtractCallsign("K1XYZ/F", out string call, out string prefix));
        Assert.Equal("K1XYZ", call);
        Assert.Equal("F", prefix);
    }

    // A location prefix starting with P after the slash keeps its P.
    [Fact]
    public void ExtractCallsign_KeepsLocationPrefixStartingWithP()
    {
        Assert.True(Functions.SimplifiedExtractCallsign("K1XYZ/PA", out string call, out string prefix));
        Assert.Equal("K1XYZ", call);
        Assert.Equal("PA", prefix);
        // Here the P starts the call, PA1ABC, rather than a suffix, and stays with it.
        Assert.True(Functions.SimplifiedExtractCallsign("F/PA1ABC", out call, out prefix));
        Assert.Equal("PA1ABC", call);
        Assert.Equal("F", prefix);
    }

    [Fact]
    public void FixModeToV3_DigiIsLsbOnLowBandsAndUsbElsewhere()
    {
        // Mode and band are matched in any letter case: DIGI on 80M gives LSB, on 20m USB, and
        // modes other than DIGI such as CW come back unchanged.
        Assert.Equal("LSB", Functions.FixModeToV3("digi", "80M"));
        Assert.Equal("USB", Functions.FixModeToV3("DIGI", "20m"));
        Assert.Equal("CW", Functions.FixModeToV3("CW", "80m"));
        // The value is trimmed and matched in any case, so " usb " maps back to DIGI.
        Assert.Equal("DIGI", Functions.FixModeToInternal(" usb "));
    }
}
