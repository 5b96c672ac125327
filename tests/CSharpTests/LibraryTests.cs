using System.ComponentModel;
using AxePasModLib;
using Xunit;

public class LibraryTests
{
    private static T Hosted<T>(T control) where T : ISupportInitialize
    {
        control.BeginInit();
        control.EndInit();
        return control;
    }

    [Fact]
    public void AxHashGivesTheKnownMD5()
    {
        Assert.Equal("9E107D9D372BB6826BD81D3542A419D6", Hosted(new AxHash()).MD5Hash("The quick brown fox jumps over the lazy dog"));
    }
}
