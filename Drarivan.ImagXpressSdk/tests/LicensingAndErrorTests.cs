/*
 * xUnit tests for the range checks on solution keys, the license status after the sample keys, and
 * ErrorHandler's mapping of Result codes to exception types, inner exceptions and messages. A
 * final test checks the proxy string that InternetOptions builds from a WebProxy. Each test
 * creates its own objects.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using Drarivan.ImagXpressSdk;
using Xunit;

public class LicensingAndErrorTests
{
    [Fact]
    public void SetSolutionKey_RefusesKeysOutsideTheIntegerRangesAndAcceptsTheRest()
    {
        Licensing licensing = new ImagXpress().Licensing;
        // Each key accepts any value from Int32.MinValue up to UInt32.MaxValue, so both extremes
        // pass.
        licensing.SetSolutionKey(UInt32.MaxValue, Int32.MinValue, 0, -1);
        for (int i = 0; i < 4; i++)
        {
            // One value just past each end of that range, tried on one key at a time. ParamName
            // then names key1 to key4 by position.
            foreach (long bad in new[] { (long)UInt32.MaxValue + 1, (long)Int32.MinValue - 1 })
            {
                long[] keys = { 1, 1, 1, 1 };
                keys[i] = bad;
                ArgumentOutOfRangeException e = Assert.Throws<ArgumentOutOfRangeException>(() => licensing.SetSolutionKey(keys[0], keys[1], keys[2], keys[3]));
                Assert.Equal("key" + (i + 1), e.ParamName);
            }
        }
    }

    [Fact]
    public void LicenseStatus_IsNeverLicensedAfterThePlaceholderKeys()
    {
        ImagXpress imagXpress = new ImagXpress();
        // A new object starts in Evaluation. After the sample keys below it reports Unlicensed,
        // not a licensed state.
        Assert.Equal(LicenseStatus.Evaluation, imagXpress.Licensing.LicenseStatus);
        imagXpress.Licensing.EvaluationMode = EvaluationMode.Silent;
        imagXpress.Licensing.SetSolutionName("YourSolutionName");
        imagXpress.Licensing.SetSolutionKey(123456789, 123456789, 123456789, 123456789);
        imagXpress.Licensing.SetOEMLicenseKey("YOUR_OEM_LICENSE_KEY");
        Assert.Equal(LicenseStatus.Unlicensed, imagXpress.Licensing.LicenseStatus);
        Assert.Equal(EvaluationMode.Silent, imagXpress.Licensing.EvaluationMode);
    }

    [Fact]
    public void HandleError_RaisesTheExceptionTypeOfTheRaisingClass()
    {
        Assert.IsType<ImageXException>(Record.Exception(() => ErrorHandler.HandleError(typeof(ImageX), Result.ErrorNoImage)));
        Assert.IsType<ProcessorException>(Record.Exception(() => ErrorHandler.HandleError(typeof(Processor), Result.ErrorNoImage)));
        Assert.IsType<ImageXViewException>(Record.Exception(() => ErrorHandler.HandleError(typeof(ImageXView), Result.ErrorNoImage)));
        Assert.IsType<ImagXpressException>(Record.Exception(() => ErrorHandler.HandleError(typeof(ImagXpress), Result.ErrorNoImage)));
        // A null raiser falls back to the base ImagXpressException.
        Assert.IsType<ImagXpressException>(Record.Exception(() => ErrorHandler.HandleError((object)null, Result.ErrorNoImage)));
    }

    [Fact]
    public void HandleError_IgnoresOkAndInvertsNegativeResults()
    {
        ErrorHandler.HandleError(Result.Ok);
        // A negated code is turned back into its positive Result, so -ErrorFileWrite reports
        // ErrorFileWrite, with Number 1006.
        ImagXpressException e = Assert.IsType<ImagXpressException>(Record.Exception(() => ErrorHandler.HandleError((Result)(-(int)Result.ErrorFileWrite))));
        Assert.Equal(Result.ErrorFileWrite, e.Result);
        Assert.Equal(1006, e.Number);
    }

    [Theory]
    [InlineData(Result.ErrorFileOpen, typeof(IOException))]
    [InlineData(Result.ErrorFileRead, typeof(FileLoadException))]
    [InlineData(Result.ErrorMemoryAlloc, typeof(OutOfMemoryException))]
    [InlineData(Result.ErrorInvalidOption, typeof(ArgumentException))]
    [InlineData(Result.ErrorPaletteIndexOutOfRange, typeof(IndexOutOfRangeException))]
    [InlineData(Result.ErrorInvalidPicPassword, typeof(CryptographicException))]
    [InlineData(Result.ErrorFtp, typeof(InternetException))]
    [InlineData(Result.ErrorInvalidIcmProfile, typeof(IcmException))]
    public void HandleError_SetsTheInnerExceptionKind(Result result, Type innerType)
    {
        Exception e = Record.Exception(() => ErrorHandler.HandleError(typeof(ImageX), result));
        Assert.IsType(innerType, e.InnerException);
    }

    [Fact]
    public void HandleError_KeepsAGivenInnerExceptionAndAppendsTheMessage()
    {
        Exception cause = new FileNotFoundException();
        Exception e = Record.Exception(() => ErrorHandler.HandleError(typeof(ImageX), Result.ErrorFileOpen, "x.png", cause));
        Assert.Same(cause, e.InnerException);
        // The message is the Result's own text, then "\n", then the extra string passed in.
        Assert.Equal("Error opening the file.\nx.png", e.Message);
    }

    [Fact]
    public void InternetOptions_ClearingTheProxyClearsTheProxyServer()
    {
        InternetOptions options = new InternetOptions();
        options.ProxySettings = new System.Net.WebProxy("http://proxy.example:8080");
        // proxyServer keeps host:port from the proxy address without the scheme, and setting the
        // proxy to null resets it to the empty string.
        Assert.Equal("proxy.example:8080", options.Data.proxyServer);
        options.ProxySettings = null;
        Assert.Equal(string.Empty, options.Data.proxyServer);
    }
}
