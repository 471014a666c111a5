/*
 * Runs an interactive console sequence that connects to a board through one static Wrapper
 * instance and configures clock, line rate, patterns and output levels on four lanes. It then
 * steps through BER counts, bathtub curves, eye scans and a per-lane readback. The user types only
 * an IP address and a line rate. Every other setting is a fixed value, except that the board ID
 * read back from Wrapper picks which of the two optional test blocks runs. Stages share the
 * Wrapper state set up at the start, run in a fixed order, and are separated by console prompts
 * that wait for a line of input.
 */
using System;

namespace fenriNo
{
    /// <summary>
    /// Members take implicit values 0 through 13 in declaration order. Inserting or reordering an
    /// entry shifts the numeric value of every member after it.
    /// </summary>
    public enum Monitor
    {
        TX_pattern,
        RX_pattern,
        Custom_pattern_Lo,
        Custom_pattern_Mid,
        Custom_pattern_Hi,
        TX_Pattern_length_Lo,
        TX_Pattern_length_Hi,
        RX_Pattern_length_Lo,
        RX_Pattern_length_Hi,
        TX_invert,
        RX_invert,
        TX_enable,
        RX_enable,
        Pattern_lock

    };

    /// <summary>
    /// Three members with implicit values 0, 1 and 2. Main initialises its scale local to PS.
    /// </summary>
    public enum XScale
    {
        PS,
        Ui,
        Step

    };
    /// <summary>
    /// These identifiers are handed to Wrapper.Monitor at the end of Main. Their implicit values
    /// run 0 to 25 by position, so reordering changes the number sent for each name.
    /// </summary>
    public enum MonitorEnum
    {
        M_ClockIn,
        M_LineRate,
        M_ClockOut,
        M_TX_enable,
        M_RX_enable,
        M_TXpattern,
        M_CustomPattern,
        M_TXPattern_length,
        M_TXinvert,
        M_OutputLevel,
        M_RXpattern,
        M_RXinvert,
        M_RXPatternLength,
        M_PatternLock,
        M_PreEmphasis,
        M_PostEmphasis,
        M_ErrorIns,
        M_RXDFEValue,
        M_BERTimer,
        M_BERPhase,
        M_BERVerticalOffset,
        M_PhaseSkew,
        M_PMFreq,
        M_PMAmp,
        M_PMRJ,
        M_AMRJ
    };

    class Program
    {
        /// <summary>
        /// A single Wrapper built with argument 0 and shared for the whole run. Every board call in
        /// Main goes through it, including GetAPIRev before any connection exists.
        /// </summary>
        private static Wrapper Wrapper = new Wrapper(0);

        static void Main(string[] args)
        {
            // Every pause between stages passes this value to Thread.Sleep. At 0, Thread.Sleep
            // only gives up the rest of the thread's time slice, so raising it lengthens each
            // pause, including the waits before BER counters are read.
            int sleeptime = 0;
            ushort lane;

            double[] Temp = new double[4];
            ushort[] RXPattern = new ushort[131072];
            double[] xaxis = new double[127];

            int amplitude_index = 3;
            string Ip;
            ushort[] TXPattern = new ushort[131072];

            XScale scale = XScale.PS;

            // The default is always overwritten in the input loop, because TryParse writes its out
            // argument on every call and stores 0 when parsing fails.
            double lineRate = 25.78125;

            // GetAPIRev is called before Connect, so it needs no board connection to answer.
            Console.WriteLine("Dll Version = " + Wrapper.GetAPIRev());
            Console.WriteLine("Starting Application");
            Console.WriteLine("Enter IP address");
            Ip = Console.ReadLine();

            Console.WriteLine("Connecting to Wrapper...");
            // Connect reports success as a bool. On false, the else branch is skipped entirely,
            // and Main waits for one line of input and then returns without touching the board
            // again.
            bool retVal = Wrapper.Connect(Ip);
            if (retVal == false)
            {
                Console.WriteLine("Error Connection");
                Console.WriteLine("Existing Application");
                Console.ReadLine();
            }
            else
            {

                Console.WriteLine("Connected to board ID : " + Wrapper.ReadBoardID());

                Console.WriteLine("Read Firmware ID : " + Wrapper.ReadFirmwareRevision());

                // This is the five-argument overload, given three relative output folders and two
                // zeros. Its return value is only printed, not checked, so a failed configuration
                // does not stop the run.
                Console.WriteLine("Configure Application : " + Wrapper.ConfigureApplication("./clk/", "./bathtubOut/", "./eyeOut/", 0, 0));


                Console.Write("enter Line Rate: ");
                bool userInput;
                // The inner loop repeats until the text parses as a double, and the outer loop
                // repeats until the parsed value lies in an accepted band. Both conditions must
                // hold before clock setup starts.
                do
                {
                    do
                    {
                        userInput = double.TryParse(Console.ReadLine(), out lineRate);
                        if (userInput == false)
                        {
                            Console.WriteLine("Invalid Line rate");
                            Console.Write("enter Line Rate: ");
                        }
                    } while (userInput == false);
                    userInput = false;
                    // Accepted bands are 8.5 to 15 and 21 to 29, both inclusive. For example,
                    // 25.78125 passes, while 20 or 16 falls in the gap and asks again.
                    if ((lineRate >= 8.5 && lineRate <= 15) || (lineRate >= 21 && lineRate <= 29))
                        userInput = true;
                    else
                    {
                        Console.WriteLine("Invalid Line rate");
                        Console.Write("enter Line Rate: ");
                    }
                } while (userInput == false);

                Console.WriteLine("clock Configuration...");
                // This is the two-argument overload, with a folder under the current directory and
                // the validated rate. It runs before GenerateClock and LineRateConfiguration in
                // that order.
                Wrapper.ConfigureApplication(Environment.CurrentDirectory + "/clk", lineRate);
                Wrapper.GenerateClock();
                Console.WriteLine("Line Rate Configuration...");
                Wrapper.LineRateConfiguration(lineRate, 1);

                Console.WriteLine("Load Calibration Values");
                // Forty slots allow ten calibration values per lane for four lanes.
                // ReadCalibrationValues receives the array by ref, and the loop below reads
                // entries lane*10+2 and lane*10+7 from it.
                double[] calivals_loc = new double[40];
                Wrapper.ReadCalibrationValues(ref calivals_loc);


                Console.WriteLine("Set PRBS7");
                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("Set TX, RX PRBS Pattern for channel " + lane);
                    // All four lanes get zeros for every pattern argument. The console text labels
                    // this PRBS7.
                    Wrapper.SetPRBSPattern(lane, 0, 0, 0, 0);

                }
                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("set TX Amplitude, on Channel " + lane);
                    // The rate bands decide the offset. A rate below 20 can only be in the 8.5–15
                    // band and uses slot lane*10+2, otherwise slot lane*10+7 is used. For example,
                    // lane 3 at 25.78125 reads index 3*10+2+5 = 37, the highest index this loop
                    // reaches in the 40-entry array.
                    if (lineRate < 20)
                        Wrapper.OutputLevel(lane, calivals_loc[lane * 10 + 2]);
                    else
                        Wrapper.OutputLevel(lane, calivals_loc[lane * 10 + 2 + 5]);
                }

                // Only board IDs 4039 and 4009 run the emphasis, BER, temperature and DFE block.
                // ReadBoardID is called again for each comparison rather than cached.
                if (Wrapper.ReadBoardID() == 4039 || Wrapper.ReadBoardID() == 4009)
                {
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("Testing PreEmphasis and PostEmphasis Level to Max");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("");
                        Console.WriteLine("Configure Ch : " + lane);
                        // The returned value of each setter is printed directly, so the console
                        // shows what Wrapper reports for 100 on each lane.
                        Console.WriteLine("Setting PreEmphasis level to Max : " + Wrapper.PreEmphasis(lane, 100));
                        Console.WriteLine("Setting PostEmphasis level to Max : " + Wrapper.PostEmphasis(lane, 100));
                    }
                    Console.WriteLine("");

                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("Set Phase to the middle for Channel: " + lane);
                        // The same 65 and 128 arguments are used before every instant BER, bathtub
                        // and eye-scan run in Main. The counter is set to 10 once per lane
                        // iteration.
                        Wrapper.ChangeBERPhase(lane, 65, 128);
                        Console.WriteLine("Set BER Counter for channel: " + lane);
                        Wrapper.SetBERCounter(10); //timer in second

                    }

                    Console.WriteLine("");

                    double[] BerAvg = new double[4];
                    // DoInstantBER fills one result per lane into the array passed by ref, and the
                    // loop prints indices 0 to 3.
                    Wrapper.DoInstantBER(ref BerAvg);
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("BER ch : " + lane + " = " + BerAvg[lane]);

                    }

                    System.Threading.Thread.Sleep(sleeptime);
                    Console.WriteLine("Testing PreEmphasis and PostEmphasis Level to Min");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("");
                        Console.WriteLine("Configure Ch : " + lane);
                        Console.WriteLine("Setting PreEmphasis level to Min : " + Wrapper.PreEmphasis(lane, 0));
                        // Pre-emphasis goes to 0 but post-emphasis goes to 5, so the two minimum
                        // settings are not the same value.
                        Console.WriteLine("Setting PostEmphasis level to Min : " + Wrapper.PostEmphasis(lane, 5));
                    }

                    System.Threading.Thread.Sleep(sleeptime);
                    // Monitor temp                   
                    for (lane = 0; lane < 2; lane++)
                    {
                        Console.WriteLine("");
                        // Only indices 0 and 1 are read, because this loop stops at 2 rather than
                        // 4.
                        Console.WriteLine("Temp index : " + lane + " = " + Wrapper.TempRead(lane));
                    }
                    Console.WriteLine("");

                    for (lane = 0; lane < 4; lane++)
                    {
                        // Shows the value PRBSVerfication returns for each lane after the emphasis
                        // changes above.
                        Console.WriteLine("PRBS Locked ch : " + lane + " = " + Wrapper.PRBSVerfication(lane));
                    }
                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("Set Phase to the middle for Channel: " + lane);
                        Wrapper.ChangeBERPhase(lane, 65, 128);
                        Console.WriteLine("Set BER Counter for channel: " + lane);
                        Wrapper.SetBERCounter(10); //timer in second

                    }
                    Console.WriteLine("");
                    // A fresh array replaces the first set of results so that this second run is
                    // printed on its own.
                    BerAvg = new double[4];
                    Wrapper.DoInstantBER(ref BerAvg);
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("BER ch : " + lane + " = " + BerAvg[lane]);
                    }

                    Console.WriteLine("");

                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("Enable DFE ch : " + lane);
                        // Each lane gets DFEEnableDisable with 1 followed by DFESetValue 100. The
                        // next loop reverses this with 0 and 0 in the same order.
                        Wrapper.DFEEnableDisable(lane, 1);
                        Console.WriteLine("Set DFE To Max ch : " + lane);
                        Wrapper.DFESetValue(lane, 100);
                    }
                    System.Threading.Thread.Sleep(sleeptime);
                    Console.WriteLine("");

                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("Enable DFE ch : " + lane);
                        Wrapper.DFEEnableDisable(lane, 0);
                        Console.WriteLine("Set DFE To Min ch : " + lane);
                        Wrapper.DFESetValue(lane, 0);
                    }
                }

                Console.WriteLine("Press any Key to proceed");
                Console.ReadLine();

                // Only board IDs 4139 and 4109 run the phase-skew and modulation block. A board
                // matching neither gate skips straight from the prompt to real-time BER.
                if (Wrapper.ReadBoardID() == 4139 || Wrapper.ReadBoardID() == 4109)
                {
                    System.Threading.Thread.Sleep(sleeptime);
                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("Phase Skew  to 0 ch : " + lane + " = " + Wrapper.PhaseSkew(lane, 0));

                    }
                    System.Threading.Thread.Sleep(sleeptime);
                    Console.WriteLine("");

                    for (lane = 0; lane < 4; lane++)
                    {
                        // PMEnable with 1 is issued on each lane before phase skew is raised from
                        // 0 to 2000. The enable is not turned off again in this block.
                        Wrapper.PMEnable(lane, 1);
                        Console.WriteLine("Phase Skew to 2000 ch : " + lane + " = " + Wrapper.PhaseSkew(lane, 2000));

                    }
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("PM Frequency to 1 MHz ch : " + lane + " = " + Wrapper.SetPMFrequency(lane, 1));
                        // Frequency 1 and amplitude 4000 are applied together. The next loop
                        // returns both to 0, so each lane ends this step at zero.
                        Console.WriteLine("PM Amplitude to max  ch : " + lane + " = " + Wrapper.PMSJAmplitude(lane, 4000));
                    }
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("PM Frequency to 0 MHz ch : " + lane + " = " + Wrapper.SetPMFrequency(lane, 0));
                        Console.WriteLine("PM Amplitude to 0 ch : " + lane + " = " + Wrapper.PMSJAmplitude(lane, 0));
                    }
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        // RJ is enabled at 4000 on every lane, and the following loop disables it
                        // and sets 0.
                        Console.WriteLine("Enable PM RJ  ch : " + lane + " = " + Wrapper.PMRJEnable(lane, 1));
                        Console.WriteLine("PM RJ to Max  ch : " + lane + " = " + Wrapper.PMRJAmplitude(lane, 4000));
                    }
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("Disable PM RJ  ch : " + lane + " = " + Wrapper.PMRJEnable(lane, 0));
                        Console.WriteLine("PM RJ to min  ch : " + lane + " = " + Wrapper.PMRJAmplitude(lane, 0));
                    }
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        // AM RJ has no enable call here, only an amplitude of 4000 followed by 0.
                        Console.WriteLine("AM RJ to Max  ch : " + lane + " = " + Wrapper.AMRJAmplitude(lane, 4000));

                    }
                    System.Threading.Thread.Sleep(sleeptime);

                    Console.WriteLine("");
                    for (lane = 0; lane < 4; lane++)
                    {
                        Console.WriteLine("AM RJ to Min  ch : " + lane + " = " + Wrapper.AMRJAmplitude(lane, 0));

                    }
                    Console.WriteLine("Press any Key to proceed");
                    Console.ReadLine();
                }



                Console.WriteLine("");
                Console.WriteLine("Starting RealtimeBER Error Free : ");


                // Each real-time run follows the same bracket. DoBERRealTime(1) starts it, one
                // pause, ReadBERRealTime fills per-lane counts and elapsed seconds, and then
                // DoBERRealTime(0) stops it.
                Wrapper.DoBERRealTime(1);
                ulong[] BER = new ulong[4];
                uint BERSeconds = 0;
                System.Threading.Thread.Sleep(sleeptime);
                // BER receives four counts, one per lane, and BERSeconds receives a single elapsed
                // time shared by all lanes in the printout.
                Wrapper.ReadBERRealTime(ref BER, ref BERSeconds);

                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("BER ch : " + lane + " = " + BER[lane] + " in " + BERSeconds + "s");

                }



                Console.WriteLine("Stopping RealtimeBER Error Free  : ");
                Wrapper.DoBERRealTime(0);

                Console.WriteLine("Press any Key to proceed");
                Console.ReadLine();

                Console.WriteLine("");
                Console.WriteLine("Starting RealtimeBER With Error : ");
                Wrapper.DoBERRealTime(1);
                // Counts and seconds are reset before the second run so that nothing from the
                // error-free read carries into this printout.
                BER = new ulong[4];
                BERSeconds = 0;

                // The bound of 1 means only lane 0 gets an inserted error. Lanes 1 to 3 are still
                // read and printed for comparison.
                for (lane = 0; lane < 1; lane++)
                {
                    Console.WriteLine("Insert 1 Errors on ch : " + lane + " = " + Wrapper.ErrorInserationMode(lane, 1));

                }
                System.Threading.Thread.Sleep(sleeptime);
                Wrapper.ReadBERRealTime(ref BER, ref BERSeconds);

                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("BER ch : " + lane + " = " + BER[lane] + " in " + BERSeconds + "s");

                }


                Console.WriteLine("Stopping RealtimeBER With Error  : ");
                Wrapper.DoBERRealTime(0);

                Console.WriteLine("Press any Key to proceed");
                Console.ReadLine();

                Console.WriteLine("");


                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("Set Phase to the middle for Channel: " + lane);
                    Wrapper.ChangeBERPhase(lane, 65, 128);
                    Console.WriteLine("Set BER Counter for channel: " + lane);
                    Wrapper.SetBERCounter(10); //timer in second

                }


                // Both arrays hold 256 entries and are passed by ref to GetBathTubCurve for every
                // lane. Each lane's call writes into the same arrays.
                double[] bathTubAxis = new double[256];
                double[] bathTubCurve = new double[256];


                for (lane = 0; lane < 4; lane++)
                {
                    // Each call receives the validated line rate. Its return value is printed with
                    // ToString before the curve values.
                    Console.WriteLine("Do Bathtub ch : " + lane + " = " + Wrapper.GetBathTubCurve(lane, lineRate, ref bathTubAxis, ref bathTubCurve).ToString());

                    // Only the first 127 of the 256 curve entries are printed. The "0.0e00" format
                    // keeps one decimal and a signed two-digit exponent, so 0.0000123 prints as
                    // 1.2e-05.
                    for (int i = 0; i < 127; i++)
                        Console.Write(bathTubCurve[i].ToString("0.0e00") + "|");
                    Console.WriteLine("");
                }


                Console.WriteLine("");

                // The lock check is repeated after the bathtub runs, using the same
                // PRBSVerfication call as the emphasis block.
                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("PRBS Locked ch : " + lane + " = " + Wrapper.PRBSVerfication(lane));

                }
                Console.WriteLine("");


                Console.WriteLine("Starting RealtimeBER Error Free : ");
                Wrapper.DoBERRealTime(1);
                BER = new ulong[4];
                BERSeconds = 0;
                System.Threading.Thread.Sleep(sleeptime);
                Wrapper.ReadBERRealTime(ref BER, ref BERSeconds);

                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("BER ch : " + lane + " = " + BER[lane] + " in " + BERSeconds + "s");

                }



                Console.WriteLine("Stopping RealtimeBER Error Free  : ");
                Wrapper.DoBERRealTime(0);

                Console.WriteLine("Press any Key to proceed");
                Console.ReadLine();

                Console.WriteLine("");
                Console.WriteLine("Starting RealtimeBER With Error : ");
                Wrapper.DoBERRealTime(1);
                BER = new ulong[4];
                BERSeconds = 0;

                for (lane = 0; lane < 1; lane++)
                {
                    // Same single-lane loop as the earlier error run, but the call passes 40
                    // instead of 1.
                    Console.WriteLine("Insert 40 Errors on ch : " + lane + " = " + Wrapper.ErrorInserationMode(lane, 40));

                }
                System.Threading.Thread.Sleep(sleeptime);
                Wrapper.ReadBERRealTime(ref BER, ref BERSeconds);

                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("BER ch : " + lane + " = " + BER[lane] + " in " + BERSeconds + "s");

                }


                Console.WriteLine("Stopping RealtimeBER With Error  : ");
                Wrapper.DoBERRealTime(0);

                Console.WriteLine("Press any Key to proceed");
                Console.ReadLine();

                Console.WriteLine("");
                Console.WriteLine("");
                //Eyescan
                for (lane = 0; lane < 4; lane++)
                {
                    Console.WriteLine("Set Phase to the middle for Channel: " + lane);
                    Wrapper.ChangeBERPhase(lane, 65, 128);
                    Console.WriteLine("Set BER Counter for channel: " + lane);
                    Wrapper.SetBERCounter(10); //timer in second
                }
                // The three arrays are sized 33024 and reused for every lane. The printing loop
                // below reads only the first 256*128 = 32768 entries of Data.
                double[] H = new double[33024];
                double[] V = new double[33024];
                double[] Data = new double[33024];
                int starti=0;
                for (lane = 0; lane < 4; lane++)
                {                  
                    // The read position restarts at 0 for each lane, so every lane's map is drawn
                    // from the start of Data.
                    starti = 0;
                    Console.WriteLine("Do Eye Scan ch : " + lane);
                    Wrapper.GetEye(lane, ref H, ref V, ref Data);
                    // Data is read row by row: 256 printed lines of 128 characters, with starti
                    // advancing once per character.
                    for (int i = 0; i < 256; i++)
                    {
                        for (int j = 0; j < 128; j++)
                        {
                            // A dot marks a value below 0.08 or exactly 1, and anything else
                            // prints as a space. For example, 0.05 and 1.0 print dots, while 0.5
                            // prints a blank.
                            if (Data[starti] < 0.08 || Data[starti] == 1)
                                Console.Write(".");
                            else
                                Console.Write(" ");

                            starti++;
                        }
                        Console.WriteLine("");
                    }
                    

                    
                    Console.WriteLine("");
                    
                }
                //Eyescan done

                MonitorEnum[] monitorName = {
                    MonitorEnum.M_TX_enable,MonitorEnum.M_RX_enable,MonitorEnum.M_TXpattern,MonitorEnum.M_RXpattern,
                    MonitorEnum.M_TXinvert,MonitorEnum.M_RXinvert,MonitorEnum.M_PatternLock,MonitorEnum.M_CustomPattern,
                    MonitorEnum.M_PreEmphasis,MonitorEnum.M_PostEmphasis,MonitorEnum.M_OutputLevel,MonitorEnum.M_LineRate
                };

                double result = 0;
                Console.WriteLine("");
                // The bound 12 matches the twelve entries in monitorName. Adding or removing an
                // entry there needs this count changed too, or the loop will skip items or index
                // past the end.
                for (int k = 0; k < 12;k++)
                {
                    Console.Write(monitorName[k] + " = ");
                    for (lane = 0; lane < 4; lane++)
                    {
                        // One result variable is reused for every item and lane, and Monitor
                        // writes into it by ref. The printed value is whatever the call left
                        // there.
                        Wrapper.Monitor(lane, monitorName[k], ref result);
                        Console.Write(result + " , ");
                        Console.Write("");
                    }
                    Console.WriteLine("");
                }
                Console.WriteLine("Exiting Application");
                // Waits for one line of input before Main returns and the program ends.
                Console.ReadLine();
            }


        }
    }



}
