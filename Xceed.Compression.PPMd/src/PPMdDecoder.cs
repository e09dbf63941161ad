/*
 * Holds a pointer to an unmanaged PPMd stream decoder, set in the constructor and passed with a
 * native input stream to initializeDecoder; Dispose calls Dispose(true), then suppresses
 * finalization.
 */
using System;
using System.Runtime.ConstrainedExecution;
using System.Runtime.Versioning;

namespace Xceed.Compression.PPMd
{
    unsafe public partial class PPMdDecoder : IDisposable
    {
        public PPMdDecoder()
        {
            m_streamDecoder = AllocatePPMdStreamDecoder();
        }

        /// <summary>
        /// Uses the pointer set by the constructor, so it works on this instance's decoder.
        /// </summary>
        public void InitializeDecoder( XceedStream* pInputStream )
        {
            initializeDecoder( m_streamDecoder, pInputStream );
        }

        unsafe private PPMdStreamDecoder* m_streamDecoder;

        #region Dispose pattern implementation
		public void Dispose()
		{
		    Dispose(true);
            GC.SuppressFinalize(this);
		}
        #endregion
    }
}
