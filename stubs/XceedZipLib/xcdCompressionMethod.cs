// Stand-in for the zip COM control's type library (XceedZipLib) that AnnotAktar names: only the compression
// method enum its calls pass. The zip work itself is AnnotAktar's own (System.IO.Compression).
namespace XceedZipLib
{
    public enum xcdCompressionMethod
    {
        xcmBurrowsWheeler
    }
}
