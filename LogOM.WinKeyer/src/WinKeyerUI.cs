/*
 * Runs the keyer window: text typed in the send box, the ten macro boxes and resent history
 * entries have their tokens expanded by AddToSendBuffer and are appended to
 * WinKeyerHardware.CWBuffer. The settings controls mirror the WkConfiguration held by Storage.
 * LoadSettings fills them with their change handlers detached, and after AttachEvents each change
 * writes its value back and, only while Storage.WinKeyerOpen is true, sends the matching command
 * to the device. Connect subscribes to the hardware's speed pot, echo and status events, whose
 * handlers go through Invoke before touching controls. Callsign, reports and remarks are copied to
 * the form tagged "DXLOGfrm" when their boxes lose focus, and two timers move the echo line to
 * history and release a held key.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO.Ports;
using System.Linq;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;

#endregion

namespace LogOM.WinKeyer
{
    /// <summary>
    /// Window that drives the keyer: typed and macro text goes to WinKeyerHardware.CWBuffer,
    /// settings controls mirror WkConfiguration and are pushed to the device while it is open, and
    /// the callsign and report fields are copied to the open form tagged "DXLOGfrm".
    /// </summary>
    public class WinKeyerUI : Form
    {
        private IContainer components;
        private SplitContainer splitContainerMain;
        private TabControl tabControl;
        private TabPage tabMacros;
        private TabPage tabSettings;
        private Button btnClose;
        private Button btnConnect;
        private ComboBox cbCommPort;
        private Label label8;
        private NumericUpDown DitDahRatio;
        private NumericUpDown Tail;
        private NumericUpDown LeadIn;
        private NumericUpDown Weight;
        private GroupBox groupPaddle;
        private RadioButton Mode_Plain;
        private RadioButton Mode_Iambic_B;
        private RadioButton Mode_Iambic_A;
        private RadioButton Mode_BugMode;
        private Label label7;
        private Label label12;
        private Label label11;
        private Label label10;
        private Label label9;
        private Label label23;
        private Label label2;
        private Label label1;
        private Label label22;
        private NumericUpDown Farns;
        private GroupBox groupBox5;
        private CheckBox Serial_In;
        private CheckBox rb_Footswitch;
        private RadioButton rb_WinKeyer_PTT;
        private RadioButton rb_Cancel_Cw;
        private Button btnReset;
        private CheckBox chReverse;
        private CheckBox paddle;
        private CheckBox dit;
        private CheckBox PotEnabled;
        private CheckBox Paddle_Echo;
        private CheckBox dah;
        private RadioButton Key;
        private RadioButton PTTType_Has_Actve;
        private Button btnSend;
        /// <summary>
        /// Holds the text for Send. Its control Name is "button", so the lookups by "button"+i in
        /// this class find the macro boxes "button1".."button10" and not this box.
        /// </summary>
        private TextBox cwtext;
        private Button btnClear;
        private CheckBox chAutospace;
        private Label label4;
        private NumericUpDown WPM_Max;
        private Label label6;
        private NumericUpDown WPM_Min;
        private Label label5;
        private NumericUpDown Wpm;
        private TextBox tbEcho;
        private Label label15;
        private Label label16;
        private SplitContainer splitContainer1;
        private TabPage tabMain;
        /// <summary>
        /// Send history. Each item is an ObjectForListBox that ShowHistory inserts at index 0; the
        /// list shows Description, and a double-click resends TheItem.
        /// </summary>
        private ListBox chReserved1;
        /// <summary>
        /// The control Name is "cbCallsign". The text fills the &lt;CALL&gt; and &lt;CALLSIGN&gt;
        /// tokens and is copied to the log form's callsign box on Leave.
        /// </summary>
        private TextBox tbHistory;
        private Label label17;
        /// <summary>
        /// userControlRST1 is named "RST_RCVD" and holds the received report. userControlRST2 is
        /// named "RST_SENT" and holds the sent report. AddToSendBuffer, loadTemplates and the Leave
        /// handlers rely on this pairing.
        /// </summary>
        private RSTUserControl.RSTUserControl userControlRST1;
        private RSTUserControl.RSTUserControl userControlRST2;
        private Label label18;
        private Label label19;
        private Label label20;
        /// <summary>
        /// Four items whose selected index is packed into pin-config bits 4 and 5 by SetOtherFlags
        /// and unpacked by LoadSettings.
        /// </summary>
        private ComboBox pinCfg;
        private Label label21;
        private Label label24;
        private Label label25;
        private NumericUpDown Kcomp;
        /// <summary>
        /// The ten macro buttons carry Tag "1".."10", which button_Click parses to find the macro
        /// box of the same number.
        /// </summary>
        private Button buttonF1;
        private Button buttonF2;
        private Button buttonF3;
        private Button buttonF4;
        private Button buttonF5;
        private Button buttonF6;
        private Button buttonF7;
        private Button buttonF8;
        private Button buttonF9;
        private Button buttonF10;
        private Button buttonStore;
        private TextBox textBoxF10;
        private Label labelF10;
        private TextBox textBoxF9;
        private Label labelF9;
        private TextBox textBoxF8;
        private Label labelF8;
        private TextBox textBoxF7;
        private Label labelF7;
        private TextBox textBoxF6;
        private Label labelF6;
        private TextBox textBoxF5;
        private Label labelF5;
        private TextBox textBoxF4;
        private Label labelF4;
        private TextBox textBoxF3;
        private Label labelF3;
        private TextBox textBoxF2;
        private Label labelF2;
        /// <summary>
        /// The macro boxes are named "button1".."button10". The F-key handler reaches them through
        /// these fields, and the buttons, loading and saving reach them by name, so both paths
        /// address the same ten boxes.
        /// </summary>
        private TextBox textBoxF1;
        private Label labelF1;
        private Label label13;
        private Button btnReloadPortList;
        private StatusStrip statusStrip1;
        /// <summary>
        /// Shows the text returned by OpenWinkey. Storage_WinKeyerStatusEvent colours it green
        /// while connected and red otherwise.
        /// </summary>
        private ToolStripStatusLabel toolStripOpen;
        private ToolStripStatusLabel toolStripStatus;
        private ToolStripStatusLabel toolStripOutput;
        private TabPage tabPage2;
        private TextBox textBox2;
        /// <summary>
        /// The control Name is "textBoxMyRemarks". Its text fills &lt;MYREMARKS&gt; and is copied
        /// to the log form's remarks box on Leave.
        /// </summary>
        private TextBox my99;
        private Label label26;
        private Button btnNew;
        private Button btnLogQso;
        /// <summary>
        /// When checked, readings from the speed pot no longer change Wpm, so the speed set in the
        /// window stays in force.
        /// </summary>
        private CheckBox chIgnorePot;
        /// <summary>
        /// Its CheckedChanged drives TopMost through confZeils_Change. The value is stored in
        /// WkConfiguration.KeepOnTop only by SaveSettings.
        /// </summary>
        private CheckBox KeepOnTop;
        /// <summary>
        /// A check box, not a button. Its checked state holds the key down through cmdSend_Click
        /// and is released by the 20-second timer or by unchecking.
        /// </summary>
        private CheckBox cmdSend;
        /// <summary>
        /// A drop-down list filled from resource strings. The stored sidetone code 1..10 is
        /// translated to and from the item text, never by position.
        /// </summary>
        private ComboBox Sidetone_Freq;
        private Label label27;
        private Label label28;
        private NumericUpDown SampAdj;
        private Button buttonLoad;
        private readonly KeysConverter _converter = new KeysConverter();
        /// <summary>
        /// Five-second timer; each echoed character restarts it, and when it fires the echo line
        /// moves to history.
        /// </summary>
        private readonly Timer _statusTimer = new Timer();
        /// <summary>
        /// Twenty-second limit on a manual key-down before it is released automatically.
        /// </summary>
        private readonly Timer _keyupTimer = new Timer();

        /// <summary>
        /// Only builds the controls. Timers, storage subscriptions, report lists and stored
        /// settings are set up later in WinKeyerUI_Load.
        /// </summary>
        public WinKeyerUI()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Restores the saved window position, hooks the storage events, loads report lists for the
        /// current mode, and fills the settings. Focus always ends in the text box, even when
        /// loading fails.
        /// </summary>
        void WinKeyerUI_Load(object sender, EventArgs e)
        {
            try
            {
				// Puts the window back where it was last saved. FormClosing records the position
				// again with AddLocation, so each close updates what the next Load restores.
				Storage.Storage.TheUserConfiguration.FormPositions.UpdateFormStatus(this);

                // Load fires only before the first show, and a user close only hides the form, so
                // these tick handlers are attached once per instance.
                _statusTimer.Interval = 5000;
                _statusTimer.Tick += statusTimer_Tick;

                _keyupTimer.Interval = 20000;
                _keyupTimer.Tick += keyupTimer_Tick;

                // These subscriptions let connection, mode and callsign changes made elsewhere in
                // the program update this window while it exists, hidden or not.
                Storage.Storage.WinKeyerStatusEvent += Storage_WinKeyerStatusEvent;
                Storage.Storage.ModeUpdatedEvent += Storage_ModeUpdatedEvent;
                Storage.Storage.CallsignUpdatedEvent += UpdateInputField;
                // Fills both report lists for the mode that is current when the window opens.
                // Later mode changes reach loadTemplates through Storage_ModeUpdatedEvent.
                loadTemplates(Storage.Storage.ActualMode);

                userControlRST1.SetDefaultValue();
                userControlRST2.SetDefaultValue();
                // Default sidetone selection. LoadSettings overrides it when the stored code
                // matches an item.
                Sidetone_Freq.SelectedIndex = 5;
                // The port list must be filled before LoadSettings, which selects the stored port
                // by its name within these items.
                cbCommPort.Items.Clear();
                try {
                cbCommPort.Items.Clear();
				// GetPortNames can fail on some systems; the list then stays empty and
				// LoadSettings selects nothing.
				cbCommPort.Items.AddRange(SerialPort.GetPortNames());
                } catch {
                }

                // Runs last, so the port list, the sidetone default and the report controls
                // already exist when the stored values are applied.
                LoadSettings();
            }
            catch (Exception ex)
            {
                // A failure is only logged. The window still opens with whatever controls were
                // filled before the exception.
                LogWriter.Write(ex);
            }
            finally
            {
                cwtext.Focus();
            }
        }

        void WinKeyerUI_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
				// Runs on every close attempt, including one that ends as a hide, so
				// WkConfiguration holds the control values each time the window goes away.
				SaveSettings();
				// Stores the current window position, which UpdateFormStatus reads back on the
				// next Load.
				Storage.Storage.TheUserConfiguration.FormPositions.AddLocation(this);
                // A user close only hides the form and cancels the close, so the same instance and
                // its Storage event subscriptions live on for the next show.
                if (e.CloseReason == CloseReason.UserClosing)
                {
                    // Any other close reason, such as application shutdown, skips this branch and
                    // lets the form close for real.
                    Hide();
                    e.Cancel = true;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // Rethrown after logging, so a failure while saving propagates out of the closing
                // handler.
                throw;
            }
        }

        void btnConnect_Click(object sender, EventArgs e)
        {
            try
            {
				// The hardware events are subscribed only after OpenWinkey returns. If opening
				// throws, nothing is subscribed and the status label keeps its old text.
				toolStripOpen.Text = WinKeyerHardware.OpenWinkey(cbCommPort.Text, Storage.Storage.TheUserConfiguration.WkConfiguration);
                WinKeyerHardware.SpeedPotUpdatedEvent += WinKeyerHardware_SpeedPotUpdatedEvent;
                WinKeyerHardware.EchoBufferEvent += DisplayEchoChar;
                WinKeyerHardware.StatusChangeEvent += WinKeyerHardware_StatusChangeEvent;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // Focus moves to the callsign box after Connect, whether or not the port opened.
                tbHistory.Focus();
            }
        }

        void btnClose_Click(object sender, EventArgs e)
        {
            try
            {
                // The port is closed before the handlers are removed. If CloseWinkey throws, the
                // catch skips the three removals and the handlers stay attached.
                WinKeyerHardware.CloseWinkey();

                // Unsubscribing prevents duplicate handlers when Connect is pressed again, since
                // each connect subscribes once more.
                WinKeyerHardware.SpeedPotUpdatedEvent -= WinKeyerHardware_SpeedPotUpdatedEvent;
                WinKeyerHardware.EchoBufferEvent -= DisplayEchoChar;
                WinKeyerHardware.StatusChangeEvent -= WinKeyerHardware_StatusChangeEvent;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        void btnReloadPortList_Click(object sender, EventArgs e)
        {
            try
            {
                // Clearing drops the current selection, and it is not restored here. If
                // GetPortNames throws, the list stays empty because Clear has already run.
                cbCommPort.Items.Clear();
				cbCommPort.Items.AddRange(SerialPort.GetPortNames());
            }
            catch
            {
            }
        }

        #region settings

        /// <summary>
        /// Copies every stored keyer setting into the settings controls. Numeric values a control
        /// rejects are replaced by a default that is written back, the bit registers WK_PinCfg and
        /// WK_ModeReg are unpacked into check boxes and radio buttons, and the macro boxes are
        /// filled from WkMacros.
        /// </summary>
        private void LoadSettings()
        {
            try
            {
                // Handlers are detached while controls are filled from storage. Otherwise each
                // assignment would write back into WkConfiguration and, with the keyer open, send
                // a command per control. AttachEvents at the end turns them back on.
                DetachEvents();
                // FindStringExact returns -1 when the saved port is not present now; the next
                // check then falls back to the first port listed.
                cbCommPort.SelectedIndex = cbCommPort.FindStringExact(Storage.Storage.TheUserConfiguration.WkConfiguration.ComPort);

                // With no ports at all, the selection stays -1 and the combo text is empty.
                // SaveSettings would then store an empty ComPort.
                if (cbCommPort.SelectedIndex == -1 && cbCommPort.Items.Count > 0)
                {
                    cbCommPort.SelectedIndex = 0;
                }

                try
                {
                    // NumericUpDown.Value throws when the stored value is outside the control's
                    // Minimum/Maximum. The fallback writes the default both to the control and
                    // back into storage, so the two agree.
                    LeadIn.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_LeadIn);
                }
                catch
                {
                    LeadIn.Value = 0;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_LeadIn = Convert.ToByte(LeadIn.Value);
                }

                try
                {
                    // SampAdj accepts at most 99, so a stored value of 100 or more falls back to
                    // 0.
                    SampAdj.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_SampAdj);
                }
                catch
                {
                    SampAdj.Value = 0;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_SampAdj = Convert.ToByte(SampAdj.Value);
                }

                try
                {
                    DitDahRatio.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_DitDahRatio);
                }
                catch (Exception)
                {
                    // DitDahRatio only accepts 33..66, so a stored 0 lands here and becomes 50.
                    DitDahRatio.Value = 50;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_DitDahRatio = Convert.ToByte(DitDahRatio.Value);
                }

                try
                {
                    Tail.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Tail);
                }
                catch (Exception)
                {
                    Tail.Value = 0;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Tail = Convert.ToByte(Tail.Value);
                }

                try
                {
                    Weight.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Weight);
                }
                catch (Exception)
                {
                    // 50 matches the initial Weight value the designer gives the control.
                    Weight.Value = 50;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Weight = Convert.ToByte(Weight.Value);
                }

                try
                {
                    Farns.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Farns);
                }
                catch (Exception)
                {
                    // Any stored value the control rejects falls back to 18, which is also written
                    // back to storage.
                    Farns.Value = 18;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Farns = Convert.ToByte(Farns.Value);
                }

                try
                {
                    Kcomp.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Kcomp);
                }
                catch (Exception)
                {
                    Kcomp.Value = 0;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Kcomp = Convert.ToByte(Kcomp.Value);
                }

                // KeepOnTop.CheckedChanged is wired in the designer and is not among the detached
                // handlers. When the stored value is true, this assignment therefore runs
                // confZeils_Change and sets TopMost immediately.
                KeepOnTop.Checked = Storage.Storage.TheUserConfiguration.WkConfiguration.KeepOnTop;

                rb_Footswitch.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 0);
                Serial_In.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 1);
                // rb_Cancel_Cw and rb_WinKeyer_PTT are radio buttons in the same group box, so
                // checking one clears the other. If both bits 2 and 3 are set, the later
                // assignment to rb_WinKeyer_PTT wins. If neither is set, both stay clear.
                rb_Cancel_Cw.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 2);
                rb_WinKeyer_PTT.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 3);

                // All paddle radio buttons share groupPaddle, so setting one checked clears the
                // others. For 0x30 Bug is checked first and then Plain, which clears Bug. For 0x10
                // only Bug is checked, because setting Plain to false does not touch the other
                // buttons.
                Mode_BugMode.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 4);
                Mode_Plain.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 4) & Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 5);

                // Only the bit-5-without-bit-4 pattern is split further by pin-config bits 6 and
                // 7. When no branch sets a radio button, the designer default (Iambic A) stays
                // checked.
                if (Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 5) & !Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 4))
                {
                    if (Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 6))
                    {
                        Key.Checked = true;
                    }
                    else if (Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 7))
                    {
                        PTTType_Has_Actve.Checked = true;
                    }
                    else
                    {
                        Mode_Iambic_B.Checked = true;
                    }
                }

                try
                {
                    // Pin-config bits 4 and 5 form a two-bit index into pinCfg: bit 4 adds 1 and
                    // bit 5 adds 2. For example, both set gives index 3. SetOtherFlags writes the
                    // same encoding back.
                    var hangLowBit = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 4);
                    var hangHighBit = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg, 5);

                    var hilo = 0;

                    if (hangLowBit)
                    {
                        hilo++;
                    }

                    if (hangHighBit)
                    {
                        hilo += 2;
                    }

                    pinCfg.SelectedIndex = hilo;
                }
                catch (Exception)
                {
                    pinCfg.SelectedIndex = 0;
                }

                // The stored sidetone code (1..10) is mapped to combo text. The strings here, in
                // SaveSettings and in Sidetone_Freq_SelectedIndexChanged must match the resource
                // item texts exactly, or FindStringExact returns -1 and the selection is cleared.
                // Any other code leaves the current selection unchanged.
                switch (Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone)
                {
                    case 10:
                        // Each case selects by item text rather than by index, so the order of the
                        // resource items does not affect which code maps to which item.
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("7,812kHz");
                        break;
                    case 9:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("706Hz");
                        break;
                    case 8:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("750Hz");
                        break;
                    case 7:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("400Hz");
                        break;
                    case 6:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("494Hz");
                        break;
                    case 5:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("523Hz");
                        break;
                    case 4:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("604Hz");
                        break;
                    case 3:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("698Hz");
                        break;
                    case 2:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("800Hz");
                        break;
                    case 1:
                        Sidetone_Freq.SelectedIndex = Sidetone_Freq.FindStringExact("906Hz");
                        break;
                }


                // Bits 0, 1, 2, 3 and 6 map straight to check boxes, and bit 7 is read inverted
                // into dah. For example, 0x44 checks PotEnabled (bit 2) and Paddle_Echo (bit 6),
                // and with bit 7 clear it also checks dah.
                chReverse.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 0);
                paddle.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 1);
                PotEnabled.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 2);
                dit.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 3);
                Paddle_Echo.Checked = Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 6);
                dah.Checked = !Functions.IsBitSet(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg, 7);


                try
                {
                    // Wpm accepts 5..120, so a stored 0 or anything above 120 falls back to 25.
                    Wpm.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Speed);
                }
                catch
                {
                    Wpm.Value = 25;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Speed = Convert.ToByte(Wpm.Value);
                }

                try
                {
                    // WPM_Min accepts 5..98 and WPM_Max 6..99. Their handlers are detached here,
                    // so the two values are not checked against each other while loading.
                    WPM_Min.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMin);
                }
                catch
                {
                    WPM_Min.Value = 25;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMin = Convert.ToByte(WPM_Min.Value);
                }

                try
                {
                    WPM_Max.Value = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMax);
                }
                catch
                {
                    WPM_Max.Value = 30;
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMax = Convert.ToByte(WPM_Max.Value);
                }

                // The echo box is shown only while paddle echo or the speed pot is enabled;
                // label13 takes its place otherwise. Mode_Changed repeats this after each change.
                label15.Visible = Paddle_Echo.Checked || PotEnabled.Checked;
                tbEcho.Visible = Paddle_Echo.Checked || PotEnabled.Checked;
                label13.Visible = !Paddle_Echo.Checked && !PotEnabled.Checked;

                try
                {
                for (int i = 1; i <= 10; i++) {
                // The ten macro text boxes are named "button1".."button10" (their field names are
                // textBoxF1..F10); Find with true searches nested containers such as the tab
                // pages. The index i-1 throws if WkMacros holds fewer than ten entries, and the
                // catch below then leaves the remaining boxes as they were.
                TextBox macroBox = (this.Controls.Find("button" + i, true)[0] as TextBox);
                // Entries are used exactly as stored. Trimming and upper-casing happen only when
                // loadMacroFile copies the boxes into WkMacros.
                macroBox.Text = Storage.Storage.TheUserConfiguration.WkConfiguration.WkMacros[i-1];
                }
                }
                catch (Exception ex)  {
                    LogWriter.Write(ex);
                }
                // If an exception is thrown before this line, the outer catch skips it and the
                // settings handlers stay detached until LoadSettings runs again.
                AttachEvents();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Writes all control values into WkConfiguration without sending anything to the device.
        /// SetModes and SetOtherFlags rebuild the two bit registers as well.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                // The combo text is the displayed port name, which is empty when nothing is
                // selected.
                Storage.Storage.TheUserConfiguration.WkConfiguration.ComPort = cbCommPort.Text;
                // If any Convert.ToByte throws, the catch logs it, and every later field,
                // including the mode and pin registers rebuilt at the end, keeps its previous
                // stored value.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_LeadIn = Convert.ToByte(LeadIn.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_DitDahRatio = Convert.ToByte(DitDahRatio.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Tail = Convert.ToByte(Tail.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Weight = Convert.ToByte(Weight.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Farns = Convert.ToByte(Farns.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Kcomp = Convert.ToByte(Kcomp.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_SampAdj = Convert.ToByte(SampAdj.Value);

                // Text that matches none of the items leaves the stored sidetone code unchanged.
                switch (Sidetone_Freq.Text)
                {
                    case "7,812kHz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 10;
                        break;
                    case "706Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 9;
                        break;
                    case "750Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 8;
                        break;
                    case "400Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 7;
                        break;
                    case "494Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 6;
                        break;
                    case "523Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 5;
                        break;
                    case "604Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 4;
                        break;
                    case "698Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 3;
                        break;
                    case "800Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 2;
                        break;
                    case "906Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 1;
                        break;
                }


                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Speed = Convert.ToByte(Wpm.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMin = Convert.ToByte(WPM_Min.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMax = Convert.ToByte(WPM_Max.Value);
                Storage.Storage.TheUserConfiguration.WkConfiguration.KeepOnTop = KeepOnTop.Checked;

                // SetModes runs before SetOtherFlags. Both write pin-config bits 6 and 7 from the
                // same Key and PTT radio buttons, so this order does not change the stored pin
                // config.
                SetModes();
                SetOtherFlags();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Must subscribe exactly the handlers DetachEvents removes. Some of them are also wired in
        /// InitializeComponent, and removing a handler that is not attached is a no-op.
        /// </summary>
        private void AttachEvents()
        {
            cbCommPort.SelectedIndexChanged += cbCommPort_SelectedIndexChanged;
            pinCfg.SelectedIndexChanged += OtherSettings_Changed;
            LeadIn.ValueChanged += LeadIn_ValueChanged;
            DitDahRatio.ValueChanged += DitDahRatio_ValueChanged;
            Tail.ValueChanged += Tail_ValueChanged;
            Weight.ValueChanged += Weight_ValueChanged;
            Farns.ValueChanged += Farns_ValueChanged;
            Kcomp.ValueChanged += Kcomp_ValueChanged;
            SampAdj.ValueChanged += SampAdj_ValueChanged;
            Sidetone_Freq.SelectedIndexChanged += Sidetone_Freq_SelectedIndexChanged;
            // The designer also wires OtherSettings_Changed to these four pin controls.
            // DetachEvents removed that copy first, so after AttachEvents each of them has exactly
            // one subscription and runs the handler once per change.
            rb_Footswitch.CheckedChanged += OtherSettings_Changed;
            Serial_In.CheckedChanged += OtherSettings_Changed;
            rb_Cancel_Cw.CheckedChanged += OtherSettings_Changed;
            rb_WinKeyer_PTT.CheckedChanged += OtherSettings_Changed;

            // Every radio button and option check box in the paddle group shares Mode_Changed,
            // which rebuilds the whole mode register rather than a single bit.
            Mode_Plain.CheckedChanged += Mode_Changed;
            Mode_BugMode.CheckedChanged += Mode_Changed;
            Mode_Iambic_A.CheckedChanged += Mode_Changed;
            Mode_Iambic_B.CheckedChanged += Mode_Changed;
            Key.CheckedChanged += Mode_Changed;
            PTTType_Has_Actve.CheckedChanged += Mode_Changed;

            dit.CheckedChanged += Mode_Changed;
            paddle.CheckedChanged += Mode_Changed;
            chReverse.CheckedChanged += Mode_Changed;
            dah.CheckedChanged += Mode_Changed;
            Paddle_Echo.CheckedChanged += Mode_Changed;
            PotEnabled.CheckedChanged += Mode_Changed;

            // WPM_Min_Changed and WPM_Max_Changed correct each other by assigning to the other
            // control. Both need to be attached for such a correction to end with the range stored
            // and sent.
            Wpm.ValueChanged += Wpm_Changed;
            WPM_Min.ValueChanged += WPM_Min_Changed;
            WPM_Max.ValueChanged += WPM_Max_Changed;
        }

        /// <summary>
        /// Mirrors AttachEvents in the same order. A handler added there must also be removed here,
        /// or LoadSettings would run it while filling controls from storage.
        /// </summary>
        private void DetachEvents()
        {
            try
            {
                cbCommPort.SelectedIndexChanged -= cbCommPort_SelectedIndexChanged;
                pinCfg.SelectedIndexChanged -= OtherSettings_Changed;
                LeadIn.ValueChanged -= LeadIn_ValueChanged;
                DitDahRatio.ValueChanged -= DitDahRatio_ValueChanged;
                Tail.ValueChanged -= Tail_ValueChanged;
                Weight.ValueChanged -= Weight_ValueChanged;
                Farns.ValueChanged -= Farns_ValueChanged;
                Kcomp.ValueChanged -= Kcomp_ValueChanged;
                SampAdj.ValueChanged -= SampAdj_ValueChanged;
                Sidetone_Freq.SelectedIndexChanged -= Sidetone_Freq_SelectedIndexChanged;
                rb_Footswitch.CheckedChanged -= OtherSettings_Changed;
                Serial_In.CheckedChanged -= OtherSettings_Changed;
                rb_Cancel_Cw.CheckedChanged -= OtherSettings_Changed;
                rb_WinKeyer_PTT.CheckedChanged -= OtherSettings_Changed;

                Mode_Plain.CheckedChanged -= Mode_Changed;
                Mode_BugMode.CheckedChanged -= Mode_Changed;
                Mode_Iambic_A.CheckedChanged -= Mode_Changed;
                Mode_Iambic_B.CheckedChanged -= Mode_Changed;
                Key.CheckedChanged -= Mode_Changed;
                PTTType_Has_Actve.CheckedChanged -= Mode_Changed;

                dit.CheckedChanged -= Mode_Changed;
                paddle.CheckedChanged -= Mode_Changed;
                chReverse.CheckedChanged -= Mode_Changed;
                dah.CheckedChanged -= Mode_Changed;
                Paddle_Echo.CheckedChanged -= Mode_Changed;
                PotEnabled.CheckedChanged -= Mode_Changed;

                Wpm.ValueChanged -= Wpm_Changed;
                WPM_Min.ValueChanged -= WPM_Min_Changed;
                WPM_Max.ValueChanged -= WPM_Max_Changed;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }
        #endregion

        #region schnellmacros

        /// <summary>
        /// wk_reset is sent directly. btnReset is enabled only while connected, as
        /// Storage_WinKeyerStatusEvent sets it.
        /// </summary>
        void btnReset_Click(object sender, EventArgs e)
        {
            WinKeyerHardware.wk_reset();
        }
        /// <summary>
        /// btnSend is also the form's AcceptButton, so Enter in the single-line text box ends up
        /// here too.
        /// </summary>
        void sendButton_Click(object sender, EventArgs e)
        {
            
            // With autospace on, cwtext_KeyPress has already queued each character as it was
            // typed, so Send only files the line in history and clears the box.
            if (chAutospace.Checked)
            {
                ShowHistory(cwtext.Text);
                cwtext.Text = string.Empty;
            }
            else {
            // Leading and trailing spaces are dropped here, so a line made only of blanks sends
            // nothing.
            SendCW(cwtext.Text.Trim());
            }
        }

        /// <summary>
        /// KeyPress runs before the character reaches the box. KeyChar is the character as typed,
        /// not as displayed by CharacterCasing.Upper; AddToSendBuffer upper-cases it.
        /// </summary>
        void cwtext_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                if (chAutospace.Checked)
                {
                    // With addToHistory false, each keystroke is appended without an <AS> prefix
                    // and without a history line. The typed text reaches history through the
                    // length check below or through Send.
                    AddToSendBuffer(e.KeyChar.ToString(), false);
                    // In autospace mode the typed line is moved to history once it exceeds 15
                    // characters, keeping the box short. The key just pressed is not yet part of
                    // Text when this runs.
                    if (cwtext.Text.Length > 15)
                    {
                        ShowHistory(cwtext.Text.Trim());
                        cwtext.Text = string.Empty;
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Empty text is ignored. The input box is always cleared and refocused afterwards, even
        /// when sending fails.
        /// </summary>
        private void SendCW(string cwstring)
        {
            try
            {
                if (string.IsNullOrEmpty(cwstring))
                {
                    return;
                }
                // <AS> is prepended only when text is already queued. AddToSendBuffer adds its own
                // <AS> as well, because SendCW always asks for history.
                if (WinKeyerHardware.CWBuffer.Length > 0)
                {
                    cwstring = "<AS>" + cwstring;
                }
                AddToSendBuffer(cwstring, true);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                cwtext.Text = string.Empty;
                cwtext.Focus();
            }
        }

        /// <summary>
        /// Clears both the device buffer and the typed text. btnClear is also the form's
        /// CancelButton, so Esc does the same.
        /// </summary>
        void cmdClear_Click(object sender, EventArgs e)
        {
            try
            {
                WinKeyerHardware.wk_clearbuf();
                // Only the typed text is cleared. History, callsign and reports stay as they are.
                cwtext.Text = string.Empty;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
				btnSend.Focus();
            }
        }

        /// <summary>
        /// Expands the &lt;...&gt; tokens and appends the result to the keyer buffer. The text is
        /// upper-cased first, so tokens typed in lower case still match. Nothing is queued while
        /// the keyer is closed, but history is still written through ShowHistory by callers.
        /// </summary>
        private void AddToSendBuffer(string cwstring, bool addToHistory)
        {
            try
            {
                cwstring = cwstring.ToUpper();

                // <MYCALL> is not contained in <MYCALLSIGN>, because the closing bracket differs,
                // and the same holds for <CALL> and <CALLSIGN>. The order of these replacements
                // therefore does not matter.
                cwstring = cwstring.Replace("<MYCALL>", Storage.Storage.TheUserConfiguration.Station_callsign);
                cwstring = cwstring.Replace("<MYCALLSIGN>", Storage.Storage.TheUserConfiguration.Station_callsign);

                // Both spellings take the callsign from tbHistory. It is the control named
                // "cbCallsign" and holds the callsign, not a history list.
                cwstring = cwstring.Replace("<CALL>", tbHistory.Text.Trim()).Replace("<CALLSIGN>", tbHistory.Text.Trim());

                // <TORST> and <FMRST> send the report with each 9 as the Morse abbreviation N:
                // "599" becomes "5NN". <RST> and <SNT> send the digits unchanged. These tokens do
                // not overlap, so their order here does not matter.
                cwstring = cwstring.Replace("<TORST>", userControlRST2.GetRSTValue().Replace('9', 'N'));
                cwstring = cwstring.Replace("<FMRST>", userControlRST1.GetRSTValue().Replace('9', 'N'));

                // Both <RST> and <SNT> take the sent report from userControlRST2. Only <FMRST>
                // reads the received report.
                cwstring = cwstring.Replace("<RST>", userControlRST2.GetRSTValue());
                cwstring = cwstring.Replace("<SNT>", userControlRST2.GetRSTValue());

                // A null configuration value removes the token, since String.Replace treats a null
                // replacement as an empty string.
                cwstring = cwstring.Replace("<MYNAME>", Storage.Storage.TheUserConfiguration.My_name);
                cwstring = cwstring.Replace("<MYCOUNTRY>", Storage.Storage.TheUserConfiguration.My_country);
                cwstring = cwstring.Replace("<MYGRID>", Storage.Storage.TheUserConfiguration.My_gridsquare);
                cwstring = cwstring.Replace("<MYIOTA>", Storage.Storage.TheUserConfiguration.My_iota);
                cwstring = cwstring.Replace("<OPERATOR>", Storage.Storage.TheUserConfiguration.TheOperator);
                cwstring = cwstring.Replace("<MYRIG>", Storage.Storage.TheUserConfiguration.My_rig);
                cwstring = cwstring.Replace("<MYSOTAREF>", Storage.Storage.TheUserConfiguration.MySotaRef);
                cwstring = cwstring.Replace("<MYQTH>", Storage.Storage.TheUserConfiguration.My_city);
                cwstring = cwstring.Replace("<MYANTENNA>", Storage.Storage.TheUserConfiguration.My_antenna);
                // The remarks come from the box on this window, not from the stored configuration.
                cwstring = cwstring.Replace("<MYREMARKS>", my99.Text);

                // Filled from control "F1" on the open "DXLOGfrm" form, and only when that control
                // is a visible TextBox. Otherwise the token is removed. If no such form is open,
                // the token stays in the text.
                if (cwstring.Contains("<LOGFIELD1>"))
                {
                    try
                    {
                        // Every open form with the tag is visited. The first one replaces the
                        // token, and later ones find nothing left to replace.
                        foreach (Form theOpenForm in Application.OpenForms)
                        {
                            if (theOpenForm.Tag != null && theOpenForm.Tag.ToString() == "DXLOGfrm")
                            {
                                var sendInputField = theOpenForm.Controls.Find("F1", true);
                                // The type test uses equality, so it accepts an exact TextBox and
                                // skips a subclass. Find with true also searches nested containers
                                // of the log form.
                                if (sendInputField != null && sendInputField.Count() > 0 && sendInputField[0].Visible && sendInputField[0].GetType() == typeof(TextBox))
                                {
                                    cwstring = cwstring.Replace("<LOGFIELD1>", ((TextBox)sendInputField[0]).Text);
                                }
                                else 
                                {
                                    cwstring = cwstring.Replace("<LOGFIELD1>", string.Empty);
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }
                }

                // Same as <LOGFIELD1>, but with control "F2" and without the Visible check.
                if (cwstring.Contains("<LOGFIELD2>"))
                {
                    try
                    {
                        foreach (Form theOpenForm in Application.OpenForms)
                        {
                            if (theOpenForm.Tag != null && theOpenForm.Tag.ToString() == "DXLOGfrm")
                            {
                                var sendInputField = theOpenForm.Controls.Find("F2", true);
                                if (sendInputField != null && sendInputField.Count() > 0 &&  sendInputField[0].GetType() == typeof(TextBox))
                                {
                                    cwstring = cwstring.Replace("<LOGFIELD2>", ((TextBox)sendInputField[0]).Text);
                                }
                                else 
                                {
                                    cwstring = cwstring.Replace("<LOGFIELD2>", string.Empty);
                                }

                             }
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write(ex);
                    }
                }

                // Upper-cased again because the substituted values (name, QTH, remarks) may
                // contain lower case.
                cwstring = cwstring.ToUpper();
                if (Storage.Storage.WinKeyerOpen)
                {
                    // A lone <BACKSPACE> deletes the last character still waiting in the buffer
                    // instead of being queued. With an empty buffer it falls through and is
                    // appended as text.
                    if (WinKeyerHardware.CWBuffer.Length > 0 && cwstring == "<BACKSPACE>")
                    {
                        WinKeyerHardware.CWBuffer = WinKeyerHardware.CWBuffer.Substring(0, WinKeyerHardware.CWBuffer.Length - 1);
                    }
                    else
                    {
                        // Whole messages are logged to history and prefixed with <AS>. Single
                        // keystrokes from autospace typing are appended as they are.
                        if (addToHistory)
                        {
                            // For example, with callsign ABC and sent report 599, "<CALL> <TORST>"
                            // expands to "ABC 5NN". That text goes to history, and "<AS>ABC 5NN"
                            // is appended to the buffer.
                            ShowHistory(cwstring.Trim());
                            cwstring = "<AS>" + cwstring.ToUpper();
                        }
                        // Text reaches the device only by being appended to
                        // WinKeyerHardware.CWBuffer. Anything already waiting there stays ahead of
                        // it.
                        WinKeyerHardware.CWBuffer += cwstring;
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Adds a sent line to the top of the list. Timestamps use UTC; while the keyer is closed
        /// the line is marked offline instead. Empty input is ignored.
        /// </summary>
        private void ShowHistory(string call)
        {
            try
            {
                if (string.IsNullOrEmpty(call))
                {
                    return;
                }

                var historyMessage = string.Empty;

                // TheItem keeps the bare text, and Description holds the line shown in the list.
                // The double-click handler resends TheItem.
                var lb = new ObjectForListBox();
                lb.TheItem = call;

                // DateTime's default ToString uses the current culture's date and time format.
                historyMessage = DateTime.UtcNow + " - " + call;

                if (!Storage.Storage.WinKeyerOpen)
                {
                    // Offline lines replace the timestamped text, so they carry no time.
                    historyMessage = "VFD OFFLINE: " + call;
                }

                lb.Description = historyMessage;

                // The list is held at about 31 entries: once there are more than 30, each insert
                // at the top drops the oldest entry from the bottom.
                if (chReserved1.Items.Count <= 30)
                {
                    // For example, with 30 entries the insert gives 31. With 31 entries the insert
                    // gives 32, and the last is removed, back to 31.
                    chReserved1.Items.Insert(0, lb);
                }
                else
                {
                    chReserved1.Items.Insert(0, lb);
                    try
                    {
                        chReserved1.Items.RemoveAt(chReserved1.Items.Count - 1);
                    }
                    catch
                    {
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }
        #endregion

        #region templates

        /// <summary>
        /// Picks the report list by mode: phone-like modes use the phone list with default "59", CW
        /// uses the CW list with "599", modes starting with MODE_DIG use the digital list with
        /// "-20", and anything else uses the phone list with no default. The phone and CW tests
        /// compare the trimmed text exactly, and only the digital test upper-cases it.
        /// </summary>
        private void loadTemplates(string mode)
        {
            try
            {
                // The current reports are kept before the lists are reloaded and restored
                // afterwards, so a mode change does not reset what the operator entered. SetValue
                // receives the old value even when the new list may not contain it.
                var previousSentRst = userControlRST2.GetRSTValue();
                var previousRcvdRst = userControlRST1.GetRSTValue();

                // Trimmed because the mode comes from storage events. The digital check is a
                // prefix test on the upper-cased mode, so every mode starting with MODE_DIG uses
                // the digital list.
                mode = mode.Trim();
                if (mode == Constants.MODE_PHONE || mode == Constants.MODE_SSB || mode == ConstantsModeNames.LSB ||
                    mode == ConstantsModeNames.USB || mode == ConstantsModeNames.FM)
                {
                    // The same list feeds both report controls, so sent and received always offer
                    // the same choices.
                    var toRST = Functions.loadTxtData(Constants.Log4OMFolder + @"\Templates\RST_Phone.txt");
                    userControlRST2.ResetList(toRST, "59");
                    userControlRST1.ResetList(toRST, "59");
                    userControlRST2.SetValue(previousSentRst);
                    userControlRST1.SetValue(previousRcvdRst);
                }
                else if (mode == Constants.MODE_CW)
                {
                    var toRST = Functions.loadTxtData(Constants.Log4OMFolder + @"\Templates\RST_CW.txt");
                    userControlRST2.ResetList(toRST, "599");
                    userControlRST1.ResetList(toRST, "599");
                    userControlRST2.SetValue(previousSentRst);
                    userControlRST1.SetValue(previousRcvdRst);
                }
                else if (mode.ToUpper().StartsWith(Constants.MODE_DIG))
                {
                    var toRST = Functions.loadTxtData(Constants.Log4OMFolder + @"\Templates\RST_Dig.txt");
                    userControlRST2.ResetList(toRST, "-20");
                    userControlRST1.ResetList(toRST, "-20");
                    userControlRST2.SetValue(previousSentRst);
                    userControlRST1.SetValue(previousRcvdRst);
                }
                else
                {
                    // Unknown modes reuse the phone list with an empty default.
                    var toRST = Functions.loadTxtData(Constants.Log4OMFolder + @"\Templates\RST_Phone.txt");
                    userControlRST2.ResetList(toRST, string.Empty);
                    userControlRST1.ResetList(toRST, string.Empty);
                    userControlRST2.SetValue(previousSentRst);
                    userControlRST1.SetValue(previousRcvdRst);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }
        #endregion

        private void button_Click(object sender, EventArgs e)
        {
            try
            {
                // The button's Tag ("1".."10") pairs it with the macro box named "button"+Tag. A
                // missing or non-numeric Tag throws and is logged.
                var ind = int.Parse(((Button)sender).Tag.ToString());
                // Index [0] throws when no control has that name, and the catch logs it. The
                // as-cast gives null for a control that is not a TextBox.
                TextBox sendTB = (this.Controls.Find("button" + ind, true)[0] as TextBox);
                if (!string.IsNullOrEmpty(sendTB.Text))
                {
                    SendCW(sendTB.Text);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Bound to buttonStore's Click. It saves the macro boxes through loadMacroFile rather than
        /// loading a template.
        /// </summary>
        private void buttonLoadTemplate_Click(object sender, EventArgs e)
        {
            loadMacroFile();
        }

        /// <summary>
        /// Copies the ten macro boxes, trimmed and upper-cased, into WkConfiguration.WkMacros,
        /// replacing the old list. Then a save dialog writes them one per entry to a .mcro file.
        /// Cancelling the dialog still leaves the copy in the configuration.
        /// </summary>
        private void loadMacroFile()
        {
            try
            {
                // A new list replaces WkMacros, so it always holds exactly the ten boxes
                // afterwards, whatever it held before.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WkMacros = new List<string>();
                for (int i = 1; i <= 10; i++)
                {
                    TextBox macroBox = (this.Controls.Find("button" + i, true)[0] as TextBox);
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WkMacros.Add(macroBox.Text.Trim().ToUpper());
                }

                try
                {
                    var openWork = new SaveFileDialog();
                    openWork.InitialDirectory = Constants.Log4OMFolder + "\\Templates\\WkMacros";
                    openWork.Filter = "Macros (*.mcro)|*.mcro";
                    if (openWork.ShowDialog() == DialogResult.OK)
                    {
                        // The file is written from WkMacros, so it contains the trimmed,
                        // upper-cased texts and not the raw box contents.
                        var fm = new FileManagement();
                        fm.WriteTextFileFromList(openWork.FileName, Storage.Storage.TheUserConfiguration.WkConfiguration.WkMacros);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        void WinKeyerUI_KeyDown(object sender, KeyEventArgs e)
        {
            // The catch is empty, so any exception here is dropped without logging and the key
            // simply has no effect.
            try
            {
                // KeyPreview is on, so these keys reach the form before the focused control.
                // SuppressKeyPress keeps F-keys and Alt+digit from also typing into that control.
                switch (e.KeyCode)
                {
                    // F1..F10 read the boxes through their fields, while the buttons look the
                    // boxes up by name; both reach the same box for each number. An empty box is
                    // ignored by SendCW.
                    case (Keys.F1):
                        SendCW(textBoxF1.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F2):
                        SendCW(textBoxF2.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F3):
                        SendCW(textBoxF3.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F4):
                        SendCW(textBoxF4.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F5):
                        SendCW(textBoxF5.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F6):
                        SendCW(textBoxF6.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F7):
                        SendCW(textBoxF7.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F8):
                        SendCW(textBoxF8.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F9):
                        SendCW(textBoxF9.Text);
                        e.SuppressKeyPress = true;
                        break;
                    case (Keys.F10):
                        SendCW(textBoxF10.Text);
                        e.SuppressKeyPress = true;
                        break;
                    // Alt+1..3 select the first three tabs; the fourth tab has no shortcut.
                    case (Keys.D1):
                        // Modifiers must equal Alt exactly, so a combination such as Ctrl+Alt+1
                        // does nothing here.
                        if (e.Modifiers == Keys.Alt)
                        {
                            tabControl.SelectedIndex = 0;
                            e.SuppressKeyPress = true;
                        }
                        break;
                    case (Keys.D2):
                        if (e.Modifiers == Keys.Alt)
                        {
                            tabControl.SelectedIndex = 1;
                            e.SuppressKeyPress = true;
                        }
                        break;
                    case (Keys.D3):
                        if (e.Modifiers == Keys.Alt)
                        {
                            tabControl.SelectedIndex = 2;
                            e.SuppressKeyPress = true;
                        }
                        break;

                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Wired to tbHistory.Leave, so the callsign is copied into "cbCallsign" on the log form
        /// each time focus leaves the box. The type check is on the exact TextBox type; a derived
        /// control is skipped.
        /// </summary>
        private void btnCallingCq_Click(object sender, EventArgs e)
        {
            // An empty box is never copied, so clearing the callsign here leaves the log form's
            // value in place.
            if (string.IsNullOrEmpty(tbHistory.Text))
            {
                return;
            }

            try
            {
                foreach (Form theOpenForm in Application.OpenForms)
                {
                    // Forms are recognised by the text of their Tag, not by their type.
                    if (theOpenForm.Tag != null && theOpenForm.Tag.ToString() == "DXLOGfrm")
                    {
                        var sendInputField = theOpenForm.Controls.Find("cbCallsign", true);
                        if (sendInputField != null && sendInputField.Count() > 0 && sendInputField[0].GetType() == typeof(TextBox))
                        {
                            ((TextBox)sendInputField[0]).Text = tbHistory.Text;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Wired to Leave of the received-report control. It copies to RST_RCVD on the log form and
        /// does nothing for an empty report.
        /// </summary>
        private void btnReceivedRST_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(userControlRST1.GetRSTValue()))
            {
                return;
            }

            try
            {
                foreach (Form theOpenForm in Application.OpenForms)
                {
                    if (theOpenForm.Tag != null && theOpenForm.Tag.ToString() == "DXLOGfrm")
                    {
                        // The target must be exactly an RSTUserControl, and its value is set
                        // through SetValue rather than through Text.
                        var sendInputField = theOpenForm.Controls.Find("RST_RCVD", true);
                        if (sendInputField != null && sendInputField.Count() > 0 && sendInputField[0].GetType() == typeof(RSTUserControl.RSTUserControl))
                        {
                            ((RSTUserControl.RSTUserControl)sendInputField[0]).SetValue(userControlRST1.GetRSTValue());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Counterpart for the sent report: on Leave, userControlRST2 is copied into RST_SENT on
        /// the log form, and an empty report is not copied.
        /// </summary>
        private void btnSentRST_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(userControlRST2.GetRSTValue()))
            {
                return;
            }

            try
            {
                foreach (Form theOpenForm in Application.OpenForms)
                {
                    if (theOpenForm.Tag != null && theOpenForm.Tag.ToString() == "DXLOGfrm")
                    {
                        var sendInputField = theOpenForm.Controls.Find("RST_SENT", true);
                        if (sendInputField != null && sendInputField.Count() > 0 && sendInputField[0].GetType() == typeof(RSTUserControl.RSTUserControl))
                        {
                            ((RSTUserControl.RSTUserControl)sendInputField[0]).SetValue(userControlRST2.GetRSTValue());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Wired to my99.Leave. The target box on the log form must be visible to be filled.
        /// </summary>
        private void btnSentStxtValue_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(my99.Text))
            {
                return;
            }

            try
            {
                foreach (Form theOpenForm in Application.OpenForms)
                {
                    if (theOpenForm.Tag != null && theOpenForm.Tag.ToString() == "DXLOGfrm")
                    {
                        // "textBoxMyRemarks" is also the Name of my99 on this window, but Find
                        // here searches only the controls of the log form.
                        var sendInputField = theOpenForm.Controls.Find("textBoxMyRemarks", true);
                        if (sendInputField != null && sendInputField.Count() > 0 && sendInputField[0].Visible && sendInputField[0].GetType() == typeof(TextBox))
                        {
                            ((TextBox)sendInputField[0]).Text = my99.Text;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Resets the entry fields and clears the history. The keyer buffer is left as it is.
        /// </summary>
        private void resetEntryFields_Click(object sender, EventArgs e)
        {
            try
            {
                // tbHistory is the callsign box, so this empties the value used by <CALL> and
                // <CALLSIGN>.
                tbHistory.Text = string.Empty;
                userControlRST1.SetDefaultValue();
                userControlRST2.SetDefaultValue();
                chReserved1.Items.Clear();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Clears the history after logging, so the next contact starts with an empty list.
        /// </summary>
        private void logQso_Click(object sender, EventArgs e)
        {
            try
            {
                Storage.Storage.AddQso();
                // Callsign, reports and remarks are left as they are. Only the history list is
                // emptied.
                chReserved1.Items.Clear();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Double-clicking a history entry sends its stored text again, not the timestamped
        /// description.
        /// </summary>
        private void chReserved1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            try
            {
                if (chReserved1.SelectedItem != null)
                {
                    // Goes through SendCW like any other send, so <AS> is prepended when text is
                    // queued, and the typed box is cleared and refocused.
                    SendCW(((ObjectForListBox)chReserved1.SelectedItem).TheItem.ToString());
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Returns focus to the text box, so typing continues right after autospace is toggled.
        /// </summary>
        private void chAutospace_CheckedChanged(object sender, EventArgs e)
        {
            cwtext.Focus();
        }

        /// <summary>
        /// Bound to KeepOnTop.CheckedChanged. It changes only the window; the setting reaches
        /// WkConfiguration in SaveSettings.
        /// </summary>
        void confZeils_Change(object sender, EventArgs e)
        {
            TopMost = KeepOnTop.Checked;
        }

        /// <summary>
        /// Bound to CheckedChanged, so it also runs when code clears the box. While the key is held
        /// down, the 20-second timer releases it automatically. On any error the key is forced up.
        /// </summary>
        private void cmdSend_Click(object sender, EventArgs e)
        {
            try
            {
                WinKeyerHardware.wk_keydown(cmdSend.Checked);
                if (cmdSend.Checked)
                {
                    // Releasing stops the timer, and CheckedChanged fires only on a real change.
                    // Each key-down therefore starts a fresh 20-second count.
                    _keyupTimer.Start();
                }
                else
                {
                    _keyupTimer.Stop();
                }
            }
            catch
            {
                // Forces key-up. An exception from this call is not caught and propagates to
                // whoever raised CheckedChanged.
                WinKeyerHardware.wk_keydown(false);
            }
        }

        private void btnOpenMacros_Click(object sender, EventArgs e)
        {
            try 
            {
            // Opens the same WkMacros folder that loadMacroFile saves to.
            var openWork = new OpenFileDialog();
            openWork.InitialDirectory = Constants.Log4OMFolder + "\\Templates\\WkMacros";
            openWork.Filter = "Macros (*.mcro)|*.mcro";
            if (openWork.ShowDialog() == DialogResult.OK)
            {
                FileManagement fm=new FileManagement();
                // The loaded lines are indexed from 0, so line i-1 goes to box i. An empty file
                // leaves every box unchanged.
                var allTexts = fm.LoadTextFile(openWork.FileName);
                // At most ten lines are used; extra lines are ignored. A file with fewer lines
                // leaves the remaining boxes unchanged.
                for (int i = 1; i <= allTexts.Count; i++)
                {
                    if (i > 10)
                    {
                        break;
                    }
                    TextBox macroBox = (this.Controls.Find("button" + i, true)[0] as TextBox);
                    // Lines are trimmed and upper-cased like saved macros. WkMacros is not updated
                    // here; that happens only in loadMacroFile.
                    macroBox.Text = allTexts[i-1].Trim().ToUpper();
                }
            }
            }
            catch (Exception ex)  {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Disposes the designer's component container, then the form itself through the base
        /// class.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Several controls get a Name that differs from their field: cwtext is
        /// "button", the macro boxes are "button1".."button10", tbHistory is "cbCallsign", my99 is
        /// "textBoxMyRemarks", and the report controls are "RST_RCVD" and "RST_SENT". Name lookups
        /// in this class and on the log form depend on these names.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WinKeyerUI));
            this.splitContainerMain = new System.Windows.Forms.SplitContainer();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.label13 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.cwtext = new System.Windows.Forms.TextBox();
            this.tbEcho = new System.Windows.Forms.TextBox();
            this.chAutospace = new System.Windows.Forms.CheckBox();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabMain = new System.Windows.Forms.TabPage();
            this.cmdSend = new System.Windows.Forms.CheckBox();
            this.btnLogQso = new System.Windows.Forms.Button();
            this.btnNew = new System.Windows.Forms.Button();
            this.my99 = new System.Windows.Forms.TextBox();
            this.label26 = new System.Windows.Forms.Label();
            this.userControlRST1 = new RSTUserControl.RSTUserControl();
            this.userControlRST2 = new RSTUserControl.RSTUserControl();
            this.label18 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.chReserved1 = new System.Windows.Forms.ListBox();
            this.tbHistory = new System.Windows.Forms.TextBox();
            this.label17 = new System.Windows.Forms.Label();
            this.tabMacros = new System.Windows.Forms.TabPage();
            this.buttonF1 = new System.Windows.Forms.Button();
            this.buttonF2 = new System.Windows.Forms.Button();
            this.buttonF3 = new System.Windows.Forms.Button();
            this.buttonF4 = new System.Windows.Forms.Button();
            this.buttonF5 = new System.Windows.Forms.Button();
            this.buttonF6 = new System.Windows.Forms.Button();
            this.buttonF7 = new System.Windows.Forms.Button();
            this.buttonF8 = new System.Windows.Forms.Button();
            this.buttonF9 = new System.Windows.Forms.Button();
            this.buttonF10 = new System.Windows.Forms.Button();
            this.textBoxF10 = new System.Windows.Forms.TextBox();
            this.labelF10 = new System.Windows.Forms.Label();
            this.textBoxF9 = new System.Windows.Forms.TextBox();
            this.labelF9 = new System.Windows.Forms.Label();
            this.textBoxF8 = new System.Windows.Forms.TextBox();
            this.labelF8 = new System.Windows.Forms.Label();
            this.textBoxF7 = new System.Windows.Forms.TextBox();
            this.labelF7 = new System.Windows.Forms.Label();
            this.textBoxF6 = new System.Windows.Forms.TextBox();
            this.labelF6 = new System.Windows.Forms.Label();
            this.textBoxF5 = new System.Windows.Forms.TextBox();
            this.labelF5 = new System.Windows.Forms.Label();
            this.textBoxF4 = new System.Windows.Forms.TextBox();
            this.labelF4 = new System.Windows.Forms.Label();
            this.textBoxF3 = new System.Windows.Forms.TextBox();
            this.labelF3 = new System.Windows.Forms.Label();
            this.textBoxF2 = new System.Windows.Forms.TextBox();
            this.labelF2 = new System.Windows.Forms.Label();
            this.textBoxF1 = new System.Windows.Forms.TextBox();
            this.labelF1 = new System.Windows.Forms.Label();
            this.tabSettings = new System.Windows.Forms.TabPage();
            this.label28 = new System.Windows.Forms.Label();
            this.SampAdj = new System.Windows.Forms.NumericUpDown();
            this.Sidetone_Freq = new System.Windows.Forms.ComboBox();
            this.label27 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.label24 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.btnReset = new System.Windows.Forms.Button();
            this.Kcomp = new System.Windows.Forms.NumericUpDown();
            this.label20 = new System.Windows.Forms.Label();
            this.pinCfg = new System.Windows.Forms.ComboBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.Serial_In = new System.Windows.Forms.CheckBox();
            this.rb_Footswitch = new System.Windows.Forms.CheckBox();
            this.rb_WinKeyer_PTT = new System.Windows.Forms.RadioButton();
            this.rb_Cancel_Cw = new System.Windows.Forms.RadioButton();
            this.label22 = new System.Windows.Forms.Label();
            this.Farns = new System.Windows.Forms.NumericUpDown();
            this.label12 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.groupPaddle = new System.Windows.Forms.GroupBox();
            this.PotEnabled = new System.Windows.Forms.CheckBox();
            this.Key = new System.Windows.Forms.RadioButton();
            this.Paddle_Echo = new System.Windows.Forms.CheckBox();
            this.PTTType_Has_Actve = new System.Windows.Forms.RadioButton();
            this.dah = new System.Windows.Forms.CheckBox();
            this.Mode_Plain = new System.Windows.Forms.RadioButton();
            this.chReverse = new System.Windows.Forms.CheckBox();
            this.Mode_Iambic_B = new System.Windows.Forms.RadioButton();
            this.paddle = new System.Windows.Forms.CheckBox();
            this.Mode_Iambic_A = new System.Windows.Forms.RadioButton();
            this.dit = new System.Windows.Forms.CheckBox();
            this.Mode_BugMode = new System.Windows.Forms.RadioButton();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.Weight = new System.Windows.Forms.NumericUpDown();
            this.cbCommPort = new System.Windows.Forms.ComboBox();
            this.label23 = new System.Windows.Forms.Label();
            this.DitDahRatio = new System.Windows.Forms.NumericUpDown();
            this.LeadIn = new System.Windows.Forms.NumericUpDown();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.Tail = new System.Windows.Forms.NumericUpDown();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.KeepOnTop = new System.Windows.Forms.CheckBox();
            this.chIgnorePot = new System.Windows.Forms.CheckBox();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripOpen = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripOutput = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this.label5 = new System.Windows.Forms.Label();
            this.Wpm = new System.Windows.Forms.NumericUpDown();
            this.WPM_Min = new System.Windows.Forms.NumericUpDown();
            this.label4 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.WPM_Max = new System.Windows.Forms.NumericUpDown();
            this.btnSend = new System.Windows.Forms.Button();
            this.btnClear = new System.Windows.Forms.Button();
            this.buttonLoad = new System.Windows.Forms.Button();
            this.buttonStore = new System.Windows.Forms.Button();
            this.btnReloadPortList = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnConnect = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).BeginInit();
            this.splitContainerMain.Panel1.SuspendLayout();
            this.splitContainerMain.Panel2.SuspendLayout();
            this.splitContainerMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.tabMain.SuspendLayout();
            this.tabMacros.SuspendLayout();
            this.tabSettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SampAdj)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Kcomp)).BeginInit();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Farns)).BeginInit();
            this.groupPaddle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Weight)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DitDahRatio)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.LeadIn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Tail)).BeginInit();
            this.tabPage2.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Wpm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.WPM_Min)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.WPM_Max)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainerMain
            // 
            resources.ApplyResources(this.splitContainerMain, "splitContainerMain");
            this.splitContainerMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainerMain.Name = "splitContainerMain";
            this.splitContainerMain.Panel1.Controls.Add(this.splitContainer1);
            this.splitContainerMain.Panel2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.splitContainerMain.Panel2.Controls.Add(this.KeepOnTop);
            this.splitContainerMain.Panel2.Controls.Add(this.chIgnorePot);
            this.splitContainerMain.Panel2.Controls.Add(this.statusStrip1);
            this.splitContainerMain.Panel2.Controls.Add(this.btnClose);
            this.splitContainerMain.Panel2.Controls.Add(this.btnConnect);
            this.splitContainerMain.Panel2.Controls.Add(this.label5);
            this.splitContainerMain.Panel2.Controls.Add(this.Wpm);
            this.splitContainerMain.Panel2.Controls.Add(this.WPM_Min);
            this.splitContainerMain.Panel2.Controls.Add(this.label4);
            this.splitContainerMain.Panel2.Controls.Add(this.label6);
            this.splitContainerMain.Panel2.Controls.Add(this.WPM_Max);
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.splitContainer1.Panel1.Controls.Add(this.label13);
            this.splitContainer1.Panel1.Controls.Add(this.label16);
            this.splitContainer1.Panel1.Controls.Add(this.label15);
            this.splitContainer1.Panel1.Controls.Add(this.cwtext);
            this.splitContainer1.Panel1.Controls.Add(this.tbEcho);
            this.splitContainer1.Panel1.Controls.Add(this.btnSend);
            this.splitContainer1.Panel1.Controls.Add(this.btnClear);
            this.splitContainer1.Panel1.Controls.Add(this.chAutospace);
            this.splitContainer1.Panel2.Controls.Add(this.tabControl);
            // 
            // label13
            // 
            resources.ApplyResources(this.label13, "label13");
            this.label13.BackColor = System.Drawing.Color.Gainsboro;
            this.label13.ForeColor = System.Drawing.Color.Red;
            this.label13.Name = "label13";
            // 
            // label16
            // 
            resources.ApplyResources(this.label16, "label16");
            this.label16.Name = "label16";
            // 
            // label15
            // 
            resources.ApplyResources(this.label15, "label15");
            this.label15.Name = "label15";
            // 
            // cwtext
            // 
            this.cwtext.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.cwtext, "button");
            this.cwtext.Name = "button";
            this.cwtext.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cwtext_KeyPress);
            // 
            // tbEcho
            // 
            this.tbEcho.BackColor = System.Drawing.SystemColors.InactiveBorder;
            resources.ApplyResources(this.tbEcho, "tbEcho");
            this.tbEcho.Name = "tbEcho";
            // 
            // chAutospace
            // 
            resources.ApplyResources(this.chAutospace, "chAutospace");
            this.chAutospace.Name = "chAutospace";
            this.chAutospace.TabStop = false;
            this.chAutospace.UseVisualStyleBackColor = true;
            this.chAutospace.CheckedChanged += new System.EventHandler(this.chAutospace_CheckedChanged);
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabMain);
            this.tabControl.Controls.Add(this.tabMacros);
            this.tabControl.Controls.Add(this.tabSettings);
            this.tabControl.Controls.Add(this.tabPage2);
            resources.ApplyResources(this.tabControl, "tabControl");
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            // 
            // tabMain
            // 
            this.tabMain.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tabMain.Controls.Add(this.cmdSend);
            this.tabMain.Controls.Add(this.btnLogQso);
            this.tabMain.Controls.Add(this.btnNew);
            this.tabMain.Controls.Add(this.my99);
            this.tabMain.Controls.Add(this.label26);
            this.tabMain.Controls.Add(this.userControlRST1);
            this.tabMain.Controls.Add(this.userControlRST2);
            this.tabMain.Controls.Add(this.label18);
            this.tabMain.Controls.Add(this.label19);
            this.tabMain.Controls.Add(this.chReserved1);
            this.tabMain.Controls.Add(this.tbHistory);
            this.tabMain.Controls.Add(this.label17);
            resources.ApplyResources(this.tabMain, "tabMain");
            this.tabMain.Name = "tabMain";
            // 
            // cmdSend
            // 
            resources.ApplyResources(this.cmdSend, "cmdSend");
            this.cmdSend.Name = "cmdSend";
            this.cmdSend.UseVisualStyleBackColor = true;
            this.cmdSend.CheckedChanged += new System.EventHandler(this.cmdSend_Click);
            // 
            // btnLogQso
            // 
            resources.ApplyResources(this.btnLogQso, "btnLogQso");
            this.btnLogQso.Name = "btnLogQso";
            this.btnLogQso.UseVisualStyleBackColor = true;
            this.btnLogQso.Click += new System.EventHandler(this.logQso_Click);
            // 
            // btnNew
            // 
            resources.ApplyResources(this.btnNew, "btnNew");
            this.btnNew.Name = "btnNew";
            this.btnNew.UseVisualStyleBackColor = true;
            this.btnNew.Click += new System.EventHandler(this.resetEntryFields_Click);
            // 
            // my99
            // 
            this.my99.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.my99, "textBoxMyRemarks");
            this.my99.Name = "textBoxMyRemarks";
            this.my99.Leave += new System.EventHandler(this.btnSentStxtValue_Click);
            // 
            // label26
            // 
            resources.ApplyResources(this.label26, "label26");
            this.label26.Name = "label26";
            // 
            // userControlRST1
            // 
            resources.ApplyResources(this.userControlRST1, "RST_RCVD");
            this.userControlRST1.Name = "RST_RCVD";
            this.userControlRST1.Leave += new System.EventHandler(this.btnReceivedRST_Click);
            // 
            // userControlRST2
            // 
            resources.ApplyResources(this.userControlRST2, "RST_SENT");
            this.userControlRST2.Name = "RST_SENT";
            this.userControlRST2.Leave += new System.EventHandler(this.btnSentRST_Click);
            // 
            // label18
            // 
            resources.ApplyResources(this.label18, "label18");
            this.label18.Name = "label18";
            // 
            // label19
            // 
            resources.ApplyResources(this.label19, "label19");
            this.label19.Name = "label19";
            // 
            // chReserved1
            // 
            this.chReserved1.BackColor = System.Drawing.Color.Gainsboro;
            this.chReserved1.FormattingEnabled = true;
            resources.ApplyResources(this.chReserved1, "chReserved1");
            this.chReserved1.Name = "chReserved1";
            this.chReserved1.TabStop = false;
            this.chReserved1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.chReserved1_MouseDoubleClick);
            // 
            // tbHistory
            // 
            this.tbHistory.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.tbHistory, "cbCallsign");
            this.tbHistory.Name = "cbCallsign";
            this.tbHistory.Leave += new System.EventHandler(this.btnCallingCq_Click);
            // 
            // label17
            // 
            resources.ApplyResources(this.label17, "label17");
            this.label17.Name = "label17";
            // 
            // tabMacros
            // 
            this.tabMacros.Controls.Add(this.buttonLoad);
            this.tabMacros.Controls.Add(this.buttonF1);
            this.tabMacros.Controls.Add(this.buttonF2);
            this.tabMacros.Controls.Add(this.buttonF3);
            this.tabMacros.Controls.Add(this.buttonF4);
            this.tabMacros.Controls.Add(this.buttonF5);
            this.tabMacros.Controls.Add(this.buttonF6);
            this.tabMacros.Controls.Add(this.buttonF7);
            this.tabMacros.Controls.Add(this.buttonF8);
            this.tabMacros.Controls.Add(this.buttonF9);
            this.tabMacros.Controls.Add(this.buttonF10);
            this.tabMacros.Controls.Add(this.textBoxF10);
            this.tabMacros.Controls.Add(this.labelF10);
            this.tabMacros.Controls.Add(this.textBoxF9);
            this.tabMacros.Controls.Add(this.labelF9);
            this.tabMacros.Controls.Add(this.textBoxF8);
            this.tabMacros.Controls.Add(this.labelF8);
            this.tabMacros.Controls.Add(this.textBoxF7);
            this.tabMacros.Controls.Add(this.labelF7);
            this.tabMacros.Controls.Add(this.textBoxF6);
            this.tabMacros.Controls.Add(this.labelF6);
            this.tabMacros.Controls.Add(this.textBoxF5);
            this.tabMacros.Controls.Add(this.labelF5);
            this.tabMacros.Controls.Add(this.textBoxF4);
            this.tabMacros.Controls.Add(this.labelF4);
            this.tabMacros.Controls.Add(this.textBoxF3);
            this.tabMacros.Controls.Add(this.labelF3);
            this.tabMacros.Controls.Add(this.textBoxF2);
            this.tabMacros.Controls.Add(this.labelF2);
            this.tabMacros.Controls.Add(this.textBoxF1);
            this.tabMacros.Controls.Add(this.labelF1);
            this.tabMacros.Controls.Add(this.buttonStore);
            resources.ApplyResources(this.tabMacros, "tabMacros");
            this.tabMacros.Name = "tabMacros";
            this.tabMacros.UseVisualStyleBackColor = true;
            // 
            // buttonF1
            // 
            resources.ApplyResources(this.buttonF1, "buttonF1");
            this.buttonF1.Name = "buttonF1";
            this.buttonF1.Tag = "1";
            this.buttonF1.UseVisualStyleBackColor = true;
            this.buttonF1.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF2
            // 
            resources.ApplyResources(this.buttonF2, "buttonF2");
            this.buttonF2.Name = "buttonF2";
            this.buttonF2.Tag = "2";
            this.buttonF2.UseVisualStyleBackColor = true;
            this.buttonF2.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF3
            // 
            resources.ApplyResources(this.buttonF3, "buttonF3");
            this.buttonF3.Name = "buttonF3";
            this.buttonF3.Tag = "3";
            this.buttonF3.UseVisualStyleBackColor = true;
            this.buttonF3.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF4
            // 
            resources.ApplyResources(this.buttonF4, "buttonF4");
            this.buttonF4.Name = "buttonF4";
            this.buttonF4.Tag = "4";
            this.buttonF4.UseVisualStyleBackColor = true;
            this.buttonF4.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF5
            // 
            resources.ApplyResources(this.buttonF5, "buttonF5");
            this.buttonF5.Name = "buttonF5";
            this.buttonF5.Tag = "5";
            this.buttonF5.UseVisualStyleBackColor = true;
            this.buttonF5.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF6
            // 
            resources.ApplyResources(this.buttonF6, "buttonF6");
            this.buttonF6.Name = "buttonF6";
            this.buttonF6.Tag = "6";
            this.buttonF6.UseVisualStyleBackColor = true;
            this.buttonF6.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF7
            // 
            resources.ApplyResources(this.buttonF7, "buttonF7");
            this.buttonF7.Name = "buttonF7";
            this.buttonF7.Tag = "7";
            this.buttonF7.UseVisualStyleBackColor = true;
            this.buttonF7.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF8
            // 
            resources.ApplyResources(this.buttonF8, "buttonF8");
            this.buttonF8.Name = "buttonF8";
            this.buttonF8.Tag = "8";
            this.buttonF8.UseVisualStyleBackColor = true;
            this.buttonF8.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF9
            // 
            resources.ApplyResources(this.buttonF9, "buttonF9");
            this.buttonF9.Name = "buttonF9";
            this.buttonF9.Tag = "9";
            this.buttonF9.UseVisualStyleBackColor = true;
            this.buttonF9.Click += new System.EventHandler(this.button_Click);
            // 
            // buttonF10
            // 
            resources.ApplyResources(this.buttonF10, "buttonF10");
            this.buttonF10.Name = "buttonF10";
            this.buttonF10.Tag = "10";
            this.buttonF10.UseVisualStyleBackColor = true;
            this.buttonF10.Click += new System.EventHandler(this.button_Click);
            // 
            // textBoxF10
            // 
            this.textBoxF10.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF10, "button10");
            this.textBoxF10.Name = "button10";
            // 
            // labelF10
            // 
            resources.ApplyResources(this.labelF10, "labelF10");
            this.labelF10.Name = "labelF10";
            // 
            // textBoxF9
            // 
            this.textBoxF9.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF9, "button9");
            this.textBoxF9.Name = "button9";
            // 
            // labelF9
            // 
            resources.ApplyResources(this.labelF9, "labelF9");
            this.labelF9.Name = "labelF9";
            // 
            // textBoxF8
            // 
            this.textBoxF8.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF8, "button8");
            this.textBoxF8.Name = "button8";
            // 
            // labelF8
            // 
            resources.ApplyResources(this.labelF8, "labelF8");
            this.labelF8.Name = "labelF8";
            // 
            // textBoxF7
            // 
            this.textBoxF7.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF7, "button7");
            this.textBoxF7.Name = "button7";
            // 
            // labelF7
            // 
            resources.ApplyResources(this.labelF7, "labelF7");
            this.labelF7.Name = "labelF7";
            // 
            // textBoxF6
            // 
            this.textBoxF6.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF6, "button6");
            this.textBoxF6.Name = "button6";
            // 
            // labelF6
            // 
            resources.ApplyResources(this.labelF6, "labelF6");
            this.labelF6.Name = "labelF6";
            // 
            // textBoxF5
            // 
            this.textBoxF5.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF5, "button5");
            this.textBoxF5.Name = "button5";
            // 
            // labelF5
            // 
            resources.ApplyResources(this.labelF5, "labelF5");
            this.labelF5.Name = "labelF5";
            // 
            // textBoxF4
            // 
            this.textBoxF4.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF4, "button4");
            this.textBoxF4.Name = "button4";
            // 
            // labelF4
            // 
            resources.ApplyResources(this.labelF4, "labelF4");
            this.labelF4.Name = "labelF4";
            // 
            // textBoxF3
            // 
            this.textBoxF3.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF3, "button3");
            this.textBoxF3.Name = "button3";
            // 
            // labelF3
            // 
            resources.ApplyResources(this.labelF3, "labelF3");
            this.labelF3.Name = "labelF3";
            // 
            // textBoxF2
            // 
            this.textBoxF2.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF2, "button2");
            this.textBoxF2.Name = "button2";
            // 
            // labelF2
            // 
            resources.ApplyResources(this.labelF2, "labelF2");
            this.labelF2.Name = "labelF2";
            // 
            // textBoxF1
            // 
            this.textBoxF1.BackColor = System.Drawing.Color.NavajoWhite;
            this.textBoxF1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.textBoxF1, "button1");
            this.textBoxF1.Name = "button1";
            // 
            // labelF1
            // 
            resources.ApplyResources(this.labelF1, "labelF1");
            this.labelF1.Name = "labelF1";
            // 
            // tabSettings
            // 
            this.tabSettings.Controls.Add(this.label28);
            this.tabSettings.Controls.Add(this.SampAdj);
            this.tabSettings.Controls.Add(this.Sidetone_Freq);
            this.tabSettings.Controls.Add(this.label27);
            this.tabSettings.Controls.Add(this.label21);
            this.tabSettings.Controls.Add(this.label24);
            this.tabSettings.Controls.Add(this.label25);
            this.tabSettings.Controls.Add(this.btnReset);
            this.tabSettings.Controls.Add(this.Kcomp);
            this.tabSettings.Controls.Add(this.label20);
            this.tabSettings.Controls.Add(this.pinCfg);
            this.tabSettings.Controls.Add(this.groupBox5);
            this.tabSettings.Controls.Add(this.label22);
            this.tabSettings.Controls.Add(this.Farns);
            this.tabSettings.Controls.Add(this.label12);
            this.tabSettings.Controls.Add(this.label11);
            this.tabSettings.Controls.Add(this.label7);
            this.tabSettings.Controls.Add(this.label10);
            this.tabSettings.Controls.Add(this.groupPaddle);
            this.tabSettings.Controls.Add(this.label8);
            this.tabSettings.Controls.Add(this.label9);
            this.tabSettings.Controls.Add(this.Weight);
            this.tabSettings.Controls.Add(this.cbCommPort);
            this.tabSettings.Controls.Add(this.label23);
            this.tabSettings.Controls.Add(this.DitDahRatio);
            this.tabSettings.Controls.Add(this.LeadIn);
            this.tabSettings.Controls.Add(this.label1);
            this.tabSettings.Controls.Add(this.label2);
            this.tabSettings.Controls.Add(this.Tail);
            this.tabSettings.Controls.Add(this.btnReloadPortList);
            resources.ApplyResources(this.tabSettings, "tabSettings");
            this.tabSettings.Name = "tabSettings";
            this.tabSettings.UseVisualStyleBackColor = true;
            // 
            // label28
            // 
            resources.ApplyResources(this.label28, "label28");
            this.label28.Name = "label28";
            // 
            // SampAdj
            // 
            resources.ApplyResources(this.SampAdj, "SampAdj");
            this.SampAdj.Maximum = new decimal(new int[] { 99, 0, 0, 0 });
            this.SampAdj.Name = "SampAdj";
            // 
            // Sidetone_Freq
            // 
            this.Sidetone_Freq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Sidetone_Freq.FormattingEnabled = true;
            this.Sidetone_Freq.Items.AddRange(new object[] {
            resources.GetString("Sidetone_Freq.Items"),
            resources.GetString("Sidetone_Freq.Items1"),
            resources.GetString("Sidetone_Freq.Items2"),
            resources.GetString("Sidetone_Freq.Items3"),
            resources.GetString("Sidetone_Freq.Items4"),
            resources.GetString("Sidetone_Freq.Items5"),
            resources.GetString("Sidetone_Freq.Items6"),
            resources.GetString("Sidetone_Freq.Items7"),
            resources.GetString("Sidetone_Freq.Items8"),
            resources.GetString("Sidetone_Freq.Items9")});
            resources.ApplyResources(this.Sidetone_Freq, "Sidetone_Freq");
            this.Sidetone_Freq.Name = "Sidetone_Freq";
            // 
            // label27
            // 
            resources.ApplyResources(this.label27, "label27");
            this.label27.Name = "label27";
            // 
            // label21
            // 
            resources.ApplyResources(this.label21, "label21");
            this.label21.Name = "label21";
            // 
            // label24
            // 
            resources.ApplyResources(this.label24, "label24");
            this.label24.Name = "label24";
            // 
            // label25
            // 
            resources.ApplyResources(this.label25, "label25");
            this.label25.Name = "label25";
            // 
            // btnReset
            // 
            resources.ApplyResources(this.btnReset, "btnReset");
            this.btnReset.Name = "btnReset";
            this.btnReset.TabStop = false;
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // Kcomp
            // 
            resources.ApplyResources(this.Kcomp, "Kcomp");
            this.Kcomp.Maximum = new decimal(new int[] { 255, 0, 0, 0 });
            this.Kcomp.Name = "Kcomp";
            // 
            // label20
            // 
            resources.ApplyResources(this.label20, "label20");
            this.label20.Name = "label20";
            // 
            // pinCfg
            // 
            this.pinCfg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.pinCfg.FormattingEnabled = true;
            this.pinCfg.Items.AddRange(new object[] {
            resources.GetString("pinCfg.Items"),
            resources.GetString("pinCfg.Items1"),
            resources.GetString("pinCfg.Items2"),
            resources.GetString("pinCfg.Items3")});
            resources.ApplyResources(this.pinCfg, "pinCfg");
            this.pinCfg.Name = "pinCfg";
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.Serial_In);
            this.groupBox5.Controls.Add(this.rb_Footswitch);
            this.groupBox5.Controls.Add(this.rb_WinKeyer_PTT);
            this.groupBox5.Controls.Add(this.rb_Cancel_Cw);
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // Serial_In
            // 
            resources.ApplyResources(this.Serial_In, "Serial_In");
            this.Serial_In.Checked = true;
            this.Serial_In.CheckState = System.Windows.Forms.CheckState.Checked;
            this.Serial_In.Name = "Serial_In";
            this.Serial_In.UseVisualStyleBackColor = true;
            this.Serial_In.CheckedChanged += new System.EventHandler(this.OtherSettings_Changed);
            // 
            // rb_Footswitch
            // 
            resources.ApplyResources(this.rb_Footswitch, "rb_Footswitch");
            this.rb_Footswitch.Name = "rb_Footswitch";
            this.rb_Footswitch.UseVisualStyleBackColor = true;
            this.rb_Footswitch.CheckedChanged += new System.EventHandler(this.OtherSettings_Changed);
            // 
            // rb_WinKeyer_PTT
            // 
            resources.ApplyResources(this.rb_WinKeyer_PTT, "rb_WinKeyer_PTT");
            this.rb_WinKeyer_PTT.Name = "rb_WinKeyer_PTT";
            this.rb_WinKeyer_PTT.UseVisualStyleBackColor = true;
            this.rb_WinKeyer_PTT.CheckedChanged += new System.EventHandler(this.OtherSettings_Changed);
            // 
            // rb_Cancel_Cw
            // 
            resources.ApplyResources(this.rb_Cancel_Cw, "rb_Cancel_Cw");
            this.rb_Cancel_Cw.Checked = true;
            this.rb_Cancel_Cw.Name = "rb_Cancel_Cw";
            this.rb_Cancel_Cw.TabStop = true;
            this.rb_Cancel_Cw.UseVisualStyleBackColor = true;
            this.rb_Cancel_Cw.CheckedChanged += new System.EventHandler(this.OtherSettings_Changed);
            // 
            // label22
            // 
            resources.ApplyResources(this.label22, "label22");
            this.label22.Name = "label22";
            // 
            // Farns
            // 
            resources.ApplyResources(this.Farns, "Farns");
            this.Farns.Name = "Farns";
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.Name = "label12";
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.Name = "label11";
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // groupPaddle
            // 
            this.groupPaddle.Controls.Add(this.PotEnabled);
            this.groupPaddle.Controls.Add(this.Key);
            this.groupPaddle.Controls.Add(this.Paddle_Echo);
            this.groupPaddle.Controls.Add(this.PTTType_Has_Actve);
            this.groupPaddle.Controls.Add(this.dah);
            this.groupPaddle.Controls.Add(this.Mode_Plain);
            this.groupPaddle.Controls.Add(this.chReverse);
            this.groupPaddle.Controls.Add(this.Mode_Iambic_B);
            this.groupPaddle.Controls.Add(this.paddle);
            this.groupPaddle.Controls.Add(this.Mode_Iambic_A);
            this.groupPaddle.Controls.Add(this.dit);
            this.groupPaddle.Controls.Add(this.Mode_BugMode);
            resources.ApplyResources(this.groupPaddle, "groupPaddle");
            this.groupPaddle.Name = "groupPaddle";
            this.groupPaddle.TabStop = false;
            // 
            // PotEnabled
            // 
            resources.ApplyResources(this.PotEnabled, "PotEnabled");
            this.PotEnabled.Checked = true;
            this.PotEnabled.CheckState = System.Windows.Forms.CheckState.Checked;
            this.PotEnabled.Name = "PotEnabled";
            this.PotEnabled.UseVisualStyleBackColor = true;
            // 
            // Key
            // 
            resources.ApplyResources(this.Key, "Key");
            this.Key.Name = "Key";
            this.Key.UseVisualStyleBackColor = true;
            // 
            // Paddle_Echo
            // 
            resources.ApplyResources(this.Paddle_Echo, "Paddle_Echo");
            this.Paddle_Echo.Checked = true;
            this.Paddle_Echo.CheckState = System.Windows.Forms.CheckState.Checked;
            this.Paddle_Echo.Name = "Paddle_Echo";
            this.Paddle_Echo.UseVisualStyleBackColor = true;
            // 
            // PTTType_Has_Actve
            // 
            resources.ApplyResources(this.PTTType_Has_Actve, "PTTType_Has_Actve");
            this.PTTType_Has_Actve.Name = "PTTType_Has_Actve";
            this.PTTType_Has_Actve.UseVisualStyleBackColor = true;
            // 
            // dah
            // 
            resources.ApplyResources(this.dah, "dah");
            this.dah.Checked = true;
            this.dah.CheckState = System.Windows.Forms.CheckState.Checked;
            this.dah.Name = "dah";
            this.dah.UseVisualStyleBackColor = true;
            // 
            // Mode_Plain
            // 
            resources.ApplyResources(this.Mode_Plain, "Mode_Plain");
            this.Mode_Plain.Name = "Mode_Plain";
            this.Mode_Plain.UseVisualStyleBackColor = true;
            // 
            // chReverse
            // 
            resources.ApplyResources(this.chReverse, "chReverse");
            this.chReverse.Name = "chReverse";
            this.chReverse.UseVisualStyleBackColor = true;
            // 
            // Mode_Iambic_B
            // 
            resources.ApplyResources(this.Mode_Iambic_B, "Mode_Iambic_B");
            this.Mode_Iambic_B.Name = "Mode_Iambic_B";
            this.Mode_Iambic_B.UseVisualStyleBackColor = true;
            // 
            // paddle
            // 
            resources.ApplyResources(this.paddle, "paddle");
            this.paddle.Checked = true;
            this.paddle.CheckState = System.Windows.Forms.CheckState.Checked;
            this.paddle.Name = "paddle";
            this.paddle.UseVisualStyleBackColor = true;
            // 
            // Mode_Iambic_A
            // 
            resources.ApplyResources(this.Mode_Iambic_A, "Mode_Iambic_A");
            this.Mode_Iambic_A.Checked = true;
            this.Mode_Iambic_A.Name = "Mode_Iambic_A";
            this.Mode_Iambic_A.TabStop = true;
            this.Mode_Iambic_A.UseVisualStyleBackColor = true;
            // 
            // dit
            // 
            resources.ApplyResources(this.dit, "dit");
            this.dit.Name = "dit";
            this.dit.UseVisualStyleBackColor = true;
            // 
            // Mode_BugMode
            // 
            resources.ApplyResources(this.Mode_BugMode, "Mode_BugMode");
            this.Mode_BugMode.Name = "Mode_BugMode";
            this.Mode_BugMode.UseVisualStyleBackColor = true;
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            // 
            // label9
            // 
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // Weight
            // 
            resources.ApplyResources(this.Weight, "Weight");
            this.Weight.Name = "Weight";
            this.Weight.Value = new decimal(new int[] { 50, 0, 0, 0 });
            // 
            // cbCommPort
            // 
            this.cbCommPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbCommPort.FormattingEnabled = true;
            resources.ApplyResources(this.cbCommPort, "cbCommPort");
            this.cbCommPort.Name = "cbCommPort";
            // 
            // label23
            // 
            resources.ApplyResources(this.label23, "label23");
            this.label23.Name = "label23";
            // 
            // DitDahRatio
            // 
            resources.ApplyResources(this.DitDahRatio, "DitDahRatio");
            this.DitDahRatio.Maximum = new decimal(new int[] { 66, 0, 0, 0 });
            this.DitDahRatio.Minimum = new decimal(new int[] { 33, 0, 0, 0 });
            this.DitDahRatio.Name = "DitDahRatio";
            this.DitDahRatio.Value = new decimal(new int[] { 50, 0, 0, 0 });
            // 
            // LeadIn
            // 
            this.LeadIn.Increment = new decimal(new int[] { 10, 0, 0, 0 });
            resources.ApplyResources(this.LeadIn, "LeadIn");
            this.LeadIn.Maximum = new decimal(new int[] { 255, 0, 0, 0 });
            this.LeadIn.Name = "LeadIn";
            this.LeadIn.ReadOnly = true;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // Tail
            // 
            this.Tail.Increment = new decimal(new int[] { 10, 0, 0, 0 });
            resources.ApplyResources(this.Tail, "Tail");
            this.Tail.Maximum = new decimal(new int[] { 255, 0, 0, 0 });
            this.Tail.Name = "Tail";
            this.Tail.ReadOnly = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.textBox2);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // textBox2
            // 
            this.textBox2.BackColor = System.Drawing.Color.LightGray;
            resources.ApplyResources(this.textBox2, "textBox2");
            this.textBox2.Name = "textBox2";
            this.textBox2.ReadOnly = true;
            // 
            // KeepOnTop
            // 
            resources.ApplyResources(this.KeepOnTop, "KeepOnTop");
            this.KeepOnTop.Name = "KeepOnTop";
            this.KeepOnTop.UseVisualStyleBackColor = true;
            this.KeepOnTop.CheckedChanged += new System.EventHandler(this.confZeils_Change);
            // 
            // chIgnorePot
            // 
            resources.ApplyResources(this.chIgnorePot, "chIgnorePot");
            this.chIgnorePot.Name = "chIgnorePot";
            this.chIgnorePot.UseVisualStyleBackColor = true;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripOpen,
            this.toolStripOutput,
            this.toolStripStatus});
            resources.ApplyResources(this.statusStrip1, "statusStrip1");
            this.statusStrip1.Name = "statusStrip1";
            // 
            // toolStripOpen
            // 
            this.toolStripOpen.BackColor = System.Drawing.Color.Red;
            this.toolStripOpen.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
            this.toolStripOpen.BorderStyle = System.Windows.Forms.Border3DStyle.Etched;
            this.toolStripOpen.ForeColor = System.Drawing.Color.White;
            this.toolStripOpen.Name = "toolStripOpen";
            resources.ApplyResources(this.toolStripOpen, "toolStripOpen");
            // 
            // toolStripOutput
            // 
            this.toolStripOutput.Name = "toolStripOutput";
            resources.ApplyResources(this.toolStripOutput, "toolStripOutput");
            // 
            // toolStripStatus
            // 
            this.toolStripStatus.Name = "toolStripStatus";
            resources.ApplyResources(this.toolStripStatus, "toolStripStatus");
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // Wpm
            // 
            resources.ApplyResources(this.Wpm, "Wpm");
            this.Wpm.Maximum = new decimal(new int[] { 120, 0, 0, 0 });
            this.Wpm.Minimum = new decimal(new int[] { 5, 0, 0, 0 });
            this.Wpm.Name = "Wpm";
            this.Wpm.Value = new decimal(new int[] { 20, 0, 0, 0 });
            // 
            // WPM_Min
            // 
            resources.ApplyResources(this.WPM_Min, "WPM_Min");
            this.WPM_Min.Maximum = new decimal(new int[] { 98, 0, 0, 0 });
            this.WPM_Min.Minimum = new decimal(new int[] { 5, 0, 0, 0 });
            this.WPM_Min.Name = "WPM_Min";
            this.WPM_Min.TabStop = false;
            this.WPM_Min.Value = new decimal(new int[] { 5, 0, 0, 0 });
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // WPM_Max
            // 
            resources.ApplyResources(this.WPM_Max, "WPM_Max");
            this.WPM_Max.Maximum = new decimal(new int[] { 99, 0, 0, 0 });
            this.WPM_Max.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            this.WPM_Max.Name = "WPM_Max";
            this.WPM_Max.TabStop = false;
            this.WPM_Max.Value = new decimal(new int[] { 30, 0, 0, 0 });
            // 
            // btnSend
            // 
            this.btnSend.BackgroundImage = Properties.Resources.SendCw;
            resources.ApplyResources(this.btnSend, "btnSend");
            this.btnSend.Name = "btnSend";
            this.btnSend.UseVisualStyleBackColor = true;
            this.btnSend.Click += new System.EventHandler(this.sendButton_Click);
            // 
            // btnClear
            // 
            this.btnClear.BackgroundImage = Properties.Resources.ClearBuffer;
            resources.ApplyResources(this.btnClear, "btnClear");
            this.btnClear.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClear.Name = "btnClear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.cmdClear_Click);
            // 
            // buttonLoad
            // 
            resources.ApplyResources(this.buttonLoad, "buttonLoad");
            this.buttonLoad.BackgroundImage = Properties.Resources.OpenFile;
            this.buttonLoad.Name = "buttonLoad";
            this.buttonLoad.UseVisualStyleBackColor = true;
            this.buttonLoad.Click += new System.EventHandler(this.btnOpenMacros_Click);
            // 
            // buttonStore
            // 
            resources.ApplyResources(this.buttonStore, "buttonStore");
            this.buttonStore.BackgroundImage = Properties.Resources.SaveFile;
            this.buttonStore.Name = "buttonStore";
            this.buttonStore.UseVisualStyleBackColor = true;
            this.buttonStore.Click += new System.EventHandler(this.buttonLoadTemplate_Click);
            // 
            // btnReloadPortList
            // 
            this.btnReloadPortList.BackgroundImage = Properties.Resources.RefreshList;
            resources.ApplyResources(this.btnReloadPortList, "btnReloadPortList");
            this.btnReloadPortList.Name = "btnReloadPortList";
            this.btnReloadPortList.UseVisualStyleBackColor = true;
            this.btnReloadPortList.Click += new System.EventHandler(this.btnReloadPortList_Click);
            // 
            // btnClose
            // 
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.BackgroundImage = Properties.Resources.Disconnect;
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnConnect
            // 
            resources.ApplyResources(this.btnConnect, "btnConnect");
            this.btnConnect.BackgroundImage = Properties.Resources.Connect;
            this.btnConnect.Name = "btnConnect";
            this.btnConnect.UseVisualStyleBackColor = true;
            this.btnConnect.Click += new System.EventHandler(this.btnConnect_Click);
            // 
            // WinKeyerUI
            // 
            this.AcceptButton = this.btnSend;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnClear;
            this.Controls.Add(this.splitContainerMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.Name = "WinKeyerUI";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.WinKeyerUI_FormClosing);
            this.Load += new System.EventHandler(this.WinKeyerUI_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.WinKeyerUI_KeyDown);
            this.splitContainerMain.Panel1.ResumeLayout(false);
            this.splitContainerMain.Panel2.ResumeLayout(false);
            this.splitContainerMain.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainerMain)).EndInit();
            this.splitContainerMain.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.tabControl.ResumeLayout(false);
            this.tabMain.ResumeLayout(false);
            this.tabMain.PerformLayout();
            this.tabMacros.ResumeLayout(false);
            this.tabMacros.PerformLayout();
            this.tabSettings.ResumeLayout(false);
            this.tabSettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SampAdj)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Kcomp)).EndInit();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Farns)).EndInit();
            this.groupPaddle.ResumeLayout(false);
            this.groupPaddle.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Weight)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DitDahRatio)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.LeadIn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Tail)).EndInit();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Wpm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.WPM_Min)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.WPM_Max)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The Connect and Close buttons swap with the connection state. The port list is locked
        /// while connected, and Reset and manual key-down only work while connected.
        /// </summary>
        void Storage_WinKeyerStatusEvent(bool active)
        {
            // Going offline resets both labels. Going online keeps the text OpenWinkey returned,
            // and toolStripStatus is then updated by the status events.
            if (!active)
            {
                toolStripStatus.Text = "Offline";
                toolStripOpen.Text = "CW OPEN";
            }

            btnConnect.Visible = !active;
            btnClose.Visible = active;
            cbCommPort.Enabled = !active;
            btnReloadPortList.Enabled = !active;
            btnReset.Enabled = active;
            cmdSend.Enabled = active;
            if (active)
            {
                toolStripOpen.BackColor = System.Drawing.Color.LightGreen;
                toolStripOpen.ForeColor = System.Drawing.Color.Black;
            }
            else
            {
                toolStripOpen.BackColor = System.Drawing.Color.Red;
                toolStripOpen.ForeColor = System.Drawing.Color.White;
            }
        }

        /// <summary>
        /// Subscribed in btnConnect_Click and removed in btnClose_Click.
        /// </summary>
        void WinKeyerHardware_StatusChangeEvent(WinKeyerHardware.WinKeyStatusEnum status)
        {
            // Invoke marshals the update onto the UI thread, whatever thread raises the status
            // event; the controls may only be touched there.
            Invoke(new EventHandler((s, ev) =>
            {
                try
                {
                    // Any status not listed leaves the status text as it was.
                    switch (status)
                    {
                        case WinKeyerHardware.WinKeyStatusEnum.Idle:
                            toolStripStatus.Text = "Ready";
                            break;
                        case WinKeyerHardware.WinKeyStatusEnum.WAIT:
                            toolStripStatus.Text = "WK WAIT";
                            break;
                        case WinKeyerHardware.WinKeyStatusEnum.KEYDOWN:
                            toolStripStatus.Text = "KEY DOWN";
                            break;
                        case WinKeyerHardware.WinKeyStatusEnum.BUSY:
                            toolStripStatus.Text = "WK BUSY";
                            break;
                        case WinKeyerHardware.WinKeyStatusEnum.BufferAlmostFull:
                            toolStripStatus.Text = "WK BUFFER";
                            break;
                        // On break-in the pending typed text is dropped and focus goes to Send.
                        case WinKeyerHardware.WinKeyStatusEnum.BREAKIN:
                            cwtext.Text = string.Empty;
                            btnSend.Focus();
                            break;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }
            }));
        }

        /// <summary>
        /// A Windows Forms timer raises Tick on the UI thread, so this Invoke runs
        /// signalStatusTimer at once on that same thread.
        /// </summary>
        void statusTimer_Tick(object sender, EventArgs e)
        {
            Invoke(new EventHandler(signalStatusTimer));
        }

        /// <summary>
        /// Fires 20 seconds after a manual key-down that has not been released.
        /// </summary>
        void keyupTimer_Tick(object sender, EventArgs e)
        {
            Invoke(new EventHandler(Error_Keydown_Timer));
        }

        /// <summary>
        /// Subscribed to EchoBufferEvent. Invoke runs displayEchoChar on the UI thread and blocks
        /// the caller until it is done.
        /// </summary>
        private void DisplayEchoChar()
        {
            Invoke(new EventHandler(displayEchoChar));
        }

        /// <summary>
        /// The pot reading is copied to Wpm unless it is being ignored. A value outside Wpm's
        /// 5..120 throws; the catch then sets 99. Setting Wpm fires Wpm_Changed, which stores the
        /// speed and sends it back to the keyer.
        /// </summary>
        void WinKeyerHardware_SpeedPotUpdatedEvent(int poti)
        {
            Invoke(new EventHandler((s, ev) =>
            {
                try
                {
                    if (!chIgnorePot.Checked)
                    {
                        Wpm.Value = poti;
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                    // 99 lies within Wpm's 5..120, so this fallback does not throw again. It also
                    // fires Wpm_Changed and sends 99 to the keyer.
                    Wpm.Value = 99;
                }
            }));
        }

        /// <summary>
        /// Raised when the callsign changes elsewhere. Writing to tbHistory does not raise its
        /// Leave, so the value is not pushed back to the log form.
        /// </summary>
        void UpdateInputField(string stemp)
        {
            try
            {
                // Upper-cased and trimmed to match the box's own CharacterCasing.Upper.
                tbHistory.Text = stemp.ToUpper().Trim();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// The mode is passed on unchanged; loadTemplates trims it and keeps the reports already
        /// entered.
        /// </summary>
        void Storage_ModeUpdatedEvent(string mode)
        {
            loadTemplates(mode);
        }

        /// <summary>
        /// Stores the chosen port immediately, so it is kept even if the form is never closed.
        /// </summary>
        void cbCommPort_SelectedIndexChanged(object sender, EventArgs e)
        {
            Storage.Storage.TheUserConfiguration.WkConfiguration.ComPort = cbCommPort.Text;
        }

        /// <summary>
        /// Recomputes the mode register on every paddle or option change and sends it while the
        /// keyer is open. The echo label visibility in finally is updated even if sending fails.
        /// </summary>
        void Mode_Changed(object sender, EventArgs e)
        {
            try
            {
                // Switching radio buttons raises CheckedChanged twice, once for the button being
                // cleared and once for the one being set. Handling only the checked one sends the
                // mode to the device once per switch.
                if (sender.GetType() == typeof(RadioButton) && !((RadioButton)sender).Checked)
                {
                    return;
                }

                // Taken before SetModes, which may change pin-config bits 6 and 7. The comparison
                // below detects that change.
                var previousPinCfg = Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg;
                var modeflags = SetModes();

                // With the keyer closed, changes are only stored and reach the device on the next
                // open through WkConfiguration.
                if (Storage.Storage.WinKeyerOpen)
                {
                    // SetModes returns the register after it was stored through Convert.ToByte, so
                    // the value is within 0..255 and this conversion does not overflow.
                    WinKeyerHardware.wk_setmode(Convert.ToByte(modeflags));
                    // SetModes may have changed pin-config bits 6 and 7, so the pin config is sent
                    // after the mode.
                    if (Mode_Iambic_B.Checked || PTTType_Has_Actve.Checked || Key.Checked || previousPinCfg != Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg)
                    {
                        // For example, switching from Key to Iambic A: the event for Key being
                        // cleared returns early, and the one for Iambic A clears pin bit 6.
                        // previousPinCfg then differs, so the pin config is resent even though
                        // none of the three buttons is checked.
                        WinKeyerHardware.wk_pincfg(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                label15.Visible = Paddle_Echo.Checked || PotEnabled.Checked;
                tbEcho.Visible = Paddle_Echo.Checked || PotEnabled.Checked;
                label13.Visible = !Paddle_Echo.Checked && !PotEnabled.Checked;
            }
        }

        /// <summary>
        /// Rebuilds the mode register from the controls, stores it in WK_ModeReg and returns it.
        /// Bits 4 and 5 encode the paddle mode: Plain sets both, Bug sets 4 only, Iambic B, Key and
        /// PTT set 5 only, and Iambic A leaves both clear. For example, with 0x44 stored and Bug
        /// chosen, the result is 0x54.
        /// </summary>
        private int SetModes()
        {
            var hmode = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg);

            // Bit 7 is stored inverted: checking dah clears it. LoadSettings reads it back the
            // same way.
            hmode = Functions.ToggleBit(hmode, 7, !dah.Checked);
            hmode = Functions.ToggleBit(hmode, 3, dit.Checked);
            hmode = Functions.ToggleBit(hmode, 1, paddle.Checked);
            hmode = Functions.ToggleBit(hmode, 0, chReverse.Checked);
            hmode = Functions.ToggleBit(hmode, 6, Paddle_Echo.Checked);
            hmode = Functions.ToggleBit(hmode, 2, PotEnabled.Checked);

            // Bits 4 and 5 are cleared first so the previous paddle mode cannot mix with the new
            // one; only the checks below may set them again.
            hmode = Functions.UnsetBit(hmode, 4);
            hmode = Functions.UnsetBit(hmode, 5);


            if (Mode_Plain.Checked)
            {
                hmode = Functions.SetBit(hmode, 4);
                hmode = Functions.SetBit(hmode, 5);
            }


            if (Mode_BugMode.Checked)
            {
                hmode = Functions.SetBit(hmode, 4);
            }

            // These three choices share mode bits 4 and 5 and tell themselves apart by pin-config
            // bits 7 (PTT) and 6 (Key). WK_PinCfg is changed here too, so Mode_Changed sends the
            // pin config again after the mode.
            if (Mode_Iambic_B.Checked || PTTType_Has_Actve.Checked || Key.Checked)
            {
                // Key gives mode bit 5 plus pin bit 6, PTT gives bit 5 plus pin bit 7, and Iambic
                // B gives bit 5 with both pin bits clear. LoadSettings decodes these three the
                // same way.
                hmode = Functions.SetBit(hmode, 5);
            }

            var pinConfig = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg);
            pinConfig = Functions.ToggleBit(pinConfig, 7, PTTType_Has_Actve.Checked);
            pinConfig = Functions.ToggleBit(pinConfig, 6, Key.Checked);
            Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg = Convert.ToByte(pinConfig);

            // Stored as a byte, and the stored value is returned, so the caller sends exactly what
            // is kept in WkConfiguration.
            Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg = Convert.ToByte(hmode);
            return Storage.Storage.TheUserConfiguration.WkConfiguration.WK_ModeReg;
        }

        /// <summary>
        /// Only the checked radio button of a pair is handled, for the same double-event reason as
        /// in Mode_Changed.
        /// </summary>
        void OtherSettings_Changed(object sender, EventArgs e)
        {
            try
            {
                if (sender.GetType() == typeof(RadioButton) && !((RadioButton)sender).Checked)
                {
                    return;
                }
                var othersettings = SetOtherFlags();

                if (Storage.Storage.WinKeyerOpen)
                {
                    // Only the pin config goes to the device here. The mode register is not
                    // resent, unlike in Mode_Changed.
                    WinKeyerHardware.wk_pincfg(Convert.ToByte(othersettings));
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Rebuilds WK_PinCfg from the controls. Bits 6 and 7 are taken from the Key and PTT radio
        /// buttons as in SetModes, so either path leaves them consistent. On an error the stored
        /// value is returned unchanged.
        /// </summary>
        private int SetOtherFlags()
        {
            try
            {
                var pinConfig = Convert.ToInt32(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg);

                pinConfig = Functions.ToggleBit(pinConfig, 0, rb_Footswitch.Checked);
                pinConfig = Functions.ToggleBit(pinConfig, 1, Serial_In.Checked);
                pinConfig = Functions.ToggleBit(pinConfig, 2, rb_Cancel_Cw.Checked);
                pinConfig = Functions.ToggleBit(pinConfig, 3, rb_WinKeyer_PTT.Checked);
                pinConfig = Functions.ToggleBit(pinConfig, 6, Key.Checked);
                pinConfig = Functions.ToggleBit(pinConfig, 7, PTTType_Has_Actve.Checked);

                // pinCfg index 0..3 is written to bits 4 and 5 (bit 4 = 1, bit 5 = 2), the inverse
                // of LoadSettings. With no selection (-1) both bits keep their stored values.
                switch (pinCfg.SelectedIndex)
                {
                    case 0:
                        pinConfig = Functions.ToggleBit(pinConfig, 4, false);
                        pinConfig = Functions.ToggleBit(pinConfig, 5, false);
                        break;
                    case 1:
                        pinConfig = Functions.ToggleBit(pinConfig, 4, true);
                        pinConfig = Functions.ToggleBit(pinConfig, 5, false);
                        break;
                    case 2:
                        pinConfig = Functions.ToggleBit(pinConfig, 4, false);
                        pinConfig = Functions.ToggleBit(pinConfig, 5, true);
                        break;
                    case 3:
                        pinConfig = Functions.ToggleBit(pinConfig, 4, true);
                        pinConfig = Functions.ToggleBit(pinConfig, 5, true);
                        break;
                }

                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg = Convert.ToByte(pinConfig);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            return Storage.Storage.TheUserConfiguration.WkConfiguration.WK_PinCfg;
        }

        private void Farns_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // Stored first, so the value is kept when the keyer is closed or when the send
                // throws.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Farns = Convert.ToByte(Farns.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_setfarns(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Farns);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void Weight_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // Same pattern as the other value handlers: store the byte, then send it only
                // while Storage.WinKeyerOpen is true.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Weight = Convert.ToByte(Weight.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_weight(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Weight);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void SampAdj_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // SampAdj is limited to 0..99 by the control, so the byte conversion cannot
                // overflow.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_SampAdj = Convert.ToByte(SampAdj.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_sampadj(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_SampAdj);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void Sidetone_Freq_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The same ten texts as in LoadSettings and SaveSettings. An unmatched text leaves
                // WK_Sidetone unchanged, and while the keyer is open that previous code is sent
                // again.
                switch (Sidetone_Freq.Text)
                {
                    case "7,812kHz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 10;
                        break;
                    case "706Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 9;
                        break;
                    case "750Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 8;
                        break;
                    case "400Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 7;
                        break;
                    case "494Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 6;
                        break;
                    case "523Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 5;
                        break;
                    case "604Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 4;
                        break;
                    case "698Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 3;
                        break;
                    case "800Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 2;
                        break;
                    case "906Hz":
                        Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone = 1;
                        break;
                }

                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_sidetone(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Sidetone);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Lead-in and tail always travel together in one command, so changing either one resends
        /// both stored values.
        /// </summary>
        private void Tail_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Tail = Convert.ToByte(Tail.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_ptt_leadtail(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_LeadIn,
                                               Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Tail);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void DitDahRatio_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // The control limits the ratio to 33..66, so the byte conversion cannot overflow.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_DitDahRatio =
                    Convert.ToByte(DitDahRatio.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_ditdah_ratio(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_DitDahRatio);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void LeadIn_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // LeadIn is read-only for typing and changes in steps of 10 through its arrows.
                // Each step resends lead-in and tail together.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_LeadIn = Convert.ToByte(LeadIn.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_ptt_leadtail(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_LeadIn,
                                               Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Tail);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void Kcomp_ValueChanged(object sender, EventArgs e)
        {
            try
            {
                // Kcomp's 0..255 range matches a byte exactly, so the conversion cannot overflow.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Kcomp = Convert.ToByte(Kcomp.Value);

                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_kcomp(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Kcomp);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// When Max drops below Min, Min is set to Max-1 and nothing is stored here. That
        /// assignment fires WPM_Min_Changed, which then stores Min and sends the range. For
        /// example, Max 20 with Min 25 becomes Min 19. The stored Max is updated only on a later
        /// change that keeps Min at or below Max.
        /// </summary>
        private void WPM_Max_Changed(object sender, EventArgs e)
        {
            try
            {
                if (WPM_Min.Value > WPM_Max.Value)
                {
                    // Max cannot go below 6 and Min cannot go below 5, so Max-1 is always a valid
                    // Min. For example, Max 6 with Min 10 sets Min to 5.
                    WPM_Min.Value = WPM_Max.Value - 1;
                }
                else
                {
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMax = Convert.ToByte(WPM_Max.Value);
                    if (Storage.Storage.WinKeyerOpen)
                    {
                        WinKeyerHardware.wk_wpm_range(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMin,
                                                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMax);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Mirror of WPM_Max_Changed: Min above Max raises Max to Min+1, and that handler stores
        /// and sends the range.
        /// </summary>
        private void WPM_Min_Changed(object sender, EventArgs e)
        {
            try
            {
                if (WPM_Max.Value < WPM_Min.Value)
                {
                    // Min reaches at most 98 and Max at most 99, so Min+1 always fits Max's range.
                    // For example, Min 40 with Max 30 sets Max to 41.
                    WPM_Max.Value = WPM_Min.Value + 1;
                }
                else
                {
                    Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMin = Convert.ToByte(WPM_Min.Value);
                    if (Storage.Storage.WinKeyerOpen)
                    {
                        WinKeyerHardware.wk_wpm_range(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMin,
                                                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_WpmMax);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        private void Wpm_Changed(object sender, EventArgs e)
        {
            try
            {
                // Wpm is limited to 5..120 by the control, so the byte conversion cannot overflow.
                Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Speed = Convert.ToByte(Wpm.Value);
                if (Storage.Storage.WinKeyerOpen)
                {
                    WinKeyerHardware.wk_setwpm(Storage.Storage.TheUserConfiguration.WkConfiguration.WK_Speed);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// The timer is stopped in finally, so it fires once per quiet period even if ShowHistory
        /// fails.
        /// </summary>
        void signalStatusTimer(object sender, EventArgs e)
        {
            try
            {
                // The whole echoed line becomes one history entry. Empty text is ignored by
                // ShowHistory, and the box is cleared either way.
                ShowHistory(tbEcho.Text);
                tbEcho.Text = string.Empty;
            }
            finally
            {
                _statusTimer.Stop();
            }
        }

        /// <summary>
        /// Clearing the check raises CheckedChanged, and cmdSend_Click then sends key-up and stops
        /// the timer. If that throws, key-up is sent directly.
        /// </summary>
        void Error_Keydown_Timer(object sender, EventArgs e)
        {
            try
            {
                // Runs on the UI thread through the Invoke in keyupTimer_Tick.
                cmdSend.Checked = false;
            }
            catch
            {
                WinKeyerHardware.wk_keydown(false);
            }
        }

        /// <summary>
        /// Appends one echoed character. Restarting the 5-second timer on every character means the
        /// echo line moves to history only after 5 seconds without a new one.
        /// </summary>
        void displayEchoChar(object sender, EventArgs e)
        {
            try
            {
                // wk_getEcho returns a numeric code that is cast to a single character and
                // appended to the echo line.
                var eintrag = WinKeyerHardware.wk_getEcho();
                tbEcho.Text += ((char)eintrag).ToString();
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // Stop followed by Start resets the count. Start alone on a running timer would
                // leave the count unchanged.
                _statusTimer.Stop();
                _statusTimer.Start();
            }
        }
    }
}
