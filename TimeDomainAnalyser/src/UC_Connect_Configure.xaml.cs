/*
 * Drives connecting to a time-domain board and choosing the instrument panel that configures it.
 * ConnectAndInitialize takes the address from the main window and branches into a simulation panel
 * or a hardware probe. The hardware probe opens a TDA_Wrapper session, reads the board ID and
 * model number, and then closes the session. The board ID picks the
 * UC_Instrument_Connect_Interface panel, which is put into Drawing_Grid and stored in
 * FenlatoFrameVariables, where other code, including the panels, reads the board ID, model number
 * and FPGA and preset flags. The Configure button runs its work through ShowProgressBarOnAction on
 * the UI dispatcher and then hands off to MainWindow.HandleInstrumentPanels. Disconnect resets the
 * flags, the panel and the shared scope channel list.
 */
using ML;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Threading;
using WPF = System.Windows.Controls;

namespace TimeDomainAnalyser
{
    // Interaction logic for the TDA user control(s)
    public partial class UC_Connect_Configure:UserControl
    {
        /*Class Variables*/
        #region Class Variables
        #region Set in InitializeAndConnect method.
        bool IsConfigured = false, IsSimulating = false, IsLoaded = false;
        private MainWindow MainWindow;
        /// <summary>
        /// These forward to the current panel, so they need a panel to be present.
        /// </summary>
        public bool IsBertEnabled => uc.IsBertEnabled;  
        public bool IsDsoEnabled => uc.IsDsoEnabled;
        public bool IsTDREnabled => uc.IsTdrEnabled; 
        ////Common variables for this class. These are referenced throughout the code
        int BoardId
        {
            // Board ID and model number live in FenlatoFrameVariables so that panels such as
            // UC_4003B can read them; the ID is 0 in simulation and before any probe.
            get => FenlatoFrameVariables.Board_Id;
            set => FenlatoFrameVariables.Board_Id = value;
        }
        int BoardModelNumber
        {
            get => FenlatoFrameVariables.Board_Model_Number;
            set => FenlatoFrameVariables.Board_Model_Number = value;
        }
        string BoardModel = ""; 
        /// <summary>
        /// Holds the address of the last hardware probe; ConnectAndInitialize compares it with the
        /// typed address to decide whether to keep the current panel.
        /// </summary>
        System.Net.IPAddress IP = System.Net.IPAddress.None;
        string CurrentIP { get => this.MainWindow.txtIP.Text; }
        UC_Instrument_Connect_Interface uc
        {
            get => FenlatoFrameVariables.UC_Instrument_Connect_Interface;
            set => FenlatoFrameVariables.UC_Instrument_Connect_Interface = value;
        }
        #endregion
        #endregion

        public UC_Connect_Configure()
        {
            // Formats the data specific to a TDA GUI such as
            // the appropriate settings, menus, tables, charts
            InitializeComponent();
        }

        /// <summary>
        /// TDA requires many settings that are not available with the existing vtapi. This method is called when the
        /// user control needs to be updated whether that would be choosing another option or pressing the "Connect" button.
        /// </summary>
        /// <param name="mainWindow">The main GUI which is referenced throughout the entire program.</param>
        public bool ConnectAndInitialize(MainWindow mainWindow)
        {
            MainWindow = mainWindow;
            this.Visibility = Visibility.Visible;
            // When already configured, the same address reopens the session only to run TurnOffTDR
            // and keeps the panel, while a different address clears the grid and falls through to
            // a full re-probe. Address text that does not parse returns false here, without
            // reinitialising.
            if (IsConfigured)
            {
                if (System.Net.IPAddress.TryParse(CurrentIP, out System.Net.IPAddress tmp))
                {
                    IsConfigured = IP.Equals(tmp);
                    if (IsConfigured)
                    {
                        FenlatoFrameVariables.TDA_Wrapper.APIConnect(CurrentIP, true);
                        TurnOffTDR();
                        FenlatoFrameVariables.TDA_Wrapper.APIDisconnect();
                    }
                    if (!IsConfigured)
                    { Drawing_Grid.Children.Clear(); }
                }
                else
                {
                    IsConfigured = false;
                    return IsConfigured;
                }
            }
            if (!IsConfigured)
            {
                try
                {
                    // Any address text beginning with "sim", in any case, selects the simulation
                    // panel instead of a hardware probe.
                    if (CurrentIP.ToLower().StartsWith("sim"))
                    { 
                        InitializeSimulation(); 
                    }
                    else 
                    { 
                        InitializeHardware(); 
                    }
                }
                catch (Exception exception)
                {
                    // Probe failures, such as a bad address, an unknown board ID or a board with
                    // no panel, are shown in red and leave the control unconfigured.
                    ShowMessage(exception.Message, Brushes.Red);
                    IsConfigured = false;
                    return IsConfigured; //Users should redo connection again.
                }
            }
            if (IsSimulating)
            { ShowMessage("Connected in simulation mode"); }
            else 
            { ShowMessage("Connected to " + BoardModel + " at " + CurrentIP); }
            IsConfigured = true;
            return IsConfigured;
        }
        
        /// <summary>
        /// Simulations are used to test out the gui without physically having a board.
        /// </summary>
        private void InitializeSimulation()
        {
            IsSimulating = true;
            // Simulation clears the shared board identity to zeros, so model-dependent code sees
            // model 0.
            BoardId = 0;
            BoardModel = "";
            BoardModelNumber = 0;
            uc = new UC_SIM();
            if (uc == null)
            {
                throw new Exception(BoardModel + " is currently not supported through this software");
            }
            Drawing_Grid.Children.Clear();
            Drawing_Grid.Children.Add((UIElement)uc);
        }

        /// <summary>
        /// IP's are reachable.
        /// </summary>
        private void InitializeHardware()
        {
            IsSimulating = false;
            // On failure TryParse also overwrites the stored IP, so a later same-address check
            // compares against that value.
            if (!System.Net.IPAddress.TryParse(CurrentIP, out IP))
            {
                throw new Exception("Invalid IP Address: " + CurrentIP);
            }
            int boardId = 0, modelNumber = 0;
            bool isUsingNewSiLab = false;
            FenlatoFrameVariables.TDA_Wrapper.APIConnect(CurrentIP, true);
            FenlatoFrameVariables.TDA_Wrapper.GetBoardInfo(ref boardId, ref modelNumber, ref isUsingNewSiLab);
            FenlatoFrameVariables.TDA_Wrapper.APIDisconnect();
            BoardId = boardId;
            BoardModelNumber = modelNumber;
            // A probe that leaves the board ID at 0 or below is treated as unreachable.
            if (BoardId <= 0)
            {
                throw new Exception("Could not connect to " + CurrentIP);
            }
            // Each connect starts with no panel and a non-FPGA board, so models that set no
            // panel here are rejected below.
            uc = null;
            FenlatoFrameVariables.IsFPGABased = false;
            switch (BoardId)
            {
                case 4004: BoardModel = "ML4004-PAM"; uc = new UC_PAM(); break;
                case 4339: BoardModel = "ML4039B-EQL"; break;
                case 4039: BoardModel = "ML4039"; break;
                case 4139: BoardModel = "ML4039-JIT"; break;
                case 4209: BoardModel = "ML4009-EQL"; break;
                case 4439: BoardModel = "ML4039B"; break;
                case 4319: BoardModel = "ML4039A"; break;
                case 4309: BoardModel = "ML4004"; uc = new UC_TDA(); break;
                case 4320: BoardModel = "Syvevio"; break;
                case 4009: BoardModel = "ML4009"; break;
                case 4109: BoardModel = "ML4009-JIT"; break;
                case 4839: BoardModel = "ML4003B"; uc = new UC_4003B(); break; //Current Firmware: v5.x+
                case 1015: BoardModel = "ML4004E"; FenlatoFrameVariables.IsFPGABased = true; uc = new UC_4004E(); break;
                // The ML4035 decides whether presets are used. Register 0x503 must not read 0xFF
                // and must have bit 5 set, e.g. 0x20 passes and 0xFF fails. Then the two EEPROM
                // words, combined high:low, must have the bit at GuiPresetIndex set.
                case 4035:
                    BoardModel = "ML4035";
                    FenlatoFrameVariables.IsFPGABased = true;
                    ushort val = 0;
                    bool success = FenlatoFrameVariables.TDA_Wrapper.APIConnect(CurrentIP, true) && FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister((ushort)0, (ushort)0, (ushort)0x503, ref val);
                    FenlatoFrameVariables.IsUsingPresets = val != 0xFF && (val >> 5 & 1) == 1; // bit 5 = 1 if checkboxes are disabled in the hardware.
                    TurnOffTDR();
                    if (FenlatoFrameVariables.IsUsingPresets)
                    {
                        ushort valH = 0, valL = 0;
                        success = success && FenlatoFrameVariables.TDA_Wrapper.ReadValueFromEEPROM(2, 2, ref valH);
                        success = success && FenlatoFrameVariables.TDA_Wrapper.ReadValueFromEEPROM(2, 3, ref valL);
                        // For example, valH 0x00 and valL 0x04 give popup 0x0004, so presets stay
                        // on only when GuiPresetIndex is 2; both bytes reading 0xFF turns presets
                        // off.
                        ushort popup = (ushort)(valH << 8 | valL);
                        FenlatoFrameVariables.IsUsingPresets = (valH != 0xFF || valL != 0xFF) && ((long)popup & (1L << FenlatoFrameVariables.GuiPresetIndex)) != 0;
                    }
                    FenlatoFrameVariables.TDA_Wrapper.APIDisconnect();
                    uc = new UC_4035(UC_4035_OnLayoutUpdate);
                    break;
                // Board IDs 7133 and 4075 are both reported as CT7133 and share its panel.
                case 7133:
                case 4075:
                    BoardModel = "CT7133";
                    FenlatoFrameVariables.IsFPGABased = true;
                    uc = new UC_CT7133();
                    break;
                case 4525: BoardModel = "ML4025-BTP-gen2"; FenlatoFrameVariables.IsFPGABased = true; uc = new UC_CT7133(); break;
                case 4425: BoardModel = "ML4025-TDR"; FenlatoFrameVariables.IsFPGABased = false; uc = new UC_CT7133(); break;
                case 7132: BoardModel = "CT7132"; FenlatoFrameVariables.IsFPGABased = true; uc = new UC_CT7132(); break;
                default:
                    throw new Exception("Unrecognized Board Id: " + BoardId);
            }
            // A board whose case built no panel is rejected.
            if (uc == null)
            {
                throw new Exception(BoardModel + " is currently not supported through this software");
            }
            Drawing_Grid.Children.Clear();
            Drawing_Grid.Children.Add((UIElement)uc);
            // Channels from a previous board are dropped so the new panel starts with an empty
            // scope channel list.
            FenlatoFrameVariables.scopeChannels.Clear();
        }

        /// <summary>
        /// Important for multi-lceular firmwares. 
        /// These rely on a register that disables the TX output of
        /// the chip based on whether the user wants to capture COM signals
        /// or TDR signals. This allows TDR signals to pass through to the
        /// DUT.
        /// </summary>
        public void TurnOffTDR()
        {
            ushort tdrControl = 565;
            ushort val = 0;
            FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(0, 0, 30, ref val);
            if (val != 331)
            {
                val = 0;
                FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(1, 0, tdrControl, ref val);
                for (int i = 0; i < 4; i++)
                {
                    val = 0;
                    FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(1, (ushort)i, 33, ref val);
                }
            }
        }

        /// <summary>
        /// Passed to the ML4035 panel as its layout callback; before Configure has run, its updates
        /// are ignored so MainWindow is not relaid out during setup.
        /// </summary>
        private void UC_4035_OnLayoutUpdate()
        {
            if (IsLoaded)
            {
                MainWindow.LayoutUpdate();
            }
        }

        private void btnDisconnect_Click(object sender, RoutedEventArgs e)
        {
            // For the ML4035 the same register sequence as TurnOffTDR runs inside its own session
            // before the panel is torn down.
            if (BoardId == 4035)
            {
                FenlatoFrameVariables.TDA_Wrapper.APIConnect(CurrentIP,true);
                ushort chipSel = 0;
                FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(0, 0, 30, ref chipSel);
                if (chipSel != 331)
                {
                    chipSel = 0;
                    FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(1, 0, 565, ref chipSel);
                    for (int i = 0; i < 4; i++)
                    {
                        chipSel = 0;
                        FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(1, (ushort)i, 33, ref chipSel);
                    }
                }
                FenlatoFrameVariables.TDA_Wrapper.APIDisconnect();
            }
            IsConfigured = false;
            IsLoaded = false;
            Drawing_Grid.Children.Clear();
            FenlatoFrameVariables.scopeChannels.Clear();
            // The panel's enable flags are cleared before MainWindow.Clear and before the shared
            // reference is dropped, so a later connect starts from a fresh panel.
            if (uc != null)
            {
                uc.IsBertEnabled = false;
                uc.IsDsoEnabled = false;
                uc.IsTdrEnabled = false;
                MainWindow.Clear();
                uc = null;
            }
            this.Visibility = Visibility.Hidden;
        }

        /// <summary>
        /// Configures the settings based on the TDA GUI Settings.
        /// </summary>
        private void btnConfig_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                ShowProgressBarOnAction(new Action(() =>
                {
                    // With no panel yet, Configure acts as Connect and returns without
                    // configuring.
                    if (uc == null)
                    {
                        ConnectAndInitialize(MainWindow);
                        return;
                    }
                    if (!uc.IsBertEnabled && !uc.IsDsoEnabled && !uc.IsTdrEnabled)
                    {
                        // Board 4035 offers BERT, DSO and TDR, board 307 offers DSO and TDR, and
                        // all other boards offer BERT and DSO, so the warning names only the modes
                        // that board has.
                        if(BoardId == 4035)
                        {
                            ShowMessage("Please enable either BERT, DSO or TDR", Brushes.Yellow);
                        }
                        else if(BoardId == 307)
                        {
                            ShowMessage("Please enable either DSO or TDR", Brushes.Yellow);
                        }
                        else
                        {
                            ShowMessage("Please enable either BERT or DSO", Brushes.Yellow);
                        }
                        return;
                    }
                    // With presets active on the ML4035, two register writes run with the DAC step
                    // first. The second writes 0x3 when BERT is enabled and 0x1 otherwise. Presets
                    // stay on only if the connect and both writes succeed.
                    if (BoardId == 4035 && FenlatoFrameVariables.IsUsingPresets)
                    {
                        bool success = FenlatoFrameVariables.TDA_Wrapper.APIConnect(CurrentIP,true);
                        ushort val = 0xD000;
                        success = success && FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(1, 2, 0xA, ref val); //Power Down DAC
                        val = (ushort)(uc.IsBertEnabled ? 0x3 : 0x1);
                        FenlatoFrameVariables.IsUsingPresets = success && FenlatoFrameVariables.TDA_Wrapper.APIAccessBoardRegister(1, 2, 0xB, ref val); //Clear Turnoff BERT bit
                        FenlatoFrameVariables.TDA_Wrapper.APIDisconnect();
                    }
                    MainWindow.HandleInstrumentPanels();
                    this.Visibility = Visibility.Hidden;

                }));
                // The action runs later on the dispatcher, so IsLoaded becomes true as soon as the
                // work is queued. Errors inside the action are shown by ShowProgressBarOnAction
                // rather than reaching this catch.
                this.IsLoaded = true;
            }
            catch (Exception)
            {
                this.IsLoaded = false;
            }
        }
        /// <summary>
        /// Informs the user of any errors that occurred or if they've successfully
        /// connected.
        /// </summary>
        /// <param name="message">The message that appears at the placeholders.</param>
        /// <param name="brush">The color that it should appear as or it's the default color.</param>
        private void ShowMessage(string message, Brush brush = null)
        {
            lblHeader.Text = message;
            // With no brush given, the text uses the TextBrush resource from the control's
            // resources.
            lblHeader.Foreground = brush == null ? FindResource("TextBrush") as Brush : brush;
        }

        /// <summary>
        /// Shows the progress bar while the action the user invoked is carried out.
        /// </summary>
        /// <param name="action">The action that the user will invoke.</param>
        private void ShowProgressBarOnAction(Action action)
        {
            pBar.Visibility = Visibility.Visible;
            // The action waits about 100 ms on a pool thread after the bar is shown and then runs
            // on the UI thread through Dispatcher.Invoke, so it can use controls directly. Any
            // exception it throws is shown in red instead of escaping the pool thread.
            System.Threading.ThreadPool.QueueUserWorkItem(e =>
            {
                System.Threading.Thread.Sleep(100);
                try
                {
                    Dispatcher.Invoke(action);
                }
                catch (Exception exception)
                {
                    Dispatcher.Invoke(new Action(() => ShowMessage(exception.Message, Brushes.Red)));
                }
                // Hiding at ContextIdle priority waits until higher-priority dispatcher work
                // queued by the action has run.
                Dispatcher.Invoke(new Action(() => { pBar.Visibility = Visibility.Hidden; }), DispatcherPriority.ContextIdle);
            });
        }
    }
}
