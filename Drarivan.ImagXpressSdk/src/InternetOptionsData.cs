using System.Runtime.InteropServices;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// The internet settings handed to the worker.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    internal struct InternetOptionsData
    {
        public FtpMode ftpMode;
        public string proxyServer;
        public string userName;
        public string password;
    }
}
