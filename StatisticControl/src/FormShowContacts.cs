/*
 * Shows the contacts for a query in a read-only grid, with count boxes beside it that split the
 * loaded contacts by six confirmation-status fields: paper, electronic and online, each sent and
 * received. UpdateGrid stores the base query and reloads the grid. Each completed refresh raises
 * the grid's RefreshCompletedEvent, and gridRefreshCompleted then blanks the boxes, tallies the
 * statuses and puts a filter in each filled box's Tag. Clicking a box adds that filter to a copy
 * of the base query and reloads the grid, which recounts in turn. Grid context-menu actions are
 * passed on through ContextMenuClickEvent.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DataGridViewCustom;
using LogOM.BE;
using Log4OM;

namespace StatisticControl
{
    /// <summary>
    /// The count boxes and legend labels sit in the fixed first panel of splitContainer1, and the
    /// grid fills the second panel.
    /// </summary>
    public class FormShowContacts : Form
    {
        /// <summary>
        /// These start as empty objects rather than null, so the refresh button and Label_Click can
        /// run before UpdateGrid is first called.
        /// </summary>
        private QueryParameters qps = new QueryParameters();
        private Statistic stat = new Statistic();

        public FormShowContacts()
        {
            // The handlers are attached after InitializeComponent because logGrid is created
            // there.
            InitializeComponent();
            // Every grid refresh, including refreshes caused by box clicks and the refresh button,
            // recounts the boxes from the rows now loaded. After a box filter the counts describe
            // the filtered set.
            logGrid.RefreshCompletedEvent += gridRefreshCompleted;
            // Callers subscribe to this form's ContextMenuClickEvent, since the grid itself is
            // private.
            logGrid.ContextMenuClickEvent += logGridOnContextMenuClickEvent;
        }

        public event ContextMenuClickHandler ContextMenuClickEvent;

        /// <summary>
        /// Action and contact id are passed through as the grid supplies them.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);

        /// <summary>
        /// This passes the grid's context-menu actions on to whoever uses this form. The null check
        /// skips the call when nobody has subscribed.
        /// </summary>
        private void logGridOnContextMenuClickEvent(string action, string qsoId)
        {
            if (ContextMenuClickEvent != null)
            {
                ContextMenuClickEvent(action, qsoId);
            }
        }

        /// <summary>
        /// This walks the whole control tree, because the count boxes sit inside the split
        /// container panel and not directly on the form. Only controls whose type is exactly Label,
        /// whose name starts with "lblCnt" and names a received or sent count box are reset, so the
        /// coloured legend labels, headings and totals keep their text.
        /// </summary>
        private void clearLabels(Control c)
        {
            // Each child is tested and then, if it holds controls, searched in turn, so labels at
            // any nesting depth are reached.
            foreach (Control item in c.Controls)
            {
                // lblCntQslRcvdF matches the prefix and contains "Rcvd", so it is named explicitly
                // to keep its text. Clearing Tag as well as Text stops a click on a box emptied
                // this way from applying a filter left over from the previous refresh.
                if (item.GetType() == typeof(Label) && ((Label)item).Name.StartsWith("lblCnt")
                    && (((Label)item).Name.Contains("Rcvd") || ((Label)item).Name.Contains("Sent"))
                    && ((Label)item).Name != "lblCntQslRcvdF")
                {
                    ((Label)item).Text = string.Empty;
                    ((Label)item).Tag = null;

                }
                if (item.HasChildren) clearLabels(item);
            }
        }

        /// <summary>
        /// This rebuilds all six sets of status counts and the click filters stored in the box
        /// Tags.
        /// </summary>
        private void gridRefreshCompleted()
        {
            // Each dictionary maps a raw status value to the number of loaded contacts that carry
            // it. A value the switch below does not name still gets its own key here and later
            // adds to the matching "Other" box.
            Dictionary<string, int> qslRcvdCountPayload = new Dictionary<string, int>();
            Dictionary<string, int> qslSentCountPayload = new Dictionary<string, int>();
            Dictionary<string, int> eQslSentCountPayload = new Dictionary<string, int>();
            Dictionary<string, int> eQslRcvdCountPayload = new Dictionary<string, int>();
            Dictionary<string, int> lotwQslSentCountPayload = new Dictionary<string, int>();
            Dictionary<string, int> lotwQslRcvdCountPayload = new Dictionary<string, int>();
            // counter is shared by all six blocks below and is reset to zero before each one, so
            // every "Other" box sums only its own field.
            int counter;

            // This must run before the counts are filled in. A status that no contact carries on
            // this refresh leaves no key, so its box stays blank and its Tag stays null, and
            // Label_Click ignores clicks on it.
            clearLabels(this);

            // The counts come from the contacts the grid has loaded, not from the stored query
            // parameters.
            foreach (QSO item in logGrid.TempLog)
            {
                // Dictionary keys cannot be null, so a null status here would make ContainsKey
                // throw. An empty status is a normal key and ends up in the Blank box. For
                // example, QslSent values "Y", "Y" and "N" leave {"Y": 2, "N": 1}.
                if (qslSentCountPayload.ContainsKey(item.QslSent))
                {
                    qslSentCountPayload[item.QslSent] = qslSentCountPayload[item.QslSent] + 1;
                }
                else
                {
                    qslSentCountPayload.Add(item.QslSent, 1);
                }
                // The outer test is on the contact's own status, so when a "Y" key already exists,
                // a requested "Y" contact enters this branch even though it is counted under "V".
                if (qslRcvdCountPayload.ContainsKey(item.QslRcvd))
                {
                    // A contact whose paper status is "Y" but whose paper submission is still
                    // REQUESTED goes under "V" instead of "Y". The "Y" box therefore leaves these
                    // contacts out, and the two boxes together hold every "Y" contact.
                    if (item.QslRcvd == "Y" && item.GetSubmissionStatus(SubmissionTypeEnum.PAPER) == SubmissionStatusEnum.REQUESTED)
                    {
                        // The "V" key needs its own presence check because the outer test looked
                        // up the "Y" key, not "V".
                        if (qslRcvdCountPayload.ContainsKey("V"))
                        {
                            qslRcvdCountPayload["V"] = qslRcvdCountPayload["V"] + 1;
                        }
                        else
                        {
                            qslRcvdCountPayload.Add("V", 1);
                        }
                    }
                    else
                    {
                        // A status other than "Y", or a "Y" whose paper submission is not
                        // REQUESTED, is counted here under its own key.
                        qslRcvdCountPayload[item.QslRcvd] = qslRcvdCountPayload[item.QslRcvd] + 1;
                    }

                }
                else
                {
                    // This is the same "V" rule for the first time a key is seen, so the counts
                    // match however the contacts are ordered. Only the paper-received tally has
                    // this split; the electronic and online tallies count "Y" as it stands.
                    if (item.QslRcvd == "Y" && item.GetSubmissionStatus(SubmissionTypeEnum.PAPER) == SubmissionStatusEnum.REQUESTED)
                    {
                        if (qslRcvdCountPayload.ContainsKey("V"))
                        {
                            qslRcvdCountPayload["V"] = qslRcvdCountPayload["V"] + 1;
                        }
                        else
                        {
                            qslRcvdCountPayload.Add("V", 1);
                        }
                    }
                    else
                    {
                        // If the first "Y" contact seen is requested, no "Y" key is created yet.
                        // The first non-requested "Y" contact later adds it here with 1.
                        qslRcvdCountPayload.Add(item.QslRcvd, 1);
                    }

                }
                // The electronic and online tallies use the plain add-or-increment step with no
                // special case.
                if (eQslSentCountPayload.ContainsKey(item.EqslQslSent))
                {
                    eQslSentCountPayload[item.EqslQslSent] = eQslSentCountPayload[item.EqslQslSent] + 1;
                }
                else
                {
                    eQslSentCountPayload.Add(item.EqslQslSent, 1);
                }
                if (eQslRcvdCountPayload.ContainsKey(item.EqslQslRcvd))
                {
                    eQslRcvdCountPayload[item.EqslQslRcvd] = eQslRcvdCountPayload[item.EqslQslRcvd] + 1;
                }
                else
                {
                    eQslRcvdCountPayload.Add(item.EqslQslRcvd, 1);
                }
                if (lotwQslSentCountPayload.ContainsKey(item.LotwQslSent))
                {
                    lotwQslSentCountPayload[item.LotwQslSent] = lotwQslSentCountPayload[item.LotwQslSent] + 1;
                }
                else
                {
                    lotwQslSentCountPayload.Add(item.LotwQslSent, 1);
                }
                if (lotwQslRcvdCountPayload.ContainsKey(item.LotwQslRcvd))
                {
                    lotwQslRcvdCountPayload[item.LotwQslRcvd] = lotwQslRcvdCountPayload[item.LotwQslRcvd] + 1;
                }
                else
                {
                    lotwQslRcvdCountPayload.Add(item.LotwQslRcvd, 1);
                }
            }
            //qslrvcd
            counter = 0;
            // Every key writes only its own box, so the order in which the dictionary yields its
            // entries does not matter.
            foreach (KeyValuePair<string, int> item in qslRcvdCountPayload)
            {
                // Each named case writes its own box and stores in its Tag an EQUALS condition on
                // the same field, with the key as value, which Label_Click later adds to the
                // query. For example, the "N" box with 7 contacts shows 7 and, when clicked, adds
                // QslRcvd EQUALS "N".
                switch (item.Key)
                {
                    // The empty key counts contacts whose status is an empty string, and its Tag
                    // filters on that empty value.
                    case "": lblCntQslRcvdBlank.Text = qslRcvdCountPayload[""].ToString();
                        lblCntQslRcvdBlank.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslRcvd, EnrichedQSOPropertyName.QslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    // Unlike the other boxes, this one stores a QueryParameters group in its Tag:
                    // "Y" plus the submitted condition. Label_Click adds each part of the group to
                    // the filter, so a click shows the same contacts that were counted here.
                    case "V": lblCntQslRcvdV.Text = qslRcvdCountPayload["V"].ToString();
                        // The group starts with the same "Y" condition the plain "Y" box uses and
                        // then gets the submitted condition, mirroring how the tally split "V" off
                        // from "Y".
                        QueryParameters qslRcvdRequested = new QueryParameters();
                        qslRcvdRequested.Add(new QueryParameter("@" + EnrichedQSOPropertyName.QslRcvd, EnrichedQSOPropertyName.QslRcvd, QPConditionEnum.EQUALS, "Y"));
                        qslRcvdRequested.ArrlSubmitted();
                        lblCntQslRcvdV.Tag = qslRcvdRequested;
                        break;
                    case "Y": lblCntQslRcvdY.Text = qslRcvdCountPayload["Y"].ToString();
                        lblCntQslRcvdY.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslRcvd, EnrichedQSOPropertyName.QslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "I": lblCntQslRcvdI.Text = qslRcvdCountPayload["I"].ToString();
                        lblCntQslRcvdI.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslRcvd, EnrichedQSOPropertyName.QslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "N": lblCntQslRcvdN.Text = qslRcvdCountPayload["N"].ToString();
                        lblCntQslRcvdN.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslRcvd, EnrichedQSOPropertyName.QslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "R": lblCntQslRcvdR.Text = qslRcvdCountPayload["R"].ToString();
                        lblCntQslRcvdR.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslRcvd, EnrichedQSOPropertyName.QslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    // A key not matched by any case goes into the "Other" total. For example, keys
                    // "Q" = 2 and "X" = 3 give 5.
                    default: counter = counter + item.Value;
                        break;
                }

                // The "Other" box is written only once the running total is above zero. With no
                // unmatched keys it keeps the blank value set by clearLabels.
                if (counter > 0)
                {
                    // While counter is above zero this line runs on every pass, including passes
                    // for named keys, so the box ends with the full total. With "Q" = 2 seen first
                    // and "X" = 3 later, it shows 2 and then 5.
                    lblCntQslRcvdOther.Text = counter.ToString();
                    // This tag names only the property, with no value; the grid query decides what
                    // it matches.
                    lblCntQslRcvdOther.Tag = new QueryParameter(EnrichedQSOPropertyName.QslRcvd);
                }

            }
            //eQslRcvd
            counter = 0;
            // The electronic, online and sent blocks below follow the same pattern as the
            // paper-received block, without the "V" case.
            foreach (KeyValuePair<string, int> item in eQslRcvdCountPayload)
            {
                // Here a raw "V" value has no case of its own and adds to the Other total like any
                // unnamed key.
                switch (item.Key)
                {
                    case "": lblCntEQslRcvdBlank.Text = eQslRcvdCountPayload[""].ToString();
                        lblCntEQslRcvdBlank.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslRcvd, EnrichedQSOPropertyName.EqslQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "Y": lblCntEQslRcvdY.Text = eQslRcvdCountPayload["Y"].ToString();
                        lblCntEQslRcvdY.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslRcvd, EnrichedQSOPropertyName.EqslQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "I": lblCntEQslRcvdI.Text = eQslRcvdCountPayload["I"].ToString();
                        lblCntEQslRcvdI.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslRcvd, EnrichedQSOPropertyName.EqslQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "N": lblCntEQslRcvdN.Text = eQslRcvdCountPayload["N"].ToString();
                        lblCntEQslRcvdN.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslRcvd, EnrichedQSOPropertyName.EqslQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "R": lblCntEQslRcvdR.Text = eQslRcvdCountPayload["R"].ToString();
                        lblCntEQslRcvdR.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslRcvd, EnrichedQSOPropertyName.EqslQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    default: counter = counter + item.Value;
                        break;
                }

                // Because this box is written only when counter is above zero, an electronic Other
                // box with nothing to count keeps a null Tag and ignores clicks.
                if (counter > 0)
                {
                    lblCntEQslRcvdOther.Text = counter.ToString();
                    lblCntEQslRcvdOther.Tag = new QueryParameter(EnrichedQSOPropertyName.EqslQslRcvd);
                }

            }
            //lotwRvcd
            counter = 0;
            // The online received statuses are matched against the same five named keys as the
            // electronic block: empty, "Y", "I", "N" and "R".
            foreach (KeyValuePair<string, int> item in lotwQslRcvdCountPayload)
            {
                switch (item.Key)
                {
                    case "": lblCntLotwRcvdBlank.Text = lotwQslRcvdCountPayload[""].ToString();
                        lblCntLotwRcvdBlank.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslRcvd, EnrichedQSOPropertyName.LotwQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "Y": lblCntLotwRcvdY.Text = lotwQslRcvdCountPayload["Y"].ToString();
                        lblCntLotwRcvdY.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslRcvd, EnrichedQSOPropertyName.LotwQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "I": lblCntLotwRcvdI.Text = lotwQslRcvdCountPayload["I"].ToString();
                        lblCntLotwRcvdI.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslRcvd, EnrichedQSOPropertyName.LotwQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "N": lblCntLotwRcvdN.Text = lotwQslRcvdCountPayload["N"].ToString();
                        lblCntLotwRcvdN.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslRcvd, EnrichedQSOPropertyName.LotwQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "R": lblCntLotwRcvdR.Text = lotwQslRcvdCountPayload["R"].ToString();
                        lblCntLotwRcvdR.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslRcvd, EnrichedQSOPropertyName.LotwQslRcvd, QPConditionEnum.EQUALS, item.Key);
                        break;
                    default: counter = counter + item.Value;
                        break;
                }

                // The box is rewritten on each later pass, so once the loop ends the number shown
                // is the sum over all unnamed online received keys.
                if (counter > 0)
                {
                    lblCntLotwRcvdOther.Text = counter.ToString();
                    lblCntLotwRcvdOther.Tag = new QueryParameter(EnrichedQSOPropertyName.LotwQslRcvd);
                }

            }
            //qslSent
            counter = 0;
            // The sent blocks read the sent tallies filled in the first loop, which have no "V"
            // split, so a raw "V" sent status lands in Other.
            foreach (KeyValuePair<string, int> item in qslSentCountPayload)
            {
                switch (item.Key)
                {
                    case "": lblCntQslSentBlank.Text = qslSentCountPayload[""].ToString();
                        lblCntQslSentBlank.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslSent, EnrichedQSOPropertyName.QslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "Y": lblCntQslSentY.Text = qslSentCountPayload["Y"].ToString();
                        lblCntQslSentY.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslSent, EnrichedQSOPropertyName.QslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "I": lblCntQslSentI.Text = qslSentCountPayload["I"].ToString();
                        lblCntQslSentI.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslSent, EnrichedQSOPropertyName.QslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "N": lblCntQslSentN.Text = qslSentCountPayload["N"].ToString();
                        lblCntQslSentN.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslSent, EnrichedQSOPropertyName.QslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "R": lblCntQslSentR.Text = qslSentCountPayload["R"].ToString();
                        lblCntQslSentR.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.QslSent, EnrichedQSOPropertyName.QslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    default: counter = counter + item.Value;
                        break;
                }

                // Example: sent keys "Y" = 10 and "Q" = 4 leave the Y box at 10 and the Other box
                // at 4.
                if (counter > 0)
                {
                    lblCntQslSentOther.Text = counter.ToString();
                    lblCntQslSentOther.Tag = new QueryParameter(EnrichedQSOPropertyName.QslSent);
                }

            }

            //eQslSent
            counter = 0;
            // The order of these blocks does not matter: each writes only its own boxes, and
            // counter is reset before it starts.
            foreach (KeyValuePair<string, int> item in eQslSentCountPayload)
            {
                switch (item.Key)
                {
                    case "": lblCntEQslSentBlank.Text = eQslSentCountPayload[""].ToString();
                        lblCntEQslSentBlank.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslSent, EnrichedQSOPropertyName.EqslQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "Y": lblCntEQslSentY.Text = eQslSentCountPayload["Y"].ToString();
                        lblCntEQslSentY.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslSent, EnrichedQSOPropertyName.EqslQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "I": lblCntEQslSentI.Text = eQslSentCountPayload["I"].ToString();
                        lblCntEQslSentI.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslSent, EnrichedQSOPropertyName.EqslQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "N": lblCntEQslSentN.Text = eQslSentCountPayload["N"].ToString();
                        lblCntEQslSentN.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslSent, EnrichedQSOPropertyName.EqslQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "R": lblCntEQslSentR.Text = eQslSentCountPayload["R"].ToString();
                        lblCntEQslSentR.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.EqslQslSent, EnrichedQSOPropertyName.EqslQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    default: counter = counter + item.Value;
                        break;
                }

                // An Other Tag built without a value reaches Label_Click as a plain
                // QueryParameter, so it takes the single-parameter branch there.
                if (counter > 0)
                {
                    lblCntEQslSentOther.Text = counter.ToString();
                    lblCntEQslSentOther.Tag = new QueryParameter(EnrichedQSOPropertyName.EqslQslSent);
                }

            }

            //lotwSent
            counter = 0;
            // The online sent block is last. Once it ends, every box either shows a count from
            // this refresh or is still blank from clearLabels.
            foreach (KeyValuePair<string, int> item in lotwQslSentCountPayload)
            {
                switch (item.Key)
                {
                    case "": lblCntLotwSentBlank.Text = lotwQslSentCountPayload[""].ToString();
                        lblCntLotwSentBlank.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslSent, EnrichedQSOPropertyName.LotwQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "Y": lblCntLotwSentY.Text = lotwQslSentCountPayload["Y"].ToString();
                        lblCntLotwSentY.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslSent, EnrichedQSOPropertyName.LotwQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "I": lblCntLotwSentI.Text = lotwQslSentCountPayload["I"].ToString();
                        lblCntLotwSentI.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslSent, EnrichedQSOPropertyName.LotwQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "N": lblCntLotwSentN.Text = lotwQslSentCountPayload["N"].ToString();
                        lblCntLotwSentN.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslSent, EnrichedQSOPropertyName.LotwQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    case "R": lblCntLotwSentR.Text = lotwQslSentCountPayload["R"].ToString();
                        lblCntLotwSentR.Tag = new QueryParameter("@" + EnrichedQSOPropertyName.LotwQslSent, EnrichedQSOPropertyName.LotwQslSent, QPConditionEnum.EQUALS, item.Key);
                        break;
                    default: counter = counter + item.Value;
                        break;
                }

                // This becomes true as soon as the first unnamed online sent key is seen, since
                // each key's count is at least one.
                if (counter > 0)
                {
                    lblCntLotwSentOther.Text = counter.ToString();
                    lblCntLotwSentOther.Tag = new QueryParameter(EnrichedQSOPropertyName.LotwQslSent);
                }

            }
        }
        /// <summary>
        /// Set the ConfigurationType used for the datagrid
        /// </summary>
        /// <param name="configType">ConfigurationType to use</param>
        public void SetConfigType(ConfigurationType configType)
        {
            // This only forwards the value to the grid; InitializeComponent starts it at
            // CompleteGridConfiguration.
            logGrid.ConfigType = configType;
        }

        /// <summary>
        /// Update the datagrid with the received query parameters
        /// </summary>
        /// <param name="qps">Query parameters used to fill the grid</param>
        /// <param name="stat">Statistic the grid refers to</param>
        public void UpdateGrid(QueryParameters qps, Statistic stat)
        {
            // The new parameters are stored before the grid reloads, so the refresh button and
            // later box clicks build on this query.
            this.qps = qps;
            // The field must hold this object, because the refresh button and Label_Click read the
            // field and not the argument. When the grid finishes this reload, its
            // RefreshCompletedEvent recounts the boxes from the new rows.
            logGrid.Update(qps);
            this.stat = stat;
        }

        /// <summary>
        /// A count box is a filter shortcut. Its Tag holds either one QueryParameter or a
        /// QueryParameters group, and null means the box is empty, so a click does nothing.
        /// </summary>
        private void Label_Click(object sender, EventArgs e)
        {
            try
            {
                // Only count boxes are wired to this handler in InitializeComponent, so sender is
                // a Label. A null Tag means clearLabels emptied the box and no count refilled it.
                if (((Label)sender).Tag == null) return;
                // The filter is added to a clone, so the stored base query stays unchanged. The
                // refresh button reloads with that base query and drops whatever box filter was
                // applied.
                var queryClone = this.qps.Clone();
                // The type is compared exactly, so a Tag of a derived type matches neither branch
                // and the grid reloads with only the base query.
                if (((Label)sender).Tag.GetType() == typeof(QueryParameter))
                {
                    // With a base query of one condition, a click on a single-parameter box such
                    // as QslRcvd "Y" reloads the grid with two conditions.
                    queryClone.Add((QueryParameter)((Label)sender).Tag);
                }
                else if (((Label)sender).Tag.GetType() == typeof(QueryParameters))
                {
                    var queryTags = (QueryParameters)((Label)sender).Tag;
                    // For the V box this adds both the "Y" condition and the submitted condition.
                    foreach (var queryBuilder in queryTags)
                    {
                        queryClone.Add(queryBuilder);
                    }
                }
                // Any exception from building the filter or updating the grid is caught and
                // discarded, so a click never raises an error to the caller.
                logGrid.Update(queryClone);
            }
            catch { }
        }

        protected override void Dispose(bool disposing)
        {
            // components stays null unless the designer adds container-owned components, so it is
            // checked before being disposed.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // base.Dispose runs whether or not components exists, so the form's child controls,
            // including the grid, are still released.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the controls and sets their fixed properties, while ApplyResources loads each
        /// control's remaining layout and text from the form's resources. Every label whose name
        /// starts with lblCnt and contains Rcvd or Sent, apart from lblCntQslRcvdF, is given
        /// Label_Click, which is exactly the set clearLabels resets. The refresh button reloads the
        /// grid with the stored base query.
        /// </summary>
        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(FormShowContacts));
            this.splitContainer1 = new SplitContainer();
            this.label85 = new Label();
            this.label87 = new Label();
            this.lblCntQslRcvdV = new Label();
            this.btnRefresh = new Button();
            this.lblCntQsonodesc = new Label();
            this.lblTitle = new Label();
            this.lblCntLotwSentOther = new Label();
            this.lblCntLotwSentR = new Label();
            this.lblCntLotwSentI = new Label();
            this.lblCntLotwSentN = new Label();
            this.lblCntLotwSentBlank = new Label();
            this.lblCntLotwSentY = new Label();
            this.lblCntEQslSentOther = new Label();
            this.lblCntEQslSentR = new Label();
            this.lblCntEQslSentI = new Label();
            this.lblCntEQslSentN = new Label();
            this.lblCntEQslSentBlank = new Label();
            this.lblCntEQslSentY = new Label();
            this.lblCntQslSentOther = new Label();
            this.lblCntQslSentR = new Label();
            this.lblCntQslSentI = new Label();
            this.lblCntQslSentN = new Label();
            this.lblCntQslSentBlank = new Label();
            this.lblCntQslSentY = new Label();
            this.lblCntLotwRcvdOther = new Label();
            this.lblCntLotwRcvdR = new Label();
            this.lblCntLotwRcvdI = new Label();
            this.lblCntLotwRcvdN = new Label();
            this.lblCntLotwRcvdY = new Label();
            this.lblCntLotwRcvdBlank = new Label();
            this.lblCntEQsonodesc = new Label();
            this.lblCntEQslRcvdOther = new Label();
            this.lblCntEQslRcvdR = new Label();
            this.lblCntEQslRcvdI = new Label();
            this.lblCntEQslRcvdN = new Label();
            this.lblCntEQslRcvdY = new Label();
            this.lblCntEQslRcvdBlank = new Label();
            this.lblCntQsonodupes = new Label();
            this.lblCntBand160m = new Label();
            this.lblLotwRcvdR = new Label();
            this.lblLotwRcvdN = new Label();
            this.lblLotwRcvdI = new Label();
            this.lblLotwRcvdY = new Label();
            this.lblLotwRcvdBlank = new Label();
            this.lblEQslRcvdBlank = new Label();
            this.lblEQslRcvdR = new Label();
            this.lblEQslRcvdN = new Label();
            this.lblEQslRcvdI = new Label();
            this.lblEQslRcvdY = new Label();
            this.lblCntQslRcvdOther = new Label();
            this.lblCntQslRcvdR = new Label();
            this.lblCntQslRcvdI = new Label();
            this.lblCntQslRcvdN = new Label();
            this.lblCntQslRcvdY = new Label();
            this.lblCntQslRcvdBlank = new Label();
            this.lblCntQslRcvdF = new Label();
            this.lblCntTotal = new Label();
            this.lblTotal = new Label();
            this.logGrid = new Log4OMDataGrid();
            ((ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = FixedPanel.Panel1;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
            this.splitContainer1.Panel1.Controls.Add(this.label85);
            this.splitContainer1.Panel1.Controls.Add(this.label87);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdV);
            this.splitContainer1.Panel1.Controls.Add(this.btnRefresh);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQsonodesc);
            this.splitContainer1.Panel1.Controls.Add(this.lblTitle);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwSentOther);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwSentR);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwSentI);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwSentN);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwSentBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwSentY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslSentOther);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslSentR);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslSentI);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslSentN);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslSentBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslSentY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslSentOther);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslSentR);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslSentI);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslSentN);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslSentBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslSentY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwRcvdOther);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwRcvdR);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwRcvdI);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwRcvdN);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwRcvdY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntLotwRcvdBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQsonodesc);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslRcvdOther);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslRcvdR);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslRcvdI);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslRcvdN);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslRcvdY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntEQslRcvdBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQsonodupes);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntBand160m);
            this.splitContainer1.Panel1.Controls.Add(this.lblLotwRcvdR);
            this.splitContainer1.Panel1.Controls.Add(this.lblLotwRcvdN);
            this.splitContainer1.Panel1.Controls.Add(this.lblLotwRcvdI);
            this.splitContainer1.Panel1.Controls.Add(this.lblLotwRcvdY);
            this.splitContainer1.Panel1.Controls.Add(this.lblLotwRcvdBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblEQslRcvdBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblEQslRcvdR);
            this.splitContainer1.Panel1.Controls.Add(this.lblEQslRcvdN);
            this.splitContainer1.Panel1.Controls.Add(this.lblEQslRcvdI);
            this.splitContainer1.Panel1.Controls.Add(this.lblEQslRcvdY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdOther);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdR);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdI);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdN);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdY);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdBlank);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntQslRcvdF);
            this.splitContainer1.Panel1.Controls.Add(this.lblCntTotal);
            this.splitContainer1.Panel1.Controls.Add(this.lblTotal);
            // 
            // splitContainer1.Panel2
            // 
            resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
            this.splitContainer1.Panel2.Controls.Add(this.logGrid);
            // 
            // label85
            // 
            resources.ApplyResources(this.label85, "label85");
            this.label85.Name = "label85";
            // 
            // label87
            // 
            resources.ApplyResources(this.label87, "label87");
            this.label87.BackColor = Color.Gold;
            this.label87.BorderStyle = BorderStyle.FixedSingle;
            this.label87.ForeColor = Color.Black;
            this.label87.Name = "label87";
            // 
            // lblCntQslRcvdV
            // 
            resources.ApplyResources(this.lblCntQslRcvdV, "lblCntQslRcvdV");
            this.lblCntQslRcvdV.BackColor = Color.White;
            this.lblCntQslRcvdV.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdV.ForeColor = Color.Black;
            this.lblCntQslRcvdV.Name = "lblCntQslRcvdV";
            this.lblCntQslRcvdV.Click += this.Label_Click;
            // 
            // btnRefresh
            // 
            resources.ApplyResources(this.btnRefresh, "btnRefresh");
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += (s, e) => logGrid.Update(this.qps);
            // 
            // lblCntQsonodesc
            // 
            resources.ApplyResources(this.lblCntQsonodesc, "lblCntQsonodesc");
            this.lblCntQsonodesc.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQsonodesc.Name = "lblCntQsonodesc";
            // 
            // lblTitle
            // 
            resources.ApplyResources(this.lblTitle, "lblTitle");
            this.lblTitle.BorderStyle = BorderStyle.FixedSingle;
            this.lblTitle.Name = "lblTitle";
            // 
            // lblCntLotwSentOther
            // 
            resources.ApplyResources(this.lblCntLotwSentOther, "lblCntLotwSentOther");
            this.lblCntLotwSentOther.BackColor = Color.White;
            this.lblCntLotwSentOther.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwSentOther.ForeColor = Color.Black;
            this.lblCntLotwSentOther.Name = "lblCntLotwSentOther";
            this.lblCntLotwSentOther.Click += this.Label_Click;
            // 
            // lblCntLotwSentR
            // 
            resources.ApplyResources(this.lblCntLotwSentR, "lblCntLotwSentR");
            this.lblCntLotwSentR.BackColor = Color.White;
            this.lblCntLotwSentR.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwSentR.ForeColor = Color.Black;
            this.lblCntLotwSentR.Name = "lblCntLotwSentR";
            this.lblCntLotwSentR.Click += this.Label_Click;
            // 
            // lblCntLotwSentI
            // 
            resources.ApplyResources(this.lblCntLotwSentI, "lblCntLotwSentI");
            this.lblCntLotwSentI.BackColor = Color.White;
            this.lblCntLotwSentI.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwSentI.ForeColor = Color.Black;
            this.lblCntLotwSentI.Name = "lblCntLotwSentI";
            this.lblCntLotwSentI.Click += this.Label_Click;
            // 
            // lblCntLotwSentN
            // 
            resources.ApplyResources(this.lblCntLotwSentN, "lblCntLotwSentN");
            this.lblCntLotwSentN.BackColor = Color.White;
            this.lblCntLotwSentN.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwSentN.ForeColor = Color.Black;
            this.lblCntLotwSentN.Name = "lblCntLotwSentN";
            this.lblCntLotwSentN.Click += this.Label_Click;
            // 
            // lblCntLotwSentBlank
            // 
            resources.ApplyResources(this.lblCntLotwSentBlank, "lblCntLotwSentBlank");
            this.lblCntLotwSentBlank.BackColor = Color.White;
            this.lblCntLotwSentBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwSentBlank.ForeColor = Color.Black;
            this.lblCntLotwSentBlank.Name = "lblCntLotwSentBlank";
            this.lblCntLotwSentBlank.Click += this.Label_Click;
            // 
            // lblCntLotwSentY
            // 
            resources.ApplyResources(this.lblCntLotwSentY, "lblCntLotwSentY");
            this.lblCntLotwSentY.BackColor = Color.White;
            this.lblCntLotwSentY.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwSentY.ForeColor = Color.Black;
            this.lblCntLotwSentY.Name = "lblCntLotwSentY";
            this.lblCntLotwSentY.Click += this.Label_Click;
            // 
            // lblCntEQslSentOther
            // 
            resources.ApplyResources(this.lblCntEQslSentOther, "lblCntEQslSentOther");
            this.lblCntEQslSentOther.BackColor = Color.White;
            this.lblCntEQslSentOther.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslSentOther.ForeColor = Color.Black;
            this.lblCntEQslSentOther.Name = "lblCntEQslSentOther";
            this.lblCntEQslSentOther.Click += this.Label_Click;
            // 
            // lblCntEQslSentR
            // 
            resources.ApplyResources(this.lblCntEQslSentR, "lblCntEQslSentR");
            this.lblCntEQslSentR.BackColor = Color.White;
            this.lblCntEQslSentR.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslSentR.ForeColor = Color.Black;
            this.lblCntEQslSentR.Name = "lblCntEQslSentR";
            this.lblCntEQslSentR.Click += this.Label_Click;
            // 
            // lblCntEQslSentI
            // 
            resources.ApplyResources(this.lblCntEQslSentI, "lblCntEQslSentI");
            this.lblCntEQslSentI.BackColor = Color.White;
            this.lblCntEQslSentI.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslSentI.ForeColor = Color.Black;
            this.lblCntEQslSentI.Name = "lblCntEQslSentI";
            this.lblCntEQslSentI.Click += this.Label_Click;
            // 
            // lblCntEQslSentN
            // 
            resources.ApplyResources(this.lblCntEQslSentN, "lblCntEQslSentN");
            this.lblCntEQslSentN.BackColor = Color.White;
            this.lblCntEQslSentN.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslSentN.ForeColor = Color.Black;
            this.lblCntEQslSentN.Name = "lblCntEQslSentN";
            this.lblCntEQslSentN.Click += this.Label_Click;
            // 
            // lblCntEQslSentBlank
            // 
            resources.ApplyResources(this.lblCntEQslSentBlank, "lblCntEQslSentBlank");
            this.lblCntEQslSentBlank.BackColor = Color.White;
            this.lblCntEQslSentBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslSentBlank.ForeColor = Color.Black;
            this.lblCntEQslSentBlank.Name = "lblCntEQslSentBlank";
            this.lblCntEQslSentBlank.Click += this.Label_Click;
            // 
            // lblCntEQslSentY
            // 
            resources.ApplyResources(this.lblCntEQslSentY, "lblCntEQslSentY");
            this.lblCntEQslSentY.BackColor = Color.White;
            this.lblCntEQslSentY.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslSentY.ForeColor = Color.Black;
            this.lblCntEQslSentY.Name = "lblCntEQslSentY";
            this.lblCntEQslSentY.Click += this.Label_Click;
            // 
            // lblCntQslSentOther
            // 
            resources.ApplyResources(this.lblCntQslSentOther, "lblCntQslSentOther");
            this.lblCntQslSentOther.BackColor = Color.White;
            this.lblCntQslSentOther.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslSentOther.ForeColor = Color.Black;
            this.lblCntQslSentOther.Name = "lblCntQslSentOther";
            this.lblCntQslSentOther.Click += this.Label_Click;
            // 
            // lblCntQslSentR
            // 
            resources.ApplyResources(this.lblCntQslSentR, "lblCntQslSentR");
            this.lblCntQslSentR.BackColor = Color.White;
            this.lblCntQslSentR.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslSentR.ForeColor = Color.Black;
            this.lblCntQslSentR.Name = "lblCntQslSentR";
            this.lblCntQslSentR.Click += this.Label_Click;
            // 
            // lblCntQslSentI
            // 
            resources.ApplyResources(this.lblCntQslSentI, "lblCntQslSentI");
            this.lblCntQslSentI.BackColor = Color.White;
            this.lblCntQslSentI.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslSentI.ForeColor = Color.Black;
            this.lblCntQslSentI.Name = "lblCntQslSentI";
            this.lblCntQslSentI.Click += this.Label_Click;
            // 
            // lblCntQslSentN
            // 
            resources.ApplyResources(this.lblCntQslSentN, "lblCntQslSentN");
            this.lblCntQslSentN.BackColor = Color.White;
            this.lblCntQslSentN.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslSentN.ForeColor = Color.Black;
            this.lblCntQslSentN.Name = "lblCntQslSentN";
            this.lblCntQslSentN.Click += this.Label_Click;
            // 
            // lblCntQslSentBlank
            // 
            resources.ApplyResources(this.lblCntQslSentBlank, "lblCntQslSentBlank");
            this.lblCntQslSentBlank.BackColor = Color.White;
            this.lblCntQslSentBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslSentBlank.ForeColor = Color.Black;
            this.lblCntQslSentBlank.Name = "lblCntQslSentBlank";
            this.lblCntQslSentBlank.Click += this.Label_Click;
            // 
            // lblCntQslSentY
            // 
            resources.ApplyResources(this.lblCntQslSentY, "lblCntQslSentY");
            this.lblCntQslSentY.BackColor = Color.White;
            this.lblCntQslSentY.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslSentY.ForeColor = Color.Black;
            this.lblCntQslSentY.Name = "lblCntQslSentY";
            this.lblCntQslSentY.Click += this.Label_Click;
            // 
            // lblCntLotwRcvdOther
            // 
            resources.ApplyResources(this.lblCntLotwRcvdOther, "lblCntLotwRcvdOther");
            this.lblCntLotwRcvdOther.BackColor = Color.White;
            this.lblCntLotwRcvdOther.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwRcvdOther.ForeColor = Color.Black;
            this.lblCntLotwRcvdOther.Name = "lblCntLotwRcvdOther";
            this.lblCntLotwRcvdOther.Click += this.Label_Click;
            // 
            // lblCntLotwRcvdR
            // 
            resources.ApplyResources(this.lblCntLotwRcvdR, "lblCntLotwRcvdR");
            this.lblCntLotwRcvdR.BackColor = Color.White;
            this.lblCntLotwRcvdR.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwRcvdR.ForeColor = Color.Black;
            this.lblCntLotwRcvdR.Name = "lblCntLotwRcvdR";
            this.lblCntLotwRcvdR.Click += this.Label_Click;
            // 
            // lblCntLotwRcvdI
            // 
            resources.ApplyResources(this.lblCntLotwRcvdI, "lblCntLotwRcvdI");
            this.lblCntLotwRcvdI.BackColor = Color.White;
            this.lblCntLotwRcvdI.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwRcvdI.ForeColor = Color.Black;
            this.lblCntLotwRcvdI.Name = "lblCntLotwRcvdI";
            this.lblCntLotwRcvdI.Click += this.Label_Click;
            // 
            // lblCntLotwRcvdN
            // 
            resources.ApplyResources(this.lblCntLotwRcvdN, "lblCntLotwRcvdN");
            this.lblCntLotwRcvdN.BackColor = Color.White;
            this.lblCntLotwRcvdN.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwRcvdN.ForeColor = Color.Black;
            this.lblCntLotwRcvdN.Name = "lblCntLotwRcvdN";
            this.lblCntLotwRcvdN.Click += this.Label_Click;
            // 
            // lblCntLotwRcvdY
            // 
            resources.ApplyResources(this.lblCntLotwRcvdY, "lblCntLotwRcvdY");
            this.lblCntLotwRcvdY.BackColor = Color.White;
            this.lblCntLotwRcvdY.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwRcvdY.ForeColor = Color.Black;
            this.lblCntLotwRcvdY.Name = "lblCntLotwRcvdY";
            this.lblCntLotwRcvdY.Click += this.Label_Click;
            // 
            // lblCntLotwRcvdBlank
            // 
            resources.ApplyResources(this.lblCntLotwRcvdBlank, "lblCntLotwRcvdBlank");
            this.lblCntLotwRcvdBlank.BackColor = Color.White;
            this.lblCntLotwRcvdBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntLotwRcvdBlank.ForeColor = Color.Black;
            this.lblCntLotwRcvdBlank.Name = "lblCntLotwRcvdBlank";
            this.lblCntLotwRcvdBlank.Click += this.Label_Click;
            // 
            // lblCntEQsonodesc
            // 
            resources.ApplyResources(this.lblCntEQsonodesc, "lblCntEQsonodesc");
            this.lblCntEQsonodesc.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQsonodesc.Name = "lblCntEQsonodesc";
            // 
            // lblCntEQslRcvdOther
            // 
            resources.ApplyResources(this.lblCntEQslRcvdOther, "lblCntEQslRcvdOther");
            this.lblCntEQslRcvdOther.BackColor = Color.White;
            this.lblCntEQslRcvdOther.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslRcvdOther.ForeColor = Color.Black;
            this.lblCntEQslRcvdOther.Name = "lblCntEQslRcvdOther";
            this.lblCntEQslRcvdOther.Click += this.Label_Click;
            // 
            // lblCntEQslRcvdR
            // 
            resources.ApplyResources(this.lblCntEQslRcvdR, "lblCntEQslRcvdR");
            this.lblCntEQslRcvdR.BackColor = Color.White;
            this.lblCntEQslRcvdR.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslRcvdR.ForeColor = Color.Black;
            this.lblCntEQslRcvdR.Name = "lblCntEQslRcvdR";
            this.lblCntEQslRcvdR.Click += this.Label_Click;
            // 
            // lblCntEQslRcvdI
            // 
            resources.ApplyResources(this.lblCntEQslRcvdI, "lblCntEQslRcvdI");
            this.lblCntEQslRcvdI.BackColor = Color.White;
            this.lblCntEQslRcvdI.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslRcvdI.ForeColor = Color.Black;
            this.lblCntEQslRcvdI.Name = "lblCntEQslRcvdI";
            this.lblCntEQslRcvdI.Click += this.Label_Click;
            // 
            // lblCntEQslRcvdN
            // 
            resources.ApplyResources(this.lblCntEQslRcvdN, "lblCntEQslRcvdN");
            this.lblCntEQslRcvdN.BackColor = Color.White;
            this.lblCntEQslRcvdN.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslRcvdN.ForeColor = Color.Black;
            this.lblCntEQslRcvdN.Name = "lblCntEQslRcvdN";
            this.lblCntEQslRcvdN.Click += this.Label_Click;
            // 
            // lblCntEQslRcvdY
            // 
            resources.ApplyResources(this.lblCntEQslRcvdY, "lblCntEQslRcvdY");
            this.lblCntEQslRcvdY.BackColor = Color.White;
            this.lblCntEQslRcvdY.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslRcvdY.ForeColor = Color.Black;
            this.lblCntEQslRcvdY.Name = "lblCntEQslRcvdY";
            this.lblCntEQslRcvdY.Click += this.Label_Click;
            // 
            // lblCntEQslRcvdBlank
            // 
            resources.ApplyResources(this.lblCntEQslRcvdBlank, "lblCntEQslRcvdBlank");
            this.lblCntEQslRcvdBlank.BackColor = Color.White;
            this.lblCntEQslRcvdBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntEQslRcvdBlank.ForeColor = Color.Black;
            this.lblCntEQslRcvdBlank.Name = "lblCntEQslRcvdBlank";
            this.lblCntEQslRcvdBlank.Click += this.Label_Click;
            // 
            // lblCntQsonodupes
            // 
            resources.ApplyResources(this.lblCntQsonodupes, "lblCntQsonodupes");
            this.lblCntQsonodupes.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQsonodupes.Name = "lblCntQsonodupes";
            // 
            // lblCntBand160m
            // 
            resources.ApplyResources(this.lblCntBand160m, "lblCntBand160m");
            this.lblCntBand160m.BackColor = Color.White;
            this.lblCntBand160m.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntBand160m.ForeColor = Color.Black;
            this.lblCntBand160m.Name = "lblCntBand160m";
            // 
            // lblLotwRcvdR
            // 
            resources.ApplyResources(this.lblLotwRcvdR, "lblLotwRcvdR");
            this.lblLotwRcvdR.BackColor = Color.DarkGray;
            this.lblLotwRcvdR.BorderStyle = BorderStyle.FixedSingle;
            this.lblLotwRcvdR.ForeColor = Color.White;
            this.lblLotwRcvdR.Name = "lblLotwRcvdR";
            // 
            // lblLotwRcvdN
            // 
            resources.ApplyResources(this.lblLotwRcvdN, "lblLotwRcvdN");
            this.lblLotwRcvdN.BackColor = Color.LightGreen;
            this.lblLotwRcvdN.BorderStyle = BorderStyle.FixedSingle;
            this.lblLotwRcvdN.ForeColor = Color.Black;
            this.lblLotwRcvdN.Name = "lblLotwRcvdN";
            // 
            // lblLotwRcvdI
            // 
            resources.ApplyResources(this.lblLotwRcvdI, "lblLotwRcvdI");
            this.lblLotwRcvdI.BackColor = Color.Red;
            this.lblLotwRcvdI.BorderStyle = BorderStyle.FixedSingle;
            this.lblLotwRcvdI.ForeColor = Color.White;
            this.lblLotwRcvdI.Name = "lblLotwRcvdI";
            // 
            // lblLotwRcvdY
            // 
            resources.ApplyResources(this.lblLotwRcvdY, "lblLotwRcvdY");
            this.lblLotwRcvdY.BackColor = Color.Green;
            this.lblLotwRcvdY.BorderStyle = BorderStyle.FixedSingle;
            this.lblLotwRcvdY.ForeColor = Color.White;
            this.lblLotwRcvdY.Name = "lblLotwRcvdY";
            // 
            // lblLotwRcvdBlank
            // 
            resources.ApplyResources(this.lblLotwRcvdBlank, "lblLotwRcvdBlank");
            this.lblLotwRcvdBlank.BackColor = Color.LightBlue;
            this.lblLotwRcvdBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblLotwRcvdBlank.ForeColor = Color.Black;
            this.lblLotwRcvdBlank.Name = "lblLotwRcvdBlank";
            // 
            // lblEQslRcvdBlank
            // 
            resources.ApplyResources(this.lblEQslRcvdBlank, "lblEQslRcvdBlank");
            this.lblEQslRcvdBlank.BackColor = Color.White;
            this.lblEQslRcvdBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblEQslRcvdBlank.ForeColor = Color.Black;
            this.lblEQslRcvdBlank.Name = "lblEQslRcvdBlank";
            // 
            // lblEQslRcvdR
            // 
            resources.ApplyResources(this.lblEQslRcvdR, "lblEQslRcvdR");
            this.lblEQslRcvdR.BackColor = Color.DarkGray;
            this.lblEQslRcvdR.BorderStyle = BorderStyle.FixedSingle;
            this.lblEQslRcvdR.ForeColor = Color.White;
            this.lblEQslRcvdR.Name = "lblEQslRcvdR";
            // 
            // lblEQslRcvdN
            // 
            resources.ApplyResources(this.lblEQslRcvdN, "lblEQslRcvdN");
            this.lblEQslRcvdN.BackColor = Color.LightGreen;
            this.lblEQslRcvdN.BorderStyle = BorderStyle.FixedSingle;
            this.lblEQslRcvdN.ForeColor = Color.Black;
            this.lblEQslRcvdN.Name = "lblEQslRcvdN";
            // 
            // lblEQslRcvdI
            // 
            resources.ApplyResources(this.lblEQslRcvdI, "lblEQslRcvdI");
            this.lblEQslRcvdI.BackColor = Color.Red;
            this.lblEQslRcvdI.BorderStyle = BorderStyle.FixedSingle;
            this.lblEQslRcvdI.ForeColor = Color.White;
            this.lblEQslRcvdI.Name = "lblEQslRcvdI";
            // 
            // lblEQslRcvdY
            // 
            resources.ApplyResources(this.lblEQslRcvdY, "lblEQslRcvdY");
            this.lblEQslRcvdY.BackColor = Color.Gold;
            this.lblEQslRcvdY.BorderStyle = BorderStyle.FixedSingle;
            this.lblEQslRcvdY.ForeColor = Color.Black;
            this.lblEQslRcvdY.Name = "lblEQslRcvdY";
            // 
            // lblCntQslRcvdOther
            // 
            resources.ApplyResources(this.lblCntQslRcvdOther, "lblCntQslRcvdOther");
            this.lblCntQslRcvdOther.BackColor = Color.White;
            this.lblCntQslRcvdOther.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdOther.ForeColor = Color.Black;
            this.lblCntQslRcvdOther.Name = "lblCntQslRcvdOther";
            this.lblCntQslRcvdOther.Click += this.Label_Click;
            // 
            // lblCntQslRcvdR
            // 
            resources.ApplyResources(this.lblCntQslRcvdR, "lblCntQslRcvdR");
            this.lblCntQslRcvdR.BackColor = Color.White;
            this.lblCntQslRcvdR.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdR.ForeColor = Color.Black;
            this.lblCntQslRcvdR.Name = "lblCntQslRcvdR";
            this.lblCntQslRcvdR.Click += this.Label_Click;
            // 
            // lblCntQslRcvdI
            // 
            resources.ApplyResources(this.lblCntQslRcvdI, "lblCntQslRcvdI");
            this.lblCntQslRcvdI.BackColor = Color.White;
            this.lblCntQslRcvdI.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdI.ForeColor = Color.Black;
            this.lblCntQslRcvdI.Name = "lblCntQslRcvdI";
            this.lblCntQslRcvdI.Click += this.Label_Click;
            // 
            // lblCntQslRcvdN
            // 
            resources.ApplyResources(this.lblCntQslRcvdN, "lblCntQslRcvdN");
            this.lblCntQslRcvdN.BackColor = Color.White;
            this.lblCntQslRcvdN.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdN.ForeColor = Color.Black;
            this.lblCntQslRcvdN.Name = "lblCntQslRcvdN";
            this.lblCntQslRcvdN.Click += this.Label_Click;
            // 
            // lblCntQslRcvdY
            // 
            resources.ApplyResources(this.lblCntQslRcvdY, "lblCntQslRcvdY");
            this.lblCntQslRcvdY.BackColor = Color.White;
            this.lblCntQslRcvdY.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdY.ForeColor = Color.Black;
            this.lblCntQslRcvdY.Name = "lblCntQslRcvdY";
            this.lblCntQslRcvdY.Click += this.Label_Click;
            // 
            // lblCntQslRcvdBlank
            // 
            resources.ApplyResources(this.lblCntQslRcvdBlank, "lblCntQslRcvdBlank");
            this.lblCntQslRcvdBlank.BackColor = Color.White;
            this.lblCntQslRcvdBlank.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdBlank.ForeColor = Color.Black;
            this.lblCntQslRcvdBlank.Name = "lblCntQslRcvdBlank";
            this.lblCntQslRcvdBlank.Click += this.Label_Click;
            // 
            // lblCntQslRcvdF
            // 
            resources.ApplyResources(this.lblCntQslRcvdF, "lblCntQslRcvdF");
            this.lblCntQslRcvdF.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntQslRcvdF.Name = "lblCntQslRcvdF";
            // 
            // lblCntTotal
            // 
            resources.ApplyResources(this.lblCntTotal, "lblCntTotal");
            this.lblCntTotal.BackColor = Color.Green;
            this.lblCntTotal.BorderStyle = BorderStyle.FixedSingle;
            this.lblCntTotal.ForeColor = Color.White;
            this.lblCntTotal.Name = "lblCntTotal";
            // 
            // lblTotal
            // 
            resources.ApplyResources(this.lblTotal, "lblTotal");
            this.lblTotal.BorderStyle = BorderStyle.FixedSingle;
            this.lblTotal.Name = "lblTotal";
            // 
            // logGrid
            // 
            resources.ApplyResources(this.logGrid, "logGrid");
            this.logGrid.AllowUserToDeleteRows = false;
            this.logGrid.AutonomousSearch = true;
            this.logGrid.CheckboxName = string.Empty;
            this.logGrid.ConfigType = ConfigurationType.CompleteGridConfiguration;
            this.logGrid.GridName = string.Empty;
            this.logGrid.MaxItems = 5000;
            this.logGrid.MultiSelect = false;
            this.logGrid.Name = "logGrid";
            this.logGrid.ReadOnlyGrid = true;
            this.logGrid.ShowCheckbox = false;
            this.logGrid.ShowClublog = false;
            this.logGrid.ShowDetachButton = false;
            this.logGrid.ShowEdit = false;
            this.logGrid.ShowHamQth = false;
            this.logGrid.ShowHrdLog = false;
            this.logGrid.ShowQrzCom = false;
            this.logGrid.VisualizationMethod = DataGridVisualizationMethod.InHost;
            // 
            // FormShowContacts
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.splitContainer1);
            this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
            this.Name = "FormShowContacts";
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private IContainer components = null;
        /// <summary>
        /// Supplies the TempLog rows that are counted, and raises the refresh and context-menu
        /// events this form handles.
        /// </summary>
        private Log4OMDataGrid logGrid;
        private SplitContainer splitContainer1;
        /// <summary>
        /// lblCntTotal, lblCntQsonodesc, lblCntEQsonodesc, lblCntQsonodupes and lblCntBand160m have
        /// the lblCnt prefix but no Rcvd or Sent, so the code here never clears or writes them and
        /// they keep their resource text.
        /// </summary>
        private Label lblCntTotal;
        private Label lblTotal;
        /// <summary>
        /// Shows the count under the empty-string key and, when clicked, filters on an empty
        /// QslRcvd.
        /// </summary>
        private Label lblCntQslRcvdBlank;
        /// <summary>
        /// This label sits among the paper received boxes but has no click handler and is skipped
        /// by clearLabels.
        /// </summary>
        private Label lblCntQslRcvdF;
        private Label lblCntQslRcvdY;
        private Label lblCntQslRcvdN;
        private Label lblCntQslRcvdI;
        private Label lblCntQslRcvdR;
        private Label lblCntQslRcvdOther;
        /// <summary>
        /// The lblEQslRcvd and lblLotwRcvd labels are coloured legend labels. Their names lack the
        /// lblCnt prefix, so clearLabels leaves them.
        /// </summary>
        private Label lblEQslRcvdY;
        private Label lblEQslRcvdN;
        private Label lblEQslRcvdI;
        private Label lblEQslRcvdR;
        private Label lblEQslRcvdBlank;
        private Label lblCntLotwRcvdOther;
        private Label lblCntLotwRcvdR;
        private Label lblCntLotwRcvdI;
        private Label lblCntLotwRcvdN;
        private Label lblCntLotwRcvdY;
        private Label lblCntLotwRcvdBlank;
        private Label lblCntEQsonodesc;
        private Label lblCntEQslRcvdOther;
        private Label lblCntEQslRcvdR;
        private Label lblCntEQslRcvdI;
        private Label lblCntEQslRcvdN;
        private Label lblCntEQslRcvdY;
        private Label lblCntEQslRcvdBlank;
        private Label lblCntQsonodupes;
        private Label lblCntBand160m;
        private Label lblLotwRcvdR;
        private Label lblLotwRcvdN;
        private Label lblLotwRcvdI;
        private Label lblLotwRcvdY;
        private Label lblLotwRcvdBlank;
        private Label lblCntQsonodesc;
        private Label lblTitle;
        private Label lblCntLotwSentOther;
        private Label lblCntLotwSentR;
        private Label lblCntLotwSentI;
        private Label lblCntLotwSentN;
        private Label lblCntLotwSentBlank;
        private Label lblCntLotwSentY;
        private Label lblCntEQslSentOther;
        private Label lblCntEQslSentR;
        private Label lblCntEQslSentI;
        private Label lblCntEQslSentN;
        private Label lblCntEQslSentBlank;
        private Label lblCntEQslSentY;
        private Label lblCntQslSentOther;
        private Label lblCntQslSentR;
        private Label lblCntQslSentI;
        private Label lblCntQslSentN;
        private Label lblCntQslSentBlank;
        private Label lblCntQslSentY;
        /// <summary>
        /// Reloads the grid with the stored base query, dropping any box filter; the reload then
        /// recounts the boxes.
        /// </summary>
        private Button btnRefresh;
        /// <summary>
        /// label85 and label87 have no click handler and no lblCnt prefix, so refreshes leave them
        /// as loaded from resources.
        /// </summary>
        private Label label85;
        private Label label87;
        /// <summary>
        /// This is the one box whose Tag holds a QueryParameters group instead of a single
        /// QueryParameter.
        /// </summary>
        private Label lblCntQslRcvdV;
    }
}
