/*
 * Holds constants for native interop: two worker library file names and the Unicode CharSet value.
 */
using System.Runtime.InteropServices;
namespace Drarivan.Common
{
    class WorkerName
    {
        public const string workerDLL = @"Drarivan.ImagXpress12.Common.12.0.1.35.ssm";
        public const string worker64DLL = @"Drarivan.ImagXpress12.Common64.12.0.1.35.ssm";
    }
    class WorkerCharSet
    {
        /// <summary>
        /// Being const, this value is compiled into each attribute or expression that uses it.
        /// </summary>
        public const CharSet charSet = CharSet.Unicode;
    }
}
