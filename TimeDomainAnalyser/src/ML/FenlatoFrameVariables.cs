using System.Collections.Generic;
using FENLATIA.Wrapper;

namespace ML
{
    /// <summary>
    /// State shared by the program's panels: the connected board, its option panel and the TDR
    /// instrument that 006's wrapper drives.
    /// </summary>
    public static class FenlatoFrameVariables
    {
        public static int Board_Id;
        public static int Board_Model_Number;
        public static bool IsFPGABased;
        public static bool IsUsingPresets;
        public static int GuiPresetIndex;
        public static UC_Instrument_Connect_Interface UC_Instrument_Connect_Interface;
        public static List<int> scopeChannels = new List<int>();
        public static TDRWrapper TDA_Wrapper = new TDRWrapper(0);
    }
}
