/*
 * Shows QSO records from a background query in a grid and lets the user tick rows and mark them as
 * submitted. The constructor passes the caller's parameters to ArrlNotSubmitted, which adds one
 * filter to a clone and hands it to LoadGridView. LoadGridView starts _loadWorker:
 * LogWindowLoadSearch reads the log on the worker thread and reports each QSO that passes a status
 * test against _countryStatistic, and LogWindowLoadSearchProgressChanged adds one row per report
 * on the UI thread. SubmitButton_Click collects the ticked rows, SubmitQsos saves each on
 * _submitWorker, and SubmitComplete reloads from the stored _queryParameters. Clicking a row fills
 * the result labels from _countryStatistic.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using LogOM.BE;
using LogOM.BL;
using LogOM.Common;

namespace AwardControl
{
  public partial class SubmissionForm : Form
  {
    /// <summary>
    /// Raised on a double click, with an action string and the QSO id taken from the row's hidden
    /// id column.
    /// </summary>
    public delegate void ContextMenuClickHandler(string action, string qsoId);
    /// <summary>
    /// Holds the parameters given to the constructor; ArrlNotSubmitted loads from a clone of them,
    /// so SubmitComplete can rerun the same base query after a submission.
    /// </summary>
    private LogOM.BE.QueryParameters _queryParameters = new LogOM.BE.QueryParameters();
    /// <summary>
    /// Per-band and per-mode statuses for one country; LogWindowLoadSearch filters rows with it and
    /// QslMessagesView_CellClick colours the result labels from it.
    /// </summary>
    private LogOM.BE.Statistic _countryStatistic = new LogOM.BE.Statistic();
    /// <summary>
    /// Set once the columns are built, so later reloads keep the columns made from the
    /// configuration read at the first load.
    /// </summary>
    private bool _columnsLoaded = false;
    /// <summary>
    /// Set and cleared only through LoadingWindow; while it is true, LoadGridView drops every new
    /// request.
    /// </summary>
    private bool _isLoading = false;
    /// <summary>
    /// Each entry's ColumnId is both a grid column name and the name of the QSO property read by
    /// reflection when rows are filled.
    /// </summary>
    private LogOM.BE.ViewConfigurations _viewConfigurations = new LogOM.BE.ViewConfigurations();
    /// <summary>
    /// Replaced on each started load; LogWindowLoadSearch reports through this field, so it must
    /// still refer to the running worker.
    /// </summary>
    private BackgroundWorker _loadWorker;
    private LogOM.BE.Log _log = new LogOM.BE.Log();
    /// <summary>
    /// The worker of the latest submission; SubmitButton_Click ignores clicks while it is busy.
    /// </summary>
    private BackgroundWorker _submitWorker;

    public event ContextMenuClickHandler ContextMenuClickEvent;

#region " Standard OM "
    /// <summary>
    /// The grid load starts before the labels are set, and the labels have no effect on the query.
    /// </summary>
    public SubmissionForm(LogOM.BE.QueryParameters parameters, LogOM.BE.Statistic countryStatistic, string modeFiltered, string bandFiltered)
    {
      InitializeComponent();
      _countryStatistic = countryStatistic;
      ArrlNotSubmitted(parameters);

      // Each parameter with the matching name overwrites the label text, so when several match,
      // the last one is shown.
      foreach (LogOM.BE.QueryParameter param in parameters)
      {
        if (param.ParamName == StringLookup.cc(-553675592))
        {
          contactedCountryLabel.Text = param.ToString();
          contactedCountryLabel.Visible = true;
        }
      }

      // A null or empty filter leaves the label as the designer set it.
      if (!string.IsNullOrEmpty(modeFiltered))
      {
        modeFilteredLabel.Text = modeFiltered;
        modeFilteredLabel.Visible = true;
      }
    }

    /// <summary>
    /// Keeps the caller's set in _queryParameters and loads the grid from a clone of it. The clone
    /// gets one extra parameter and then the ArrlNotSubmitted call. Any exception is logged, and
    /// the grid is left as it was.
    /// </summary>
    private void ArrlNotSubmitted(LogOM.BE.QueryParameters parameters)
    {
      try
      {
        this._queryParameters = parameters;
        LogOM.BE.QueryParameters newParams = this._queryParameters.Clone();
        // The fourth argument uses the same lookup key that TranslateStatus checks first, so this
        // filter value is one of the status codes the grid translates.
        LogOM.BE.QueryParameter arrlSent = new LogOM.BE.QueryParameter(StringLookup.cc(-553678008), StringLookup.cc(-553677999), StringLookup.cc(-553673936), StringLookup.cc(-553673214));
        newParams.Add(arrlSent);
        newParams.ArrlNotSubmitted();
        LoadGridView(newParams);
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }
#endregion

    /// <summary>
    /// Builds the columns once: a tick-box column at display position 0, one read-only column per
    /// configuration entry, then a hidden id column. Configured columns are shifted by
    /// displayOffset, so entries with Order 0, 1 and 2 get DisplayIndex 1, 2 and 3, and the hidden
    /// column gets the entry count plus the offset, 3 + 1 = 4. Exceptions are logged and can leave
    /// the columns partly built.
    /// </summary>
    private void LoadColumns()
    {
      try
      {
        if (!this._columnsLoaded)
        {
          var fileMgmt = new LogOM.BL.FileManagement();
          _viewConfigurations = fileMgmt.LoadViewConfiguration(ConfigurationType.QslReceive);
          _columnsLoaded = true;
          // Existing rows and columns are dropped so the layout comes only from the loaded
          // configuration.
          qslMessagesView.Rows.Clear();
          qslMessagesView.Columns.Clear();
          // A FontSize of zero or less keeps the grid's default cell font.
          if (this._viewConfigurations.FontSize > 0)
          {
            this.qslMessagesView.DefaultCellStyle.Font = new Font(StringLookup.cc(-553677981), this._viewConfigurations.FontSize);
          }

          int displayOffset = 1;
          var selectColumn = new DataGridViewCheckBoxColumn();
          selectColumn.HeaderText = StringLookup.cc(-553678072);
          selectColumn.Name = StringLookup.cc(-553675601);
          selectColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells;
          selectColumn.FlatStyle = FlatStyle.Standard;
          selectColumn.ThreeState = false;
          selectColumn.CellTemplate = new DataGridViewCheckBoxCell();
          selectColumn.CellTemplate.Style.BackColor = Color.Red;
          selectColumn.TrueValue = true;
          selectColumn.FalseValue = false;
          selectColumn.Tag = null;
          selectColumn.DisplayIndex = 0;
          // Only this column is editable; every configured column is made read-only below, so
          // ticking a box is the only edit the user can make.
          selectColumn.ReadOnly = false;
          qslMessagesView.Columns.Add(selectColumn);

          foreach (ViewConfiguration conf in this._viewConfigurations)
          {
            // ColumnId is the column name here, and the same string is the cell key that the
            // progress handler writes to.
            qslMessagesView.Columns.Add(conf.ColumnId, conf.ColumnName);
            this.qslMessagesView.Columns[conf.ColumnId].Visible = true;
            this.qslMessagesView.Columns[conf.ColumnId].HeaderText = conf.ColumnName;
            this.qslMessagesView.Columns[conf.ColumnId].DisplayIndex = conf.Order + displayOffset;
            this.qslMessagesView.Columns[conf.ColumnId].ReadOnly = true;
            // A width of zero or less keeps the grid's default column width.
            if (conf.ColumnWidth > 0)
            {
              this.qslMessagesView.Columns[conf.ColumnId].Width = conf.ColumnWidth;
            }

            this.qslMessagesView.Columns[conf.ColumnId].Tag = conf;
            // These type checks are separate ifs on one ConfigType. Date and Time columns get the
            // same value type, and only Time also gets a display format.
            if (conf.ConfigType == ItemType.Date)
            {
              this.qslMessagesView.Columns[conf.ColumnId].ValueType = Type.GetType(StringLookup.cc(-553678053));
            }

            if (conf.ConfigType == ItemType.Time)
            {
              this.qslMessagesView.Columns[conf.ColumnId].ValueType = Type.GetType(StringLookup.cc(-553678053));
              this.qslMessagesView.Columns[conf.ColumnId].DefaultCellStyle.Format = StringLookup.cc(-553678035);
            }

            if (conf.ConfigType == ItemType.Number)
            {
              this.qslMessagesView.Columns[conf.ColumnId].ValueType = Type.GetType(StringLookup.cc(-553674822));
            }

            if (conf.ConfigType == ItemType.Decimal)
            {
              this.qslMessagesView.Columns[conf.ColumnId].ValueType = Type.GetType(StringLookup.cc(-553678018));
            }
          }

          // Hidden column for each row's QsoId; the double-click handler reads it to raise
          // ContextMenuClickEvent.
          qslMessagesView.Columns.Add(StringLookup.cc(-553675629), StringLookup.cc(-553677887));
          this.qslMessagesView.Columns[StringLookup.cc(-553675629)].Visible = false;
          this.qslMessagesView.Columns[StringLookup.cc(-553675629)].DisplayIndex = this._viewConfigurations.Count + displayOffset;
          this.qslMessagesView.Columns[StringLookup.cc(-553675629)].Tag = new ViewConfiguration();

          this.qslMessagesView.AutoResizeRows();

          _columnsLoaded = true;
        }
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }

    /// <summary>
    /// The flag and the cursor always change together, so a wait cursor means a load is marked as
    /// running.
    /// </summary>
    private void LoadingWindow(bool isBusy)
    {
      if (isBusy)
      {
        _isLoading = true;
        Cursor = Cursors.WaitCursor;
      }
      else
      {
        _isLoading = false;
        Cursor = Cursors.Default;
      }
    }


    /// <summary>
    /// Starts an asynchronous reload. A call made while _isLoading is set is dropped. A call made
    /// while the previous worker is still busy only marks the window busy again, and its parameters
    /// are not queued. Otherwise a fresh worker is wired up, the rows are cleared under suspended
    /// layout, the columns are built if needed, and the query runs on the worker thread.
    /// </summary>
    private void LoadGridView(LogOM.BE.QueryParameters queryParameters)
    {
      if (this._isLoading)
      {
        return;
      }

      if (_loadWorker != null && _loadWorker.IsBusy)
      {
        LoadingWindow(true);
        return;
      }

      try
      {
        _loadWorker = new BackgroundWorker();
        _loadWorker.WorkerReportsProgress = true;
        // Runs when the worker finishes, whether or not DoWork succeeded. The finally resumes the
        // grid layout and clears the busy state, even if clearing the selection throws.
        _loadWorker.RunWorkerCompleted += (_, e) =>
        {
          try
          {
            this.Invoke((EventHandler)(LogWindowLoadSearchComplete));
          }
          finally
          {
            this.qslMessagesView.ResumeLayout();
            this.LoadingWindow(false);
          }
        };

        // Each ReportProgress call in LogWindowLoadSearch arrives here, carrying one QSO as its
        // UserState.
        _loadWorker.ProgressChanged += this.LogWindowLoadSearchProgressChanged;
        _loadWorker.DoWork += this.LogWindowLoadSearch;
        LoadingWindow(true);

        this.qslMessagesView.SuspendLayout();
        this.qslMessagesView.Rows.Clear();
        // With no current database, no columns are built and no query runs, so the grid stays
        // empty.
        if (LogOM.BL.DatabaseManagement.CurrentDatabase == null)
        {
          return;
        }

        // The columns must exist before the worker starts, because the progress handler writes
        // cells by column name.
        this.LoadColumns();
        _loadWorker.RunWorkerAsync(queryParameters);
      }
      catch
      {
        this.qslMessagesView.ResumeLayout();
      }
    }

    /// <summary>
    /// Clears any row selection once the load is done.
    /// </summary>
    private void LogWindowLoadSearchComplete(object s, EventArgs e)
    {
      this.qslMessagesView.ClearSelection();
    }

    /// <summary>
    /// Checks the value in order against three fixed codes, the caller's fourthKey, and one more
    /// fixed code, and returns the text for the first match; a value that matches nothing is
    /// returned unchanged. Because fourthKey and fourthText differ per call site, one code can show
    /// different text in different columns.
    /// </summary>
    private static string TranslateStatus(string value, string fourthKey, string fourthText)
    {
      if (value == StringLookup.cc(-553673214))
      {
        return StringLookup.cc(-553675345);
      }

      if (value == StringLookup.cc(-553675377))
      {
        return StringLookup.cc(-553675335);
      }

      if (value == StringLookup.cc(-553675385))
      {
        return StringLookup.cc(-553675340);
      }

      if (value == fourthKey)
      {
        return fourthText;
      }

      if (value == StringLookup.cc(-553675369))
      {
        return StringLookup.cc(-553675665);
      }

      return value;
    }

    /// <summary>
    /// Four fixed code-to-text mappings; any other value passes through unchanged.
    /// </summary>
    private static string TranslateSubmissionStatus(string value)
    {
      if (value == StringLookup.cc(-553675732))
      {
        return StringLookup.cc(-553675572);
      }

      if (value == StringLookup.cc(-553675740))
      {
        return StringLookup.cc(-553675565);
      }

      if (value == StringLookup.cc(-553675716))
      {
        return StringLookup.cc(-553675550);
      }

      if (value == StringLookup.cc(-553675724))
      {
        return StringLookup.cc(-553675531);
      }

      return value;
    }

    /// <summary>
    /// Builds one row per reported QSO inside Invoke, which runs on the UI thread and blocks the
    /// worker until the row exists. Each configured cell is read by reflection from the QSO
    /// property named ColumnId and converted by ConfigType. A value that fails to parse is stored
    /// as null rather than as text. Any exception is logged, and the rest of that row's cells stay
    /// unfilled.
    /// </summary>
    private void LogWindowLoadSearchProgressChanged(object sender, ProgressChangedEventArgs e)
    {
      this.Invoke(new EventHandler((EventHandler)delegate
      {
        try
        {
          var qso = (QSO)e.UserState;
          int rowId = this.qslMessagesView.Rows.Add();
          this.qslMessagesView.Rows[rowId].Tag = qso;
          PropertyInfo objectProperty;
          foreach (ViewConfiguration conf in this._viewConfigurations)
          {
            // GetProperty returns null when QSO has no property with this name; the GetValue call
            // below then throws, and the catch logs it.
            objectProperty = typeof(QSO).GetProperty(conf.ColumnId);
            switch (conf.ConfigType)
            {
              case ItemType.Text:
                string text = objectProperty.GetValue(qso, null).ToString();
                string columnId = conf.ColumnId;
                // Three groups of text columns each call TranslateStatus with their own fourth key
                // and text, and two more columns use the submission mapping; every other text
                // column is shown raw.
                if (columnId == StringLookup.cc(-553675403) || columnId == StringLookup.cc(-553675513) || columnId == StringLookup.cc(-553675499))
                {
                  text = TranslateStatus(text, StringLookup.cc(-553675361), StringLookup.cc(-553675688));
                }
                else if (columnId == StringLookup.cc(-553675461))
                {
                  text = TranslateStatus(text, StringLookup.cc(-553673206), StringLookup.cc(-553675765));
                }
                else if (columnId == StringLookup.cc(-553675467) || columnId == StringLookup.cc(-553675301))
                {
                  text = TranslateStatus(text, StringLookup.cc(-553673206), StringLookup.cc(-553675752));
                }
                else if (columnId == StringLookup.cc(-553675287) || columnId == StringLookup.cc(-553675272))
                {
                  text = TranslateSubmissionStatus(text);
                }

                this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = text;
                break;
              case ItemType.Date:
                // Functions.ConvertDate normalises the raw string before it is parsed in the
                // current culture, so the cell holds a DateTime or null.
                if (DateTime.TryParse(Functions.ConvertDate(objectProperty.GetValue(qso, null).ToString()), out var date))
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = date;
                }
                else
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = null;
                }

                break;
              case ItemType.Time:
                // The cell holds a DateTime, and the column format set in LoadColumns controls how
                // it is shown.
                if (DateTime.TryParse(Functions.ConvertTime(objectProperty.GetValue(qso, null).ToString()), out var time))
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = time;
                }
                else
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = null;
                }

                break;
              case ItemType.Number:
                if (int.TryParse(objectProperty.GetValue(qso, null).ToString(), out var number))
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = number;
                }
                else
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = null;
                }

                break;
              case ItemType.Decimal:
                // A fixed separator string in the raw value is replaced by the current culture's
                // decimal separator, so parsing follows the stored value rather than the machine's
                // locale.
                if (decimal.TryParse(objectProperty.GetValue(qso, null).ToString().Replace(StringLookup.cc(-553675621), CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out var amount))
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = amount;
                }
                else
                {
                  this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = null;
                }

                break;
              default:
                this.qslMessagesView.Rows[rowId].Cells[conf.ColumnId].Value = objectProperty.GetValue(qso, null).ToString();
                break;
            }
          }

          // The id and an unticked box are written last; SubmitButton_Click later reads this box
          // together with the row's Tag.
          this.qslMessagesView.Rows[rowId].Cells[StringLookup.cc(-553675629)].Value = qso.QsoId;
          this.qslMessagesView.Rows[rowId].Cells[StringLookup.cc(-553675601)].Value = false;
        }
        catch (Exception ex)
        {
          LogWriter.Write(ex);
        }
      }));
    }

    /// <summary>
    /// Runs on the worker thread. Parameters with an empty Query are renamed to a lookup prefix
    /// plus a running counter. For example, with A (empty Query), B (non-empty) and C (empty), A
    /// gets prefix+0, C gets prefix+1, and B keeps its name. The renaming changes the passed
    /// objects themselves. Exceptions are logged, and the load then completes with whatever rows
    /// were reported.
    /// </summary>
    private void LogWindowLoadSearch(object sender, DoWorkEventArgs e)
    {
      try
      {
        var queryParameters = (LogOM.BE.QueryParameters)e.Argument;
        var sortParameters = new LogOM.BE.SortParameters();
        var sort = new LogOM.BE.SortParameter
        {
          OrderBy = StringLookup.cc(-553673240),
          OrderType = StringLookup.cc(-553677860)
        };
        sortParameters.Add(sort);

        _log = new LogOM.BE.Log();
        int i = 0;
        foreach (var param in queryParameters)
        {
          if (string.IsNullOrEmpty(param.Query))
          {
            param.ParamName = StringLookup.cc(-553677846) + i++;
          }
        }

        _log = LogOM.BL.DatabaseManagement.CurrentDatabase.GetLog(queryParameters, sortParameters);

        Band band;
        Mode mode;
        // A QSO is reported if its band's QslAndLotwRcvdStatus is anything but NotWorked, or if
        // its mode's status ranks above Worked in the enum order; an unworked band together with a
        // mode at Worked or lower is skipped.
        foreach (QSO qso in _log)
        {
          band = this._countryStatistic.GetBand(qso.Band);
          mode = band.GetMode(qso.Mode);
          if ((band.WorkedStatus.QslAndLotwRcvdStatus != ReceivedStatusEnum.NotWorked) || (mode.WorkedStatus.QslAndLotwRcvdStatus > ReceivedStatusEnum.Worked))
          {
            // The percentage is always 0; the handler uses only UserState.
            _loadWorker.ReportProgress(0, qso);
          }
        }
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }

    /// <summary>
    /// Raises ContextMenuClickEvent with a fixed action and the hidden id of the clicked row, and
    /// does nothing when there are no subscribers. A header double click gives RowIndex -1, so the
    /// row indexer throws and the catch logs it.
    /// </summary>
    private void QslMessagesView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
    {
      try
      {
        if (ContextMenuClickEvent != null)
        {
          ContextMenuClickEvent(StringLookup.cc(-553673398), this.qslMessagesView.Rows[e.RowIndex].Cells[StringLookup.cc(-553675629)].Value.ToString());
        }
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }

    /// <summary>
    /// Gathers the QSOs from the Tags of ticked rows; nothing happens while a submission is running
    /// or when no row is ticked. The progress bar runs from 0 to the number of ticked rows, so 5
    /// ticked rows give a maximum of 5, one step per QSO. The button stays disabled until
    /// SubmitComplete runs.
    /// </summary>
    private void SubmitButton_Click(object sender, EventArgs e)
    {
      if (_submitWorker != null && _submitWorker.IsBusy)
      {
        return;
      }

      try
      {
        var selectedQsos = new LogOM.BE.Log();
        foreach (DataGridViewRow row in this.qslMessagesView.Rows)
        {
          // The cell value is parsed from its string form, and a null value counts as unticked.
          if (row.Cells[StringLookup.cc(-553675601)].Value != null && bool.Parse(row.Cells[StringLookup.cc(-553675601)].Value.ToString()))
          {
            var qso = (LogOM.BE.QSO)row.Tag;
            selectedQsos.Add(qso);
          }
        }

        if (selectedQsos.Count == 0)
        {
          return;
        }

        submitProgressBar.Minimum = 0;
        submitProgressBar.Value = 0;
        submitProgressBar.Maximum = selectedQsos.Count;
        submitButton.Enabled = false;
        _submitWorker = new BackgroundWorker();
        _submitWorker.WorkerReportsProgress = true;
        // Both handlers route through Invoke to the UI-thread methods; the progress arguments are
        // ignored, so each report means one step.
        _submitWorker.ProgressChanged += (_, args) =>
        {
          this.Invoke(new EventHandler(SubmitProgressStep));
        };
        _submitWorker.RunWorkerCompleted += (_, args) =>
        {
          this.Invoke(new EventHandler(SubmitComplete));
        };
        _submitWorker.DoWork += this.SubmitQsos;
        _submitWorker.RunWorkerAsync(selectedQsos);
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }

    /// <summary>
    /// Each QSO gets a Submitted status for the Arrl type, is flagged dirty with an Update action,
    /// and is saved. A failure on one QSO is logged and the loop moves to the next. The finally
    /// reports progress for every QSO, saved or not, so the bar reaches its maximum even when saves
    /// fail.
    /// </summary>
    private void SubmitQsos(object sender, DoWorkEventArgs e)
    {
      try
      {
        var qsos = (LogOM.BE.Log)e.Argument;
        foreach (LogOM.BE.QSO qso in qsos)
        {
          try
          {
            try
            {
              qso.SetSubmissionStatus(SubmissionTypeEnum.Arrl, SubmissionStatusEnum.Submitted);
              qso.Dirty = true;
              qso.Action = QsoAction.Update;
              LogOM.BL.DatabaseManagement.CurrentDatabase.SaveQso(qso);
            }
            catch (Exception ex)
            {
              LogWriter.Write(ex);
            }
          }
          finally
          {
            _submitWorker.ReportProgress(0);
          }
        }
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }

    /// <summary>
    /// Re-enables the button and reloads from the stored original parameters; if a load is still
    /// running, LoadGridView drops this reload.
    /// </summary>
    private void SubmitComplete(object sender, EventArgs e)
    {
      submitButton.Enabled = true;
      ArrlNotSubmitted(_queryParameters);
    }

    private void SubmitProgressStep(object sender, EventArgs e)
    {
      // One step per QSO reported by SubmitQsos, matching the Maximum set in SubmitButton_Click.
      submitProgressBar.Value += 1;
    }

    /// <summary>
    /// Fills the result labels for the clicked row from the QSO in its Tag. The award label follows
    /// the country-wide status and the band label follows the band's status. The two CW labels
    /// follow the status of the QSO's mode group, checked in the order CW, digital, phone. In every
    /// switch, NotWorked and Worked share the grey text and any other status gets the green text.
    /// Rows whose Tag is not exactly a QSO are ignored.
    /// </summary>
    private void QslMessagesView_CellClick(object sender, DataGridViewCellEventArgs e)
    {
      try
      {
        if ((this.qslMessagesView.Rows[e.RowIndex].Tag != null) && (this.qslMessagesView.Rows[e.RowIndex].Tag.GetType() == typeof(LogOM.BE.QSO)))
        {
          var highlightedQso = (LogOM.BE.QSO)this.qslMessagesView.Rows[e.RowIndex].Tag;

          tbResContactedCountry.Text = highlightedQso.Country;
          tbResBand.Text = highlightedQso.Band;
          tbResMode.Text = highlightedQso.Mode;

          switch (this._countryStatistic.WorkedStatus.QslAndLotwRcvdStatus)
          {
            case ReceivedStatusEnum.NotWorked:
            case ReceivedStatusEnum.Worked:
              resAwardLabel.Text = StringLookup.cc(-553677832);
              resAwardLabel.BackColor = Color.White;
              resAwardLabel.ForeColor = Color.DarkGray;
              break;
            default:
              resAwardLabel.Text = StringLookup.cc(-553677854);
              resAwardLabel.BackColor = Color.LightGreen;
              resAwardLabel.ForeColor = Color.Black;
              break;
          }

          // A Mode built from the QSO's mode string decides the group; the band is looked up in
          // the country statistic's band list.
          var highlightedMode = new LogOM.BE.Mode(highlightedQso.Mode);
          var highlightedBand = this._countryStatistic.TheBands.GetBand(highlightedQso.Band);
          if (highlightedMode.IsCW)
          {
            switch (this._countryStatistic.WorkedStatus.Cw.QslAndLotwRcvdStatus)
            {
              case ReceivedStatusEnum.NotWorked:
              case ReceivedStatusEnum.Worked:
                this.resCWCountryLabel.Text = StringLookup.cc(-553677832);
                this.resCWCountryLabel.BackColor = Color.White;
                this.resCWCountryLabel.ForeColor = Color.DarkGray;
                break;
              default:
                this.resCWCountryLabel.Text = StringLookup.cc(-553677854);
                this.resCWCountryLabel.BackColor = Color.LightGreen;
                this.resCWCountryLabel.ForeColor = Color.Black;
                break;
            }

            switch (highlightedBand.WorkedStatus.Cw.QslAndLotwRcvdStatus)
            {
              case ReceivedStatusEnum.NotWorked:
              case ReceivedStatusEnum.Worked:
                this.resCWBandLabel.Text = StringLookup.cc(-553677832);
                this.resCWBandLabel.BackColor = Color.White;
                this.resCWBandLabel.ForeColor = Color.DarkGray;
                break;
              default:
                this.resCWBandLabel.Text = StringLookup.cc(-553677854);
                this.resCWBandLabel.BackColor = Color.LightGreen;
                this.resCWBandLabel.ForeColor = Color.Black;
                break;
            }
          }
          else if (highlightedMode.IsDigital)
          {
            switch (this._countryStatistic.WorkedStatus.Digital.QslAndLotwRcvdStatus)
            {
              case ReceivedStatusEnum.NotWorked:
              case ReceivedStatusEnum.Worked:
                this.resCWCountryLabel.Text = StringLookup.cc(-553677832);
                this.resCWCountryLabel.BackColor = Color.White;
                this.resCWCountryLabel.ForeColor = Color.DarkGray;
                break;
              default:
                this.resCWCountryLabel.Text = StringLookup.cc(-553677854);
                this.resCWCountryLabel.BackColor = Color.LightGreen;
                this.resCWCountryLabel.ForeColor = Color.Black;
                break;
            }

            switch (highlightedBand.WorkedStatus.Digital.QslAndLotwRcvdStatus)
            {
              case ReceivedStatusEnum.NotWorked:
              case ReceivedStatusEnum.Worked:
                this.resCWBandLabel.Text = StringLookup.cc(-553677832);
                this.resCWBandLabel.BackColor = Color.White;
                this.resCWBandLabel.ForeColor = Color.DarkGray;
                break;
              default:
                this.resCWBandLabel.Text = StringLookup.cc(-553677854);
                this.resCWBandLabel.BackColor = Color.LightGreen;
                this.resCWBandLabel.ForeColor = Color.Black;
                break;
            }
          }
          else if (highlightedMode.IsPhone)
          {
            switch (this._countryStatistic.WorkedStatus.Phone.QslAndLotwRcvdStatus)
            {
              case ReceivedStatusEnum.NotWorked:
              case ReceivedStatusEnum.Worked:
                this.resCWCountryLabel.Text = StringLookup.cc(-553677832);
                this.resCWCountryLabel.BackColor = Color.White;
                this.resCWCountryLabel.ForeColor = Color.DarkGray;
                break;
              default:
                this.resCWCountryLabel.Text = StringLookup.cc(-553677854);
                this.resCWCountryLabel.BackColor = Color.LightGreen;
                this.resCWCountryLabel.ForeColor = Color.Black;
                break;
            }

            switch (highlightedBand.WorkedStatus.Phone.QslAndLotwRcvdStatus)
            {
              case ReceivedStatusEnum.NotWorked:
              case ReceivedStatusEnum.Worked:
                this.resCWBandLabel.Text = StringLookup.cc(-553677832);
                this.resCWBandLabel.BackColor = Color.White;
                this.resCWBandLabel.ForeColor = Color.DarkGray;
                break;
              default:
                this.resCWBandLabel.Text = StringLookup.cc(-553677854);
                this.resCWBandLabel.BackColor = Color.LightGreen;
                this.resCWBandLabel.ForeColor = Color.Black;
                break;
            }
          }
          else
          {
            // A mode in none of the three groups gets a third text on both mode-group labels.
            this.resCWCountryLabel.Text = StringLookup.cc(-553677833);
            this.resCWCountryLabel.BackColor = Color.White;
            this.resCWCountryLabel.ForeColor = Color.DarkGray;
            this.resCWBandLabel.Text = StringLookup.cc(-553677833);
            this.resCWBandLabel.BackColor = Color.White;
            this.resCWBandLabel.ForeColor = Color.DarkGray;
          }

          // The band label is updated for every mode, whichever group branch ran above.
          switch (highlightedBand.WorkedStatus.QslAndLotwRcvdStatus)
          {
            case ReceivedStatusEnum.NotWorked:
            case ReceivedStatusEnum.Worked:
              this.resBandLabel.Text = StringLookup.cc(-553677832);
              this.resBandLabel.BackColor = Color.White;
              this.resBandLabel.ForeColor = Color.DarkGray;
              break;
            default:
              this.resBandLabel.Text = StringLookup.cc(-553677854);
              this.resBandLabel.BackColor = Color.LightGreen;
              this.resBandLabel.ForeColor = Color.Black;
              break;
          }
        }
      }
      catch (Exception ex)
      {
        LogWriter.Write(ex);
      }
    }
  }
}
