/*
 * Exposes FFTW's planner flags, real-to-real transform kinds and transform directions as enums
 * that are passed to the native calls.
 */
using System;
namespace FFTWSharp
{
    #region Enums
    [Flags]
    public enum fftw_flags : uint
    {
        /// <summary>
        /// Measure is zero, so it is what a value with no other planning flag means. Flags combine
        /// with bitwise OR.
        /// </summary>
        Measure = (0U << 0),
        DestroyInput = (1U << 0),
        Unaligned = (1U << 1),
        ConserveMemory = (1U << 2),
        Exhaustive = (1U << 3),
        PreserveInput = (1U << 4),
        Patient = (1U << 5),
        Estimate = (1U << 6),
    };

    public enum fftw_kind : uint
    {
        R2HC = 0,
        HC2R = 1,
        DHT = 2,
        REDFT00 = 3,
        REDFT01 = 4,
        REDFT10 = 5,
        REDFT11 = 6,
        RODFT00 = 7,
        RODFT01 = 8,
        RODFT10 = 9,
        RODFT11 = 10
    };

    public enum fftw_direction : int
    {
        /// <summary>
        /// The direction is the sign of the exponent in the DFT.
        /// </summary>
        Forward = -1,
        Backward = 1
    }
    #endregion
}
