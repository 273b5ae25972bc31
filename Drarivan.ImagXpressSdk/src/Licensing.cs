using System;
using System.Windows.Forms;
using System.Resources;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// Exposes Licensing capabilities.
    /// </summary>
    public class Licensing
    {
        private IntPtr _pWorkspace = IntPtr.Zero;

        public Licensing(IntPtr pWorkId)
        {
            _pWorkspace = pWorkId;
        }

        public void SetSolutionName(string solutionName)
        {
            WorkerImports.IX_SetSolutionName(_pWorkspace, solutionName);
        }

        /// <summary>
        /// Sets a specific license key for users of ImagXpress Solutions.
        /// </summary>
        /// <param name="key1">The first key from the license string</param>
        /// <param name="key2">The second key from the license string</param>
        /// <param name="key3">The third key from the license string</param>
        /// <param name="key4">The fourth key from the license string</param>
        /// <remarks>
        /// This is only for use with ImagXpress Solutions.
        /// </remarks>
        /// <seealso cref="SetOEMLicenseKey(string)" />
        public void SetSolutionKey(long key1, long key2, long key3, long key4)
        {
            if (key1 < 0)
            {
                if (key1 < Int32.MinValue)
                {
                    throw new ArgumentOutOfRangeException("key1","Please use a supplied solution key.");
                }
            }
            else if (key1 > UInt32.MaxValue)
            {
                throw new ArgumentOutOfRangeException("key1", "Please use a supplied solution key.");
            }

            if (key2 < 0)
            {
                if (key2 < Int32.MinValue)
                {
                    throw new ArgumentOutOfRangeException("key2", "Please use a supplied solution key.");
                }
            }
            else if (key2 > UInt32.MaxValue)
            {
                throw new ArgumentOutOfRangeException("key2", "Please use a supplied solution key.");
            }

            if (key3 < 0)
            {
                if (key3 < Int32.MinValue)
                {
                    throw new ArgumentOutOfRangeException("key3", "Please use a supplied solution key.");
                }
            }
            else if (key3 > UInt32.MaxValue)
            {
                throw new ArgumentOutOfRangeException("key3", "Please use a supplied solution key.");
            }

            if (key4 < 0)
            {
                if (key4 < Int32.MinValue)
                {
                    throw new ArgumentOutOfRangeException("key4", "Please use a supplied solution key.");
                }
            }
            else if (key4 > UInt32.MaxValue)
            {
                throw new ArgumentOutOfRangeException("key4", "Please use a supplied solution key.");
            }

            WorkerImports.IX_SetSolutionKey(_pWorkspace, (uint)key1, (uint)key2, (uint)key3, (uint)key4);
        }

        /// <summary>
        /// Controls the operating mode of the ImagXpress SDK.
        /// </summary>
        /// <remarks>
        /// <para>When no license key is supplied, ImagXpress will start up in Evaluation mode
        /// and a splash screen will show at component initialization and a MessageBox will show
        /// at application exit. This setting controls whether those are displayed. Setting changes
        /// to this will take place at next startup.</para>
        /// <para>Only applicable when used in Evaluation mode.</para>
        /// </remarks>
        /// <seealso cref="LicenseStatus"/>
        public EvaluationMode EvaluationMode
        {
            get
            {
                return WorkerImports.IX_GetEvalMode(this._pWorkspace);
            }
            set
            {
                WorkerImports.IX_SetEvalMode(this._pWorkspace, value);
            }
        }

        /// <summary>
        /// Gets a status of the license being used to control the ImagXpress product(s).
        /// </summary>
        /// <remarks>
        /// Use this property to determine if and what kind of license
        /// is being used by the ImagXpress product(s).
        /// </remarks>
        public LicenseStatus LicenseStatus
        {
            get
            {
                return WorkerImports.IX_GetLicenseType(this._pWorkspace);
            }
        }


        public void SetOEMLicenseKey(string oemKey)
        {
            WorkerImports.IX_SetOEMLicenseKey(this._pWorkspace, oemKey);
        }
    }
}
