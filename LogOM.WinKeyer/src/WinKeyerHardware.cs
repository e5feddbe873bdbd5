using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Text;
using System.IO.Ports;
using System.Threading;
using System.ComponentModel;
using System.Linq;
using LogOM.BE;


namespace LogOM.WinKeyer
{
    /// <summary>
    /// Static driver for a serial keyer: one port, one listener thread that decodes incoming bytes,
    /// and one sender thread that feeds CWBuffer to the keyer one character at a time.
    /// </summary>
    public static class WinKeyerHardware
    {


        public delegate void SpeedPotUpdatedHandler(int speed);
        public static event SpeedPotUpdatedHandler SpeedPotUpdatedEvent;

        public delegate void EchoBufferHandler();
        public static event EchoBufferHandler EchoBufferEvent;

        public delegate void StatusChangeHandler(WinKeyStatusEnum status);
        public static event StatusChangeHandler StatusChangeEvent;

        [Serializable]
        public enum WinKeyModeEnum
        {
            CTSpace = 0,
            AutoSpace = 1,
            SerialEcho = 2,
            PaddleSwap = 3,
            KeyerMode = 4,
            Niambic = 5,
            PaddleEcho = 6,
            NonStick = 7
        }

        [Serializable]
        public enum WinKeyStatusEnum
        {
            Idle = 0,
            BufferAlmostFull = 1,
            BREAKIN = 2,
            BUSY = 3,
            KEYDOWN = 4,
            WAIT = 5
        }

        [Serializable]
        public enum PinCfgEnum
        {
            UsePTT = 0,
            UseSideTone = 1,
            KeyPort0 = 2,
            KeyPort1 = 3,
            PaddleHangLSbit = 4,
            PaddleHangMSSbit = 5,
            DahInsertionMode = 6,
            DitInsertionMode = 7
        }

        // the internal objects
        internal static System.IO.Ports.SerialPort serialPort; //WinKeyer port
        private static CircularBuffer echoBuffer; // WinKeyer receive buffer

        public static string CWBuffer = String.Empty;
        //use this variable to inspect the winkey version
        public static byte WKVersion = 0;

        //use this variable to track winkey's current status
        // ref: WinKey programming manual for further discussion

        public static byte WKStatus = 0;


        //
        //current position of the speedpot
        //
        public static byte WKSpeedPot = 0;


        #region Winkeyer configuration globals

        //winkeyer mode register 
        private static byte WK_ModeReg = 2;

        //user's configured dit speed. valid range is 5 - 99
        private static byte WK_Speed = 10;

        //sidetone control, range is 0 - 10
        private static byte WK_Sidetone = 5;

        //final weight of dits (use 50 for 'normal' weight)
        //range is 10 to 90
        private static byte WK_Weight = 50;

        //lead in time - in 10 ms increments - use 0 for default
        private static byte WK_LeadIn = 0;

        //tail time - in 10 ms increments - use 0 for default
        private static byte WK_Tail = 0;

        //speed pot range - low value - in wpm, valid range 5 to 99, use 0 for default
        private static byte WK_WpmMin = 5;

        //speed pot range - high value - in wpm, valid range 5 to 99, use 0 for default
        private static byte WK_WpmMax = 20;

        //extended x2 mode register
        private static byte WK_X2mode = 0x00;

        //paddle curie compensation
        private static byte WK_Kcomp = 0x00;

        //farnsworth wpm
        private static byte WK_Farns = 0x00;

        //sample position adjust of the paddle
        private static byte WK_SampAdj = 0x00;

        //dah to dit ratio - use 50 for 3:1 ratio (this is the default) - range is variable 33-66%. 
        // note: 33% = 1:2 ratio, 66% = 2:1 ratio.
        private static byte WK_DitDahRatio = 50; //50% = 3:1

        //pin config register 
        /*
         * <7:6> = 00 - for inverted dit and dah insertion
         *         11 - default - dit and dah insert on the 'wrong' side of paddle. 
         *         
         * <5:4> = Paddle hang time - 00 50 ms
         *                            01 100 ms
         *                            10 150 ms
         *                            11 250 ms  
         */
        private static byte WK_PinCfg = 0x06;

        /*
         * use this command to change the WinKey-2 key output pins to
         * WinKey-1 mode.  that is, the command will clear <3> but set <2>
         * in the pin config register.
         */
        private static byte WK_X1mode = 0xFF;

        #endregion


        // this method initializes the internal registers and opens serial port to winkeyer
        public static string OpenWinkey( string comPort, WinKeyerConfiguration config )
        {

            int wkWaitCount;
            string retval;
            try
            {
                Common.LogWriter.Write("OpenWinkey: opening winkeyer", Common.LogWriter.Log4OmLogLevel.Debug);
                echoBuffer = new CircularBuffer(256);

                serialPort = new SerialPort();
                serialPort.BaudRate = 1200;
                serialPort.DataBits = 8;
                serialPort.Handshake = Handshake.None;
                serialPort.Parity = Parity.None;
                serialPort.PortName = comPort;
                serialPort.StopBits = StopBits.One;
                serialPort.ReadTimeout = 500;
                serialPort.WriteTimeout = 500;
                serialPort.Open();

                // Two null commands go out before the host open command.
                wk_nullcommand();
                wk_nullcommand();

                //Open port at 1200 baud and send host open command
                serialPort.Write(new byte[] { 0, 4, (byte)'U' }, 0, 3);

                byte inByte;
                //check for response from winkey
                inByte = (byte)(serialPort.ReadByte());
		
                // Any other reply closes the port and returns a message instead of throwing, so
                // the caller sees the failure in the return string.
                if (inByte != (byte)'U')           // no response - winkey probably not connected
                {
                    serialPort.Close();
                    retval = "No response from WinKeyer";
                    return retval;
                }

                //get the winkey version 
                serialPort.Write(new byte[] { 0, 2 }, 0, 2);

                byte bvalue;
                bvalue = (byte)serialPort.ReadByte();
                // User settings are sent before WinKeyerOpen is set and before the version mode
                // command.
                SetWinkeyUserSettings(config);
                Storage.Storage.WinKeyerOpen = true;

                WKVersion = bvalue;      //save winkey version in a variable for future inspection -
                // The revision code's tens give the version (23 is a WK2, 31 a WK3); any other
                // value leaves WinkeyerVersion at its previous value, which starts at 3.
                switch ((bvalue / 10).ToString())
                {
                    //put the winkeyer in native winkey-1 mode
                    case "1":
                        {
                            wk_setWK1mode();
                            WinkeyerVersion = 1;
                            break;
                        }
                    //put the winkeyer in native winkey-2 mode 
                    case "2":
                        {
                            wk_setWK2mode();
                            WinkeyerVersion = 2;
                            break;
                        }
                    //put the winkeyer in native winkey-2.3 mode
                    case "3":
                        {
                            wk_setWK3mode();
                            WinkeyerVersion = 3;
                            break;
                        }
                }
                // wait for threads to shutdown
                wkWaitCount = 3000;
                if (bwWinkeyListen != null)
                {
                    if (bwWinkeyListen.IsBusy)
                    {
                        bwWinkeyListen.CancelAsync();
                        while (bwWinkeyListen.CancellationPending && bwWinkeyListen.IsBusy && wkWaitCount > 0)
                        {
                            System.Threading.Thread.Sleep(100); wkWaitCount -= 100;
                        }
                    }
                }
                bwWinkeyListen = new System.ComponentModel.BackgroundWorker();
                bwWinkeyListen.WorkerSupportsCancellation = true;
                bwWinkeyListen.DoWork += new System.ComponentModel.DoWorkEventHandler(winkeyListen_DoWork);
                bwWinkeyListen.WorkerReportsProgress = true;
                bwWinkeyListen.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(winkeyListen_RunWorkerCompleted);
                bwWinkeyListen.RunWorkerAsync();

                // wait for threads to shutdown
                wkWaitCount = 3000;
                if (bwKeyingThread != null)
                {
                    if (bwKeyingThread.IsBusy)
                    {
                        bwKeyingThread.CancelAsync();
                        while (bwKeyingThread.CancellationPending && bwKeyingThread.IsBusy && wkWaitCount > 0)
                        {
                            System.Threading.Thread.Sleep(100); wkWaitCount -= 100;
                        }
                    }
                }
                bwKeyingThread = new System.ComponentModel.BackgroundWorker();
                bwKeyingThread.WorkerSupportsCancellation = true;
                bwKeyingThread.DoWork += new System.ComponentModel.DoWorkEventHandler(SendThread_DoWork);
                bwKeyingThread.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(SendThread_RunWorkerCompleted);
                bwKeyingThread.RunWorkerAsync();
                Common.LogWriter.Write("WinKey " + WKVersion, Common.LogWriter.Log4OmLogLevel.Debug);
                retval = "WinKey " + WKVersion;
            }
            catch (Exception exception)
            {
                // Any failure during open, including a read timeout waiting for 'U', ends here;
                // CloseWinkey acts only if WinKeyerOpen was already set.
                CloseWinkey();
                Common.LogWriter.Write(exception);
                retval = exception.Message;
            }
            return retval;
        }


        #region background worker threads

        

        private static void SendThread_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Common.LogWriter.Write("SendThread_RunWorkerCompleted: completed", Common.LogWriter.Log4OmLogLevel.Debug);		
        }

        private static void SendThread_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                while (!bwKeyingThread.CancellationPending)
                {
                    // When the port is found closed, the sender marks the keyer as not open and
                    // ends its loop.
                    if (!serialPort.IsOpen)
                    {
                        Storage.Storage.WinKeyerOpen = false;
                        return;
                    }
                    System.Threading.Thread.Sleep(50);
                    try
                    {
                        while (CWBuffer.Length > 0 && !bwKeyingThread.CancellationPending)
                        {
                            int holdCheckCounter = 0;
                            // Sending waits while WKStatus is above 4, polling every 100 ms; after
                            // 600 polls (about one minute) it logs a warning and keeps waiting
                            // rather than giving up.
                            while (WKStatus > 4 && !bwKeyingThread.CancellationPending)
                            {
                                System.Threading.Thread.Sleep(100);
                                holdCheckCounter++;
                                if (holdCheckCounter > 600)
                                {
                                    Common.LogWriter.Write("d.IsOpen *Holdcheck Halt - no response from winkey*", Common.LogWriter.Log4OmLogLevel.Warn);
                                    holdCheckCounter = 0;
                                }
                            }
                            if (bwKeyingThread.CancellationPending)
                                return;
                            if (CWBuffer.Length > 0)
                            {
                                // One character is sent per pass and then removed from the front
                                // of CWBuffer; characters whose code is 0 or less are dropped
                                // without being sent.
                                int charCode = CharToCode(Convert.ToChar(CWBuffer.Substring(0, 1)));
                                if (charCode > 0)
                                {
                                    wk_char(Convert.ToByte(charCode));
                                }
                                // CWBuffer is a shared static string that other code may replace
                                // while this loop runs, so the length is checked again before each
                                // Substring.
                                CWBuffer = CWBuffer.Substring(1);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        if (!serialPort.IsOpen)
                        {
                            Storage.Storage.WinKeyerOpen = false;
                        }
                        Common.LogWriter.Write(ex);
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }

        private static void winkeyListen_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Common.LogWriter.Write("winkeyListen_RunWorkerCompleted: completed", Common.LogWriter.Log4OmLogLevel.Debug);
		    // When the listener ends while the keyer is still marked open, the keyer is closed, so
		    // a stopped listener does not leave the port open with nobody reading it.
		    if (Storage.Storage.WinKeyerOpen == true)
			   CloseWinkey();
        }

        private static void winkeyListen_DoWork(object sender, DoWorkEventArgs e)
        {

            // Any read exception is swallowed and the loop continues, so only cancellation ends
            // this thread.
            while (!bwWinkeyListen.CancellationPending)
            {
                try
                {

                    //get if the Winkeyer sent a status change
                    if (serialPort.BytesToRead == 0)
                    {
                        //nothing to read, then idle...                        
                        System.Threading.Thread.Sleep(150);
                        continue;
                    }
                    byte data;
                    data = (byte)serialPort.ReadByte();
                    //read from the serial port and filter out the byte values
                    //status change? process, else pot setting change? process, else Echo data? strore it
                    if ((data & 0xC0) == 0xC0)            //status change
                    {
                        // Only the low six bits are kept; with WKStatus above 4 the send loops
                        // hold off sending.
                        WKStatus = (byte)(data & 0x3F); //0x3f to get rid of the '1' bits in the upper byte value
                        //from the winkey manual - 
                        //The internal buffer is cleared when a Break-In occurs.
                        // byte 2 = breakin 
                        // breakin = true and 4 = false
                        if (((data & 0x02) != 0) && ((data & 0x04) == 0))
                        {
                            wk_clearbuf();
                            if (StatusChangeEvent != null)
                                StatusChangeEvent(WinKeyStatusEnum.BREAKIN);
                        }
                        //byte 4 = busy
                        else if ((data & 0x04) != 0)
                        {
                            if (StatusChangeEvent != null)
                                StatusChangeEvent(WinKeyStatusEnum.BUSY);
                        }
                        else if ((data & 0x10) != 0)
                        {
                            if (StatusChangeEvent != null)
                                StatusChangeEvent(WinKeyStatusEnum.WAIT);
                        }
                        else
                        {
                            if (StatusChangeEvent != null)
                                StatusChangeEvent(WinKeyStatusEnum.Idle);
                        }
                    }
                    //get WinKey's speed pot changes
                    else if ((data & 0x80) != 0)            //speedpot change value
                    {
                        // The pot byte carries an offset from the low end of the pot range, so the
                        // reported speed is that offset plus WK_WpmMin; with WK_WpmMin 5 and a
                        // received 0x8A the speed is 10 + 5 = 15.
                        WKSpeedPot = (byte)((data & 0x7F) + WK_WpmMin);  // keep latest in case there is no event handler
                        if (SpeedPotUpdatedEvent != null)
                            SpeedPotUpdatedEvent(WKSpeedPot);
                    }
                    else    //it's echo data
                    {
                        try
                        {
                            // Bytes that are neither status nor pot are echoed characters; they
                            // are stored for wk_getEcho and a failed Put drops the byte silently.
                            echoBuffer.Put(data);
                            if (EchoBufferEvent != null)
                                EchoBufferEvent();
                        }
                        catch
                        {
                        }
                    }
                }
                catch
                {
                }
            }

        }
        #endregion

        // this method closes the serial port to winkeyer
        public static void CloseWinkey()
        {
            // Nothing happens unless WinKeyerOpen is true, so a port opened but not yet marked
            // open is not closed here.
            if (Storage.Storage.WinKeyerOpen == true)
            {
                try
                {
                    // stop the background threads if they exist and are running
                    if (bwKeyingThread != null)
                    {
                        if (bwKeyingThread.IsBusy)
                            bwKeyingThread.CancelAsync();
                    }
                    if (bwWinkeyListen != null)
                    {
                        if (bwWinkeyListen.IsBusy)
                            bwWinkeyListen.CancelAsync();
                    }
                    // The workers are only asked to cancel; the port is closed without waiting for
                    // them to stop.
                    wk_closecommand();
                    WKVersion = 0;
                    serialPort.Close();
                }
                catch (Exception ex)
                {
                    Common.LogWriter.Write(ex);
                }
            }
        }

        #region "WinkeyWrapper"

        public static void SetWinkeyDefaults()
        {
            // this method sets to winkey to default values for most paremeters
            try
            {
                WK_ModeReg = 0x02;
                WK_Speed = 0x0A;
                WK_Sidetone = 0x05;
                WK_Weight = 0x32;
                WK_LeadIn = 0x00;
                WK_Tail = 0x00;
                WK_WpmMin = 0x05;
                WK_WpmMax = 0x14;
                WK_X2mode = 0x00;
                WK_Kcomp = 0x00;
                WK_Farns = 0x00;
                WK_SampAdj = 0x00;
                WK_DitDahRatio = 0x32;
                WK_PinCfg = 0x06;
                WK_X1mode = 0xFF;
                wk_setconfigmode();

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }


        public static void SetWinkeyUserSettings(LogOM.BE.WinKeyerConfiguration config)
        {
            // this method sets the winkey to user settings from config file
            try
            {
                WK_ModeReg = config.WK_ModeReg;
                WK_Speed = config.WK_Speed;
                WK_Sidetone = config.WK_Sidetone;
                WK_Weight = config.WK_Weight;
                WK_LeadIn = config.WK_LeadIn;
                WK_Tail = config.WK_Tail;
                WK_WpmMin = config.WK_WpmMin;
                WK_WpmMax = (byte)(config.WK_WpmMax - config.WK_WpmMin);
                WK_X2mode = config.WK_X2mode;
                WK_Kcomp = config.WK_Kcomp;
                WK_Farns = config.WK_Farns;
                WK_SampAdj = config.WK_SampAdj;
                WK_DitDahRatio = config.WK_DitDahRatio;
                WK_PinCfg = config.WK_PinCfg;
                WK_X1mode = config.WK_X1mode;
                wk_setconfigmode();
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }

        public static void WKStopSending()
        {
            // this method sends a stop sending command to winkeyer
            wk_clearbuf();
        }

        public static void SetWinkeySpeed(double wpm)
        {
            // this method sets the winkey speed
            wk_setwpm(Convert.ToByte(wpm));
        }

        #endregion

        #region "Winkey-Closecommand"
        private static void wk_closecommand()
        {
            // this method closes the winkeyer command
            if (serialPort != null && serialPort.IsOpen)
            {
                try
                {

                    // STOP sending CW!!!!!!!!!!!!!
                    wk_keydown(false);
                    wk_clearbuf();

                    serialPort.Write(new Byte[] { 0, 3 }, 0, 2);
                    // The pause gives the close command time to be written before the port is
                    // closed.
                    System.Threading.Thread.Sleep(100);
                    serialPort.Close();
                    Storage.Storage.WinKeyerOpen = false;
                }
                catch (Exception ex)
                {
                    Common.LogWriter.Write(ex);
                }
            }
            else
            {
                Storage.Storage.WinKeyerOpen = false;
            }
        }
        #endregion

        #region "Winkey-Clearbuffer"
        // this method clears the winkeyer buffer
        public static void wk_clearbuf()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                    serialPort.Write(new byte[] { 10 }, 0, 1);
                }
                else
                {
                    Storage.Storage.WinKeyerOpen = false;
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "Winkey-NULLcommand"
        // this method sends a null command to winkeyer
        private static void wk_nullcommand()
        {
            try
            {
                if (serialPort != null &&  serialPort.IsOpen)
                {
                serialPort.Write(new byte[] { 19 }, 0, 1);
                }
                else
                {
                    Storage.Storage.WinKeyerOpen = false;
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "Winkey-Setconfigmode"
        // this method sends the configuration values to winkeyer
        private static void wk_setconfigmode()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                // The full configuration is written as one 18-byte block in a fixed order: command
                // 15 followed by the register values from WK_ModeReg through WK_X1mode, then two
                // trailing bytes; changing the order or count changes what the keyer receives.
                serialPort.Write(new byte[] {15, WK_ModeReg, WK_Speed,
                WK_Sidetone, WK_Weight, WK_LeadIn, WK_Tail, WK_WpmMin,
                WK_WpmMax, WK_X2mode,WK_Kcomp,WK_Farns,
                WK_SampAdj,WK_DitDahRatio,WK_PinCfg,WK_X1mode,007, 021},
                0, 18);
                }
                else
                {
                    Storage.Storage.WinKeyerOpen = false;
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "Winkey-transmit"

        public static void WKTransmit()
        {
            // this method transmits the contents of the CWBuffer property
            if (serialPort == null || !serialPort.IsOpen)
            {
                Storage.Storage.WinKeyerOpen = false;
                return;
            }

            try
            {
                // This runs on the calling thread and waits on WKStatus with no timeout, so it
                // blocks until the listener reports status 4 or lower.
                while (CWBuffer.Length > 0)
                {
                    while (WKStatus > 4)
                    {
                        Thread.Sleep(100);
                    }

                    if (CWBuffer.Length > 0)
                    {
                        int charCode = CharToCode(Convert.ToChar(CWBuffer.Substring(0, 1)));
                        if (charCode > 0)
                        {
                            wk_char(Convert.ToByte(charCode));
                        }
                        CWBuffer = CWBuffer.Substring(1);
                    }
                }
            }
            catch (Exception ex)
            {
                if (serialPort != null && !serialPort.IsOpen)
                {
                    Storage.Storage.WinKeyerOpen = false;
                }

                Common.LogWriter.Write(ex);
            }
        }

        public static void wk_char(byte q)
        {
            // this method sends a character to winkeyer to be sent
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                serialPort.Write(new byte[] { q }, 0, 1);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }

        #endregion

        #region "CharToCode"
        /// <summary>
        /// Characters below 128 are returned as their code; others go through Encoding.Default, and
        /// any exception returns 0, which the callers skip.
        /// </summary>
        private static int CharToCode(char a)
        {
            // this method converts a char to a code
            int code;
            byte[] twobyte;
            int retVal;
            try
            {
                //convert the char to a code by Asc'ing it
                code = a;
                //WinKeyer does not handle ASCII chars > 128
                if (code >= 128)
                {
                    twobyte = new byte[2];
                    if (Encoding.Default.GetBytes(new char[] { a }, 0, 1, twobyte, 0) == 1)
                    {
                        // single byte - extended ASCII
                        code = twobyte[0];
                    }
                    else //double byte
                    {
                        // For a two-byte encoding the first byte is shifted by 16, so the result
                        // is above 255 and Convert.ToByte in the callers throws; the send loop
                        // then logs the exception and stops.
                        code = (twobyte[0] << 16) | twobyte[1];
                    }
                }
                retVal = code;
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
                retVal = 0;
            }

            return retVal;
        }

        #endregion

        #region "WinKeyer-Setwpm"
        // this method sets winkeyer's wpm
        public static void wk_setwpm(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                    // Speeds above 99 are logged and ignored, leaving WK_Speed and the keyer
                    // unchanged.
                    if (value > 99)
                    {
                        Common.LogWriter.Write("value of speed " + value, Common.LogWriter.Log4OmLogLevel.Warn);
                    }
                    else
                    {
                        WK_Speed = value;
                        serialPort.Write(new byte[] { 2, WK_Speed }, 0, 2);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Sidetone"
        // this method sets winkeyer's sidetone control
        public static void wk_sidetone(byte value)
        {
            try
            {
                if (serialPort == null || !serialPort.IsOpen) return;
                
                WK_Sidetone = value;
                // Version 3 takes a different byte for the sidetone command, mapped from levels 1
                // to 10 by this table; values outside 1 to 10 send the level-9 byte.
                if (WinkeyerVersion == 3)
                {
                    byte st = Convert.ToByte(0x8c);
                    switch (WK_Sidetone)
                    {
                        case 10: st = Convert.ToByte(0x9c); break;
                        case 9: st = Convert.ToByte(0x8c); break;
                        case 8: st = Convert.ToByte(0x7d); break;
                        case 7: st = Convert.ToByte(0x6d); break;
                        case 6: st = Convert.ToByte(0x5d); break;
                        case 5: st = Convert.ToByte(0x4e); break;
                        case 4: st = Convert.ToByte(0x3e); break;
                        case 3: st = Convert.ToByte(0x2e); break;
                        case 2: st = Convert.ToByte(0x1f); break;
                        case 1: st = Convert.ToByte(0x0f); break;
                    }
                    serialPort.Write(new byte[] { 1, st }, 0, 2);
                }
                else
                {
                    serialPort.Write(new byte[] { 1, WK_Sidetone }, 0, 2);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "Winkey-Weight"
        // this method sets winkeyer's weight
        public static void wk_weight(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                    WK_Weight = value;
                    serialPort.Write(new byte[] { 3, WK_Weight }, 0, 2);
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }

        #endregion

        #region "WinKeyer-PTT-Leadtail"
        // this method sets winkeyer's ptt lead and tail time settings
        public static void wk_ptt_leadtail(byte leadIn, byte tail)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_LeadIn = leadIn; WK_Tail = tail;
                serialPort.Write(new byte[] {4, WK_LeadIn, WK_Tail }, 0, 3);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Min/Max-Values"
        // this method sets winkeyer's minimum and maximum wpm value from the speed pot
        public static void wk_wpm_range(byte minval, byte maxval)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                // Only maxval above 99 or minval below 5 is rejected; minval above maxval is not
                // checked, so the subtraction wraps around as a byte.
                if (maxval > 99 || minval < 5)
                {
                    Common.LogWriter.Write("Min / Max value out of range; min: " + minval + " - max: " + maxval, Common.LogWriter.Log4OmLogLevel.Warn);
                }
                else
                {
                    WK_WpmMin = minval;
                    // The keyer takes the pot range as a minimum and a span, so the span is stored
                    // in WK_WpmMax; with min 5 and max 20 the bytes sent are 5 and 15.
                    WK_WpmMax = (byte)(maxval - minval);
                    serialPort.Write(new byte[] { 5, WK_WpmMin, WK_WpmMax, 0 }, 0, 4);
                }
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Pause"
        // this method pauses the winkeyer
        public static void wk_pause()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                serialPort.Write(new byte[] { 6 }, 0, 1);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "Winkey-Speedpot"
        // this method gets the position of the speedpot
        public static void wk_getspeedpot()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                serialPort.Write(new byte[] { 7 }, 0, 1);
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }

        }
        #endregion


        #region "WinKeyer-Backspace"
        // this method backspaces the winkeyer by one character
        public static void wk_backspace()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                serialPort.Write(new byte[] { 8 }, 0, 1);
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Pincfg"
        // this method sets winkeyer's pin cfg register
        public static void wk_pincfg(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_PinCfg = value;
                serialPort.Write(new byte[] { 9, WK_PinCfg }, 0, 2);
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Keydown/UP"
        // this method keys the transmitter down or up
        public static void wk_keydown(bool down)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                    if (down)
                    {
                        serialPort.Write(new byte[] { 11, 0x01 }, 0, 2);
                    }
                    else
                    {
                        serialPort.Write(new byte[] { 11, 0x00 }, 0, 2);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Setfarns"
        // this method sets winkeyer's farnsworth wpm setting
        public static void wk_setfarns(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_Farns = value;
                serialPort.Write(new byte[] { 13, WK_Farns }, 0, 2);
                }

            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }

        }
        #endregion

        #region "WinKeyer-Setwkmode"
        // this method sets winkeyer's mode register (runtime)
        public static void wk_setmode(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_ModeReg = value;
                serialPort.Write(new byte[] { 14, WK_ModeReg }, 0, 2);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Kompensation"
        // this method sets winkeyer's paddle compensation
        public static void wk_kcomp(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_Kcomp = value;
                serialPort.Write(new byte[] { 17, WK_Kcomp }, 0, 2);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-SampADJ"
        // this method sets winkeyer's paddle sample position ajust
        public static void wk_sampadj(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_SampAdj = value;
                serialPort.Write(new byte[] { 18, WK_SampAdj }, 0, 2);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Directpaddle"
        // this method directly commands winkeyer to use a paddle on a key output pin
        public static void wk_directpaddle(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                    serialPort.Write(new byte[] { 20, value }, 0, 2);
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Getstatus"
        // this method gets the status byte from winkeyer
        public static void wk_getstatus()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                    serialPort.Write(new byte[] { 21 }, 0, 1);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }


        }
        #endregion

        #region "WinKeyer-ditdah-ratio"
        // this method sets winkeyer's dit / dah ratio
        public static void wk_ditdah_ratio(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_DitDahRatio = value;
                serialPort.Write(new byte[] { 23, WK_DitDahRatio }, 0, 2);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-setx1mode"
        // this method sets winkeyer's extended command x1 mode
        public static void wk_setX1mode(byte value)
        {
            // this method sets winkeyer to WinKey-1 POT echeo and misc mode when using the WinKeyer-2 2 output ports 
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_X1mode = value;
                serialPort.Write(new byte[] { 0, 15, WK_X1mode }, 0, 3);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-SetX2mode"
        // this method sets winkeyer's extended command x2 mode (WK3)
        public static void wk_setX2mode(byte value)
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                {
                WK_X2mode = value;
                serialPort.Write(new byte[] { 0, 22, WK_X2mode }, 0, 3);
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Setwkmode"
        // Put WinKeyer-2 in wk-1 mode
        // this method sets winkeyer to WinKey-1 POT echeo and misc mode when using the WinKeyer-2 2 output ports 
        public static void wk_setWK1mode()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                    serialPort.Write(new byte[] { 0, 10 }, 0, 2);
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }

        // this method sets winkeyer to WinKey-2 mode — default mode for WK2
        public static void wk_setWK2mode()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                    serialPort.Write(new byte[] { 0, 11 }, 0, 2);
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }

        // this method sets winkeyer to WinKey-2.3 extended mode — enablers extended commands sent to WinKeyer-2.3
        public static void wk_setWK3mode()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                    serialPort.Write(new byte[] { 0, 0x14 }, 0, 2);
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "Winkey-Get-Version"
        // this method requests winkeyer's version
        public static void wk_GetVersion()
        {
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                    serialPort.Write(new byte[] { 0, 9 }, 0, 2);
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion

        #region "WinKeyer-Reset"
        public static void wk_reset()
        {
            // this method resets the winkeyer
            try
            {
                if (serialPort != null && serialPort.IsOpen)
                    serialPort.Write(new byte[] { 0, 1 }, 0, 2);
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
            }
        }
        #endregion
        
        #region "WinKeyer Echo"
        public static byte wk_getEcho()
        {
            // this method gets the latest winkey echo data that's been extracted and stored in the CircularBuffer
            try
            {
                // An empty echo buffer returns 0, so a caller cannot tell an empty buffer from a
                // stored 0 byte.
                if (echoBuffer.IsEmpty())
                    return 0;
                try
                {
                    return echoBuffer.Get();
                }
                catch (ApplicationException)
                {
                    return 0;
                }
                catch (Exception ex)
                {
                    Common.LogWriter.Write(ex);
                    return 0;
                }
            }
            catch (Exception ex)
            {
                Common.LogWriter.Write(ex);
                return 0;
            }
        }
        #endregion

        /// <summary>
        /// Starts at 3 and is overwritten only when open receives a revision code 1x, 2x or 3x; wk_sidetone
        /// uses it to pick the sidetone byte format.
        /// </summary>
        public static int WinkeyerVersion = 3;

        private static BackgroundWorker bwWinkeyListen = null;
        private static BackgroundWorker bwKeyingThread = null;
    }
}
