/*
 * Turns an input frequency and a requested output frequency into a register list for the Si5326
 * clock device. CalculateClockOut reduces the two frequencies to an integer ratio with
 * CalculateRatio and asks FrequencyPlanMultiple for divider plans that match that ratio. If it
 * finds none, it falls back to FrequencyPlanInexact. The first plan's divider values go to
 * Si5326DataCalculation, which clears and refills the caller's parallel siAddress and siData lists
 * with one hex string per register address. The return value is the requested output, the inexact
 * plan's foutUser divided by 1,000,000, or NaN with both lists emptied when no plan exists.
 */
using System;
using System.Collections.Generic;
using FrequencyPlanner;
using PrecisionClock;

namespace ClockLibrary
{
    /// <summary>
    /// Declares no fields; every result goes back through return values, ref arguments or the lists
    /// passed in.
    /// </summary>
    public class SI5326
    {
        public SI5326()
        {
        }

        /// <summary>
        /// Writes output/input as a reduced integer ratio into the two ref arguments, working on
        /// integer copies of both frequencies.
        /// </summary>
        public void CalculateRatio(decimal nud_ClockOut, decimal nud_ClockInput, ref decimal nud_Numerator, ref decimal nud_Denominator)
        {
            // Scaling by 1,000,000 and rounding to Int64 turns values such as 156.25 into exact
            // integers (156,250,000); Math.Round on decimal rounds midpoints to even, and a value
            // too large for Int64 throws OverflowException on the cast.
            Int64 lfout = (Int64)Math.Round(nud_ClockOut * 1000000);
            Int64 lfin = (Int64)Math.Round(nud_ClockInput * 1000000);

            Int64 lGCD = GCD.ComputeGCD_Iterative((Int64)lfout, (Int64)lfin);

            // Both divisions are integer divisions; with a common divisor of 156,250,000, an
            // output of 625 and an input of 156.25 give 625,000,000 and 156,250,000, so the
            // numerator is 4 and the denominator 1.
            nud_Numerator = (decimal)(lfout / lGCD);
            nud_Denominator = (decimal)(lfin / lGCD);
        }

        /// <summary>
        /// Only the two frequencies and inputClockSelect change the register list; the mode,
        /// output-format and bandwidth arguments passed to Si5326DataCalculation are fixed text in
        /// both branches.
        /// </summary>
        public double CalculateClockOut(double input, int inputClockSelect, double output,
                                               ref List<int> siAddress,
                                               ref List<string> siData)
        {
            // Calculate Ratio Multiplier
            decimal nud_ClockOut = (decimal)output;
            // Converting from double means the decimal can carry binary rounding noise; the
            // rounding in CalculateRatio absorbs it.
            decimal nud_ClockInput = (decimal)input;
            // These defaults are replaced by CalculateRatio before they are read.
            decimal nud_Numerator = 0;
            decimal nud_Denominator = 1;

            CalculateRatio(nud_ClockOut, nud_ClockInput, ref nud_Numerator, ref nud_Denominator);

            //Frequency Si5326
            FrequencyPlanValuesM works = new FrequencyPlanValuesM();
            // Both lists hold ratio 1/1 at each index they set (2–4 here, 2–5 below) and are
            // passed as the last two arguments of FindDividers.
            RatioList ratios = new RatioList(false);
            ratios.SetRatio(2, new Ratio(1, 1));
            ratios.SetRatio(3, new Ratio(1, 1));
            ratios.SetRatio(4, new Ratio(1, 1));
            ratios.ReduceAll();

            RatioList ratios_NU_M = new RatioList(true); 
            ratios_NU_M.SetRatio(2, new Ratio(1, 1));
            ratios_NU_M.SetRatio(3, new Ratio(1, 1));
            ratios_NU_M.SetRatio(4, new Ratio(1, 1));
            ratios_NU_M.SetRatio(5, new Ratio(1, 1));
            ratios_NU_M.ReduceAll();

            FrequencyPlanMultiple fp = new FrequencyPlanMultiple();
            // These limits are set on this instance just before FindDividers, so they apply to
            // this one search.
            fp.N1_MAX_FIND = 10000;
            fp.N2_MAX_FIND = 100;
            Range range = new Range(ChipTypeOption.Si5326);
            // The input is scaled by 1,000,000 with a cast that drops any fractional part; 156.25
            // gives 156,250,000 exactly, and the numerator and denominator are already whole
            // numbers.
            FrequencyPlanListM FPL_Mult = fp.FindDividers((Int64)(nud_ClockInput * 1000000), (Int64)nud_Numerator, (Int64)nud_Denominator,
                range.UseNarrowband, false,
                ratios, ratios_NU_M);
            // Only entry 0 is used after this sort, so the sort order decides which plan's
            // dividers reach the registers.
            FPL_Mult.Sortf3Ascending();

            // An empty list from FindDividers sends control to the inexact search in the else
            // branch.
            if (FPL_Mult.Count > 0)
            {
                FrequencyPlanM f = FPL_Mult.Item(0);

                object[] arr = new object[7];

                for (int i = 0; i < 1; i++)
                {
                    arr[0] = (i + 1).ToString().PadLeft(6, ' ');
                    arr[1] = ((double)(0)).ToString("f6").PadLeft(12, ' ');
                    arr[2] = 0;
                    arr[3] = (Convert.ToDouble(FPL_Mult.Item(i).f3) / 1000).ToString("f3").PadLeft(9, ' ');
                    arr[4] = (FPL_Mult.Item(i).N1.ToString()).PadLeft(7, ' ');
                    arr[5] = (FPL_Mult.Item(i).N2.ToString()).PadLeft(9, ' ');
                    arr[6] = (FPL_Mult.Item(i).N31.ToString()).PadLeft(7, ' ');
                }

                //SI5326 data calculation
                Si5326DataCalculation(ref siAddress, siData,
                    (double)nud_ClockInput, (double)nud_ClockOut, 
                    "Normal Operation", 
                    "Manual",
                    "CKSEL Pins Ignored",
                    inputClockSelect,
                    "LVPECL",
                    "LVPECL",
                    "a",
                    FPL_Mult.Item(0).N1_HS,
                    (uint)FPL_Mult.Item(0).NC1_LS,
                    FPL_Mult.Item(0).N2_HS,
                    (uint)FPL_Mult.Item(0).N2_LS,
                    (uint)FPL_Mult.Item(0).N31);

                // This branch returns the requested output as given, while the inexact branch
                // returns the frequency its plan reaches.
                return(output);
            }
            else
            {
                FrequencyPlanInexact FPInexact = new FrequencyPlanInexact();
                // The field is assigned through the type name, so it is static and stays at 1 for
                // every later FrequencyPlanInexact use in the process.
                FrequencyPlanInexact.MAXIMUM_FOUT_ERROR_PPM = 1;
                // An empty inexact list means no plan exists; the register lists are cleared and
                // NaN is returned.
                FrequencyPlanListInexact FPLI_Inexact = FPInexact.GetFrequencyPlans((long)(nud_ClockInput * 1000000), (Int64)nud_Numerator, (Int64)nud_Denominator);
                if (FPLI_Inexact.Count == 0)
                {
                    siAddress.Clear();
                    siData.Clear();
                    return double.NaN;
                }

                //SI5326 data calculation
                Si5326DataCalculation(ref siAddress, siData, 
                    (double)nud_ClockInput, (double)nud_ClockOut, 
                    "Normal Operation", 
                    "Manual",
                    "CKSEL Pins Ignored",
                    inputClockSelect,
                    "LVPECL",
                    "LVPECL",
                    "a",
                    FPLI_Inexact.Item(0).N1_HS,
                    (uint)FPLI_Inexact.Item(0).NC1_LS,
                    FPLI_Inexact.Item(0).N2_HS,
                    (uint)FPLI_Inexact.Item(0).N2_LS,
                    (uint)FPLI_Inexact.Item(0).N31);
                // Divides foutUser by 1,000,000 to match the scaling applied to the inputs above.
                return Convert.ToDouble(FPLI_Inexact.Item(0).foutUser) / 1e6;
            }
        }

        /// <summary>
        /// Encodes the option strings and divider values as a fixed sequence of register
        /// address/value pairs. siAddress and siData are parallel: every step adds one address and
        /// then exactly one value, so index i of each list describes the same register, and the
        /// adds must stay paired. Values are hex strings ending in "h", with two uppercase digits
        /// when built by BitConverter.ToString and lowercase literals otherwise. An unrecognised
        /// option string yields "-1".
        /// </summary>
        public void Si5326DataCalculation(ref List<int> siAddress,
                                               List<string> siData,
                                               double clockIn, double clockOut,
                                               string ByPassReg, string autoSelReg, string cKSelPin, int cKSelReg, string SFOut1Reg, string SFOut2Reg, string bandwidthSelect, int N1HS, uint NC1LS, int N2HS, uint N2LS, uint N31)
        {
            // Each divider is stored as its value minus a fixed offset, 4 for the HS dividers and
            // 1 for the others; for example, an N1HS of 6 is encoded as 2.
            N1HS = N1HS - 4;
            NC1LS = NC1LS - 1;
            N2HS = N2HS - 4;
            N2LS = N2LS - 1;
            N31 = N31 - 1;

            // Clearing first means the lists hold only this call's registers, even when the same
            // lists are reused across calls.
            siAddress.Clear();
            siData.Clear();

            // Reg_0: 14h
            siAddress.Add(0);
            // Here and in the other option checks, matching uses exact, case-sensitive string
            // equality, and any other text gives "-1".
            if (ByPassReg == "Normal Operation")
            {
                siData.Add("14h");
            }
            else if (ByPassReg == "BypassMod")
            {
                siData.Add("16h");
            }
            else
            {
                siData.Add("-1");
            }

            // Reg_1: e4h
            siAddress.Add(1);
            // A cKSelReg of 0 selects e4h, 15h and 42h for registers 1, 3 and 11; any other value
            // selects e1h, 55h and 40h.
            if (cKSelReg == 0)
            {
                siData.Add("e4h");
            }
            else
            {
                siData.Add("e1h");
            }
            // Reg_2
            siAddress.Add(2);
            // bandwidthSelect is prefixed to "2h" as plain text with no checking, so "a" produces
            // "a2h".
            siData.Add(bandwidthSelect + "2h");
            // Reg_3: 15h
            siAddress.Add(3);
            if (cKSelReg == 0)
            {
                siData.Add("15h");
            }
            else
            {
                siData.Add("55h");
            }
            // Reg_4: 12h
            siAddress.Add(4);
            if (autoSelReg == "Manual")
            {
                siData.Add("12h");
            }
            else if (autoSelReg == "Automatic Non-Revurtive")
            {
                siData.Add("52h");
            }
            else if (autoSelReg == "Automatic Revurtive")
            {
                siData.Add("92h");
            }
            else if (autoSelReg == "Resurved")
            {
                siData.Add("D2h");
            }
            else
            {
                siData.Add("-1");
            }

            // Reg_5: edh
            siAddress.Add(5);
            siData.Add("edh");

            // Reg_6: SFOUT2/SFOUT1
            siAddress.Add(6);
            // WORA is scratch storage, used first for register 6 and later for register 55.
            decimal WORA = 0;

            // SFOut1 sets the low three bits (codes 1–7) and SFOut2 adds its code times 8 for bits
            // 3–5; LVPECL for both gives 5 + 40 = 45, written as "2Dh".
            if (SFOut1Reg == "Reserved")
            {
                WORA = 1;
            }
            else if (SFOut1Reg == "CMOS")
            {
                WORA = 2;
            }
            else if (SFOut1Reg == "Low Swing LVDS")
            {
                WORA = 3;
            }
            else if (SFOut1Reg == "LVPECL")
            {
                WORA = 5;
            }
            else if (SFOut1Reg == "CML")
            {
                WORA = 6;
            }
            else if (SFOut1Reg == "LVDS")
            {
                WORA = 7;
            }
            else
            {
                WORA = -1;
            }

            // An unknown SFOut1 leaves -1 and skips SFOut2, while an unknown SFOut2 adds nothing
            // and leaves the SFOut1 code alone.
            if (WORA != -1)
            {
                if (SFOut2Reg == "Reserved")
                {
                    WORA = WORA + 8;
                }
                else if (SFOut2Reg == "CMOS")
                {
                    WORA = WORA + 16;
                }
                else if (SFOut2Reg == "Low Swing LVDS")
                {
                    WORA = WORA + 24;
                }
                else if (SFOut2Reg == "LVPECL")
                {
                    WORA = WORA + 40;
                }
                else if (SFOut2Reg == "CML")
                {
                    WORA = WORA + 48;
                }
                else if (SFOut2Reg == "LVDS")
                {
                    WORA = WORA + 56;
                }
            }

            if (WORA != -1)
            {
                // BitConverter.ToString on one byte gives two uppercase hex digits, so 45 becomes
                // "2D"; the largest code reachable here is 7 + 56 = 63, which fits in a byte.
                siData.Add(BitConverter.ToString(new byte[] { Convert.ToByte(Convert.ToDecimal(WORA)) }) + "h");
            }
            else
            {
                siData.Add("-1");
            }
            // Reg_7: 2a
            siAddress.Add(7);
            siData.Add("2ah");
            // Reg_8: 00
            siAddress.Add(8);
            siData.Add("0h");
            // Reg_9: c0
            siAddress.Add(9);
            siData.Add("c0h");
            // Reg_10: 00
            siAddress.Add(10);
            siData.Add("0h");
            // Reg_11: 42
            siAddress.Add(11);
            if (cKSelReg == 0)
            {
                siData.Add("42h");
            }
            else
            {
                siData.Add("40h");
            }
            // Reg_16: 00
            siAddress.Add(16);
            siData.Add("0h");
            // Reg_17: 80
            siAddress.Add(17);
            siData.Add("80h");
            // Reg_18: 00
            siAddress.Add(18);
            siData.Add("0h");
            // Reg_19: 2c
            siAddress.Add(19);
            siData.Add("2ch");
            // Reg_20: 3e
            siAddress.Add(20);
            siData.Add("3eh");
            // Reg_21: fe
            siAddress.Add(21);
            if (cKSelPin == "CKSEL Pins Ignored")
            {
                siData.Add("feh");
            }
            else if (cKSelPin == "CKSEL Pins Enabled")
            {
                siData.Add("ffh");
            }
            else
            {
                siData.Add("-1");
            }
            // Reg_22: DF
            siAddress.Add(22);
            siData.Add("dfh");
            // Reg_23: 1f
            siAddress.Add(23);
            siData.Add("1fh");
            // Reg_24: 3f
            siAddress.Add(24);
            siData.Add("3fh");
            // Reg_25: N1HS 000
            siAddress.Add(25);
            // Only the low three bits of the adjusted N1HS survive the shift and byte cast,
            // landing in bits 7–5; an adjusted value of 2 gives 0x40, written "40h".
            siData.Add(BitConverter.ToString(new byte[] { (byte)(N1HS << 5) }) + "h");
            // Reg_31: NC1LS[19:16]
            siAddress.Add(31);
            // The adjusted NC1LS is split into bits 19:16, 15:8 and 7:0 across three registers, so
            // 0x12345 gives "01h", "23h" and "45h".
            siData.Add(BitConverter.ToString(new byte[] { (byte)((NC1LS & (0xF0000)) >> 16) }) + "h");
            // Reg_32: NC1LS[15:8]
            siAddress.Add(32);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((NC1LS & (0x0FF00)) >> 8) }) + "h");
            // Reg_33: NC1LS[7:0]
            siAddress.Add(33);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((NC1LS & (0x000FF))) }) + "h");
            // Reg_34: NC1LS[19:16]
            siAddress.Add(34);
            // Registers 34–36 repeat the same three NC1LS bytes written to 31–33.
            siData.Add(BitConverter.ToString(new byte[] { (byte)((NC1LS & (0xF0000)) >> 16) }) + "h");
            // Reg_35: NC1LS[15:8]
            siAddress.Add(35);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((NC1LS & (0x0FF00)) >> 8) }) + "h");
            // Reg_36: NC1LS[7:0]
            siAddress.Add(36);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((NC1LS & (0x000FF))) }) + "h");
            // Reg_40: N2HS[2:0]/N2LS[19:16]
            siAddress.Add(40);
            // Because & binds tighter than |, the OR with 0xF0 is masked away by 0x0F and the low
            // nibble is just N2LS bits 19:16. The adjusted N2HS fills bits 7–5 and bit 4 stays 0.
            // For example, N2HS 10 (adjusted 6) with an adjusted N2LS of 0x3FFFF gives 0xC0 |
            // 0x03, written "C3h".
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N2HS << 5) | 0x0F & ((N2LS & (0xF0000)) >> 16 | 0xF0)) }) + "h");
            // Reg_41: N2LS[15:8]
            siAddress.Add(41);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N2LS & (0x0FF00)) >> 8) }) + "h");
            // Reg_42: N2LS[7:0]
            siAddress.Add(42);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N2LS & (0x000FF))) }) + "h");
            // Reg_43: N31[18:16]
            siAddress.Add(43);
            // The top N31 register takes only three bits (18:16), and registers 46–48 repeat the
            // bytes written to 43–45.
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N31 & (0x70000)) >> 16) }) + "h");
            // Reg_44: N31[15:8]
            siAddress.Add(44);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N31 & (0x0FF00)) >> 8) }) + "h");
            // Reg_45: N31[7:0]
            siAddress.Add(45);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N31 & (0x000FF))) }) + "h");
            // Reg_46: N31[18:16]
            siAddress.Add(46);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N31 & (0x70000)) >> 16) }) + "h");
            // Reg_47: N31[15:8]
            siAddress.Add(47);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N31 & (0x0FF00)) >> 8) }) + "h");
            // Reg_48: N31[7:0]
            siAddress.Add(48);
            siData.Add(BitConverter.ToString(new byte[] { (byte)((N31 & (0x000FF))) }) + "h");
            // Reg_55
            siAddress.Add(55);
            WORA = 0;
            // clockIn selects a band index: up to 27 gives 0, up to 54 gives 1, up to 105 gives 2,
            // up to 215 gives 3, up to 435 gives 4 and up to 710 gives 5. Above 710, or NaN, which
            // fails every comparison, gives -1.
            if (clockIn <= 27)
            {
                WORA = decimal.Parse("0");
            }
            else if (clockIn <= 54)
            {
                WORA = decimal.Parse("1");
            }
            else if (clockIn <= 105)
            {
                WORA = decimal.Parse("2");
            }
            else if (clockIn <= 215)
            {
                WORA = decimal.Parse("3");
            }
            else if (clockIn <= 435)
            {
                WORA = decimal.Parse("4");
            }
            else if (clockIn <= 710)
            {
                WORA = decimal.Parse("5");
            }
            else
            {
                WORA = -1;
            }

            // The second pass walks the same bands and adds 8 times the index, so the value is 9 ×
            // band; a clockIn of 156.25 is band 3 and gives 3 + 24 = 27, written "1Bh".
            if (WORA != -1)
            {
                if (clockIn <= 27)
                {
                    WORA = WORA + decimal.Parse("0");
                }
                else if (clockIn <= 54)
                {
                    WORA = WORA + decimal.Parse("8");
                }
                else if (clockIn <= 105)
                {
                    WORA = WORA + decimal.Parse("16");
                }
                else if (clockIn <= 215)
                {
                    WORA = WORA + decimal.Parse("24");
                }
                else if (clockIn <= 435)
                {
                    WORA = WORA + decimal.Parse("32");
                }
                else if (clockIn <= 710)
                {
                    WORA = WORA + decimal.Parse("40");
                }
                else
                {
                    WORA = -1;
                }
            }

            if (WORA != -1)
            {
                siData.Add(BitConverter.ToString(new byte[] { Convert.ToByte(Convert.ToDecimal(WORA)) }) + "h");
            }
            else
            {
                siData.Add("-1");
            }
            // Reg_131: 1f
            siAddress.Add(131);
            siData.Add("1fh");
            // Reg_132: 02
            siAddress.Add(132);
            siData.Add("2h");
            // Reg_138: f
            siAddress.Add(138);
            siData.Add("fh");
            // Reg_139: ff
            siAddress.Add(139);
            siData.Add("ffh");
            // Reg_142: 00
            siAddress.Add(142);
            siData.Add("0h");
            // Reg_143: 00
            siAddress.Add(143);
            siData.Add("0h");
            // Reg_136: 40
            siAddress.Add(136);
            // Register 136 is added after 143, so anything that writes the lists in order emits it
            // last.
            siData.Add("40h");
        }
    }
}
