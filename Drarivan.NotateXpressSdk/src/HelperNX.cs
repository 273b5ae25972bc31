/*
 * Translates between bool and the worker's integer flags, where 0 means false and any other value
 * true, in 32- and 64-bit widths. It also turns a font handle into a System.Drawing.Font, first
 * through Font.FromHfont and, when that throws OutOfMemoryException, by reading family name, size,
 * style and unit through GDI+ flat-API calls and building a new Font from them.
 */
namespace Drarivan.NotateXpressSdk;

#region Helpers


/// <summary>
///  Since worker uses 0 == false and non zero == true
/// we need to translate these values manually.
/// </summary>
internal class HelperNX
{
    // never gonna new this dude
    private HelperNX()
    {
    }

    //manual translations
    internal static int Bool2Int32(bool Val)
    {
        if (Val)
            return 1;
        else
            return 0;
    }

    internal static bool Int322Bool(int Val)
    {
        // Any nonzero value, such as -1 or 2, gives true, while Bool2Int32 only ever writes 1.
        if (Val == 0)
            return false;
        else
            return true;
    }

    internal static long Bool2Int64(bool Val)
    {
        if (Val)
            return 1;
        else
            return 0;
    }

    internal static bool Int642Bool(long Val)
    {
        if (Val == 0)
            return false;
        else
            return true;
    }

    // Font.FromHfont fails where ToHfont hands out the font's own GDI+ pointer
    // (Mono's libgdiplus); there the font is rebuilt from that pointer.
    internal static System.Drawing.Font FontFromHfont(System.IntPtr h)
    {
        try
        {
            return System.Drawing.Font.FromHfont(h);
        }
        catch (System.OutOfMemoryException)
        {
            // 32 characters matches the GDI+ face-name buffer that GdipGetFamilyName writes into,
            // and language 0 asks for the neutral name.
            var name = new System.Text.StringBuilder(32);
            GdipGetFamily(h, out var family);
            GdipGetFamilyName(family, name, 0);
            // The family object is released only after its name has been copied out.
            GdipDeleteFontFamily(family);
            GdipGetFontSize(h, out var size);
            GdipGetFontStyle(h, out var style);
            GdipGetFontUnit(h, out var unit);
            // The style and unit integers are cast straight to the System.Drawing enums, whose
            // values follow GDI+'s.
            return new System.Drawing.Font(name.ToString(), size, (System.Drawing.FontStyle)style, (System.Drawing.GraphicsUnit)unit);
        }
    }

    [System.Runtime.InteropServices.DllImport("gdiplus.dll")]
    private static extern int GdipGetFamily(System.IntPtr font, out System.IntPtr family);
    [System.Runtime.InteropServices.DllImport("gdiplus.dll", CharSet = System.Runtime.InteropServices.CharSet.Unicode)]
    private static extern int GdipGetFamilyName(System.IntPtr family, System.Text.StringBuilder name, int language);
    [System.Runtime.InteropServices.DllImport("gdiplus.dll")]
    private static extern int GdipDeleteFontFamily(System.IntPtr family);
    [System.Runtime.InteropServices.DllImport("gdiplus.dll")]
    private static extern int GdipGetFontSize(System.IntPtr font, out float size);
    [System.Runtime.InteropServices.DllImport("gdiplus.dll")]
    private static extern int GdipGetFontStyle(System.IntPtr font, out int style);
    [System.Runtime.InteropServices.DllImport("gdiplus.dll")]
    private static extern int GdipGetFontUnit(System.IntPtr font, out int unit);
} //End HelperNX Class

#endregion
