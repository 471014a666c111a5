/*
 * Declares native entry points into single-precision FFTW for buffer allocation, 1-D and 2-D
 * complex DFT planning, execution and teardown. The usual order is to allocate buffers with
 * malloc, build a plan over them with dft_1d or dft_2d, execute it as often as needed, then
 * destroy_plan, free the buffers, and call cleanup last.
 */
using System;
using System.Runtime.InteropServices;

namespace FFTWSharp
{
    /// <summary>
    /// The single-precision FFTW calls that FFT_IFFT makes (libfftw3f; BELMEVEL.dll.config maps the
    /// library name to the system's libfftw3f.so.3 under Mono).
    /// </summary>
    public static class fftwf
    {
        const string Library = "libfftw3f-3.dll";

        /// <summary>
        /// Kept private because the native size argument is pointer-sized; the public malloc below
        /// takes an int instead.
        /// </summary>
        [DllImport(Library, EntryPoint = "fftwf_malloc", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        static extern IntPtr fftwf_malloc(IntPtr length);

        [DllImport(Library, EntryPoint = "fftwf_free", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void free(IntPtr mem);

        [DllImport(Library, EntryPoint = "fftwf_destroy_plan", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void destroy_plan(IntPtr plan);

        [DllImport(Library, EntryPoint = "fftwf_cleanup", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void cleanup();

        [DllImport(Library, EntryPoint = "fftwf_execute", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void execute(IntPtr plan);

        /// <summary>
        /// Returns a plan handle bound to these exact buffers; pass the same pointer as input and
        /// output for an in-place transform.
        /// </summary>
        [DllImport(Library, EntryPoint = "fftwf_plan_dft_1d", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr dft_1d(int n, IntPtr input, IntPtr output, fftw_direction direction, fftw_flags flags);

        /// <summary>
        /// FFTW stores data row-major, so ny is the dimension that varies fastest.
        /// </summary>
        [DllImport(Library, EntryPoint = "fftwf_plan_dft_2d", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr dft_2d(int nx, int ny, IntPtr input, IntPtr output, fftw_direction direction, fftw_flags flags);

        /// <summary>Allocates length bytes, aligned as FFTW wants them.</summary>
        public static IntPtr malloc(int length)
        {
            // Widens the int byte count to the native pointer width that size_t needs.
            return fftwf_malloc(new IntPtr(length));
        }
    }
}
