// Stands in for the native side of Xceed's PPMd codec (a C++/CLI library): the stream and the
// encoder/decoder state blocks that the managed classes hold by pointer, and the functions that
// allocate and bind them. The codec's model itself is not in the repository; this keeps the state
// (allocated and freed) and the input stream it is bound to, and codes nothing.
using System;
using System.Runtime.InteropServices;

namespace Xceed.Compression.PPMd
{
    /// <summary>A native stream, handed to the decoder by pointer and kept there.</summary>
    public struct XceedStream
    {
    }

    /// <summary>The decoder's native state: the input stream it reads from.</summary>
    public unsafe struct PPMdStreamDecoder
    {
        public XceedStream* InputStream;
    }

    /// <summary>The encoder's native state (these files bind no stream to it).</summary>
    public struct PPMdStreamEncoder
    {
    }

    unsafe public partial class PPMdDecoder
    {
        private static PPMdStreamDecoder* AllocatePPMdStreamDecoder()
        {
            PPMdStreamDecoder* decoder = (PPMdStreamDecoder*)Marshal.AllocHGlobal(sizeof(PPMdStreamDecoder));
            decoder->InputStream = null;
            return decoder;
        }

        private static void initializeDecoder(PPMdStreamDecoder* decoder, XceedStream* pInputStream)
        {
            if (decoder == null) throw new ObjectDisposedException(nameof(PPMdDecoder));
            decoder->InputStream = pInputStream;
        }

        protected virtual void Dispose(bool disposing)
        {
            if (m_streamDecoder != null)
            {
                Marshal.FreeHGlobal((IntPtr)m_streamDecoder);
                m_streamDecoder = null;
            }
        }

        ~PPMdDecoder()
        {
            Dispose(false);
        }
    }

    unsafe public partial class PPMdEncoder
    {
        private static PPMdStreamEncoder* AllocatePPMdStreamEncoder()
        {
            return (PPMdStreamEncoder*)Marshal.AllocHGlobal(sizeof(PPMdStreamEncoder));
        }

        protected virtual void Dispose(bool disposing)
        {
            if (m_streamEncoder != null)
            {
                Marshal.FreeHGlobal((IntPtr)m_streamEncoder);
                m_streamEncoder = null;
            }
        }

        ~PPMdEncoder()
        {
            Dispose(false);
        }
    }
}
