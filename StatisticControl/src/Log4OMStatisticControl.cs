/*
 * Shows a tree of DXCC countries, each with its bands and the modes worked on each band, and
 * colours every node red, yellow, green or white by confirmation state. Selecting a node filters a
 * log grid to the matching QSOs. Initialize, RefreshDataGrid or the recalculate menu item stores a
 * CountryStatistics collection in the statistics field, and DisplayStatistics rebuilds the whole
 * tree from it. The rebuild reads the text of cmbStatisticToDisplay and the Show All item.
 * Selecting a node runs trwStatistics_AfterSelect, which reads the node's Tag, sets the six pct
 * labels and passes equality filters on DXCC, band and mode to LOG4logView1.Update. Context menu
 * clicks from the grid are passed on through ContextMenuClickEvent, and four menu items switch the
 * grid's configuration.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using DataGridViewCustom;
using LogOM.BE;
using LogOM.BL;
using LogOM.Storage;
using LogOM.Common;

namespace StatisticControl
{
    /// <summary>
    /// A user control that displays a list of countries worked or confirmed 
    /// in the log.
    /// </summary>
    public partial class Log4OMStatisticControl : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Signature shared with the grid's own context menu event, so grid clicks can be passed on
        /// unchanged: an action string plus the id of the QSO it applies to.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);

        /// <summary>
        /// Collection the tree is built from. It is set by Initialize, RefreshDataGrid and the
        /// recalculate handler, and is null until one of them runs. A rebuild before then fails
        /// inside DisplayStatistics' catch after the root node is added, so the tree shows only the
        /// DXCC root.
        /// </summary>
        private CountryStatistics statistics;

        // Event that is raised when a menu item is clicked in the log view
        private ContextMenuClickHandler m_contextClickHandler = null;
        /// <summary>
        /// Explicit accessors store subscribers in the private m_contextClickHandler delegate,
        /// which OnContextMenuClickHandler invokes.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent
        {
            add { m_contextClickHandler += value; }
            remove { m_contextClickHandler -= value; }
        }
        /// <summary>
        /// Passes a grid context menu click on to this control's subscribers. The constructor wires
        /// it to LOG4logView1, so the action and QSO id arrive exactly as the grid reported them.
        /// </summary>
        private void OnContextMenuClickHandler(string action, string qsoId)
        {
            // Invoking a delegate field with no subscribers would throw, so with no subscribers
            // the click is simply dropped.
            if (m_contextClickHandler != null)
            {
                m_contextClickHandler(action, qsoId);
            }
        }

        /// <summary>
        /// Builds the designer controls, then selects the first statistic mode without triggering a
        /// rebuild, and hooks the grid's context menu event.
        /// </summary>
        public Log4OMStatisticControl()
        {
            InitializeComponent();
            // The handler is detached first so that setting the initial selection does not call
            // DisplayStatistics while statistics is still null.
            this.cmbStatisticToDisplay.SelectedIndexChanged -= new EventHandler(cmbStatisticToDisplay_SelectedIndexChanged);
            // Index 0 is the first resource-loaded item. Its text, whatever it is, becomes the
            // value the switch statements in DisplayStatistics compare against.
            this.cmbStatisticToDisplay.SelectedIndex = 0;
            this.cmbStatisticToDisplay.Text = this.cmbStatisticToDisplay.Text;
            // Reattached so that later choices by the user rebuild the tree.
            this.cmbStatisticToDisplay.SelectedIndexChanged += new EventHandler(cmbStatisticToDisplay_SelectedIndexChanged);

            // Sends every context menu click from the grid through OnContextMenuClickHandler,
            // which raises this control's ContextMenuClickEvent.
            this.LOG4logView1.ContextMenuClickEvent += new DataGridViewCustom.Log4OMDataGrid.ContextMenuClickHandler(OnContextMenuClickHandler);
            // Starts the grid in the SubSetDX configuration, the same one toolStripMenuItem2
            // selects.
            this.LOG4logView1.ConfigType = ConfigurationType.SubSetDX;
        }

        /// <summary>
        /// Initializes the control with data
        /// </summary>
        public void Initialize(CountryStatistics statistics)
        {
            // Kept for later rebuilds triggered by the combo box, the Show All item and the
            // recalculate item.
            this.statistics = statistics;

            // The tree is rebuilt at once. Any previously selected node is discarded, and the grid
            // is emptied at the start of the rebuild.
            DisplayStatistics();
        }

        /// <summary>
        /// Prepares the treeview to display the statistics data
        /// </summary>
        private void DisplayStatistics()
        {
            // Every exception inside the rebuild is swallowed, and the finally block still resumes
            // drawing. A failure part way through therefore leaves a partly built tree and no
            // visible error.
            try
            {
                // The grid is emptied first because the node whose filter it showed is about to be
                // discarded by Nodes.Clear.
                LOG4logView1.Clear();
                // BeginUpdate and SuspendLayout stop repainting while nodes are cleared and
                // re-added. The finally block undoes both in the reverse order.
                trwStatistics.BeginUpdate();
                trwStatistics.SuspendLayout();

                TreeNode dxccNode;
                string selectedNodeName = string.Empty;

                // The selection is remembered by Name so it can be looked up again after
                // Nodes.Clear discards every node.
                if (trwStatistics.SelectedNode != null)
                {
                    selectedNodeName = trwStatistics.SelectedNode.Name;
                }

                trwStatistics.Nodes.Clear();
                // Assigned on each rebuild so that the IndexOfKey lookups below resolve against
                // imageList1. The designer stores FLAG_EMPTY, FLAG_WHITE and FLAG_RED there at
                // indexes 0, 1 and 2.
                trwStatistics.ImageList = imageList1;

                // The root node gets a Name but no Tag, so selecting it makes
                // trwStatistics_AfterSelect clear the grid. Its Name is the only one the restore
                // step at the end can find.
                TreeNode dxccRootNode = new TreeNode();
                dxccRootNode.Name = "dxccRootNode";
                dxccRootNode.Text = " DXCC";
                dxccRootNode.ImageKey = "FLAG_WHITE";
                dxccRootNode.SelectedImageKey = "FLAG_WHITE";
                trwStatistics.Nodes.Add(dxccRootNode);

                // Solid colour images are added under the flag keys on every rebuild. IndexOfKey
                // returns the first image stored under a key, so FLAG_RED resolves to the designer
                // entry at index 2. FLAG_YELLOW and FLAG_GREEN resolve to the images generated
                // here.
                this.trwStatistics.ImageList.Images.Add("FLAG_RED", Functions.CreateColouredImage(Color.Red));
                this.trwStatistics.ImageList.Images.Add("FLAG_YELLOW", Functions.CreateColouredImage(Color.Gold));
                this.trwStatistics.ImageList.Images.Add("FLAG_GREEN", Functions.CreateColouredImage(Color.Green));

                // Each Statistic becomes one country node with band children, and each band gets
                // mode children. Work on a child can overwrite the image already given to its
                // parent.
                foreach (Statistic statistic in statistics)
                {
                    // Countries without a name are not added
                    if (!string.IsNullOrEmpty(statistic.TheCountry.CountryName))
                    {
                        // Inactive countries are listed only while the Show All menu item is
                        // checked. Active countries are always listed.
                        if (this.chkShowAll.Checked || statistic.TheCountry.Active)
                        {
                            // Add country Node
                            dxccNode = new TreeNode(statistic.TheCountry.CountryName);
                            // The Tag carries the Statistic, so AfterSelect can read its
                            // confirmation flags and its DXCC number for the grid filter.
                            dxccNode.Tag = statistic;
                            string img = "FLAG_WHITE";
                            // Matching uses the exact displayed text of the combo box. Any item
                            // whose text is not one of the four case labels falls to the default
                            // rule.
                            switch (this.cmbStatisticToDisplay.Text)
                            {
                                // Default rule: a worked country confirmed by any of QSL, eQSL or
                                // LotW is green, worked but unconfirmed is yellow, and not worked
                                // is red. For example, Worked true with only EqslConfirmed true
                                // gives FLAG_GREEN.
                                default:
                                    {
                                        if (statistic.Worked)
                                        {
                                            if (statistic.WorkedStatus.QslConfirmed || statistic.WorkedStatus.EqslConfirmed || statistic.WorkedStatus.LotwConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                        }
                                        else
                                        {
                                            img = "FLAG_RED";
                                        }
                                        break;
                                    }
                                // Only QslConfirmed counts here. A worked country confirmed by
                                // eQSL or LotW alone is yellow in this mode.
                                case "QSL":
                                    {
                                        if (statistic.Worked)
                                        {
                                            if (statistic.WorkedStatus.QslConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                        }
                                        else
                                        {
                                            img = "FLAG_RED";
                                        }
                                        break;
                                    }
                                // Same three-way choice as the QSL case, but green depends only on
                                // EqslConfirmed.
                                case "eQSL":
                                    {
                                        if (statistic.Worked)
                                        {
                                            if (statistic.WorkedStatus.EqslConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                        }
                                        else
                                        {
                                            img = "FLAG_RED";
                                        }
                                        break;
                                    }
                                // Same three-way choice, but green depends only on LotwConfirmed.
                                case "LotW":
                                    {
                                        if (statistic.Worked)
                                        {
                                            if (statistic.WorkedStatus.LotwConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                        }
                                        else
                                        {
                                            img = "FLAG_RED";
                                        }
                                        break;
                                    }
                                // Green only when WorkedStatus.LotwAndQslConfirmed is true. A
                                // worked country without that flag is yellow, and an unworked one
                                // is red.
                                case "LotW + QSL":
                                    {
                                        if (statistic.Worked)
                                        {
                                            if (statistic.WorkedStatus.LotwAndQslConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                        }
                                        else
                                        {
                                            img = "FLAG_RED";
                                        }
                                        break;
                                    }
                            }

                            // This image is provisional. The band processing below can switch the
                            // country node to FLAG_YELLOW.
                            dxccNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey(img);
                            dxccNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey(img);
                            
                            // Inactive countries appear only with Show All checked, and the grey
                            // background tells them apart from active ones.
                            if (!statistic.TheCountry.Active)
                            {
                                dxccNode.BackColor = Color.LightGray;
                            }

                            // The country node is attached before its bands are built, so its
                            // image can still be changed after it is in the tree.
                            dxccRootNode.Nodes.Add(dxccNode);

                            // Add band Nodes
                            TreeNode bandNode;
                            // One child node per band of the country. Each band node is coloured
                            // by the band's own WorkedStatus under the same mode the combo
                            // selects.
                            foreach (Band band in statistic.TheBands)
                            {
                                // The TreeNode(string) constructor only sets Text, and the next
                                // lines replace that Text. The node shows just the band name, and
                                // its Name stays empty.
                                bandNode = new TreeNode(statistic.TheCountry.CountryName + "-" + band.BandName);
                                // The Tag carries the Band, so AfterSelect can filter the grid by
                                // band name and, through the parent node, by DXCC.
                                bandNode.Tag = band;
                                bandNode.Text = band.BandName;
                                // Starting value for bands. The band switch has no default case,
                                // so when the combo text matches none of the four labels every
                                // band node stays FLAG_RED.
                                img = "FLAG_RED";

                                switch (this.cmbStatisticToDisplay.Text)
                                {
                                    case "QSL":
                                        {
                                            // Confirmed gives green. Unconfirmed with
                                            // QslSentStatus of zero or less gives yellow, and
                                            // unconfirmed with a positive status gives red. For
                                            // example, status 0 gives FLAG_YELLOW and status 1
                                            // gives FLAG_RED.
                                            if (band.WorkedStatus.QslConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else if (band.WorkedStatus.QslSentStatus <= 0)
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                            else
                                            {
                                                img = "FLAG_RED";
                                            }

                                            // While this band is not red, any band of the same
                                            // country still lacking QSL confirmation turns the
                                            // country node yellow. Example: 20m confirmed (green)
                                            // and 40m unconfirmed with status 1 (red). Processing
                                            // 20m finds 40m unconfirmed, so the country shows
                                            // yellow even if the country rule gave green.
                                            if (img != "FLAG_RED")
                                            {
                                                // The loop does not stop at the first unconfirmed
                                                // band. Later matches repeat the same assignment, so
                                                // the result is unchanged.
                                                foreach (Band b in statistic.TheBands)
                                                {
                                                    if (!b.WorkedStatus.QslConfirmed)
                                                    {
                                                        dxccNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                        dxccNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                    }
                                                }
                                            }

                                            break;
                                        }
                                    case "eQSL":
                                        {
                                            // Same three-way choice as the QSL band case, using
                                            // EqslConfirmed and EqslSentStatus.
                                            if (band.WorkedStatus.EqslConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else if (band.WorkedStatus.EqslSentStatus <= 0)
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                            else
                                            {
                                                img = "FLAG_RED";
                                            }

                                            // Turns the country node yellow when any band lacks
                                            // eQSL confirmation, but only while this band is green
                                            // or yellow.
                                            if (img != "FLAG_RED")
                                            {
                                                foreach (Band b in statistic.TheBands)
                                                {
                                                    if (!b.WorkedStatus.EqslConfirmed)
                                                    {
                                                        dxccNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                        dxccNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                    }
                                                }
                                            }

                                            break;
                                        }
                                    case "LotW":
                                        {
                                            // Same three-way choice as the QSL band case, using
                                            // LotwConfirmed and LotwSentStatus.
                                            if (band.WorkedStatus.LotwConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else if (band.WorkedStatus.LotwSentStatus <= 0)
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                            else
                                            {
                                                img = "FLAG_RED";
                                            }

                                            // Turns the country node yellow when any band lacks
                                            // LotW confirmation, but only while this band is not
                                            // red.
                                            if (img != "FLAG_RED")
                                            {
                                                foreach (Band b in statistic.TheBands)
                                                {
                                                    if (!b.WorkedStatus.LotwConfirmed)
                                                    {
                                                        dxccNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                        dxccNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                    }
                                                }
                                            }

                                            break;
                                        }
                                    case "LotW + QSL":
                                        {
                                            // Green needs LotwAndQslConfirmed. Yellow follows when
                                            // either sent status is zero or less. Example:
                                            // LotwSentStatus 2 with QslSentStatus 0 gives
                                            // FLAG_YELLOW, and both at 1 give FLAG_RED.
                                            if (band.WorkedStatus.LotwAndQslConfirmed)
                                            {
                                                img = "FLAG_GREEN";
                                            }
                                            else if (band.WorkedStatus.LotwSentStatus <= 0 || band.WorkedStatus.QslSentStatus <= 0)
                                            {
                                                img = "FLAG_YELLOW";
                                            }
                                            else
                                            {
                                                img = "FLAG_RED";
                                            }

                                            // Turns the country node yellow when any band lacks
                                            // LotwAndQslConfirmed, but only while this band is not
                                            // red.
                                            if (img != "FLAG_RED")
                                            {
                                                foreach (Band b in statistic.TheBands)
                                                {
                                                    if (!b.WorkedStatus.LotwAndQslConfirmed)
                                                    {
                                                        dxccNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                        dxccNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                    }
                                                }
                                            }

                                            break;
                                        }
                                }

                                // Applied after the switch. The mode processing below can still
                                // replace it with FLAG_YELLOW.
                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey(img);
                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey(img);
                                
                                // The band node is attached to its country before its modes are
                                // added, so mode processing can still recolour it.
                                dxccNode.Nodes.Add(bandNode);

                                // Add subBands
                                TreeNode subBandNode;
                                // One child node per mode worked on the band. Its image comes from
                                // the per-category status (Cw, Phone or Digital) that matches the
                                // mode's flags.
                                foreach (Mode subBand in band.TheModes)
                                {

                                    // As with band nodes, the constructor text is replaced by the
                                    // next lines and no Name is set.
                                    subBandNode = new TreeNode(statistic.TheCountry.CountryName + "-" + band.BandName + "-" + subBand.RadioModeName);
                                    // The Tag carries the Mode. AfterSelect filters by its
                                    // RadioModeName and climbs to the parent and grandparent for
                                    // band and DXCC.
                                    subBandNode.Tag = subBand;
                                    subBandNode.Text = subBand.RadioModeName;
                                    // Starting value for modes. A mode with none of IsCW, IsPhone
                                    // or IsDigital set, or any combo text outside the four labels,
                                    // leaves the node FLAG_WHITE.
                                    img = "FLAG_WHITE";

                                    switch (this.cmbStatisticToDisplay.Text)
                                    {
                                        case "QSL":
                                            {
                                                // The three category tests are separate ifs, not
                                                // else-if. A mode flagged in more than one category
                                                // ends with the image of the last test that matches:
                                                // Digital after Phone after CW.
                                                if (subBand.IsCW)
                                                {
                                                    if (subBand.WorkedStatus.Cw.QslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Cw.QslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    // While this mode is not red, the band node turns
                                                    // yellow if any mode in the band lacks CW QSL
                                                    // confirmation. The loop reads the Cw status of
                                                    // every mode, not only of modes flagged as CW.
                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Cw.QslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                // Phone modes use the Phone status with the same
                                                // green, yellow and red choice as CW.
                                                if (subBand.IsPhone)
                                                {
                                                    if (subBand.WorkedStatus.Phone.QslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Phone.QslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    // Turns the band node yellow when any mode's Phone
                                                    // status lacks QSL confirmation.
                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Phone.QslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                // Digital modes use the Digital status. If IsPhone
                                                // or IsCW was also set, this result replaces theirs.
                                                if (subBand.IsDigital)
                                                {
                                                    if (subBand.WorkedStatus.Digital.QslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Digital.QslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    // Turns the band node yellow when any mode's Digital
                                                    // status lacks QSL confirmation.
                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Digital.QslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                break;
                                            }
                                        case "eQSL":
                                            {
                                                // eQSL mode rules repeat the QSL pattern with
                                                // EqslConfirmed and EqslSentStatus on each category
                                                // status.
                                                if (subBand.IsCW)
                                                {
                                                    if (subBand.WorkedStatus.Cw.EqslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Cw.EqslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    // Turns the band node yellow when any mode's Cw
                                                    // status lacks eQSL confirmation.
                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Cw.EqslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                // Phone category, judged by the Phone eQSL status.
                                                if (subBand.IsPhone)
                                                {
                                                    if (subBand.WorkedStatus.Phone.EqslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Phone.EqslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Phone.EqslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                // Digital category, judged by the Digital eQSL
                                                // status. It replaces an earlier match if several
                                                // flags are set.
                                                if (subBand.IsDigital)
                                                {
                                                    if (subBand.WorkedStatus.Digital.EqslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Digital.EqslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Digital.EqslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                break;
                                            }
                                        case "LotW":
                                            {
                                                // LotW mode rules repeat the same pattern with
                                                // LotwConfirmed and LotwSentStatus on each category
                                                // status.
                                                if (subBand.IsCW)
                                                {
                                                    if (subBand.WorkedStatus.Cw.LotwConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Cw.LotwSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Cw.LotwConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                // Phone category, judged by the Phone LotW status.
                                                if (subBand.IsPhone)
                                                {
                                                    if (subBand.WorkedStatus.Phone.LotwConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Phone.LotwSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Phone.LotwConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                // Digital category, judged by the Digital LotW
                                                // status.
                                                if (subBand.IsDigital)
                                                {
                                                    if (subBand.WorkedStatus.Digital.LotwConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Digital.LotwSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Digital.LotwConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                break;
                                            }
                                        case "LotW + QSL":
                                            {
                                                if (subBand.IsCW)
                                                {
                                                    // Green needs LotwAndQslConfirmed on the Cw status.
                                                    // Yellow follows when either the LotW or the QSL
                                                    // sent status is zero or less. Only both positive
                                                    // gives red.
                                                    if (subBand.WorkedStatus.Cw.LotwAndQslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Cw.LotwSentStatus <= 0 || subBand.WorkedStatus.Cw.QslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }
                                                    
                                                    // Turns the band node yellow when any mode's Cw
                                                    // status lacks LotwAndQslConfirmed.
                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Cw.LotwAndQslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                if (subBand.IsPhone)
                                                {
                                                    // Phone category, using the same
                                                    // either-status-not-positive rule for yellow.
                                                    if (subBand.WorkedStatus.Phone.LotwAndQslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Phone.LotwSentStatus <= 0 || subBand.WorkedStatus.Phone.QslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Phone.LotwAndQslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                if (subBand.IsDigital)
                                                {
                                                    // Digital category, using the same
                                                    // either-status-not-positive rule for yellow.
                                                    if (subBand.WorkedStatus.Digital.LotwAndQslConfirmed)
                                                    {
                                                        img = "FLAG_GREEN";
                                                    }
                                                    else if (subBand.WorkedStatus.Digital.LotwSentStatus <= 0 || subBand.WorkedStatus.Digital.QslSentStatus <= 0)
                                                    {
                                                        img = "FLAG_YELLOW";
                                                    }
                                                    else
                                                    {
                                                        img = "FLAG_RED";
                                                    }

                                                    if (img != "FLAG_RED")
                                                    {
                                                        foreach (Mode mode in band.TheModes)
                                                        {
                                                            if (!mode.WorkedStatus.Digital.LotwAndQslConfirmed)
                                                            {
                                                                bandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                                bandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey("FLAG_YELLOW");
                                                            }
                                                        }
                                                    }
                                                }
                                                break;
                                            }
                                    }

                                    // Mode nodes are leaves, so nothing later changes this image.
                                    subBandNode.ImageIndex = trwStatistics.ImageList.Images.IndexOfKey(img);
                                    subBandNode.SelectedImageIndex = trwStatistics.ImageList.Images.IndexOfKey(img);
                                    bandNode.Nodes.Add(subBandNode);
                                }
                            }
                        }
                    }
                }

                // try to selected the previously selected node
                if (!string.IsNullOrEmpty(selectedNodeName))
                {
                    // Only the root node has a Name, and Nodes[key] searches the top level only. A
                    // selected root is found again after the rebuild. For any other selection the
                    // remembered name is empty and this block is skipped.
                    try
                    {
                        // Assigning the selection raises AfterSelect, which sets the grid filter
                        // again for the restored node.
                        trwStatistics.SelectedNode = trwStatistics.Nodes[selectedNodeName];
                    }
                    catch { }
                }
            }
            catch { }
            finally
            {
               // Runs even when the rebuild threw, so the tree always resumes layout and painting.
               trwStatistics.ResumeLayout();
               trwStatistics.EndUpdate();
            }
        }

        /// <summary>
        /// Refreshes the statistics data in the control
        /// </summary>
        public void RefreshDataGrid(CountryStatistics statistics)
        {
            // Only the reference changes here. The tree keeps its old images until the next
            // DisplayStatistics call from the combo box, Show All, Initialize or recalculate.
            this.statistics = statistics;
            // Refreshes the grid's current contents without changing its filter.
            this.LOG4logView1.UpdateStatus();
        }

        private void trwStatistics_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // The root node has no Tag, so selecting it, or losing the selection, empties the
            // grid.
            if ((this.trwStatistics.SelectedNode == null) || (this.trwStatistics.SelectedNode.Tag == null))
            {
                // Reset the data displayed in the log viewer
                LOG4logView1.Clear();
            }
            else if (this.trwStatistics.SelectedNode.Tag.GetType() == typeof(Statistic))
            {
				// Filters the grid to one country. The exact type comparison means an object of a
				// type derived from Statistic would not match here and would fall to the final
				// else.
				try
                {
					// filter by the DXCC associated with the node clicked.
                    Statistic statistic = (Statistic)this.trwStatistics.SelectedNode.Tag;

                    // Select the image associated to the statistic
                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        // When AlertQSL is on, exactly one label of each Worked/NotWorked pair is
                        // visible, chosen by the confirmation flag. The same AlertQSL setting
                        // drives the eQSL and LotW pairs as well.
                        this.pctWorkedQslGot.Visible = statistic.WorkedStatus.QslConfirmed;
                        this.pctNotWorkedQslGot.Visible = !statistic.WorkedStatus.QslConfirmed;
                    }
                    else
                    {
                        // The chained assignment hides both labels of the pair when AlertQSL is
                        // off.
                        this.pctWorkedQslGot.Visible = this.pctNotWorkedQslGot.Visible = false;
                    }

                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        this.pctWorkedEqslGot.Visible = statistic.WorkedStatus.EqslConfirmed;
                        this.pctNotWorkedEqslGot.Visible = !statistic.WorkedStatus.EqslConfirmed;
                    }
                    else
                    {
                        this.pctWorkedEqslGot.Visible = this.pctNotWorkedEqslGot.Visible = false;
                    }

                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        this.pctWorkedLotwGot.Visible = statistic.WorkedStatus.LotwConfirmed;
                        this.pctNotWorkedLotwGot.Visible = !statistic.WorkedStatus.LotwConfirmed;
                    }
                    else
                    {
                        this.pctWorkedLotwGot.Visible = this.pctNotWorkedLotwGot.Visible = false;
                    }

                    // Display only the selected entity
                    QueryParameter selectionRule;
                    // Collects equality rules that LOG4logView1.Update applies together.
                    QueryParameters selectionRules = new QueryParameters();

                    // Set the rule for the country
                    selectionRule = new QueryParameter();
                    // The parameter name is the column name prefixed with "@", the same pattern
                    // used for the Band and Mode rules below.
                    selectionRule.ParamName = "@" + QueryColumnDefinition.DXCC;
                    selectionRule.TableColumn = QueryColumnDefinition.DXCC;
                    selectionRule.ParamOperator = QueryOperator.IsEqualTo;
                    // The country is matched by its DXCC number, not by the name shown on the
                    // node.
                    selectionRule.ParamValue = statistic.TheCountry.Dxcc;
                    selectionRules.Add(selectionRule);

                    // Reloads the grid with only the QSOs that match these rules. Any exception is
                    // logged by the catch below.
                    this.LOG4logView1.Update(selectionRules);
                }

                catch(Exception ex)
                {
					// just in case ...
                    LogWriter.Write(ex);
                }
            }

            else if (this.trwStatistics.SelectedNode.Tag is Band)
            {
				// Filters the grid to one band of one country, with the country taken from the
				// parent node.
				try
                {
                    // filter by the Band and parent node mode associated with the node clicked.
                    Band band = (Band)this.trwStatistics.SelectedNode.Tag;

                    // Select the image associated to the band
                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        // Same label logic as the country branch, driven by the band's own
                        // WorkedStatus.
                        this.pctWorkedQslGot.Visible = band.WorkedStatus.QslConfirmed;
                        this.pctNotWorkedQslGot.Visible = !band.WorkedStatus.QslConfirmed;
                    }
                    else
                    {
                        this.pctWorkedQslGot.Visible = this.pctNotWorkedQslGot.Visible = false;
                    }

                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        this.pctWorkedEqslGot.Visible = band.WorkedStatus.EqslConfirmed;
                        this.pctNotWorkedEqslGot.Visible = !band.WorkedStatus.EqslConfirmed;
                    }
                    else
                    {
                        this.pctWorkedEqslGot.Visible = this.pctNotWorkedEqslGot.Visible = false;
                    }

                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        this.pctWorkedLotwGot.Visible = band.WorkedStatus.LotwConfirmed;
                        this.pctNotWorkedLotwGot.Visible = !band.WorkedStatus.LotwConfirmed;
                    }
                    else
                    {
                        this.pctWorkedLotwGot.Visible = this.pctNotWorkedLotwGot.Visible = false;
                    }

                    // Display only the selected entity
                    QueryParameter selectionRule;
                    // Built fresh on each selection, so filters from an earlier selection are not
                    // carried over.
                    QueryParameters selectionRules = new QueryParameters();

                    // Set the rule for the country
                    if (this.trwStatistics.SelectedNode.Parent.Tag is Statistic)
                    {
                        // Band nodes are always built under a country node. The type check still
                        // guards the cast, and without it only the band rule would be applied.
                        Statistic statistic = (Statistic)this.trwStatistics.SelectedNode.Parent.Tag;
                        selectionRule = new QueryParameter();
                        selectionRule.ParamName = "@" + QueryColumnDefinition.DXCC;
                        selectionRule.TableColumn = QueryColumnDefinition.DXCC;
                        selectionRule.ParamOperator = QueryOperator.IsEqualTo;
                        selectionRule.ParamValue = statistic.TheCountry.Dxcc;
                        selectionRules.Add(selectionRule);
                    }

                    // Set the rule for the band
                    selectionRule = new QueryParameter();
                    // Rows are matched by band name, so the same band in other countries is
                    // excluded only by the DXCC rule above.
                    selectionRule.ParamName = "@" + QueryColumnDefinition.Band;
                    selectionRule.TableColumn = QueryColumnDefinition.Band;
                    selectionRule.ParamOperator = QueryOperator.IsEqualTo;
                    selectionRule.ParamValue = band.BandName;
                    selectionRules.Add(selectionRule);

                    // Reloads the grid with the DXCC and band rules together.
                    this.LOG4logView1.Update(selectionRules);
                }
                catch (Exception ex)
                {
					// just in case ...
                    LogWriter.Write(ex);
                }
            }

            else if (this.trwStatistics.SelectedNode.Tag is Mode)
            {
				// Filters the grid to one mode. Mode nodes sit two levels below a country node, so
				// Parent.Parent reaches the Statistic.
				try
                {
                    // filter by the Mode, Band and grandparent Node associated with the node clicked.
                    Mode mode = (Mode)this.trwStatistics.SelectedNode.Tag;

                    // Select the image associated to the subband
                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        // The labels use the mode's overall WorkedStatus flags, not the Cw, Phone
                        // or Digital statuses used for the node's colour.
                        this.pctWorkedQslGot.Visible = mode.WorkedStatus.QslConfirmed;
                        this.pctNotWorkedQslGot.Visible = !mode.WorkedStatus.QslConfirmed;
                    }
                    else
                    {
                        this.pctWorkedQslGot.Visible = this.pctNotWorkedQslGot.Visible = false;
                    }

                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        this.pctWorkedEqslGot.Visible = mode.WorkedStatus.EqslConfirmed;
                        this.pctNotWorkedEqslGot.Visible = !mode.WorkedStatus.EqslConfirmed;
                    }
                    else
                    {
                        this.pctWorkedEqslGot.Visible = this.pctNotWorkedEqslGot.Visible = false;
                    }

                    if (LogOM.Storage.Storage.TheUserConfiguration.AlertQSL)
                    {
                        this.pctWorkedLotwGot.Visible = mode.WorkedStatus.LotwConfirmed;
                        this.pctNotWorkedLotwGot.Visible = !mode.WorkedStatus.LotwConfirmed;
                    }
                    else
                    {
                        this.pctWorkedLotwGot.Visible = this.pctNotWorkedLotwGot.Visible = false;
                    }

                    // Display only the selected entity
                    QueryParameter selectionRule;
                    QueryParameters selectionRules = new QueryParameters();

                    // Set the rule for the country
                    if (this.trwStatistics.SelectedNode.Parent.Parent.Tag is Statistic)
                    {
                        // The grandparent is the country node, and the rule takes its DXCC number.
                        Statistic statistic = (Statistic)this.trwStatistics.SelectedNode.Parent.Parent.Tag;
                        selectionRule = new QueryParameter();
                        selectionRule.ParamName = "@" + QueryColumnDefinition.DXCC;
                        selectionRule.TableColumn = QueryColumnDefinition.DXCC;
                        selectionRule.ParamOperator = QueryOperator.IsEqualTo;
                        selectionRule.ParamValue = statistic.TheCountry.Dxcc;
                        selectionRules.Add(selectionRule);
                    }

                    // Set the rule for the band
                    if (this.trwStatistics.SelectedNode.Parent.Tag is Band)
                    {
                        // The parent is the band node, and the rule takes its band name.
                        Band band = (Band)this.trwStatistics.SelectedNode.Parent.Tag;
                        selectionRule = new QueryParameter();
                        selectionRule.ParamName = "@" + QueryColumnDefinition.Band;
                        selectionRule.TableColumn = QueryColumnDefinition.Band;
                        selectionRule.ParamOperator = QueryOperator.IsEqualTo;
                        selectionRule.ParamValue = band.BandName;
                        selectionRules.Add(selectionRule);
                    }

                    // Set the rule for the subband
                    selectionRule = new QueryParameter();
                    // Rows are matched on RadioModeName, the same text shown on the node.
                    selectionRule.ParamName = "@" + QueryColumnDefinition.Mode;
                    selectionRule.TableColumn = QueryColumnDefinition.Mode;
                    selectionRule.ParamOperator = QueryOperator.IsEqualTo;
                    selectionRule.ParamValue = mode.RadioModeName;
                    selectionRules.Add(selectionRule);

                    // Reloads the grid with up to three equality rules: DXCC, band and mode.
                    this.LOG4logView1.Update(selectionRules);
                        
                }
                catch (Exception ex)
                {
					// just in case ...
                    LogWriter.Write(ex);
                }
            }

            // Should never happen, but just in case
            else
            {
                // Reset the data displayed in the log viewer
                LOG4logView1.Clear();
            }
        }

        /// <summary>
        /// Every change of the statistic mode rebuilds the whole tree, because the images at every
        /// level depend on it.
        /// </summary>
        private void cmbStatisticToDisplay_SelectedIndexChanged(object sender, EventArgs e)
        {
            DisplayStatistics();
        }

        /// <summary>
        /// Toggling Show All rebuilds the tree so inactive countries are added or removed.
        /// </summary>
        private void chkShowAll_CheckedChanged(object sender, EventArgs e)
        {
            DisplayStatistics();
        }

        /// <summary>
        /// Any mouse button selects the node under the pointer, so a right click also moves the
        /// selection, raises AfterSelect and refilters the grid. Clicking empty space passes null
        /// from GetNodeAt.
        /// </summary>
        private void trwStatistics_MouseDown(object sender, MouseEventArgs e)
        {
            this.trwStatistics.SelectedNode = this.trwStatistics.GetNodeAt(e.X, e.Y); 
        }

        /// <summary>
        /// Recalculates first, then reads the result, then redraws. Reading TheStatistics before
        /// the recalculation would display the old figures.
        /// </summary>
        private void btnRecalculateStatistics_Click(object sender, EventArgs e)
        {
            // Recalculation runs on the current database before any statistics are read back.
            DatabaseManagement.CurrentDatabase.RecalculateStatistics();
            // Takes the collection from storage, replacing whatever Initialize or RefreshDataGrid
            // supplied.
            this.statistics = LogOM.Storage.Storage.TheStatistics;
            DisplayStatistics();
        }

        /// <summary>
        /// Switches the grid to the SubSetDX configuration, the one the constructor starts with.
        /// The grid is then refreshed and any exception is swallowed.
        /// </summary>
        private void toolStripMenuItem2_Click(object sender, EventArgs e)
        {
            try
            {
                this.LOG4logView1.ConfigType = ConfigurationType.SubSetDX;
                this.LOG4logView1.UpdateStatus();
            }
            catch { }
        }

        /// <summary>
        /// Switches the grid to the SubSetLog configuration, refreshes it and swallows any
        /// exception.
        /// </summary>
        private void toolStripMenuItem3_Click(object sender, EventArgs e)
        {
            try
            {
                // The configuration is set before UpdateStatus, so the refresh already uses the
                // new setting.
                this.LOG4logView1.ConfigType = ConfigurationType.SubSetLog;
                this.LOG4logView1.UpdateStatus();
            }
            catch { }
        }

        /// <summary>
        /// Switches the grid to the SMASP2plus configuration, then refreshes it.
        /// </summary>
        private void toolStripMenuItem4_Click(object sender, EventArgs e)
        {
            try
            {
                this.LOG4logView1.ConfigType = ConfigurationType.SMASP2plus;
                this.LOG4logView1.UpdateStatus();
            }
            catch { }
        }

        /// <summary>
        /// Switches the grid to the ChildRelationship configuration, then refreshes it. As with the
        /// other three items, any failure is silently ignored.
        /// </summary>
        private void toolStripMenuItem5_Click(object sender, EventArgs e)
        {
            try
            {
                this.LOG4logView1.ConfigType = ConfigurationType.ChildRelationship;
                this.LOG4logView1.UpdateStatus();
            }
            catch { }
        }
    }
}
