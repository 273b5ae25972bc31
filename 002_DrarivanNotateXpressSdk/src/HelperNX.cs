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
} //End HelperNX Class

#endregion
