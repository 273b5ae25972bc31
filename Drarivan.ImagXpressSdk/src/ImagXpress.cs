using System;
using System.ComponentModel;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// The imaging component: holds the worker workspace that licensing and the images use.
    /// </summary>
    public class ImagXpress : Component
    {
        private IntPtr _pWorkspace = WorkerImports.IX_CreateWorkspace();
        private Licensing _licensing;

        public ImagXpress()
        {
        }

        public ImagXpress(IContainer container)
        {
            container.Add(this);
        }

        /// <summary>
        /// Gets the licensing settings of this component.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Licensing Licensing
        {
            get
            {
                if (_licensing == null)
                {
                    _licensing = new Licensing(_pWorkspace);
                }
                return _licensing;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (_pWorkspace != IntPtr.Zero)
            {
                WorkerImports.IX_DestroyWorkspace(_pWorkspace);
                _pWorkspace = IntPtr.Zero;
            }
            base.Dispose(disposing);
        }
    }
}
