/*
 * Charts ARRL award progress as a grid of countries against bands, and lets the user mark the QSOs
 * behind the cells as submitted, granted or unsubmitted. A caller hands in a CountryStatistics set
 * through LoadSubmissionList. Choosing an award or a mode then runs CHDX, which picks one of six
 * loaders by the award code. Each loader rebuilds the columns and runs two log queries. It then
 * asks SetStatisticAndGetQsl for each cell's text, colours and QSO, lets AssignQsoIfNeeded attach
 * one QSO per row, and writes its tallies to the count labels. The tally fields are shared: every
 * loader resets them first, and SetStatisticAndGetQsl also adds to them when the band-wise chart
 * asks it to. Menu actions change credit through SubmittedQso or UnSubmittedQso, which save to the
 * current database, then call CHDX to redraw, while actions and export requests from child forms
 * are passed on through the control's three events.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using LogOM.BE;
using LogOM.BL;
using LogOM.Common;
using LogOM.Storage;

namespace AwardControl
{
    public partial class ArrlAwardControl : UserControl
    {
        /// <summary>
        /// Signature shared by the grid double-click, the "Open in QSL's" menu item and the action
        /// events of the child forms. In the shown code the action passed is
        /// "SubmitNewRequestLetter", and the second argument is a QSO id turned into text.
        /// </summary>
        public delegate void ContextMenuClickHandler(string action, string qsoId);
        /// <summary>
        /// Null while no handler is attached. Every place in this control that raises the event
        /// tests it for null before calling Invoke, so raising with no subscriber does nothing.
        /// </summary>
        private ContextMenuClickHandler mContextMenuClick;
        /// <summary>
        /// Subscribers get the action name and the QSO id. What an action does is left to them,
        /// because this control only passes it on.
        /// </summary>
        public event ContextMenuClickHandler ContextMenuClickEvent
        {
            // Delegate.Combine and Remove keep the usual multicast add and remove rules. Invoking
            // the field directly lets the control raise the event and check it for null.
            add => mContextMenuClick = (ContextMenuClickHandler)Delegate.Combine(mContextMenuClick, value);
            // Delegate.Remove returns null once the last handler is gone, which puts the field
            // back into the "no subscriber" state that the raisers test for. Removing a handler
            // that was never added leaves the list as it was.
            remove => mContextMenuClick = (ContextMenuClickHandler)Delegate.Remove(mContextMenuClick, value);
        }

        /// <summary>
        /// Receives a whole Log to export. This control never builds that log itself. It only
        /// forwards one produced by a FormShowQsl window, through ExportAdifFromChart.
        /// </summary>
        public delegate void ExportToAdifHandler(Log tempLog);
        /// <summary>
        /// Null while nobody listens. ExportAdifFromChart tests it before invoking.
        /// </summary>
        private ExportToAdifHandler mExportToAdif;
        /// <summary>
        /// Uses the same explicit add and remove pattern as ContextMenuClickEvent, so subscribers
        /// are combined into one multicast delegate.
        /// </summary>
        public event ExportToAdifHandler ExportToAdifEvent
        {
            add => mExportToAdif = (ExportToAdifHandler)Delegate.Combine(mExportToAdif, value);
            remove => mExportToAdif = (ExportToAdifHandler)Delegate.Remove(mExportToAdif, value);
        }

        /// <summary>
        /// CSV counterpart of ExportToAdifHandler. ExportCsvFromChart forwards it from the CSV
        /// event of FormShowQsl.
        /// </summary>
        public delegate void ExportToCsvHandler(Log tempLog);
        /// <summary>
        /// Null while nobody listens. ExportCsvFromChart tests it before invoking.
        /// </summary>
        private ExportToCsvHandler mExportToCsv;
        public event ExportToCsvHandler ExportToCsvEvent
        {
            add => mExportToCsv = (ExportToCsvHandler)Delegate.Combine(mExportToCsv, value);
            remove => mExportToCsv = (ExportToCsvHandler)Delegate.Remove(mExportToCsv, value);
        }

        /// <summary>
        /// Denominator of the first count label. The per-country charts count every country that
        /// passes the active check, and they count it before the worked filter. LoadData312 counts
        /// one per selected band of each shown country.
        /// </summary>
        private int mTotal;
        /// <summary>
        /// Rows, or DXCC-312 cells, whose status text is "LoTW confirmed". The per-country loaders
        /// add to it in their ranking step, and the band-wise chart adds to it inside
        /// SetStatisticAndGetQsl.
        /// </summary>
        private int mTotalLotwConfirmed;
        /// <summary>
        /// Rows or cells shown as "QSL Req". That text stands for both the NotConfirmed and the
        /// DoNotRequest statuses.
        /// </summary>
        private int mTotalQslRequested;
        /// <summary>
        /// Rows or cells shown as "QSL Sent", the text used for a Submitted received status.
        /// </summary>
        private int mTotalQslSent;
        /// <summary>
        /// Rows or cells shown as "R", that is a Confirmed received status for which no ARRL credit
        /// record was found.
        /// </summary>
        private int mTotalQslReceived;
        /// <summary>
        /// Second number of most count labels. It counts one of three things, depending on the
        /// loader: countries with at least one worked cell, countries worked in the picked mode on
        /// the award's band (band-wise chart), or worked band cells (DXCC-312).
        /// </summary>
        private int mTotalWorked;
        /// <summary>
        /// Rows or cells whose best state is "Submitted". In the per-country charts a granted band
        /// in the same row wins, so such a row is counted under granted and not here.
        /// </summary>
        private int mTotalSubmitted;
        /// <summary>
        /// Rows or cells in the "Credit Granted" state, the highest state a cell can have.
        /// </summary>
        private int mTotalCreditGranted;
        /// <summary>
        /// Granted cells in the current DXCC-312 row only. It is reset for each country, and its
        /// value goes into that row's gColCards cell.
        /// </summary>
        private int mRowCreditGranted;
        /// <summary>
        /// Granted cells summed over all DXCC-312 rows. It is the first figure of mLblSubmitted2.
        /// </summary>
        private int mTotalCreditGranted312;
        /// <summary>
        /// Cells of the current DXCC-312 row that have a known status but are not granted. It is
        /// added to mRowCreditGranted to give the Cards denominator.
        /// </summary>
        private int mRowNotGranted;
        /// <summary>
        /// Cells with a known status but no grant, summed over all DXCC-312 rows. It is added to
        /// mTotalCreditGranted312 for the middle figure of mLblSubmitted2.
        /// </summary>
        private int mTotalNotGranted312;

        /// <summary>
        /// Starts with an empty statistics set until LoadSubmissionList supplies one, so an early
        /// load draws rows for no countries.
        /// </summary>
        private CountryStatistics mStatistics = new CountryStatistics(new Countries());
        /// <summary>
        /// The award being charted. Its AwardCode picks the loader in CHDX and the menu rules, and
        /// its Band names the only column of the band-wise chart. Its AwardSearchParameters are the
        /// base of every query, and callers add filters only to a Clone() of them.
        /// </summary>
        private Award mTheAward = new Award();
        /// <summary>
        /// Written only by the verify-credit menu handler. That handler fills it with the award's
        /// QSOs under the same toggle and mode filters as the chart, then scans it for each row
        /// that has no QSO. It starts empty so the scan still has a log to read if the query
        /// throws.
        /// </summary>
        private Log mTempLog = new Log();

        /// <summary>
        /// Only ARRL awards are listed. Handlers are attached after cbTp.SelectedIndex is set so
        /// that this does not start a chart load before an award is chosen. Any startup error is
        /// swallowed and leaves an empty list.
        /// </summary>
        public ArrlAwardControl()
        {
            // Must run first, because every line below uses controls that it creates.
            InitializeComponent();
            try
            {
                // Leaves only the awards loaded below in the list, whatever the resources put
                // there.
                mBxAwards.Items.Clear();
                // Selects the first of the four cbTp items loaded from resources. The loaders and
                // the menus compare cbTp.Text with "All", "CW", "Phone" and "Digital".
                cbTp.SelectedIndex = 0;
                var fm = new FileManagement();
                // Reads the award list through FileManagement. If this throws, the catch below
                // leaves the list empty and no handlers attached, so later changes load nothing.
                var awards = fm.LoadAwardList();
                foreach (var t in awards)
                {
                    // Awards of other sponsors are dropped. The casts to Award elsewhere in this
                    // control therefore only ever see ARRL awards.
                    if (t.AwardSponsor == AwardSponsorEnum.ARRL)
                        mBxAwards.Items.Add(t);
                }

                // From here on, choosing another award reloads the chart.
                mBxAwards.SelectedIndexChanged += MBxAwards_SelectedIndexChanged;
                // The mode picker uses the same handler. Changing the mode reloads the selected
                // award with the new cbTp text.
                cbTp.SelectedIndexChanged += MBxAwards_SelectedIndexChanged;
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Runs when either list changes. If no award is selected, mTheAward becomes null and CHDX
        /// fails on AwardCode. CHDX logs that exception and rethrows it out of this handler.
        /// </summary>
        private void MBxAwards_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Both mBxAwards and cbTp send changes here. Whichever changed, the award is read
                // again from the list, so a mode change reloads the current award.
                mTheAward = (Award)mBxAwards.SelectedItem;
                // The chart loads synchronously on the UI thread, so the grid is rebuilt before
                // the handler returns.
                CHDX();
            }
            finally
            {
                // Focus returns to the grid even when the load throws.
                gridLog.Focus();
            }
        }

        /// <summary>
        /// Takes the statistics to chart and selects the first award. The load runs through
        /// SelectedIndexChanged, which WinForms raises only when the index actually changes, so a
        /// list already at index 0 is reloaded directly here. With no awards, the out-of-range index is
        /// swallowed.
        /// </summary>
        public void LoadSubmissionList(CountryStatistics statistics)
        {
            try
            {
                // Stored before the load is triggered, so CHDX charts these statistics. The
                // recalculate handlers later replace it with Storage.TheStatistics.
                mStatistics = statistics;
                // When mBxAwards is empty its SelectedIndex is -1, so the else branch tries to set
                // 0. WinForms rejects that, the catch below swallows it and nothing is drawn.
                if (mBxAwards.SelectedIndex == 0) MBxAwards_SelectedIndexChanged(mBxAwards, EventArgs.Empty);
                else mBxAwards.SelectedIndex = 0;
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Reloads the grid for the selected award. The fixed codes have their own loaders. Any
        /// other code is taken to be a single-band award, and only that kind enables the cbTp mode
        /// picker. The submitted labels are shown only for DXCC-312, whose loader writes their
        /// text.
        /// </summary>
        private void CHDX()
        {
            try
            {
                // The codes are compared exactly and case-sensitively. An award with any other
                // code, a differently cased one included, goes to the band-wise chart.
                switch (mTheAward.AwardCode)
                {
                    case "DXCC":
                        mLblSubmitted.Visible = false;
                        mLblSubmitted2.Visible = false;
                        // Reset on every switch, so the count LoadData312 writes into
                        // mLblSubmitted2 does not stay there once another award is chosen.
                        mLblSubmitted2.Text = "QSLs Rcvd";
                        // With cbTp disabled, SearchQslOnClick and the verify menu ignore its
                        // text. A fixed-mode award then gets only the mode filter its own loader
                        // adds.
                        cbTp.Enabled = false;
                        LoadMixedData();
                        break;
                    case "PHONE":
                        mLblSubmitted.Visible = false;
                        mLblSubmitted2.Visible = false;
                        mLblSubmitted2.Text = "QSLs Rcvd";
                        cbTp.Enabled = false;
                        LoadPhoneData();
                        break;
                    case "CW":
                        mLblSubmitted.Visible = false;
                        mLblSubmitted2.Visible = false;
                        mLblSubmitted2.Text = "QSLs Rcvd";
                        cbTp.Enabled = false;
                        LoadCWData();
                        break;
                    case "DIGITAL":
                        mLblSubmitted.Visible = false;
                        mLblSubmitted2.Visible = false;
                        mLblSubmitted2.Text = "QSLs Rcvd";
                        cbTp.Enabled = false;
                        LoadDigitalData();
                        break;
                    case "DXCC-312":
                        mLblSubmitted.Visible = true;
                        mLblSubmitted2.Visible = true;
                        // LoadData312 overwrites this text in its finally block with the granted
                        // and total cell counts.
                        mLblSubmitted2.Text = "QSLs Rcvd";
                        cbTp.Enabled = false;
                        LoadData312();
                        break;
                    default:
                        mLblSubmitted.Visible = false;
                        mLblSubmitted2.Visible = false;
                        mLblSubmitted2.Text = "QSLs Rcvd";
                        // The band-wise chart is the only one that reads cbTp.Text to choose the
                        // mode status and the query filter, so the picker is enabled only here.
                        cbTp.Enabled = true;
                        // Its single band column is named after mTheAward.Band, so that field must
                        // hold a band name in the same form the statistics and the QSOs use.
                        LoadBandWiseChart();
                        break;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // The error is logged and rethrown. Callers such as MBxAwards_SelectedIndexChanged
                // do not catch it, so a failed load reaches the WinForms event loop.
                throw;
            }
        }

        /// <summary>
        /// Marks a QSO as submitted for DXCC, for DXCC-312 when its band is on that award, and for
        /// the award of its mode class. Codes already set are left alone, and the QSO is saved only
        /// if something changed.
        /// </summary>
        private static void SubmittedQso(QSO tempQso)
        {
            try
            {
                // The string overload tests one award code on this QSO. Each code is tested before
                // it is set, so submitting twice does not set Dirty for credit that is already
                // there.
                if (!tempQso.GetCreditSubmitted("DXCC"))
                {
                    tempQso.SetCreditSubmitted("DXCC");
                    // Dirty decides whether the QSO is saved at the end. Action tells the database
                    // layer to update the stored record.
                    tempQso.Dirty = true;
                    tempQso.Action = QsoAction.Update;
                }

                if (!tempQso.GetCreditSubmitted("DXCC-312"))
                {
                    try
                    {
                        // If no DXCC-312 award is listed, Dxcc312 is null and reading Band throws.
                        // The catch below logs that, and the DXCC and mode credit are still set
                        // and saved.
                        var Dxcc312 = Storage.AwardsList.GetByAwardCode("DXCC-312");
                        // The award's Band field holds '|'-separated band names, for example
                        // "160m|80m". The match is exact and case-sensitive against the QSO band.
                        if (Dxcc312.Band.Split('|').Contains(tempQso.Band))
                        {
                            // Example: a CW QSO on 20m, where the DXCC-312 band list holds "20m",
                            // ends up with DXCC, DXCC-312 and CW. The same QSO on 6m gets only
                            // DXCC and CW if 6m is not in that list.
                            tempQso.SetCreditSubmitted("DXCC-312");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }
                    }
                    catch (Exception ex)
                    {
                        // Logged but not rethrown, so a failed DXCC-312 lookup does not stop the
                        // rest of the submission.
                        LogWriter.Write("#1: Dorlavia @ ArrlAwardControl.SubmittedQso(QSO tempQso)", ex);
                    }
                }

                // The mode class comes from the QSO's own mode text, not from the award being
                // charted. Submitting from the DXCC chart therefore also adds the matching mode
                // credit.
                var awardObject = new Mode(tempQso.Mode);
                // SSB maps to the PHONE award. Mode types other than CW, SSB and DIGITAL add no
                // mode credit.
                switch (awardObject.ModeType)
                {
                    case BandPlanEmissionTypeEnum.CW:
                        if (!tempQso.GetCreditSubmitted("CW"))
                        {
                            tempQso.SetCreditSubmitted("CW");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        break;

                    case BandPlanEmissionTypeEnum.SSB:
                        if (!tempQso.GetCreditSubmitted("PHONE"))
                        {
                            tempQso.SetCreditSubmitted("PHONE");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        break;

                    case BandPlanEmissionTypeEnum.DIGITAL:
                        if (!tempQso.GetCreditSubmitted("DIGITAL"))
                        {
                            tempQso.SetCreditSubmitted("DIGITAL");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        break;
                }

                // Dirty may also be true from before this call. In that case the QSO is saved even
                // when no code was added.
                if (tempQso.Dirty) DatabaseManagement.CurrentDatabase.SaveQso(tempQso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // Rethrown after logging. In the mark-granted menu this ends the loop over the
                // rows, so later rows are left as they were before CHDX reloads. In
                // SearchQslOnClick it skips the reload.
                throw;
            }
        }

        /// <summary>
        /// Reverses SubmittedQso. DXCC-312 is removed whatever the band, and mode credit is removed
        /// only for the QSO's current mode class. Granted flags are not touched.
        /// </summary>
        private static void UnSubmittedQso(QSO tempQso)
        {
            try
            {
                // Each code is removed only when present, so Dirty is set only for a real change.
                if (tempQso.GetCreditSubmitted("DXCC"))
                {
                    tempQso.RemoveCreditSubmitted("DXCC");
                    tempQso.Dirty = true;
                    tempQso.Action = QsoAction.Update;
                }

                if (tempQso.GetCreditSubmitted("DXCC-312"))
                {
                    // Unlike in SubmittedQso, this removal does not check the DXCC-312 band list.
                    // The code is cleared even for a band that is not on that award.
                    tempQso.RemoveCreditSubmitted("DXCC-312");
                    tempQso.Dirty = true;
                    tempQso.Action = QsoAction.Update;
                }

                // The mode class is worked out the same way as in SubmittedQso. For a QSO whose
                // mode text has not changed, the mode code added there is the one removed here.
                var tempMode = new Mode(tempQso.Mode);
                switch (tempMode.ModeType)
                {
                    case BandPlanEmissionTypeEnum.CW:
                        if (tempQso.GetCreditSubmitted("CW"))
                        {
                            tempQso.RemoveCreditSubmitted("CW");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        break;

                    case BandPlanEmissionTypeEnum.SSB:
                        if (tempQso.GetCreditSubmitted("PHONE"))
                        {
                            tempQso.RemoveCreditSubmitted("PHONE");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        break;

                    case BandPlanEmissionTypeEnum.DIGITAL:
                        if (tempQso.GetCreditSubmitted("DIGITAL"))
                        {
                            tempQso.RemoveCreditSubmitted("DIGITAL");
                            tempQso.Dirty = true;
                            tempQso.Action = QsoAction.Update;
                        }

                        break;
                }

                // Same save rule as SubmittedQso. A QSO that was already Dirty on entry is saved
                // even when nothing was removed.
                if (tempQso.Dirty) DatabaseManagement.CurrentDatabase.SaveQso(tempQso);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                // Rethrown. The remove-all menu catches it and stops before SaveLog, though its
                // finally still reloads. The context menu logs it and skips its reload.
                throw;
            }
        }

        /// <summary>
        /// Used by the worked-only filter. It reloads only when an award is selected.
        /// </summary>
        private void ContextMenuOnclick(object sender, EventArgs e)
        {
            try
            {
                // With no award selected nothing reloads. Toggling the filter before an award is
                // chosen takes effect only at the next selection.
                if (mBxAwards.SelectedItem != null)
                {
                    // The same reload as the selection handler, but here errors are logged and not
                    // passed on.
                    mTheAward = (Award)mBxAwards.SelectedItem;
                    CHDX();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Passes actions from SubmissionForm on to this control's subscribers. Errors from
        /// handlers are logged, not passed up.
        /// </summary>
        private void ContextMenuClickLocal(string action, string qsoId)
        {
            try
            {
                // Called from the SubmissionForm that is opened by clicking a "LoTW confirmed"
                // cell. Its actions reach this control's subscribers unchanged.
                if (mContextMenuClick != null) mContextMenuClick.Invoke(action, qsoId);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Builds the right-click menu for a grid cell. A row with no QSO can only offer Locate
        /// QSL. A row with a QSO offers open, and submit, unsubmit or grant depending on its ARRL
        /// credit state.
        /// </summary>
        private void CMenuStripOnclick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                // Header cells report an index of -1 and are skipped. Only the right mouse button
                // builds and shows this menu.
                if (e.RowIndex != -1 && e.ColumnIndex != -1 && e.Button == MouseButtons.Right)
                {
                    // The sender is the grid this handler is attached to, so this cell is the one
                    // under the pointer.
                    var currentCell = ((DataGridView)sender).Rows[e.RowIndex].Cells[e.ColumnIndex];
                    // Moves the current cell to the clicked one, because a right-click does not
                    // change the selection in a DataGridView by itself.
                    gridLog.CurrentCell = currentCell;
                    // Cursor.Position is in screen coordinates. PointToClient turns it into grid
                    // coordinates, which mCmQsl.Show expects when it is given gridLog.
                    var mouseLocation = gridLog.PointToClient(Cursor.Position);

                    // The menu is rebuilt on every right-click so no item from an earlier row
                    // remains. The first item is a disabled header.
                    mCmQsl.Items.Clear();

                    var excelLog = new ToolStripMenuItem();
                    excelLog.Enabled = false;
                    excelLog.ForeColor = Color.Black;
                    excelLog.Text = @"Chart Actions";
                    mCmQsl.Items.Add(excelLog);

                    // Always true after the RowIndex test above. This block reads the row's QSO
                    // and Statistic and shows the menu.
                    if (e.RowIndex >= 0)
                    {
                        // Rows without a QSO give null here. A Tag of any other type throws, and
                        // the catch at the end logs it, so no menu appears.
                        var tempQso = (QSO)gridLog.Rows[e.RowIndex].Cells["gColQsoObject"].Tag;
                        // Every loader tags its rows with their Statistic, and the Locate QSL item
                        // passes that Statistic on.
                        var tempStatistics = (Statistic)gridLog.Rows[e.RowIndex].Tag;
                        // Locate QSL is offered only while a row has no QSO. It uses the row's
                        // Statistic tag to search by country.
                        if (tempQso == null || string.IsNullOrEmpty(tempQso.Call))
                        {
                            // Mode awards test that mode's status for the country as a whole, not
                            // for one band.
                            if (mTheAward.AwardCode == "CW")
                            {
                                // With the show-requested toggle on, "Requested" counts as
                                // confirmed enough to locate a QSL; otherwise only Confirmed does.
                                if (tempStatistics.WorkedStatus.Cw.QslAndLotwRcvdStatus == ReceivedStatusEnum.Confirmed ||
                                    (tempStatistics.WorkedStatus.Cw.QslAndLotwRcvdStatus == ReceivedStatusEnum.Requested && mChkSHQsl.Checked))
                                {
                                    // The Name is the key that mCmQsl.ItemClicked matches. The Tag
                                    // carries the Statistic that SearchQslOnClick uses for its
                                    // country filter.
                                    var searchQsL = new ToolStripMenuItem();
                                    searchQsL.Text = @"Locate QSL";
                                    searchQsL.Name = "LocateQSL";
                                    searchQsL.Tag = tempStatistics;
                                    mCmQsl.Items.Add(searchQsL);
                                }
                            }
                            else if (mTheAward.AwardCode == "DIGITAL")
                            {
                                // Same rule as CW, using the country's Digital status.
                                if (tempStatistics.WorkedStatus.Digital.QslAndLotwRcvdStatus == ReceivedStatusEnum.Confirmed ||
                                    (tempStatistics.WorkedStatus.Digital.QslAndLotwRcvdStatus == ReceivedStatusEnum.Requested && mChkSHQsl.Checked))
                                {
                                    var searchQsL = new ToolStripMenuItem();
                                    searchQsL.Text = @"Locate QSL";
                                    searchQsL.Name = "LocateQSL";
                                    searchQsL.Tag = tempStatistics;
                                    mCmQsl.Items.Add(searchQsL);
                                }
                            }
                            else if (mTheAward.AwardCode == "PHONE")
                            {
                                // Same rule, using the country's Phone status.
                                if (tempStatistics.WorkedStatus.Phone.QslAndLotwRcvdStatus == ReceivedStatusEnum.Confirmed ||
                                    (tempStatistics.WorkedStatus.Phone.QslAndLotwRcvdStatus == ReceivedStatusEnum.Requested && mChkSHQsl.Checked))
                                {
                                    var searchQsL = new ToolStripMenuItem();
                                    searchQsL.Text = @"Locate QSL";
                                    searchQsL.Name = "LocateQSL";
                                    searchQsL.Tag = tempStatistics;
                                    mCmQsl.Items.Add(searchQsL);
                                }
                            }
                            else if (mTheAward.AwardCode == "DXCC")
                            {
                                // DXCC uses the country's status over all bands and modes.
                                if (tempStatistics.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.Confirmed ||
                                    (tempStatistics.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.Requested && mChkSHQsl.Checked))
                                {
                                    var searchQsL = new ToolStripMenuItem();
                                    searchQsL.Text = @"Locate QSL";
                                    searchQsL.Name = "LocateQSL";
                                    searchQsL.Tag = tempStatistics;
                                    mCmQsl.Items.Add(searchQsL);
                                }
                            }
                            else if (mTheAward.AwardCode == "DXCC-312")
                            {
                                // Uses the same country-wide status as DXCC, not a status per
                                // band.
                                if (tempStatistics.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.Confirmed ||
                                    (tempStatistics.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.Requested && mChkSHQsl.Checked))
                                {
                                    var searchQsL = new ToolStripMenuItem();
                                    searchQsL.Text = @"Locate QSL";
                                    searchQsL.Name = "LocateQSL";
                                    searchQsL.Tag = tempStatistics;
                                    mCmQsl.Items.Add(searchQsL);
                                }
                            }
                            else
                            {
                                // For single-band awards the status of the award's band is used,
                                // not the country as a whole.
                                var tempBand = tempStatistics.GetBand(mTheAward.Band);
                                // GetBand is called with the award's band name, the same call the
                                // band-wise loader makes when it builds this row.
                                if (tempBand.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.Confirmed ||
                                    (tempBand.WorkedStatus.QslAndLotwRcvdStatus == ReceivedStatusEnum.Requested && mChkSHQsl.Checked))
                                {
                                    var searchQsL = new ToolStripMenuItem();
                                    searchQsL.Text = @"Locate QSL";
                                    searchQsL.Name = "LocateQSL";
                                    searchQsL.Tag = tempStatistics;
                                    mCmQsl.Items.Add(searchQsL);
                                }
                            }
                        }
                        else
                        {
                            // Unsubmit is offered only while nothing is granted yet, so granted
                            // credit cannot be undone from this menu.
                            if (tempQso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count > 0 && tempQso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0)
                            {
                                // Example: a QSO with ARRL "PHONE" submitted and nothing granted
                                // gets this item. Once any ARRL code on it is granted, it no
                                // longer does.
                                var iExport = new ToolStripMenuItem();
                                iExport.Text = @"Unsubmit this QSO for credit";
                                // The menu item holds a clone. Actions change and save that copy,
                                // then CHDX reloads the grid from the database.
                                iExport.Tag = (QSO)tempQso.Clone();
                                // Key matched in mCmQsl.ItemClicked, which passes the clone to
                                // UnSubmittedQso and then reloads.
                                iExport.Name = "UnSubmitQsoForCredit";
                                mCmQsl.Items.Add(iExport);
                            }

                            // Offered whenever the row's QSO has a call, whatever its credit
                            // state.
                            var viewInQsLs = new ToolStripMenuItem();
                            viewInQsLs.Text = @"Open in QSL's";
                            // The id is passed on as text with the action
                            // "SubmitNewRequestLetter", the same as a double-click on the QSO
                            // cell.
                            viewInQsLs.Tag = tempQso.QsoId;
                            viewInQsLs.Name = "OpenInQsLs";
                            mCmQsl.Items.Add(viewInQsLs);

                            // Both branches build the same items. AutonomousAward does not change
                            // what is offered here.
                            if (mTheAward.AutonomousAward)
                            {
                                // Submit is offered only when no ARRL code is submitted or
                                // granted. Submit and Unsubmit therefore never appear together.
                                if (tempQso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0 && tempQso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0)
                                {
                                    if (mChkSHQsl.Checked)
                                    {
                                        // QSL "Q" counts only when the show-requested toggle is
                                        // on. LoTW "R" or "Q" is always accepted.
                                        if (tempQso.QslRcvd == "R" || tempQso.QslRcvd == "Q" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iExport = new ToolStripMenuItem();
                                            iExport.Text = @"Submit this QSO for credit";
                                            iExport.Tag = (QSO)tempQso.Clone();
                                            // Key matched in ItemClicked, which submits the clone
                                            // through SubmittedQso and then reloads.
                                            iExport.Name = "SubmitQsoForCredit";
                                            mCmQsl.Items.Add(iExport);
                                        }
                                    }
                                    else
                                    {
                                        // Example: QslRcvd "Q" with an empty LoTW field offers
                                        // Submit only while the toggle is on. QslRcvd "R" offers
                                        // it either way.
                                        if (tempQso.QslRcvd == "R" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iExport = new ToolStripMenuItem();
                                            iExport.Text = @"Submit this QSO for credit";
                                            iExport.Tag = (QSO)tempQso.Clone();
                                            iExport.Name = "SubmitQsoForCredit";
                                            mCmQsl.Items.Add(iExport);
                                        }
                                    }
                                }

                                // The same state as for the Unsubmit item above. A QSO that is
                                // submitted but not granted, with a received QSL, gets both
                                // Unsubmit and Mark Granted.
                                if (tempQso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count > 0 && tempQso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0)
                                {
                                    if (mChkSHQsl.Checked)
                                    {
                                        if (tempQso.QslRcvd == "R" || tempQso.QslRcvd == "Q" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iGrant = new ToolStripMenuItem();
                                            iGrant.Text = @"Mark this QSO Credit Granted";
                                            iGrant.Tag = (QSO)tempQso.Clone();
                                            // Key matched in ItemClicked, which marks as granted
                                            // each ARRL code currently submitted and saves the
                                            // clone.
                                            iGrant.Name = "GrantQsoForCredit";
                                            mCmQsl.Items.Add(iGrant);
                                        }
                                    }
                                    else
                                    {
                                        // Same received test as the Submit item when the toggle is
                                        // off.
                                        if (tempQso.QslRcvd == "R" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iGrant = new ToolStripMenuItem();
                                            iGrant.Text = @"Mark this QSO Credit Granted";
                                            iGrant.Tag = (QSO)tempQso.Clone();
                                            iGrant.Name = "GrantQsoForCredit";
                                            mCmQsl.Items.Add(iGrant);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Mirrors the branch above, item for item, with the same
                                // conditions and keys.
                                if (tempQso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0 && tempQso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0)
                                {
                                    if (mChkSHQsl.Checked)
                                    {
                                        if (tempQso.QslRcvd == "R" || tempQso.QslRcvd == "Q" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iExport = new ToolStripMenuItem();
                                            iExport.Text = @"Submit this QSO for credit";
                                            iExport.Tag = (QSO)tempQso.Clone();
                                            iExport.Name = "SubmitQsoForCredit";
                                            mCmQsl.Items.Add(iExport);
                                        }
                                    }
                                    else
                                    {
                                        if (tempQso.QslRcvd == "R" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iExport = new ToolStripMenuItem();
                                            iExport.Text = @"Submit this QSO for credit";
                                            iExport.Tag = (QSO)tempQso.Clone();
                                            iExport.Name = "SubmitQsoForCredit";
                                            mCmQsl.Items.Add(iExport);
                                        }
                                    }
                                }

                                // Same conditions as the grant item in the branch above.
                                if (tempQso.GetCreditSubmitted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count > 0 && tempQso.GetCreditGranted(AwardSponsorEnum.ARRL, Storage.AwardsList).Count == 0)
                                {
                                    if (mChkSHQsl.Checked)
                                    {
                                        if (tempQso.QslRcvd == "R" || tempQso.QslRcvd == "Q" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iGrant = new ToolStripMenuItem();
                                            iGrant.Text = @"Mark this QSO Credit Granted";
                                            iGrant.Tag = (QSO)tempQso.Clone();
                                            iGrant.Name = "GrantQsoForCredit";
                                            mCmQsl.Items.Add(iGrant);
                                        }
                                    }
                                    else
                                    {
                                        if (tempQso.QslRcvd == "R" || tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q")
                                        {
                                            var iGrant = new ToolStripMenuItem();
                                            iGrant.Text = @"Mark this QSO Credit Granted";
                                            iGrant.Tag = (QSO)tempQso.Clone();
                                            iGrant.Name = "GrantQsoForCredit";
                                            mCmQsl.Items.Add(iGrant);
                                        }
                                    }
                                }
                            }
                        }

                        // The menu is placed at the cursor position converted to grid coordinates,
                        // not at the cell's bounds.
                        mCmQsl.Show(gridLog, mouseLocation);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure, such as casting an unexpected Tag, is logged and the menu is not
                // shown.
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Opens the QSL picker filtered to this country and the current submission mode. A chosen
        /// QSO is marked submitted and the chart is reloaded. Closing the picker with no choice
        /// changes nothing.
        /// </summary>
        private void SearchQslOnClick(Statistic tempStatistics)
        {
            try
            {
                // Filters are added to a clone, so the award's own search list is left as it is.
                var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                if (mChkSHQsl.Checked)
                {
                    // The same toggle picks between these two named filters in every loader, so
                    // the picker offers the same kind of QSO that the chart shows.
                    tempAwardParameter.Add(new QueryParameter("3rdpartysubmission"));
                }
                else
                {
                    tempAwardParameter.Add(new QueryParameter("notarrlsubmitted"));
                }

                // Filters on the dxcc column of the qso table, matched against the row's DXCC as
                // text.
                tempAwardParameter.Add(new QueryParameter("dxcc", "qso", "=", tempStatistics.TheCountry.Dxcc));

                // The mode filter applies only while cbTp is enabled, so the fixed-mode awards are
                // not narrowed by a leftover picker value.
                if (cbTp.Text == "CW" && cbTp.Enabled) tempAwardParameter.AddCWSearch();
                if (cbTp.Text == "Phone" && cbTp.Enabled) tempAwardParameter.AddPhoneSearch();
                if (cbTp.Text == "Digital" && cbTp.Enabled) tempAwardParameter.AddDigitalSearch(Storage.TheModeList);

                // The using block disposes the picker after its modal dialog closes.
                using (var chsQsL = new FormSelectQSL(tempAwardParameter))
                {
                    chsQsL.ShowDialog();
                    // An empty or null QsoId means the picker was closed without a choice.
                    if (!string.IsNullOrEmpty(chsQsL.QsoId))
                    {
                        // The QSO is read again from the database by id, so SubmittedQso works on
                        // the stored record and not on a copy from the grid.
                        var tempQso = DatabaseManagement.CurrentDatabase.GetQsoById(chsQsL.QsoId);
                        SubmittedQso(tempQso);

                        // The reload runs only after a choice, and the chosen country then shows
                        // its new Submitted state.
                        CHDX();
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Shows every QSO under the award's search that has ARRL submitted credit, with export
        /// events forwarded to this control's subscribers.
        /// </summary>
        private void ShowArrlSubmittedOnClick(object sender, EventArgs e)
        {
            try
            {
                var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                // Adds the ARRL-submitted filter, the same one the loaders add to their second
                // query.
                tempAwardParameter.ArrlSubmitted();

                using (var frmQsLs = new FormShowQsl(tempAwardParameter))
                {
                    // These handlers are attached to this form only, and the using block disposes
                    // it when its modal dialog closes.
                    frmQsLs.ContextMenuClickEvent += ContextMenuCountryOnclick;
                    frmQsLs.ExportToAdifEvent += ExportAdifFromChart;
                    frmQsLs.ExportToCSVEvent += ExportCsvFromChart;
                    frmQsLs.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Passes an export request from a child form on to this control's subscribers. Nothing
        /// happens when no one is subscribed.
        /// </summary>
        private void ExportAdifFromChart(Log tempLog)
        {
            try
            {
                // Exceptions from subscribers are logged here, so a failing exporter does not
                // reach FormShowQsl.
                if (mExportToAdif != null) mExportToAdif.Invoke(tempLog);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// CSV counterpart of ExportAdifFromChart, with the same null test and logging.
        /// </summary>
        private void ExportCsvFromChart(Log tempLog)
        {
            try
            {
                if (mExportToCsv != null) mExportToCsv.Invoke(tempLog);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Forwards actions raised by FormShowQsl windows opened from this control. It behaves the
        /// same as ContextMenuClickLocal.
        /// </summary>
        private void ContextMenuCountryOnclick(string action, string qsoId)
        {
            try
            {
                if (mContextMenuClick != null) mContextMenuClick.Invoke(action, qsoId);
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
        }

        /// <summary>
        /// Mixed DXCC chart. There is one column per selected band, any mode counts, only the
        /// "DXCC" credit code is tested, and each country adds to one total by its best cell.
        /// </summary>
        private void LoadMixedData()
        {
            try
            {
                // Every loader zeroes the shared tallies first, because SetStatisticAndGetQsl and
                // the loops below only ever add to them.
                mTotal = 0;
                mTotalLotwConfirmed = 0;
                mTotalQslRequested = 0;
                mTotalQslSent = 0;
                mTotalQslReceived = 0;
                mTotalSubmitted = 0;
                mTotalCreditGranted = 0;
                mTotalWorked = 0;

                // Bands are added in a fixed order from low to high, whatever order the
                // configuration uses. This order sets both the column order and which band's QSO a
                // row shows.
                var bandList = new List<string>();
                // A band not in the user's selection gets no column, and its status plays no part
                // in the row's totals.
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m")) bandList.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m")) bandList.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("60m")) bandList.Add("60m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m")) bandList.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m")) bandList.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m")) bandList.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m")) bandList.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m")) bandList.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m")) bandList.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m")) bandList.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m")) bandList.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2m")) bandList.Add("2m");

                // The columns are rebuilt on every load because the set of band columns depends on
                // the award and on the user's band selection.
                gridLog.SuspendLayout();
                // Rows are cleared before columns, and the old row and cell Tags go with them.
                gridLog.Rows.Clear();
                gridLog.Columns.Clear();
                // These names are the keys that the designer handlers, the context menu and
                // AssignQsoIfNeeded look up, so they must stay the same in every loader.
                gridLog.Columns.Add("gColCountry", "gColCountry");
                gridLog.Columns.Add("gColDxcc", "gColDxcc");
                gridLog.Columns["gColDxcc"].Width = 60;
                // Int32 values sort as numbers, so DXCC 3 sorts before 21, where text order would
                // put it after.
                gridLog.Columns["gColDxcc"].ValueType = Type.GetType("System.Int32");
                gridLog.Columns.Add("gColPrefix", "gColPrefix");
                foreach (var bandName in bandList)
                {
                    // Each band column is named by its band text. Clicks read the cell's Band Tag,
                    // not this name.
                    gridLog.Columns.Add(bandName, bandName);
                    gridLog.Columns[bandName].Width = 35;
                    gridLog.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                gridLog.Columns.Add("gColQso", "gColQso");
                // Shows the QSO's short summary, and its Tag holds the QSO object itself.
                gridLog.Columns.Add("gColQsoObject", "gColQsoObject");
                // Filled for granted and submitted rows by AssignQsoIfNeeded, and filled again by
                // the verify menu.
                gridLog.Columns.Add("gColHighSubmitted", "Highest Status");
                // Every loader builds this checkbox column the same way. AssignQsoIfNeeded and the
                // verify menu write to it by the name "gColReq".
                var iExport = new DataGridViewCheckBoxColumn
                {
                    HeaderText = @"gColReq",
                    Name = "gColReq",
                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                    FlatStyle = FlatStyle.Standard,
                    ThreeState = false,
                    CellTemplate = new DataGridViewCheckBoxCell(),
                    TrueValue = true,
                    FalseValue = false,
                    Tag = null,
                    ReadOnly = false
                };
                gridLog.Columns.Add(iExport);
                gridLog.AutoResizeRows();

                // Stays empty if the query below throws.
                var tempLog = new Log();
                // Each query has its own try, so a failed query leaves an empty log. The chart
                // still draws from the statistics alone, just without credit states or QSOs.
                try
                {
                    var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                    if (mChkSHQsl.Checked) tempAwardParameter.Add(new QueryParameter("3rdpartysubmission"));
                    else tempAwardParameter.Add(new QueryParameter("notarrlsubmitted"));
                    // The LIKE pattern matches the award code anywhere in the field. For "DXCC",
                    // QSOs whose credit field holds "DXCC-312" are fetched too. The exact code
                    // test happens later in GetCreditGranted and GetCreditSubmitted.
                    tempAwardParameter.Add(new QueryParameter("credit_granted like '%" + mTheAward.AwardCode + "%' or credit_submitted like '%" + mTheAward.AwardCode + "%' or qsl_rcvd='Y' or lotw_rcvd='Y'"));
                    // The credit log. SetStatisticAndGetQsl scans it for granted and submitted
                    // codes per country and band.
                    tempLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter);
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }

                // Stays empty if its query fails, and "QSL Sent" cells then get no QSO.
                var tempLog2 = new Log();
                try
                {
                    var tempAwardParameter2 = mTheAward.AwardSearchParameters.Clone();
                    // This second log is only used to pick the QSO shown for cells whose status is
                    // "QSL Sent".
                    tempAwardParameter2.Add(new QueryParameter("qsl_sent='Y' or lotw_sent='Q'"));
                    tempAwardParameter2.ArrlSubmitted();
                    tempLog2 = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter2);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", ex);
                }

                // Only "DXCC" is tested. A QSO credited only for another award shows in this chart
                // by its received status.
                var modeList = new List<string>();
                modeList.Add("DXCC");
                foreach (var statistic in mStatistics)
                {
                    // Inactive countries are skipped unless view-deleted is on. mTotal goes up
                    // before the worked filter, so countries hidden by that filter still count in
                    // the "of" total.
                    if (!statistic.TheCountry.Active && !mChkViewDeleted.Checked) continue;
                    mTotal++;
                    // Example: 340 countries pass the active check and 250 of them have a worked
                    // selected band. lblCalls then reads "250 of 340", whether or not the filter
                    // hides the other 90.
                    if (mChkFilterCountryWithQsos.Checked && !statistic.Worked) continue;

                    var cellWorked = false;
                    // The row is added before its bands are checked. A country with no worked
                    // selected band still gets a row when the filter is off.
                    var rowIndex = gridLog.Rows.Add();
                    // The context menu, the cell click handler and the verify menu all read this
                    // Statistic tag.
                    gridLog.Rows[rowIndex].Tag = statistic;
                    gridLog.Rows[rowIndex].Cells["gColCountry"].Value = statistic.TheCountry.CountryName;
                    // A non-numeric DXCC leaves the cell empty. This keeps int.Parse from throwing
                    // and keeps the column's Int32 type for sorting.
                    if (Functions.IsNumeric(statistic.TheCountry.Dxcc)) gridLog.Rows[rowIndex].Cells["gColDxcc"].Value = int.Parse(statistic.TheCountry.Dxcc);
                    gridLog.Rows[rowIndex].Cells["gColPrefix"].Value = statistic.TheCountry.ArrlPrefix;
                    QSO tempQso1 = null;
                    // Starting from Invalid means that a row with no mapped text is counted in no
                    // status total.
                    var bestStatus = ReceivedStatusEnum.Invalid;
                    var cellSubmitted = false;
                    var cellGranted = false;

                    foreach (var bandName in bandList)
                    {
                        var tempColor = Color.White;
                        var tempForeColor = Color.Black;
                        var tempString = string.Empty;
                        // Band statistics for this country, which hold the worked flag and the
                        // mixed status.
                        var tempBand = statistic.TheBands.GetBand(bandName);

                        // Unworked bands keep an empty cell with no Tag. The click handler ignores
                        // empty cells, so clicking one opens nothing.
                        if (!tempBand.Worked) continue;

                        cellWorked = true;
                        // false tells SetStatisticAndGetQsl to leave the totals alone. The row is
                        // counted below from the returned text.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Mixed.QslAndLotwRcvdStatus, tempLog, tempLog2, false, statistic.TheCountry.Dxcc, bandName, modeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[bandName].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.ForeColor = tempForeColor;
                        // With the Band Tag, the click handler can add a band filter when it opens
                        // the QSO list.
                        gridLog.Rows[rowIndex].Cells[bandName].Tag = tempBand;
                        // Called for every band, so the first band that returns a QSO sets the
                        // row's QSO columns.
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);

                        // Granted and submitted cells skip the ranking. They are counted by the
                        // flags below instead.
                        if (tempString == "Credit Granted")
                        {
                            cellGranted = true;
                            continue;
                        }

                        if (tempString == "Submitted")
                        {
                            cellSubmitted = true;
                            continue;
                        }

                        // The cell text is turned back into a status so the row can be ranked.
                        // Text that is not listed stays Invalid and does not change the best
                        // status.
                        var tempQslStatus = ReceivedStatusEnum.Invalid;
                        // ReceivedStatusEnum.Submitted here stands for "QSL Sent" and Requested
                        // for "LoTW confirmed", the reverse of the mapping in
                        // SetStatisticAndGetQsl.
                        switch (tempString)
                        {
                            case "R":
                                tempQslStatus = ReceivedStatusEnum.Confirmed;
                                break;
                            case "QSL Sent":
                                tempQslStatus = ReceivedStatusEnum.Submitted;
                                break;
                            case "LoTW confirmed":
                                tempQslStatus = ReceivedStatusEnum.Requested;
                                break;
                            case "QSL Req":
                                tempQslStatus = ReceivedStatusEnum.NotConfirmed;
                                break;
                        }

                        // This keeps the lowest enum value seen across the row's bands. The result
                        // depends on the declared order of ReceivedStatusEnum. Starting from
                        // Invalid means that any mapped status below Invalid replaces it.
                        if (tempQslStatus < bestStatus) bestStatus = tempQslStatus;
                    }

                    // A row added with no worked band still counts toward mTotal but not toward
                    // mTotalWorked.
                    if (cellWorked) mTotalWorked++;

                    // Each country row adds to exactly one total. A granted band beats a submitted
                    // band, and only a row with neither is counted by its best received status.
                    // Example: bands "R", "Submitted" and "QSL Req" count once, under submitted.
                    if (cellGranted) mTotalCreditGranted++;
                    else if (cellSubmitted) mTotalSubmitted++;
                    else
                    {
                        switch (bestStatus)
                        {
                            case ReceivedStatusEnum.Confirmed:
                                mTotalQslReceived++;
                                break;
                            case ReceivedStatusEnum.Submitted:
                                mTotalQslSent++;
                                break;
                            case ReceivedStatusEnum.Requested:
                                mTotalLotwConfirmed++;
                                break;
                            case ReceivedStatusEnum.NotConfirmed:
                                mTotalQslRequested++;
                                break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                // The labels are filled in finally, so they show whatever was counted even if
                // loading stopped part-way. lblCW shows QSLs received, lblDigital QSLs sent,
                // lblPhone LoTW confirmed, lblNotWorked submitted, lblNotConfirmed granted and
                // lblNIL requested. Each is shown as "n of worked".
                gridLog.ResumeLayout();
                lblCalls.Text = mTotalWorked + @" of " + mTotal;
                lblCW.Text = mTotalQslReceived + @" of " + mTotalWorked;
                lblDigital.Text = mTotalQslSent + @" of " + mTotalWorked;
                lblPhone.Text = mTotalLotwConfirmed + @" of " + mTotalWorked;
                lblNotWorked.Text = mTotalSubmitted + @" of " + mTotalWorked;
                lblNotConfirmed.Text = mTotalCreditGranted + @" of " + mTotalWorked;
                lblNIL.Text = mTotalQslRequested + @" of " + mTotalWorked;
            }
        }

        /// <summary>
        /// Phone chart. The layout is the same as LoadMixedData, with phone as the limit in both
        /// queries, in the worked test and in the credit code.
        /// </summary>
        private void LoadPhoneData()
        {
            try
            {
                mTotal = 0;
                mTotalLotwConfirmed = 0;
                mTotalQslRequested = 0;
                mTotalQslSent = 0;
                mTotalQslReceived = 0;
                mTotalSubmitted = 0;
                mTotalCreditGranted = 0;
                mTotalWorked = 0;

                // Same fixed band order as the mixed chart, so the columns line up the same way.
                var bandList = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m")) bandList.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m")) bandList.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("60m")) bandList.Add("60m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m")) bandList.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m")) bandList.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m")) bandList.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m")) bandList.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m")) bandList.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m")) bandList.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m")) bandList.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m")) bandList.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2m")) bandList.Add("2m");

                // Columns are rebuilt in the same order and under the same names as in the mixed
                // chart.
                gridLog.SuspendLayout();
                gridLog.Rows.Clear();
                gridLog.Columns.Clear();
                gridLog.Columns.Add("gColCountry", "gColCountry");
                gridLog.Columns.Add("gColDxcc", "gColDxcc");
                gridLog.Columns["gColDxcc"].Width = 60;
                gridLog.Columns["gColDxcc"].ValueType = Type.GetType("System.Int32");
                gridLog.Columns.Add("gColPrefix", "gColPrefix");
                foreach (var bandName in bandList)
                {
                    gridLog.Columns.Add(bandName, bandName);
                    gridLog.Columns[bandName].Width = 35;
                    gridLog.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                gridLog.Columns.Add("gColQso", "gColQso");
                gridLog.Columns.Add("gColQsoObject", "gColQsoObject");
                gridLog.Columns.Add("gColHighSubmitted", "Highest Status");
                var iExport = new DataGridViewCheckBoxColumn
                {
                    HeaderText = @"gColReq",
                    Name = "gColReq",
                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                    FlatStyle = FlatStyle.Standard,
                    ThreeState = false,
                    CellTemplate = new DataGridViewCheckBoxCell(),
                    TrueValue = true,
                    FalseValue = false,
                    Tag = null,
                    ReadOnly = false
                };
                gridLog.Columns.Add(iExport);
                gridLog.AutoResizeRows();

                var tempLog = new Log();
                try
                {
                    var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                    if (mChkSHQsl.Checked) tempAwardParameter.Add(new QueryParameter("3rdpartysubmission"));
                    else tempAwardParameter.Add(new QueryParameter("notarrlsubmitted"));
                    // The phone mode filter is added before the credit clause, and both apply to
                    // this query.
                    tempAwardParameter.AddPhoneSearch();
                    // With "PHONE" as the award code, the LIKE pattern fetches QSOs whose credit
                    // text holds PHONE.
                    tempAwardParameter.Add(new QueryParameter("credit_granted like '%" + mTheAward.AwardCode + "%' or credit_submitted like '%" + mTheAward.AwardCode + "%' or qsl_rcvd='Y' or lotw_rcvd='Y'"));
                    tempLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", ex);
                }

                var tempLog2 = new Log();
                try
                {
                    var tempAwardParameter2 = mTheAward.AwardSearchParameters.Clone();
                    tempAwardParameter2.Add(new QueryParameter("qsl_sent='Y' or lotw_sent='Q'"));
                    // The QSL-sent log is limited to phone too, so a "QSL Sent" cell is given a
                    // phone QSO.
                    tempAwardParameter2.AddPhoneSearch();
                    tempAwardParameter2.ArrlSubmitted();
                    tempLog2 = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter2);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ frmMain.Statistics.Phone.LoadData, #1", ex);
                }

                var modeList = new List<string>();
                // Only the PHONE code counts as credit here.
                modeList.Add("PHONE");
                foreach (var statistic in mStatistics)
                {
                    if (!statistic.TheCountry.Active && !mChkViewDeleted.Checked) continue;
                    mTotal++;
                    // Filters on phone having been worked for the country. A country passes this
                    // filter only if phone was worked somewhere, and it still gets a row even when
                    // no selected band has phone.
                    if (mChkFilterCountryWithQsos.Checked && !statistic.WorkedStatus.Phone.Worked) continue;

                    var cellWorked = false;
                    var rowIndex = gridLog.Rows.Add();
                    gridLog.Rows[rowIndex].Tag = statistic;
                    gridLog.Rows[rowIndex].Cells["gColCountry"].Value = statistic.TheCountry.CountryName;
                    if (Functions.IsNumeric(statistic.TheCountry.Dxcc)) gridLog.Rows[rowIndex].Cells["gColDxcc"].Value = int.Parse(statistic.TheCountry.Dxcc);
                    gridLog.Rows[rowIndex].Cells["gColPrefix"].Value = statistic.TheCountry.ArrlPrefix;
                    QSO tempQso1 = null;
                    var bestStatus = ReceivedStatusEnum.Invalid;
                    var cellSubmitted = false;
                    var cellGranted = false;

                    foreach (var bandName in bandList)
                    {
                        var tempColor = Color.White;
                        var tempForeColor = Color.Black;
                        var tempString = string.Empty;
                        var tempBand = statistic.TheBands.GetBand(bandName);

                        // Only bands worked in a phone mode get a cell. Other bands stay blank
                        // even if they were worked in another mode.
                        if (!tempBand.TheModes.WorkedPhone()) continue;

                        cellWorked = true;
                        // Uses the band's phone status, not the mixed one.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Phone.QslAndLotwRcvdStatus, tempLog, tempLog2, false, statistic.TheCountry.Dxcc, bandName, modeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[bandName].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);

                        if (tempString == "Credit Granted")
                        {
                            cellGranted = true;
                            continue;
                        }

                        if (tempString == "Submitted")
                        {
                            cellSubmitted = true;
                            continue;
                        }

                        var tempQslStatus = ReceivedStatusEnum.Invalid;
                        switch (tempString)
                        {
                            case "R":
                                tempQslStatus = ReceivedStatusEnum.Confirmed;
                                break;
                            case "QSL Sent":
                                tempQslStatus = ReceivedStatusEnum.Submitted;
                                break;
                            case "LoTW confirmed":
                                tempQslStatus = ReceivedStatusEnum.Requested;
                                break;
                            case "QSL Req":
                                tempQslStatus = ReceivedStatusEnum.NotConfirmed;
                                break;
                        }

                        if (tempQslStatus < bestStatus) bestStatus = tempQslStatus;
                    }

                    // Counted only when a selected band was worked in phone.
                    if (cellWorked) mTotalWorked++;

                    // Same rule as LoadMixedData: each row adds to exactly one total.
                    if (cellGranted) mTotalCreditGranted++;
                    else if (cellSubmitted) mTotalSubmitted++;
                    else
                    {
                        switch (bestStatus)
                        {
                            case ReceivedStatusEnum.Confirmed:
                                mTotalQslReceived++;
                                break;
                            case ReceivedStatusEnum.Submitted:
                                mTotalQslSent++;
                                break;
                            case ReceivedStatusEnum.Requested:
                                mTotalLotwConfirmed++;
                                break;
                            case ReceivedStatusEnum.NotConfirmed:
                                mTotalQslRequested++;
                                break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                gridLog.ResumeLayout();
                // Same label layout as the mixed chart, with phone rows as the worked base.
                lblCalls.Text = mTotalWorked + @" of " + mTotal;
                lblCW.Text = mTotalQslReceived + @" of " + mTotalWorked;
                lblDigital.Text = mTotalQslSent + @" of " + mTotalWorked;
                lblPhone.Text = mTotalLotwConfirmed + @" of " + mTotalWorked;
                lblNotWorked.Text = mTotalSubmitted + @" of " + mTotalWorked;
                lblNotConfirmed.Text = mTotalCreditGranted + @" of " + mTotalWorked;
                lblNIL.Text = mTotalQslRequested + @" of " + mTotalWorked;
            }
        }

        /// <summary>
        /// CW chart. It is the same as the phone chart, with CW in place of phone throughout.
        /// </summary>
        private void LoadCWData()
        {
            try
            {
                mTotal = 0;
                mTotalLotwConfirmed = 0;
                mTotalQslRequested = 0;
                mTotalQslSent = 0;
                mTotalQslReceived = 0;
                mTotalSubmitted = 0;
                mTotalCreditGranted = 0;
                mTotalWorked = 0;

                var bandList = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m")) bandList.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m")) bandList.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("60m")) bandList.Add("60m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m")) bandList.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m")) bandList.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m")) bandList.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m")) bandList.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m")) bandList.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m")) bandList.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m")) bandList.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m")) bandList.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2m")) bandList.Add("2m");

                gridLog.SuspendLayout();
                gridLog.Rows.Clear();
                gridLog.Columns.Clear();
                gridLog.Columns.Add("gColCountry", "gColCountry");
                gridLog.Columns.Add("gColDxcc", "gColDxcc");
                gridLog.Columns["gColDxcc"].Width = 60;
                gridLog.Columns["gColDxcc"].ValueType = Type.GetType("System.Int32");
                gridLog.Columns.Add("gColPrefix", "gColPrefix");
                foreach (var bandName in bandList)
                {
                    gridLog.Columns.Add(bandName, bandName);
                    gridLog.Columns[bandName].Width = 35;
                    gridLog.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                gridLog.Columns.Add("gColQso", "gColQso");
                gridLog.Columns.Add("gColQsoObject", "gColQsoObject");
                gridLog.Columns.Add("gColHighSubmitted", "Highest Status");
                var iExport = new DataGridViewCheckBoxColumn
                {
                    HeaderText = @"gColReq",
                    Name = "gColReq",
                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                    FlatStyle = FlatStyle.Standard,
                    ThreeState = false,
                    CellTemplate = new DataGridViewCheckBoxCell(),
                    TrueValue = true,
                    FalseValue = false,
                    Tag = null,
                    ReadOnly = false
                };
                gridLog.Columns.Add(iExport);
                gridLog.AutoResizeRows();

                var tempLog = new Log();
                try
                {
                    var tempAwardParameter1 = mTheAward.AwardSearchParameters.Clone();
                    if (mChkSHQsl.Checked) tempAwardParameter1.Add(new QueryParameter("3rdpartysubmission"));
                    else tempAwardParameter1.Add(new QueryParameter("notarrlsubmitted"));
                    // CW filter added to the credit query.
                    tempAwardParameter1.AddCWSearch();
                    tempAwardParameter1.Add(new QueryParameter("credit_granted like '%" + mTheAward.AwardCode + "%' or credit_submitted like '%" + mTheAward.AwardCode + "%' or qsl_rcvd='Y' or lotw_rcvd='Y'"));
                    tempLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter1);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", ex);
                }

                var tempLog2 = new Log();
                try
                {
                    var tempAwardParameter2 = mTheAward.AwardSearchParameters.Clone();
                    tempAwardParameter2.Add(new QueryParameter("qsl_sent='Y' or lotw_sent='Q'"));
                    // CW filter on the QSL-sent query, so "QSL Sent" cells are given CW QSOs.
                    tempAwardParameter2.AddCWSearch();
                    tempAwardParameter2.ArrlSubmitted();
                    tempLog2 = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter2);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ frmMain.Statistics.312.LoadData, #1", ex);
                }

                var modeList = new List<string>();
                // Only the CW code counts as credit here.
                modeList.Add("CW");
                foreach (var statistic in mStatistics)
                {
                    if (!statistic.TheCountry.Active && !mChkViewDeleted.Checked) continue;
                    mTotal++;
                    // Same filter as the phone chart, using CW.
                    if (mChkFilterCountryWithQsos.Checked && !statistic.WorkedStatus.Cw.Worked) continue;

                    // The row is added before cellWorked is set. These two lines do not depend on
                    // each other.
                    var rowIndex = gridLog.Rows.Add();
                    var cellWorked = false;
                    gridLog.Rows[rowIndex].Tag = statistic;
                    gridLog.Rows[rowIndex].Cells["gColCountry"].Value = statistic.TheCountry.CountryName;
                    if (Functions.IsNumeric(statistic.TheCountry.Dxcc)) gridLog.Rows[rowIndex].Cells["gColDxcc"].Value = int.Parse(statistic.TheCountry.Dxcc);
                    gridLog.Rows[rowIndex].Cells["gColPrefix"].Value = statistic.TheCountry.ArrlPrefix;
                    QSO tempQso1 = null;
                    var bestStatus = ReceivedStatusEnum.Invalid;
                    var cellSubmitted = false;
                    var cellGranted = false;

                    foreach (var bandName in bandList)
                    {
                        var tempColor = Color.White;
                        var tempForeColor = Color.Black;
                        var tempString = string.Empty;
                        var tempBand = statistic.TheBands.GetBand(bandName);

                        // Only bands worked in CW get a cell, even if other modes were worked on
                        // them.
                        if (!tempBand.TheModes.WorkedCW()) continue;

                        cellWorked = true;
                        // Uses the band's CW status, not the mixed one.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Cw.QslAndLotwRcvdStatus, tempLog, tempLog2, false, statistic.TheCountry.Dxcc, bandName, modeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[bandName].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);

                        if (tempString == "Credit Granted")
                        {
                            cellGranted = true;
                            continue;
                        }

                        if (tempString == "Submitted")
                        {
                            cellSubmitted = true;
                            continue;
                        }

                        var tempQslStatus = ReceivedStatusEnum.Invalid;
                        switch (tempString)
                        {
                            case "R":
                                tempQslStatus = ReceivedStatusEnum.Confirmed;
                                break;
                            case "QSL Sent":
                                tempQslStatus = ReceivedStatusEnum.Submitted;
                                break;
                            case "LoTW confirmed":
                                tempQslStatus = ReceivedStatusEnum.Requested;
                                break;
                            case "QSL Req":
                                tempQslStatus = ReceivedStatusEnum.NotConfirmed;
                                break;
                        }

                        if (tempQslStatus < bestStatus) bestStatus = tempQslStatus;
                    }

                    if (cellWorked) mTotalWorked++;

                    // Same ranking rule as the other per-country charts.
                    if (cellGranted) mTotalCreditGranted++;
                    else if (cellSubmitted) mTotalSubmitted++;
                    else
                    {
                        switch (bestStatus)
                        {
                            case ReceivedStatusEnum.Confirmed:
                                mTotalQslReceived++;
                                break;
                            case ReceivedStatusEnum.Submitted:
                                mTotalQslSent++;
                                break;
                            case ReceivedStatusEnum.Requested:
                                mTotalLotwConfirmed++;
                                break;
                            case ReceivedStatusEnum.NotConfirmed:
                                mTotalQslRequested++;
                                break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                gridLog.ResumeLayout();
                lblCalls.Text = mTotalWorked + @" of " + mTotal;
                lblCW.Text = mTotalQslReceived + @" of " + mTotalWorked;
                lblDigital.Text = mTotalQslSent + @" of " + mTotalWorked;
                lblPhone.Text = mTotalLotwConfirmed + @" of " + mTotalWorked;
                lblNotWorked.Text = mTotalSubmitted + @" of " + mTotalWorked;
                lblNotConfirmed.Text = mTotalCreditGranted + @" of " + mTotalWorked;
                lblNIL.Text = mTotalQslRequested + @" of " + mTotalWorked;
            }
        }

        /// <summary>
        /// Digital chart. It follows the same pattern, with the digital mode search built from
        /// Storage.TheModeList.
        /// </summary>
        private void LoadDigitalData()
        {
            try
            {
                mTotal = 0;
                mTotalLotwConfirmed = 0;
                mTotalQslRequested = 0;
                mTotalQslSent = 0;
                mTotalQslReceived = 0;
                mTotalSubmitted = 0;
                mTotalCreditGranted = 0;
                mTotalWorked = 0;

                var bandList = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m")) bandList.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m")) bandList.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("60m")) bandList.Add("60m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m")) bandList.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m")) bandList.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m")) bandList.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m")) bandList.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m")) bandList.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m")) bandList.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m")) bandList.Add("10m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("6m")) bandList.Add("6m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("2m")) bandList.Add("2m");

                gridLog.SuspendLayout();
                gridLog.Rows.Clear();
                gridLog.Columns.Clear();
                gridLog.Columns.Add("gColCountry", "gColCountry");
                gridLog.Columns.Add("gColDxcc", "gColDxcc");
                gridLog.Columns["gColDxcc"].Width = 60;
                gridLog.Columns["gColDxcc"].ValueType = Type.GetType("System.Int32");
                gridLog.Columns.Add("gColPrefix", "gColPrefix");
                foreach (var bandName in bandList)
                {
                    gridLog.Columns.Add(bandName, bandName);
                    gridLog.Columns[bandName].Width = 35;
                    gridLog.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                gridLog.Columns.Add("gColQso", "gColQso");
                gridLog.Columns.Add("gColQsoObject", "gColQsoObject");
                gridLog.Columns.Add("gColHighSubmitted", "Highest Status");
                var iExport = new DataGridViewCheckBoxColumn
                {
                    HeaderText = @"gColReq",
                    Name = "gColReq",
                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                    FlatStyle = FlatStyle.Standard,
                    ThreeState = false,
                    CellTemplate = new DataGridViewCheckBoxCell(),
                    TrueValue = true,
                    FalseValue = false,
                    Tag = null,
                    ReadOnly = false
                };
                gridLog.Columns.Add(iExport);
                gridLog.AutoResizeRows();

                var tempLog = new Log();
                try
                {
                    var tempAwardParameters = mTheAward.AwardSearchParameters.Clone();
                    if (mChkSHQsl.Checked) tempAwardParameters.Add(new QueryParameter("3rdpartysubmission"));
                    else tempAwardParameters.Add(new QueryParameter("notarrlsubmitted"));
                    // AddDigitalSearch is given the mode list from Storage, so which modes count
                    // as digital depends on that list.
                    tempAwardParameters.AddDigitalSearch(Storage.TheModeList);
                    tempAwardParameters.Add(new QueryParameter("credit_granted like '%" + mTheAward.AwardCode + "%' or credit_submitted like '%" + mTheAward.AwardCode + "%' or qsl_rcvd='Y' or lotw_rcvd='Y'"));
                    tempLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", ex);
                }

                var tempLog2 = new Log();
                try
                {
                    var tempAwardParameters2 = mTheAward.AwardSearchParameters.Clone();
                    // Here the mode filter comes before the QSL-sent clause, and all three filters
                    // go into the same parameter list.
                    tempAwardParameters2.AddDigitalSearch(Storage.TheModeList);
                    tempAwardParameters2.Add(new QueryParameter("qsl_sent='Y' or lotw_sent='Q'"));
                    tempAwardParameters2.ArrlSubmitted();
                    tempLog2 = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters2);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ frmMain.Statistics.312.LoadData, #1", ex);
                }

                foreach (var statistic in mStatistics)
                {
                    if (!statistic.TheCountry.Active && !mChkViewDeleted.Checked) continue;
                    mTotal++;
                    // When the filter is on, countries not worked in a digital mode are skipped.
                    if (mChkFilterCountryWithQsos.Checked && !statistic.WorkedStatus.Digital.Worked) continue;

                    var cellWorked = false;
                    var rowIndex = gridLog.Rows.Add();
                    gridLog.Rows[rowIndex].Tag = statistic;
                    gridLog.Rows[rowIndex].Cells["gColCountry"].Value = statistic.TheCountry.CountryName;
                    if (Functions.IsNumeric(statistic.TheCountry.Dxcc)) gridLog.Rows[rowIndex].Cells["gColDxcc"].Value = int.Parse(statistic.TheCountry.Dxcc);
                    gridLog.Rows[rowIndex].Cells["gColPrefix"].Value = statistic.TheCountry.ArrlPrefix;

                    // The mode list is rebuilt for every country. It always holds only "DIGITAL".
                    var modeList = new List<string>();
                    modeList.Add("DIGITAL");

                    QSO tempQso1 = null;
                    var bestStatus = ReceivedStatusEnum.Invalid;
                    var cellSubmitted = false;
                    var cellGranted = false;

                    foreach (var bandName in bandList)
                    {
                        var tempColor = Color.White;
                        var tempForeColor = Color.Black;
                        var tempString = string.Empty;
                        var tempBand = statistic.TheBands.GetBand(bandName);

                        // Only bands worked in a digital mode get a cell.
                        if (!tempBand.TheModes.WorkedDigital()) continue;

                        cellWorked = true;
                        // Uses the band's Digital status, not the mixed one.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Digital.QslAndLotwRcvdStatus, tempLog, tempLog2, false, statistic.TheCountry.Dxcc, bandName, modeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[bandName].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);

                        if (tempString == "Credit Granted")
                        {
                            cellGranted = true;
                            continue;
                        }

                        if (tempString == "Submitted")
                        {
                            cellSubmitted = true;
                            continue;
                        }

                        var tempQslStatus = ReceivedStatusEnum.Invalid;
                        switch (tempString)
                        {
                            case "R":
                                tempQslStatus = ReceivedStatusEnum.Confirmed;
                                break;
                            case "QSL Sent":
                                tempQslStatus = ReceivedStatusEnum.Submitted;
                                break;
                            case "LoTW confirmed":
                                tempQslStatus = ReceivedStatusEnum.Requested;
                                break;
                            case "QSL Req":
                                tempQslStatus = ReceivedStatusEnum.NotConfirmed;
                                break;
                        }

                        if (tempQslStatus < bestStatus) bestStatus = tempQslStatus;
                    }

                    if (cellWorked) mTotalWorked++;

                    // Same ranking as the other per-country charts.
                    if (cellGranted) mTotalCreditGranted++;
                    else if (cellSubmitted) mTotalSubmitted++;
                    else
                    {
                        switch (bestStatus)
                        {
                            case ReceivedStatusEnum.Confirmed:
                                mTotalQslReceived++;
                                break;
                            case ReceivedStatusEnum.Submitted:
                                mTotalQslSent++;
                                break;
                            case ReceivedStatusEnum.Requested:
                                mTotalLotwConfirmed++;
                                break;
                            case ReceivedStatusEnum.NotConfirmed:
                                mTotalQslRequested++;
                                break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                gridLog.ResumeLayout();
                lblCalls.Text = mTotalWorked + @" of " + mTotal;
                lblCW.Text = mTotalQslReceived + @" of " + mTotalWorked;
                lblDigital.Text = mTotalQslSent + @" of " + mTotalWorked;
                lblPhone.Text = mTotalLotwConfirmed + @" of " + mTotalWorked;
                lblNotWorked.Text = mTotalSubmitted + @" of " + mTotalWorked;
                lblNotConfirmed.Text = mTotalCreditGranted + @" of " + mTotalWorked;
                lblNIL.Text = mTotalQslRequested + @" of " + mTotalWorked;
            }
        }

        /// <summary>
        /// Chart for a single-band award. One column, named after mTheAward.Band, shows the mode
        /// picked in cbTp. All five ARRL codes count as credit.
        /// </summary>
        private void LoadBandWiseChart()
        {
            try
            {
                mTotal = 0;
                mTotalLotwConfirmed = 0;
                mTotalQslRequested = 0;
                mTotalQslSent = 0;
                mTotalQslReceived = 0;
                mTotalSubmitted = 0;
                mTotalCreditGranted = 0;
                mTotalWorked = 0;

                gridLog.SuspendLayout();
                gridLog.Rows.Clear();
                gridLog.Columns.Clear();
                gridLog.Columns.Add("gColCountry", "gColCountry");
                gridLog.Columns.Add("gColDxcc", "gColDxcc");
                gridLog.Columns["gColDxcc"].Width = 60;
                gridLog.Columns["gColDxcc"].ValueType = Type.GetType("System.Int32");
                gridLog.Columns.Add("gColPrefix", "gColPrefix");
                // The band column uses the award's band text as both its name and its header, and
                // the cells below are reached through that same text.
                gridLog.Columns.Add(mTheAward.Band, mTheAward.Band);
                gridLog.Columns[mTheAward.Band].Width = 35;
                gridLog.Columns[mTheAward.Band].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                gridLog.Columns.Add("gColQso", "gColQso");
                gridLog.Columns.Add("gColQsoObject", "gColQsoObject");
                gridLog.Columns.Add("gColHighSubmitted", "Highest Status");
                var iExport = new DataGridViewCheckBoxColumn
                {
                    HeaderText = @"gColReq",
                    Name = "gColReq",
                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                    FlatStyle = FlatStyle.Standard,
                    ThreeState = false,
                    CellTemplate = new DataGridViewCheckBoxCell(),
                    TrueValue = true,
                    FalseValue = false,
                    Tag = null,
                    ReadOnly = false
                };
                gridLog.Columns.Add(iExport);
                gridLog.AutoResizeRows();
                // Queried once for all countries and scanned by SetStatisticAndGetQsl for each
                // row.
                var workedLog = new Log();
                try
                {
                    var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                    // Same toggle filter as the other loaders.
                    if (mChkSHQsl.Checked) tempAwardParameter.Add(new QueryParameter("3rdpartysubmission"));
                    else tempAwardParameter.Add(new QueryParameter("notarrlsubmitted"));
                    // Only here is the mode filter applied without checking cbTp.Enabled. CHDX
                    // enables cbTp for this chart only, so the check is not needed.
                    if (cbTp.Text == "CW") tempAwardParameter.AddCWSearch();
                    if (cbTp.Text == "Phone") tempAwardParameter.AddPhoneSearch();
                    if (cbTp.Text == "Digital") tempAwardParameter.AddDigitalSearch(Storage.TheModeList);
                    // Unlike the other loaders' credit clause, this one matches any non-empty QSL
                    // or LoTW received value and has no credit_granted or credit_submitted term.
                    tempAwardParameter.Add(new QueryParameter("qsl_rcvd='Y' or lotw_rcvd='Y' or qsl_rcvd!='' or lotw_rcvd!=''  or qsl_rcvd='Q' or lotw_rcvd='Q' or qsl_rcvd='R' or lotw_rcvd='R'"));
                    workedLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter);
                }
                catch (Exception ex)
                {
                    LogWriter.Write(ex);
                }

                var workedLog2 = new Log();
                try
                {
                    var tempAwardParameters2 = mTheAward.AwardSearchParameters.Clone();
                    // No mode filter here, so a "QSL Sent" cell may be given a QSO of any mode on
                    // this band.
                    tempAwardParameters2.Add(new QueryParameter("qsl_sent='Y' or lotw_sent='Q'"));
                    tempAwardParameters2.ArrlSubmitted();
                    workedLog2 = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameters2);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", ex);
                }

                // All five codes are checked. Credit under any ARRL code on this band shows the
                // cell as granted or submitted.
                var tempModeList = new List<string>();
                tempModeList.Add("DXCC");
                tempModeList.Add("PHONE");
                tempModeList.Add("CW");
                tempModeList.Add("DIGITAL");
                tempModeList.Add("DXCC-312");

                foreach (var statistic in mStatistics)
                {
                    if (!statistic.TheCountry.Active && !mChkViewDeleted.Checked) continue;
                    // The band statistics are fetched once per country and used both by the
                    // filters and by the cell below.
                    var tempBand = statistic.TheBands.GetBand(mTheAward.Band);

                    // mTotal counts before the mode filter, so the "of" total covers all shown
                    // countries, worked or not.
                    mTotal++;
                    if (cbTp.Text == "CW" && mChkFilterCountryWithQsos.Checked && !tempBand.WorkedStatus.Cw.Worked) continue;
                    if (cbTp.Text == "Phone" && mChkFilterCountryWithQsos.Checked && !tempBand.WorkedStatus.Phone.Worked) continue;
                    if (cbTp.Text == "Digital" && mChkFilterCountryWithQsos.Checked && !tempBand.WorkedStatus.Digital.Worked) continue;
                    // The filter for "All" uses whether the band was worked in any mode.
                    if (cbTp.Text == "All" && mChkFilterCountryWithQsos.Checked && !tempBand.Worked) continue;

                    // Rows that pass the filters are added even when the band was not worked in
                    // the picked mode. Their band cell then stays empty.
                    var rowIndex = gridLog.Rows.Add();
                    gridLog.Rows[rowIndex].Tag = statistic;
                    gridLog.Rows[rowIndex].Cells["gColCountry"].Value = statistic.TheCountry.CountryName;
                    if (Functions.IsNumeric(statistic.TheCountry.Dxcc)) gridLog.Rows[rowIndex].Cells["gColDxcc"].Value = int.Parse(statistic.TheCountry.Dxcc);
                    gridLog.Rows[rowIndex].Cells["gColPrefix"].Value = statistic.TheCountry.ArrlPrefix;

                    var tempColor = Color.White;
                    var tempForeColor = Color.Black;
                    var tempString = string.Empty;
                    QSO tempQso1 = null;
                    // Only the branch matching cbTp.Text runs. mTotalWorked counts countries
                    // worked in that mode on this band, and the status totals are counted inside
                    // SetStatisticAndGetQsl.
                    if (cbTp.Text == "All" && tempBand.Worked)
                    {
                        mTotalWorked++;
                        // true makes SetStatisticAndGetQsl add to the status totals, because this
                        // loader has no ranking step of its own.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Mixed.QslAndLotwRcvdStatus, workedLog, workedLog2, true, statistic.TheCountry.Dxcc, mTheAward.Band, tempModeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);
                    }

                    if (cbTp.Text == "CW" && tempBand.WorkedStatus.Cw.Worked)
                    {
                        // Example: 300 shown countries, 120 of them worked in CW on this band,
                        // gives lblCalls "120 of 300". Each status label is then out of 120.
                        mTotalWorked++;
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Cw.QslAndLotwRcvdStatus, workedLog, workedLog2, true, statistic.TheCountry.Dxcc, mTheAward.Band, tempModeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);
                    }

                    if (cbTp.Text == "Phone" && tempBand.WorkedStatus.Phone.Worked)
                    {
                        mTotalWorked++;
                        // Phone branch, using the band's phone status with the same five credit
                        // codes.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Phone.QslAndLotwRcvdStatus, workedLog, workedLog2, true, statistic.TheCountry.Dxcc, mTheAward.Band, tempModeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);
                    }

                    if (cbTp.Text == "Digital" && tempBand.WorkedStatus.Digital.Worked)
                    {
                        mTotalWorked++;
                        // Digital branch, using the band's Digital status with the same five
                        // credit codes.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Digital.QslAndLotwRcvdStatus, workedLog, workedLog2, true, statistic.TheCountry.Dxcc, mTheAward.Band, tempModeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[mTheAward.Band].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                gridLog.ResumeLayout();
                // Same label layout as the other charts, with this band and mode as the worked
                // base.
                lblCalls.Text = mTotalWorked + @" of " + mTotal;
                lblCW.Text = mTotalQslReceived + @" of " + mTotalWorked;
                lblDigital.Text = mTotalQslSent + @" of " + mTotalWorked;
                lblPhone.Text = mTotalLotwConfirmed + @" of " + mTotalWorked;
                lblNotWorked.Text = mTotalSubmitted + @" of " + mTotalWorked;
                lblNotConfirmed.Text = mTotalCreditGranted + @" of " + mTotalWorked;
                lblNIL.Text = mTotalQslRequested + @" of " + mTotalWorked;
            }
        }

        /// <summary>
        /// Chart for DXCC-312. Unlike the other charts, counts here are per band cell, not per
        /// country, and a Cards column shows granted cells against cells with any status.
        /// </summary>
        private void LoadData312()
        {
            try
            {
                mTotal = 0;
                mTotalLotwConfirmed = 0;
                mTotalQslRequested = 0;
                mTotalQslSent = 0;
                mTotalQslReceived = 0;
                mTotalSubmitted = 0;
                mTotalCreditGranted = 0;
                mTotalWorked = 0;
                // The 312 counters are reset here together with the shared totals.
                mRowCreditGranted = 0;
                mTotalCreditGranted312 = 0;
                mRowNotGranted = 0;
                mTotalNotGranted312 = 0;

                // Bands stop at 10m. 60m here follows the same user selection as the other charts,
                // while 6m and 2m are never shown.
                var bandList = new List<string>();
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("160m")) bandList.Add("160m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("80m")) bandList.Add("80m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("60m")) bandList.Add("60m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("40m")) bandList.Add("40m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("30m")) bandList.Add("30m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("20m")) bandList.Add("20m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("17m")) bandList.Add("17m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("15m")) bandList.Add("15m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("12m")) bandList.Add("12m");
                if (Storage.TheUserConfiguration.SelectedStatisticBand.Contains("10m")) bandList.Add("10m");

                gridLog.SuspendLayout();
                gridLog.Rows.Clear();
                gridLog.Columns.Clear();
                gridLog.Columns.Add("gColCountry", "gColCountry");
                gridLog.Columns.Add("gColDxcc", "gColDxcc");
                gridLog.Columns["gColDxcc"].Width = 60;
                gridLog.Columns["gColDxcc"].ValueType = Type.GetType("System.Int32");
                gridLog.Columns.Add("gColPrefix", "gColPrefix");
                foreach (var bandName in bandList)
                {
                    gridLog.Columns.Add(bandName, bandName);
                    gridLog.Columns[bandName].Width = 35;
                    gridLog.Columns[bandName].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                }

                gridLog.Columns.Add("gColQso", "gColQso");
                gridLog.Columns.Add("gColQsoObject", "gColQsoObject");
                gridLog.Columns.Add("gColHighSubmitted", "Highest Status");
                var iExport = new DataGridViewCheckBoxColumn
                {
                    HeaderText = @"gColReq",
                    Name = "gColReq",
                    AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells,
                    FlatStyle = FlatStyle.Standard,
                    ThreeState = false,
                    CellTemplate = new DataGridViewCheckBoxCell(),
                    TrueValue = true,
                    FalseValue = false,
                    Tag = null,
                    ReadOnly = false
                };
                gridLog.Columns.Add(iExport);
                gridLog.Columns.Add("gColCards", "gColCards");
                gridLog.Columns["gColCards"].Width = 60;
                gridLog.AutoResizeRows();

                var tempLog = new Log();
                try
                {
                    var tempAwardParameter = mTheAward.AwardSearchParameters.Clone();
                    if (mChkSHQsl.Checked) tempAwardParameter.Add(new QueryParameter("3rdpartysubmission"));
                    else tempAwardParameter.Add(new QueryParameter("notarrlsubmitted"));
                    // With "DXCC-312" as the code, the LIKE pattern matches only QSOs whose credit
                    // text holds that code.
                    tempAwardParameter.Add(new QueryParameter("credit_granted like '%" + mTheAward.AwardCode + "%' or credit_submitted like '%" + mTheAward.AwardCode + "%' or qsl_rcvd='Y' or lotw_rcvd='Y'"));
                    tempLog = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ ArrlAwardChart.tsBtnSend_Click(), #1", ex);
                }

                var tempLog2 = new Log();
                try
                {
                    var tempAwardParameter2 = mTheAward.AwardSearchParameters.Clone();
                    tempAwardParameter2.Add(new QueryParameter("qsl_sent='Y' or lotw_sent='Q'"));
                    // The same QSL-sent query as the mixed chart, with no mode filter.
                    tempAwardParameter2.ArrlSubmitted();
                    tempLog2 = DatabaseManagement.CurrentDatabase.GetLog(tempAwardParameter2);
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Dorlavia @ frmMain.Statistics.312.LoadData, #1", ex);
                }

                var modeList = new List<string>();
                // Only the DXCC-312 code counts as credit here.
                modeList.Add("DXCC-312");
                foreach (var tempStatistic in mStatistics)
                {
                    // Inactive countries are always skipped; the view-deleted toggle has no effect
                    // in this chart.
                    if (!tempStatistic.TheCountry.Active) continue;
                    // Uses the country's overall worked flag, not a per-band flag.
                    if (mChkFilterCountryWithQsos.Checked && !tempStatistic.Worked) continue;

                    var rowIndex = gridLog.Rows.Add();
                    gridLog.Rows[rowIndex].Tag = tempStatistic;
                    gridLog.Rows[rowIndex].Cells["gColCountry"].Value = tempStatistic.TheCountry.CountryName;
                    if (Functions.IsNumeric(tempStatistic.TheCountry.Dxcc)) gridLog.Rows[rowIndex].Cells["gColDxcc"].Value = int.Parse(tempStatistic.TheCountry.Dxcc);
                    gridLog.Rows[rowIndex].Cells["gColPrefix"].Value = tempStatistic.TheCountry.ArrlPrefix;
                    QSO tempQso1 = null;
                    // Per-row counters are reset for each country. The award-wide 312 totals keep
                    // adding up across rows.
                    mRowCreditGranted = 0;
                    mRowNotGranted = 0;

                    foreach (var bandName in bandList)
                    {
                        // mTotal counts every selected band of every shown country. Example: 10
                        // countries with 8 bands selected gives an "of" total of 80.
                        mTotal++;
                        var tempColor = Color.White;
                        var tempForeColor = Color.Black;
                        var tempString = string.Empty;
                        var tempBand = tempStatistic.TheBands.GetBand(bandName);

                        // Unworked bands add to mTotal but not to mTotalWorked, and their cell
                        // stays empty.
                        if (!tempBand.Worked) continue;

                        mTotalWorked++;
                        // false keeps SetStatisticAndGetQsl out of the totals, and the counting
                        // happens in the switch below.
                        SetStatisticAndGetQsl(tempBand.WorkedStatus.Mixed.QslAndLotwRcvdStatus, tempLog, tempLog2, false, tempStatistic.TheCountry.Dxcc, bandName, modeList, rowIndex, out tempForeColor, out tempColor, out tempString, out tempQso1);
                        gridLog.Rows[rowIndex].Cells[bandName].Value = tempString;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.BackColor = tempColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Style.ForeColor = tempForeColor;
                        gridLog.Rows[rowIndex].Cells[bandName].Tag = tempBand;
                        AssignQsoIfNeeded(rowIndex, tempQso1, tempString);

                        // Every counted cell goes to exactly one status total. Non-granted cells
                        // also add to the row and award not-granted counters used for the Cards
                        // figures. A cell with empty text is counted as worked only.
                        switch (tempString)
                        {
                            case "Credit Granted":
                                mRowCreditGranted++;
                                mTotalCreditGranted312++;
                                mTotalCreditGranted++;
                                break;
                            case "Submitted":
                                mRowNotGranted++;
                                mTotalNotGranted312++;
                                mTotalSubmitted++;
                                break;
                            case "R":
                                mRowNotGranted++;
                                mTotalNotGranted312++;
                                mTotalQslReceived++;
                                break;
                            case "QSL Sent":
                                mRowNotGranted++;
                                mTotalNotGranted312++;
                                mTotalQslSent++;
                                break;
                            case "LoTW confirmed":
                                mRowNotGranted++;
                                mTotalNotGranted312++;
                                mTotalLotwConfirmed++;
                                break;
                            case "QSL Req":
                                mRowNotGranted++;
                                mTotalNotGranted312++;
                                mTotalQslRequested++;
                                break;
                        }
                    }

                    // Example: 3 granted bands and 2 bands with some other status give "3 of 5".
                    gridLog.Rows[rowIndex].Cells["gColCards"].Value = mRowCreditGranted + @" of " + (mRowCreditGranted + mRowNotGranted);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
            }
            finally
            {
                gridLog.ResumeLayout();
                // Here both figures count band cells, not countries.
                lblCalls.Text = mTotalWorked + @" of " + mTotal;
                lblCW.Text = mTotalQslReceived + @" of " + mTotalWorked;
                lblDigital.Text = mTotalQslSent + @" of " + mTotalWorked;
                lblPhone.Text = mTotalLotwConfirmed + @" of " + mTotalWorked;
                lblNotWorked.Text = mTotalSubmitted + @" of " + mTotalWorked;
                lblNotConfirmed.Text = mTotalCreditGranted + @" of " + mTotalWorked;
                lblNIL.Text = mTotalQslRequested + @" of " + mTotalWorked;
                // Shown as granted, then granted plus not granted, then all band cells. Example:
                // "40 of 55 of 800".
                mLblSubmitted2.Text = mTotalCreditGranted312 + @" of " + (mTotalCreditGranted312 + mTotalNotGranted312) + @" of " + mTotal;
            }
        }

        /// <summary>
        /// Works out one chart cell for a country and band. Credit granted beats submitted, and
        /// submitted beats the received status passed in. The out values are the cell text, its
        /// colours and the QSO to show for the row. Callers compare the returned text with exact
        /// strings ("Credit Granted", "Submitted", "R", "QSL Sent", "LoTW confirmed", "QSL Req"),
        /// so any change to these literals must be made in every loader too.
        /// </summary>
        private void SetStatisticAndGetQsl(ReceivedStatusEnum lotwQslRcvd, Log creditLog, Log qslSentLog, bool alwaysShowModeType, string dxcc, string band, List<string> modeType, int rowIndex, out Color tempForeColor, out Color tempColor, out string tempString, out QSO tempQso)
        {
            // Every out value is set first, so all return paths leave them assigned. A cell with
            // no status comes back white or grey, empty and without a QSO.
            tempQso = null;
            tempForeColor = Color.Black;
            tempColor = Color.White;
            // Odd rows start grey and even rows white, so a cell with no status keeps the row
            // striping. Any status colour set below replaces it.
            if (rowIndex % 2 != 0) tempColor = Color.Gainsboro;
            tempString = string.Empty;

            // The first pass looks only for granted credit. A QSO that is granted for one code and
            // only submitted for another must show as granted, so submitted matches wait for the
            // second pass.
            foreach (var tempQso1 in creditLog)
            {
                // Country and band are matched as exact strings against the QSO's own fields.
                if (tempQso1.Dxcc != dxcc) continue;
                if (tempQso1.Band != band) continue;

                // Example: creditLog holds QSO A on 20m submitted for DXCC, then QSO B on 20m
                // granted for DXCC. This pass skips A and returns B as "Credit Granted".
                foreach (var awardCode in modeType)
                {
                    // Each award code in modeType is tested on its own. The band-wise chart passes
                    // all five codes, so credit under any of them marks the cell.
                    if (!tempQso1.GetCreditGranted(awardCode))
                    {
                        continue;
                    }

                    // The Cyan here matches the Highest Status cell that AssignQsoIfNeeded colours
                    // for granted rows.
                    tempColor = Color.Cyan;
                    tempString = "Credit Granted";
                    // Only the band-wise chart sets alwaysShowModeType. It has no tally step of
                    // its own, so its totals are counted here. The other loaders pass false and
                    // count from the returned text, which stops a cell being counted twice.
                    if (alwaysShowModeType) mTotalCreditGranted++;
                    // A clone is returned so the row keeps its own copy. Edits made later through
                    // the context menu or the grant menu then work on that copy, not on the object
                    // held in the loaded log.
                    tempQso = (QSO)tempQso1.Clone();
                    return;
                }
            }

            // The log is scanned a second time on purpose. Merging this into the loop above would
            // let a submitted QSO found first hide a granted QSO that comes later for the same
            // country and band.
            foreach (var tempQso1 in creditLog)
            {
                if (tempQso1.Dxcc != dxcc) continue;
                if (tempQso1.Band != band) continue;

                foreach (var awardCode in modeType)
                {
                    if (!tempQso1.GetCreditSubmitted(awardCode))
                    {
                        continue;
                    }

                    // DarkOrange marks submitted cells, the same colour as the Highest Status cell
                    // for submitted rows.
                    tempColor = Color.DarkOrange;
                    tempString = "Submitted";
                    // Counted here for the band-wise chart only.
                    if (alwaysShowModeType) mTotalSubmitted++;
                    tempQso = (QSO)tempQso1.Clone();
                    return;
                }
            }

            // Any exception in this fallback is dropped, and the out values keep whatever was set
            // before it.
            try
            {
                // No credit record was found, so the cell falls back to the received status worked
                // out in the statistics for this band and mode.
                switch (lotwQslRcvd)
                {
                    case ReceivedStatusEnum.Confirmed:
                        // No QSO is attached to "R", "LoTW confirmed" or "QSL Req" cells. The
                        // row's QSO must come from another band, or the QSO columns stay empty.
                        tempColor = Color.Lime;
                        tempString = "R";
                        if (alwaysShowModeType) mTotalQslReceived++;
                        break;

                    case ReceivedStatusEnum.Submitted:
                        tempColor = Color.Gold;
                        tempString = "QSL Sent";
                        if (alwaysShowModeType) mTotalQslSent++;
                        // The loop does not stop at the first match, so the last matching QSO in
                        // qslSentLog is the one returned. If no QSO matches, tempQso stays null and
                        // the row gets no QSO from this cell.
                        foreach (var tempQso1 in qslSentLog)
                        {
                            // Only the QSL-sent log is searched here. The loaders fill it with the
                            // QSOs found by their second query.
                            if (tempQso1.Dxcc == dxcc && tempQso1.Band == band)
                            {
                                tempQso = (QSO)tempQso1.Clone();
                            }
                        }

                        break;

                    case ReceivedStatusEnum.Requested:
                        // Violet marks cells that are LoTW confirmed.
                        tempColor = Color.Violet;
                        tempForeColor = Color.Black;
                        tempString = "LoTW confirmed";
                        if (alwaysShowModeType) mTotalLotwConfirmed++;
                        break;

                    // DoNotRequest and NotConfirmed both show as "QSL Req". The tallies cannot
                    // tell them apart.
                    case ReceivedStatusEnum.DoNotRequest:
                    case ReceivedStatusEnum.NotConfirmed:
                        // Gray with white text, the only case here that changes the fore colour.
                        tempColor = Color.Gray;
                        tempForeColor = Color.White;
                        tempString = "QSL Req";
                        if (alwaysShowModeType) mTotalQslRequested++;
                        break;

                    // Any other status leaves the text empty. Callers then count the cell as
                    // worked but put it in no status total.
                    default:
                        tempString = string.Empty;
                        break;
                }
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Fills the row's QSO columns once only. The first cell that supplies a QSO wins. In the
        /// multi-band loaders this is the first band in bandList order, starting at 160m, that has
        /// a QSO attached.
        /// </summary>
        private void AssignQsoIfNeeded(int rowIndex, QSO tempQso, string tempString)
        {
            // Cells without a QSO, such as "R" or a "QSL Sent" cell with no match, leave the row
            // untouched.
            if (tempQso == null) return;
            // A non-null gColQso means an earlier band in this row already set the row's QSO, so
            // later bands must not overwrite it.
            if (gridLog.Rows[rowIndex].Cells["gColQso"].Value != null) return;

            // The call sign in gColQso also marks the row as filled, so later bands leave it
            // alone.
            gridLog.Rows[rowIndex].Cells["gColQso"].Value = tempQso.Call;
            gridLog.Rows[rowIndex].Cells["gColQsoObject"].Value = tempQso.ShortLogInformations();
            // The Tag holds the clone made by SetStatisticAndGetQsl. The context menu and the menu
            // handlers read the row's QSO from here.
            gridLog.Rows[rowIndex].Cells["gColQsoObject"].Tag = tempQso;
            // The request tick is set only for LoTW "R" or "Q". Otherwise the cell is left unset,
            // not false.
            if (tempQso.LotwQslRcvd == "R" || tempQso.LotwQslRcvd == "Q") gridLog.Rows[rowIndex].Cells["gColReq"].Value = true;

            // Only granted and submitted cells fill the Highest Status column. Menu items 14 and
            // 15 in the designer collect rows by matching this column's exact text, "Credit
            // Granted" and "ARRL has card.".
            switch (tempString)
            {
                case "Credit Granted":
                    gridLog.Rows[rowIndex].Cells["gColHighSubmitted"].Value = "Credit Granted";
                    gridLog.Rows[rowIndex].Cells["gColHighSubmitted"].Style.BackColor = Color.Cyan;
                    break;

                case "Submitted":
                    gridLog.Rows[rowIndex].Cells["gColHighSubmitted"].Value = "ARRL has card.";
                    gridLog.Rows[rowIndex].Cells["gColHighSubmitted"].Style.BackColor = Color.DarkOrange;
                    break;
            }
        }
    }
}
