/*
 * Shows a three-by-two grid of status cells, with phone, CW and digital across the top for
 * received and the same three below for sent, and can copy that grid into small bitmaps. Init maps
 * each status value to a one-letter code and colours on one label. Every bitmap method then reads
 * those labels' Text, BackColor and ForeColor back, so the labels are the only state that display
 * and drawing share. Init therefore has to run first, or the images show the designer's '?'
 * placeholders. The mode overloads reduce the grid to one column drawn as a single 48-pixel-wide
 * cell. Init also adds optional country and band filters to a query parameter list held by the
 * control.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using LogOM.BE;

namespace StatisticControl
{
    /// <summary>
    /// InitializeComponent fixes the control at 48 by 32 pixels, the same size as the two-row
    /// bitmaps below, and each label is one 16-pixel cell.
    /// </summary>
    public class WorkedStatusControl : UserControl
    {
        #region Constructor and variables

        /// <summary>
        /// InitializeComponent leaves this null, which is why Dispose tests it before use.
        /// </summary>
        private IContainer components = null;
        /// <summary>
        /// This is the received row, phone column, at (0,0). The other labels follow the same grid:
        /// CW at x 16, digital at x 32, and the sent row at y 16.
        /// </summary>
        private Label lblPhoneRcvd;
        private Label lblCwRcvd;
        private Label lblDigitalRcvd;
        private Label lblDigitalSent;
        private Label lblCwSent;
        private Label lblPhoneSent;

        /// <summary>
        /// Init builds this filter list, and it lives as long as the control, so each Init call
        /// with a DXCC number or band name adds further entries to the same instance.
        /// </summary>
        private readonly QueryParameters _qParams = new QueryParameters();

        public WorkedStatusControl()
        {
            // Creates the six labels, which must exist before Init or any bitmap method reads or
            // writes them.
            InitializeComponent();
        }

        #endregion

        #region Public methods
        
        /// <summary>
        /// A dxcc of zero or less, or a null or empty bandName, adds no filter for that value.
        /// Filters are added before the labels change. Both this method and the two helpers swallow
        /// exceptions, so a failing label update never surfaces to the caller.
        /// </summary>
        public void Init(ReceivedStatusEnum phoneRcvd, ReceivedStatusEnum cwRcvd, ReceivedStatusEnum digitalRcvd, SentStatusEnum phoneSent, SentStatusEnum cwSent, SentStatusEnum digitalSent, int dxcc = 0, string bandName ="")
        {
            if(dxcc > 0)
            {
                // For example, dxcc 230 adds a parameter named CountryDxccNumber on column
                // CountryPrefix.DxccNumber with operator '=' and value "230".
                var qp = new QueryParameter
                             {
                                 ParamName = "CountryDxccNumber",
                                 TableColumn = "CountryPrefix.DxccNumber",
                                 ParamOperator = "=",
                                 ParamValue = dxcc.ToString()
                             };

                _qParams.Add(qp);
            }

            // The band filter compares Band.Name with the given text as passed, with no trimming
            // or case change.
            if(!string.IsNullOrEmpty(bandName))
            {
                var qp = new QueryParameter
                             {
                                 ParamName = "BandName",
                                 TableColumn = "Band.Name",
                                 ParamOperator = "=",
                                 ParamValue = bandName
                             };

                _qParams.Add(qp);
            }

            try
            {
                // All six labels are updated before the single Invalidate below, so the control
                // repaints once with the complete new state.
                SetControlsReceived(lblPhoneRcvd, phoneRcvd);
                SetControlsReceived(lblCwRcvd, cwRcvd);
                SetControlsReceived(lblDigitalRcvd, digitalRcvd);

                SetControlsSent(lblPhoneSent, phoneSent);
                SetControlsSent(lblCwSent, cwSent);
                SetControlsSent(lblDigitalSent, digitalSent);

                // Asks the control to repaint so the new colours show.
                Invalidate();
            }
            catch {}
        }

        /// <summary>
        /// Turns one received status into a letter plus colours on the given label. It changes only
        /// the properties each case names, so anything a case leaves out carries over from the
        /// label's previous status.
        /// </summary>
        private void SetControlsReceived(Label lbl, ReceivedStatusEnum status)
        {
            try
            {
                switch(status)
                {
                    case ReceivedStatusEnum.NotSet:
                        // NotSet, NeededForBand, NotQsoNotConfirmed and the default branch don't
                        // touch ForeColor. A label that earlier showed C, N or '-' in white text
                        // therefore keeps white text on these lighter backgrounds.
                        lbl.BackColor = Color.LightBlue;
                        lbl.Text = "I";
                        break;
                    case ReceivedStatusEnum.NeededForBand:
                        lbl.BackColor = Color.Gold;
                        lbl.Text = "B";
                        break;
                    // Confirmed, Needed and ConfirmedNoNeed set white text because their
                    // backgrounds are dark green, red and slate gray.
                    case ReceivedStatusEnum.Confirmed:
                        lbl.BackColor = Color.Green;
                        lbl.ForeColor = Color.White;
                        lbl.Text = "C";
                        break;
                    case ReceivedStatusEnum.Needed:
                        lbl.BackColor = Color.Red;
                        lbl.ForeColor = Color.White;
                        lbl.Text = "N";
                        break;
                    case ReceivedStatusEnum.NotQsoNotConfirmed:
                        lbl.BackColor = Color.LightGreen;
                        lbl.Text = "Q";
                        break;
                    // Empty also removes the border, and no other case sets BorderStyle back to
                    // FixedSingle, so after one Empty the label stays borderless for later
                    // statuses.
                    case ReceivedStatusEnum.Empty:
                        lbl.BackColor = Color.White;
                        lbl.BorderStyle = BorderStyle.None;
                        lbl.Text = string.Empty;
                        break;
                    case ReceivedStatusEnum.ConfirmedNoNeed:
                        lbl.BackColor = Color.SlateGray;
                        lbl.ForeColor = Color.White;
                        lbl.Text = "-";
                        break;
                    // Any value not named above is shown like NotQsoNotConfirmed, as a light green
                    // Q.
                    default:
                        lbl.BackColor = Color.LightGreen;
                        lbl.Text = "Q";
                        break;
                }
            }
            catch{}
        }

        /// <summary>
        /// Turns one sent status into a letter plus colours on the label. There is no default
        /// branch, so an unlisted value leaves the label as it was, which on first use is the
        /// designer's '?'.
        /// </summary>
        private void SetControlsSent(Label lbl, SentStatusEnum status)
        {
            try
            {
                switch(status)
                {
                    case SentStatusEnum.Confirmed:
                        lbl.BackColor = Color.Green;
                        lbl.ForeColor = Color.White;
                        lbl.Text = "C";
                        break;
                    case SentStatusEnum.NotConfirmedNotSent:
                        lbl.BackColor = Color.Gold;
                        lbl.Text = "S";
                        break;
                    case SentStatusEnum.NotConfirmedSent:
                        lbl.BackColor = Color.Red;
                        lbl.ForeColor = Color.White;
                        lbl.Text = "N";
                        break;
                    case SentStatusEnum.AlreadySent:
                        lbl.BackColor = Color.LightGray;
                        lbl.Text = "L";
                        break;
                    // Other and Empty look the same: white and blank. Unlike the received Empty
                    // case, they keep the label's border.
                    case SentStatusEnum.Other:
                        lbl.BackColor = Color.White;
                        lbl.Text = string.Empty;
                        break;
                    case SentStatusEnum.Empty:
                        lbl.BackColor = Color.White;
                        lbl.Text = string.Empty;
                        break;
                }
            }
            catch{}
        }

        /// <summary>
        /// Copies the received row into a new 48x16 image, which the caller then owns and should
        /// dispose. Each 15x15 rectangle is filled and then outlined, and an outline of width 15
        /// covers pixels 0 to 15. Cells at x 0, 16 and 32 therefore end at 15, 31 and 47 and meet
        /// with no gap.
        /// </summary>
        public Bitmap RcvdToBitmap()
        {
            const int height = 16;
            const int width = 48;

            var rcvd = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            Graphics g = null;

            try
            {
                // The Graphics object is disposed in finally even if drawing throws, and the
                // bitmap is still returned only when drawing succeeds.
                g = Graphics.FromImage(rcvd);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var pen = new Pen(Color.Black);

                var rect = new Rectangle(0, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblPhoneRcvd.BackColor), rect);
                // The text is drawn 2 pixels in from the cell's top-left corner instead of centred
                // as on the label, which gives x 2, 18 and 34 for the three columns.
                g.DrawString(lblPhoneRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneRcvd.ForeColor), new Point(2, 2));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(16, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblCwRcvd.BackColor), rect);
                g.DrawString(lblCwRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwRcvd.ForeColor), new Point(18, 2));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(32, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblDigitalRcvd.BackColor), rect);
                g.DrawString(lblDigitalRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalRcvd.ForeColor), new Point(34, 2));
                g.DrawRectangle(pen, rect);
            }
            finally
            {
                if(g != null)
                {
                    g.Dispose();
                }
            }

            return rcvd;
        }

        /// <summary>
        /// Same 48x16 three-cell layout as RcvdToBitmap, but it reads the sent-row labels.
        /// </summary>
        public Bitmap SentToBitmap()
        {
            const int height = 16;
            const int width = 48;

            var sent = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            Graphics g = null;

            try
            {
                g = Graphics.FromImage(sent);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var pen = new Pen(Color.Black);

                var rect = new Rectangle(0, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblPhoneSent.BackColor), rect);
                g.DrawString(lblPhoneSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneSent.ForeColor), new Point(2, 2));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(16, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblCwSent.BackColor), rect);
                g.DrawString(lblCwSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwSent.ForeColor), new Point(18, 2));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(32, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblDigitalSent.BackColor), rect);
                g.DrawString(lblDigitalSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalSent.ForeColor), new Point(34, 2));
                g.DrawRectangle(pen, rect);
            }
            finally
            {
                if(g != null)
                {
                    g.Dispose();
                }
            }

            return sent;
        }
        /// <summary>
        /// Create the rcvd+sent image
        /// </summary>
        /// <returns></returns>
        public Bitmap SentAndReceivedToBitmap()
        {
            // Draws the image 32 pixels tall, with the received row at y 0 and the sent row at y
            // 16, mirroring the on-screen label grid, so text sits at y 2 and y 18.
            const int height = 32;
            const int width = 48;

            var rcvdAndSent = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            Graphics g = null;

            try
            {
                g = Graphics.FromImage(rcvdAndSent);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var pen = new Pen(Color.Black);

                var rect = new Rectangle(0, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblPhoneRcvd.BackColor), rect);
                g.DrawString(lblPhoneRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneRcvd.ForeColor), new Point(2, 2));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(16, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblCwRcvd.BackColor), rect);
                g.DrawString(lblCwRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwRcvd.ForeColor), new Point(18, 2));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(32, 0, 15, 15);
                g.FillRectangle(new SolidBrush(lblDigitalRcvd.BackColor), rect);
                g.DrawString(lblDigitalRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalRcvd.ForeColor), new Point(34, 2));
                g.DrawRectangle(pen, rect);

                // A y offset of 16 makes the sent row's outlines cover pixel rows 16 to 31, the
                // last row of the 32-high image.
                rect = new Rectangle(0, 16, 15, 15);
                g.FillRectangle(new SolidBrush(lblPhoneSent.BackColor), rect);
                g.DrawString(lblPhoneSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneSent.ForeColor), new Point(2, 18));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(16, 16, 15, 15);
                g.FillRectangle(new SolidBrush(lblCwSent.BackColor), rect);
                g.DrawString(lblCwSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwSent.ForeColor), new Point(18, 18));
                g.DrawRectangle(pen, rect);

                rect = new Rectangle(32, 16, 15, 15);
                g.FillRectangle(new SolidBrush(lblDigitalSent.BackColor), rect);
                g.DrawString(lblDigitalSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalSent.ForeColor), new Point(34, 18));
                g.DrawRectangle(pen, rect);
            }
            finally
            {
                if(g != null)
                {
                    g.Dispose();
                }
            }

            return rcvdAndSent;
        }

        /// <summary>
        /// Create the rcvd image for the defined mode
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public Bitmap RcvdToBitmap(BandPlanEmissionTypeEnum mode)
        {
            // Draws only one column, chosen by mode, as a single cell filling the whole 48x16
            // image.
            const int height = 16;
            const int width = 48;

            var rcvd = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            Graphics g = null;

            try
            {
                g = Graphics.FromImage(rcvd);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var pen = new Pen(Color.Black);

                // width-1 is 47, so the outline spans x 0 to 47, the full image width. Text at x
                // 18 sits roughly in the middle of the wide cell.
                var rect = new Rectangle(0, 0, width-1, 15);
                // A mode other than the three named ones draws nothing, and the bitmap comes back
                // with its initial pixels.
                switch(mode)
                {
                    case BandPlanEmissionTypeEnum.PhoneOrBoth:
                        g.FillRectangle(new SolidBrush(lblPhoneRcvd.BackColor), rect);
                        g.DrawString(lblPhoneRcvd.Text, new Font("Tahoma", 8), new SolidBrush(lblPhoneRcvd.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);
                        break;
                    case BandPlanEmissionTypeEnum.CwOrBoth:
                        g.FillRectangle(new SolidBrush(lblCwRcvd.BackColor), rect);
                        g.DrawString(lblCwRcvd.Text, new Font("Tahoma", 8), new SolidBrush(lblCwRcvd.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);
                        break;
                    case BandPlanEmissionTypeEnum.DataOrBoth:
                        g.FillRectangle(new SolidBrush(lblDigitalRcvd.BackColor), rect);
                        g.DrawString(lblDigitalRcvd.Text, new Font("Tahoma", 8), new SolidBrush(lblDigitalRcvd.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);
                        break;
                }
            }
            finally
            {
                if(g != null)
                {
                    g.Dispose();
                }
            }

            return rcvd;
        }

        /// <summary>
        /// Create the sent image for the defined mode 
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public Bitmap SentToBitmap(BandPlanEmissionTypeEnum mode)
        {
            // The sent counterpart of the mode overload above, with the same 48x16 single-cell
            // layout and the same empty result for an unlisted mode.
            const int height = 16;
            const int width = 48;

            var sent = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            Graphics g = null;

            try
            {
                g = Graphics.FromImage(sent);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var pen = new Pen(Color.Black);

                var rect = new Rectangle(0, 0, width-1, 15);
                switch(mode)
                {
                    case BandPlanEmissionTypeEnum.PhoneOrBoth:
                        g.FillRectangle(new SolidBrush(lblPhoneSent.BackColor), rect);
                        g.DrawString(lblPhoneSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneSent.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);
                        break;
                    case BandPlanEmissionTypeEnum.CwOrBoth:
                        g.FillRectangle(new SolidBrush(lblCwSent.BackColor), rect);
                        g.DrawString(lblCwSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwSent.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);
                        break;
                    case BandPlanEmissionTypeEnum.DataOrBoth:
                        g.FillRectangle(new SolidBrush(lblDigitalSent.BackColor), rect);
                        g.DrawString(lblDigitalSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalSent.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);
                        break;
                }
            }
            finally
            {
                if(g != null)
                {
                    g.Dispose();
                }
            }

            return sent;
        }

        /// <summary>
        /// Create the rcvd+sent for the defined mode
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public Bitmap SentAndReceivedToBitmap(BandPlanEmissionTypeEnum mode)
        {
            Graphics g = null;

            const int height = 32;
            const int width = 48;

            var rcvdAndSent = new Bitmap(width, height, PixelFormat.Format24bppRgb);

            try
            {
                g = Graphics.FromImage(rcvdAndSent);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var pen = new Pen(Color.Black);

                // Each case stacks one column's received cell over its sent cell, both 48 wide. An
                // unlisted mode returns an undrawn 48x32 image.
                switch(mode)
                {
                    case BandPlanEmissionTypeEnum.PhoneOrBoth:
                        // The rows sit at y 0 and y 16 with text at y 2 and y 18, matching the
                        // rows of the three-column version.
                        var rect1 = new Rectangle(0, 0, width -1, 15);
                        g.FillRectangle(new SolidBrush(lblPhoneRcvd.BackColor), rect1);
                        g.DrawString(lblPhoneRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneRcvd.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect1);

                        rect1 = new Rectangle(0, 16, width -1, 15);
                        g.FillRectangle(new SolidBrush(lblPhoneSent.BackColor), rect1);
                        g.DrawString(lblPhoneSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblPhoneSent.ForeColor), new Point(18, 18));
                        g.DrawRectangle(pen, rect1);
                        break;

                    case BandPlanEmissionTypeEnum.CwOrBoth:
                        var r = new Rectangle(0, 0, width -1, 15);
                        g.FillRectangle(new SolidBrush(lblCwRcvd.BackColor), r);
                        g.DrawString(lblCwRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwRcvd.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, r);

                        r = new Rectangle(0, 16, width -1, 15);
                        g.FillRectangle(new SolidBrush(lblCwSent.BackColor), r);
                        g.DrawString(lblCwSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblCwSent.ForeColor), new Point(18, 18));
                        g.DrawRectangle(pen, r);
                        break;

                    case BandPlanEmissionTypeEnum.DataOrBoth:
                        var rect = new Rectangle(0, 0, width -1, 15);
                        g.FillRectangle(new SolidBrush(lblDigitalRcvd.BackColor), rect);
                        g.DrawString(lblDigitalRcvd.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalRcvd.ForeColor), new Point(18, 2));
                        g.DrawRectangle(pen, rect);

                        rect = new Rectangle(0, 16, width -1, 15);
                        g.FillRectangle(new SolidBrush(lblDigitalSent.BackColor), rect);
                        g.DrawString(lblDigitalSent.Text, new Font("Tahoma", 8, FontStyle.Regular), new SolidBrush(lblDigitalSent.ForeColor), new Point(18, 18));
                        g.DrawRectangle(pen, rect);
                        break;
                }
            }
            finally
            {
                if(g != null)
                {
                    g.Dispose();
                }
            }

            return rcvdAndSent;
        }

        #endregion

        #region Component Designer generated code

        /// <summary>
        /// Disposes the components container when there is one, then calls base.Dispose, which for
        /// a UserControl also disposes child controls such as the six labels.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if(disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays the labels out as two rows of three 16x16 bordered cells in a 48x32 control, the
        /// same geometry the bitmap methods redraw. Each label shows '?' until Init replaces it.
        /// The add order sets z-order only, which doesn't matter here because the cells don't
        /// overlap.
        /// </summary>
        private void InitializeComponent()
        {
            lblPhoneRcvd = new Label();
            lblCwRcvd = new Label();
            lblDigitalRcvd = new Label();
            lblDigitalSent = new Label();
            lblCwSent = new Label();
            lblPhoneSent = new Label();
            SuspendLayout();
            // 
            // lblPhoneRcvd
            // 
            lblPhoneRcvd.BorderStyle = BorderStyle.FixedSingle;
            lblPhoneRcvd.Location = new Point(0, 0);
            lblPhoneRcvd.Name = "lblPhoneRcvd";
            lblPhoneRcvd.Size = new Size(16, 16);
            lblPhoneRcvd.TabIndex = 0;
            lblPhoneRcvd.Text = "?";
            lblPhoneRcvd.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblCwRcvd
            // 
            lblCwRcvd.BorderStyle = BorderStyle.FixedSingle;
            lblCwRcvd.Location = new Point(16, 0);
            lblCwRcvd.Name = "lblCwRcvd";
            lblCwRcvd.Size = new Size(16, 16);
            lblCwRcvd.TabIndex = 1;
            lblCwRcvd.Text = "?";
            lblCwRcvd.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblDigitalRcvd
            // 
            lblDigitalRcvd.BorderStyle = BorderStyle.FixedSingle;
            lblDigitalRcvd.Location = new Point(32, 0);
            lblDigitalRcvd.Name = "lblDigitalRcvd";
            lblDigitalRcvd.Size = new Size(16, 16);
            lblDigitalRcvd.TabIndex = 2;
            lblDigitalRcvd.Text = "?";
            lblDigitalRcvd.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblDigitalSent
            // 
            lblDigitalSent.BorderStyle = BorderStyle.FixedSingle;
            lblDigitalSent.Location = new Point(32, 16);
            lblDigitalSent.Name = "lblDigitalSent";
            lblDigitalSent.Size = new Size(16, 16);
            lblDigitalSent.TabIndex = 5;
            lblDigitalSent.Text = "?";
            lblDigitalSent.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblCwSent
            // 
            lblCwSent.BorderStyle = BorderStyle.FixedSingle;
            lblCwSent.Location = new Point(16, 16);
            lblCwSent.Name = "lblCwSent";
            lblCwSent.Size = new Size(16, 16);
            lblCwSent.TabIndex = 4;
            lblCwSent.Text = "?";
            lblCwSent.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblPhoneSent
            // 
            lblPhoneSent.BorderStyle = BorderStyle.FixedSingle;
            lblPhoneSent.Location = new Point(0, 16);
            lblPhoneSent.Name = "lblPhoneSent";
            lblPhoneSent.Size = new Size(16, 16);
            lblPhoneSent.TabIndex = 3;
            lblPhoneSent.Text = "?";
            lblPhoneSent.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // WorkedStatusControl
            // 
            Controls.Add(lblDigitalSent);
            Controls.Add(lblCwSent);
            Controls.Add(lblPhoneSent);
            Controls.Add(lblDigitalRcvd);
            Controls.Add(lblCwRcvd);
            Controls.Add(lblPhoneRcvd);
            Name = "WorkedStatusControl";
            Size = new Size(48, 32);
            ResumeLayout(false);
        }

        #endregion
    }
}
