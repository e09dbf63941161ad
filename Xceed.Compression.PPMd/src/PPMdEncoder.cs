/*
 * Holds a pointer to an unmanaged PPMd stream encoder, set in the constructor; Dispose calls
 * Dispose(true), then suppresses finalization of this instance.
 */
using System;
using System.Runtime.ConstrainedExecution;
using System.Runtime.Versioning;

namespace Xceed.Compression.PPMd
{
    unsafe public partial class PPMdEncoder : IDisposable
    {
        public PPMdEncoder()
        {
            m_streamEncoder = AllocatePPMdStreamEncoder();
        }

        unsafe private PPMdStreamEncoder* m_streamEncoder;

        #region Dispose pattern implementation
		public void Dispose()
		{
		    Dispose(true);
            GC.SuppressFinalize(this);
		}
        #endregion
    }
}
