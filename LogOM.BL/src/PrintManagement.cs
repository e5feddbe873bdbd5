/*
 * Writes PDF files with the sharpPDF library: a paginated logbook of QSOs, and a settings report
 * for one or more user configurations. PrintLogbook can add a cover page, then fills tables of up
 * to 30 rows built by createTableHeader. It hands each full table to createTable, which styles it,
 * places it on its page with a heading, footer and page number, and returns null.
 * PrintConfiguration creates one portrait page per configuration, with a three-column table filled
 * through createTableRow and secrets masked by maskSecret. Both printers log when they start and
 * finish, and log and then rethrow any exception.
 */
using System;
using System.Reflection;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using sharpPDF;
using Enumerators = sharpPDF.Enumerators;

namespace LogOM.BL
{
    /// <summary>
    /// Holds no state; each call builds and saves its own pdfDocument.
    /// </summary>
    public class PrintManagement
    {
        #region Methods

        /// <summary>
        /// Renders the log into fileName as landscape pages of up to 30 rows each. exportFiltered
        /// chooses which QSOs are printed, firstPage offsets the printed page numbers, and firstQSO
        /// offsets the row numbering, so that a printout can carry on from an earlier one.
        /// </summary>
        public void PrintLogbook(Log log, string fileName, bool printHeader, string externalInformations, string opCall, int exportFiltered, int firstPage, int firstQSO)
        {
            try
            {
                LogWriter.Write(ResourceStrings2.LoadString(-1311030202), LogWriter.Log4OmLogLevel.Information);
                // addPage takes the height first, so these values give a page 800 wide and 600
                // high.
                int pageWidth = 800;
                int pageHeigth = 600;
                pdfDocument myDoc;
                myDoc = new pdfDocument(ResourceStrings2.LoadString(-1311030180), opCall);

                // The optional cover page carries a title line, the print time, any extra text and
                // the program version in the footer. It is not counted in the page numbers.
                if (printHeader)
                {
                    pdfPage header = myDoc.addPage(pageHeigth, pageWidth);
                    header.addText(Storage.Storage.TheResourceStrings.GetString(ResourceStrings2.LoadString(-1311030226)) + ResourceStrings2.LoadString(-1311001887)+opCall, 150, 500, Enumerators.predefinedFont.csHelvetica, 20);
                    header.addText(Storage.Storage.TheResourceStrings.GetString(ResourceStrings2.LoadString(-1311030216)) + ResourceStrings2.LoadString(-1311001887) + DateTime.Now, 150, 470, Enumerators.predefinedFont.csHelvetica, 10);
                    if (!string.IsNullOrEmpty(externalInformations))
                    {
                        header.addText(externalInformations, 150, 450, Enumerators.predefinedFont.csHelvetica, 10);
                    }
                    header.addText(ResourceStrings2.LoadString(-1311030264) + Assembly.GetExecutingAssembly().GetName().Version, 650, 30, Enumerators.predefinedFont.csHelvetica, 8);
                    header = null;
                }

                // i counts the rows on the current page, page counts the completed pages, and
                // numbering counts printed QSOs across all pages.
                int i = 0;
                int page = 0;
                pdfPage sectionPage = myDoc.addPage(pageHeigth, pageWidth);
                pdfTable table = createTableHeader();
                int numbering = 0;

                foreach (QSO qso in log)
                {
                    // Value 2 keeps QSOs whose trimmed station callsign starts with the trimmed
                    // opCall, so with opCall X both X and X/P pass. Value 3 needs an exact trimmed
                    // match, so only X passes. Any other value prints every QSO. Skipped QSOs
                    // advance neither counter.
                    switch (exportFiltered)
                    {
                        case 2:
                            if (!qso.StationCallsign.Trim().StartsWith(opCall.Trim()))
                            {
                                continue;
                            }
                            break;
                        case 3:
                            if (qso.StationCallsign.Trim() != opCall.Trim())
                            {
                                continue;
                            }
                            break;
                    }
                    i++;
                    numbering++;
                    // When the 31st row for a page arrives, the current page is completed with the
                    // table so far and a new page and empty table are started, and this row
                    // becomes row 1. Example: firstPage 5 and 65 printed QSOs give page 5 (rows 1
                    // to 30), page 6 (rows 31 to 60) and page 7 (rows 61 to 65).
                    if (i > 30)
                    {
                        i = 1;
                        page++;
                        //complete page
                        table = createTable(sectionPage, table, page + firstPage - 1, opCall);
                        sectionPage = null;
                        sectionPage = myDoc.addPage(pageHeigth, pageWidth);
                        //new page
                        table = createTableHeader();
                    }
                    // Cells are filled by position, so this order must match the 14 columns
                    // defined in createTableHeader.
                    int colNo = 0;
                    pdfTableRow row = table.createRow();
                    // The row number is offset by firstQSO: with firstQSO 101, the first printed
                    // QSO is numbered 101.
                    row[colNo++].columnValue = (numbering+firstQSO-1).ToString();
                    row[colNo++].columnValue = qso.StationCallsign.Trim();
                    row[colNo++].columnValue = Functions.ConvertDate(qso.QsoDate);
                    row[colNo++].columnValue = Functions.ConvertTime(qso.TimeOn);
                    row[colNo++].columnValue = qso.Freq;
                    row[colNo++].columnValue = qso.Mode;
                    // Casting the decimal power to int truncates toward zero, so 99.9 is printed
                    // as 99.
                    row[colNo++].columnValue = ((int)qso.TxPwrDecimal).ToString();
                    row[colNo++].columnValue = qso.Call;
                    row[colNo++].columnValue = qso.RstSent;
                    row[colNo++].columnValue = qso.RstRcvd;
                    row[colNo++].columnValue = qso.Qth;
                    row[colNo++].columnValue = qso.Name;
                    row[colNo++].columnValue = Functions.ConvertTime(qso.TimeOff);
                    row[colNo++].columnValue = qso.Comment;
                    table.addRow(row);
                }

                // The last page, which may be partly filled, is completed here. If no QSO was
                // printed, this still produces one page holding an empty table.
                page++;
                table = createTable(sectionPage, table, page + firstPage - 1, opCall);
                // The file is written only after every page has been completed.
                myDoc.createPDF(fileName);

                myDoc = null;
                LogWriter.Write(ResourceStrings2.LoadString(-1311030040)+fileName, LogWriter.Log4OmLogLevel.Information);
            }
            catch (Exception ex)
            {
                // Logged and rethrown, so the caller sees the failure.
                LogWriter.Write(ResourceStrings2.LoadString(-1311030069), ex);
                throw;
            }
        }

        /// <summary>
        /// Completes a page: applies the header style and the alternating row styles, places the
        /// table at (25, 560), and then adds the callsign heading, a footer line, the program
        /// version and the page number. It returns null every time, and callers assign that back to
        /// their table variable.
        /// </summary>
        private static pdfTable createTable(pdfPage sectionPage, pdfTable table, int pageNumber, string opCall)
        {
            table.tableHeaderStyle = new pdfTableRowStyle(Enumerators.predefinedFont.csCourierBold, 8, new pdfColor(Enumerators.predefinedColor.csWhite), new pdfColor(Enumerators.predefinedColor.csGray));
            table.rowStyle = new pdfTableRowStyle(Enumerators.predefinedFont.csCourier, 5, new pdfColor(Enumerators.predefinedColor.csWhite), new pdfColor(Enumerators.predefinedColor.csDeepSkyBlue));
            table.alternateRowStyle = new pdfTableRowStyle(Enumerators.predefinedFont.csCourier, 5, new pdfColor(Enumerators.predefinedColor.csWhite), new pdfColor(Enumerators.predefinedColor.csHoneyDew));
            sectionPage.addTable(table, 25, 560);
            sectionPage.addText(Storage.Storage.TheResourceStrings.GetString(ResourceStrings2.LoadString(-1311030226))+ResourceStrings2.LoadString(-1311001887) + opCall, 550, 570, Enumerators.predefinedFont.csHelvetica, 14);
            sectionPage.addText(Storage.Storage.TheResourceStrings.GetString(ResourceStrings2.LoadString(-1311030098)) + ResourceStrings2.LoadString(-1311030082), 50, 30, Enumerators.predefinedFont.csHelvetica, 10);
            sectionPage.addText(ResourceStrings2.LoadString(-1311030264)+ Assembly.GetExecutingAssembly().GetName().Version, 650, 30, Enumerators.predefinedFont.csHelvetica, 8);
            sectionPage.addText(ResourceStrings2.LoadString(-1311030114)+pageNumber, 650, 40, Enumerators.predefinedFont.csHelvetica, 8);
            table = null;
            return table;
        }

        /// <summary>
        /// Builds an empty table with 14 header columns whose widths add up to 735, so a table
        /// placed at x 25 ends at 760 on the 800-wide page. The column order here sets the cell
        /// positions that PrintLogbook fills.
        /// </summary>
        private static pdfTable createTableHeader()
        {
            pdfTable table = new pdfTable();
            table.borderSize = 1;
            table.borderColor = new pdfColor(Enumerators.predefinedColor.csBlack);
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311011654), Enumerators.predefinedAlignment.csCenter, 30));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1310991705), Enumerators.predefinedAlignment.csCenter, 55));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029398), Enumerators.predefinedAlignment.csCenter, 45));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029391), Enumerators.predefinedAlignment.csCenter, 45));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311032698), Enumerators.predefinedAlignment.csCenter, 40));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311007578), Enumerators.predefinedAlignment.csCenter, 40));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029377), Enumerators.predefinedAlignment.csCenter, 20));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311007691), Enumerators.predefinedAlignment.csCenter, 55));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029435), Enumerators.predefinedAlignment.csRight, 30));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029424), Enumerators.predefinedAlignment.csRight, 30));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1310999835), Enumerators.predefinedAlignment.csCenter, 130));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311046439), Enumerators.predefinedAlignment.csCenter, 100));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029409), Enumerators.predefinedAlignment.csCenter, 45));
            table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029467), Enumerators.predefinedAlignment.csCenter, 70));
            return table;
        }

        /// <summary>
        /// Prints every configuration held in the stored program configuration.
        /// </summary>
        public void PrintConfiguration(string fileName)
        {
            this.PrintConfiguration(fileName, Storage.Storage.TheProgramConfig.Configs);
        }

        /// <summary>
        /// Writes one page per configuration into fileName. Each page carries a title, the print
        /// time, a footer with the program version and the configuration description, and one
        /// settings table.
        /// </summary>
        public void PrintConfiguration(string fileName, UserConfigurations userConfigurations)
        {
            LogWriter.Write(ResourceStrings2.LoadString(-1311029456), LogWriter.Log4OmLogLevel.Information);
            try
            {
                // 595 by 842 points is the A4 size in portrait orientation.
                int pageWidth = 595;
                int pageHeigth = 842;
                pdfDocument myDoc;
                myDoc = new pdfDocument(ResourceStrings2.LoadString(-1311029488), ResourceStrings2.LoadString(-1311004507));
                pdfTable table;
                foreach (UserConfiguration userConfiguration in userConfigurations)
                {
                    // Unlike PrintLogbook's landscape pages, these pages are portrait.
                    pdfPage coverPage = myDoc.addPage(pageHeigth, pageWidth);
                    coverPage.addText(ResourceStrings2.LoadString(-1311029276), 50, 750, Enumerators.predefinedFont.csHelvetica, 20);
                    coverPage.addText(Storage.Storage.TheResourceStrings.GetString(ResourceStrings2.LoadString(-1311030216)) + ResourceStrings2.LoadString(-1311001887) + DateTime.Now, 50, 730, Enumerators.predefinedFont.csHelvetica, 10);
                    coverPage.addText(ResourceStrings2.LoadString(-1311030264) + Assembly.GetExecutingAssembly().GetName().Version + ResourceStrings2.LoadString(-1311001887) + userConfiguration.UserConfigDescription, 50, 30, Enumerators.predefinedFont.csHelvetica, 8);


                    // A new table is built for each configuration. Its three columns of 80, 120
                    // and 360 add up to 560, so at x 20 the table ends at 580 on the 595-wide
                    // page.
                    table = new pdfTable();
                    table.borderSize = 1;
                    table.borderColor = new pdfColor(Enumerators.predefinedColor.csBlack);
                    table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029302), Enumerators.predefinedAlignment.csLeft, 80));
                    table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029292), Enumerators.predefinedAlignment.csLeft, 120));
                    table.tableHeader.addColumn(new pdfTableColumn(ResourceStrings2.LoadString(-1311029337), Enumerators.predefinedAlignment.csLeft, 360));
                    table.tableHeaderStyle = new pdfTableRowStyle(Enumerators.predefinedFont.csCourierBold, 6, new pdfColor(Enumerators.predefinedColor.csWhite), new pdfColor(Enumerators.predefinedColor.csGray));
                    table.rowStyle = new pdfTableRowStyle(Enumerators.predefinedFont.csCourier, 7, new pdfColor(Enumerators.predefinedColor.csWhite), new pdfColor(Enumerators.predefinedColor.csDeepSkyBlue));
                    table.alternateRowStyle = new pdfTableRowStyle(Enumerators.predefinedFont.csCourier, 7, new pdfColor(Enumerators.predefinedColor.csWhite), new pdfColor(Enumerators.predefinedColor.csHoneyDew));
                    // Rows are grouped by their first cell: a row with an empty section continues
                    // the group opened by the last row that named one. Each password or upload
                    // code goes through maskSecret.
                    createTableRow(table, ResourceStrings2.LoadString(-1311029325), ResourceStrings2.LoadString(-1311029368), userConfiguration.Station_callsign);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029661), userConfiguration.TheOperator);
                    createTableRow(table, ResourceStrings2.LoadString(-1311029637), ResourceStrings2.LoadString(-1311029678), userConfiguration.QrzComUser);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029727), maskSecret(userConfiguration.QrzComPassword));
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029704), userConfiguration.HamQthUser);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029746), maskSecret(userConfiguration.HamQthPassword));
                    createTableRow(table, ResourceStrings2.LoadString(-1311029536), ResourceStrings2.LoadString(-1311029515), userConfiguration.IaruRegion.ToString());
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029557), userConfiguration.BackupFolder + ResourceStrings2.LoadString(-1311029537)+userConfiguration.AlternativeBackupFolder);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029595), userConfiguration.BackupRotation.ToString());
                    createTableRow(table, ResourceStrings2.LoadString(-1311029569), ResourceStrings2.LoadString(-1311029614), userConfiguration.QslSent);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311029603), userConfiguration.LotwQslSent);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030931), userConfiguration.EqslQslSent);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030915), userConfiguration.QslSentVia);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030960), userConfiguration.QslMsg);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031002), userConfiguration.QslRcvd);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030991), userConfiguration.LotwQslRcvd);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031039), userConfiguration.EqslQslRcvd);
                    createTableRow(table, ResourceStrings2.LoadString(-1311031023), ResourceStrings2.LoadString(-1311031012), userConfiguration.EqslUserId);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030797), maskSecret(userConfiguration.EqslPassword));
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030841), userConfiguration.EqslHome);
                    createTableRow(table, ResourceStrings2.LoadString(-1311030824), ResourceStrings2.LoadString(-1311030873), userConfiguration.LotwUserId);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030854), maskSecret(userConfiguration.LotwPassword));
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030898), userConfiguration.LotwStationId);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031200), maskSecret(userConfiguration.LotwTQSLPassword));
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031175), userConfiguration.LotwExecutablePath);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031223), userConfiguration.LotwTemporaryPath);
                    createTableRow(table, ResourceStrings2.LoadString(-1311031207), ResourceStrings2.LoadString(-1311031254), userConfiguration.HrdLogUser);
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031233), maskSecret(userConfiguration.HrdUploadCode));

                    createTableRow(table, ResourceStrings2.LoadString(-1311031276), ResourceStrings2.LoadString(-1311031066), userConfiguration.ClublogEmail.ToString());
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031046), maskSecret(userConfiguration.ClublogPassword.ToString()));
                    createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031091), userConfiguration.ClublogCallsign.ToString());

                    // A nonempty database user selects the server form of the settings: address
                    // and port joined by a separator, then database name, user and masked
                    // password. Otherwise only the database path is printed.
                    if (!String.IsNullOrEmpty(userConfiguration.DbConfiguration.User))
                    {
                        createTableRow(table, ResourceStrings2.LoadString(-1311031132), ResourceStrings2.LoadString(-1311031120), userConfiguration.DbConfiguration.Address+ResourceStrings2.LoadString(-1311002095)+userConfiguration.DbConfiguration.Port);
                        createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031164), userConfiguration.DbConfiguration.DatabaseName);
                        createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311031143), userConfiguration.DbConfiguration.User);
                        createTableRow(table, string.Empty, ResourceStrings2.LoadString(-1311030418), maskSecret(userConfiguration.DbConfiguration.Password));
                    }
                    else
                    {
                        createTableRow(table, ResourceStrings2.LoadString(-1311030461), ResourceStrings2.LoadString(-1311030452), userConfiguration.DbConfiguration.Path);
                    }

                    // The table is anchored at (20, 700), below the title and the print time.
                    coverPage.addTable(table, 20, 700);
                    coverPage = null;
                }
                // The file is written only after every configuration page has been built.
                myDoc.createPDF(fileName);
                LogWriter.Write(ResourceStrings2.LoadString(-1311030496) + fileName, LogWriter.Log4OmLogLevel.Information);
                myDoc = null;
            }
            catch (Exception ex)
            {
                // Logged and rethrown, so the caller sees the failure.
                LogWriter.Write(ResourceStrings2.LoadString(-1311030523), ex);
                throw;
            }
        }

        /// <summary>
        /// Appends one row with the section, setting and value in the first three cells, so the
        /// table needs at least three columns.
        /// </summary>
        private static void createTableRow(pdfTable table, string section, string setting, string value)
        {
            pdfTableRow row = table.createRow();
            row[0].columnValue = section;
            row[1].columnValue = setting;
            row[2].columnValue = value;
            table.addRow(row);
        }

        /// <summary>
        /// Hides a stored secret in the printout, while still showing whether one is set.
        /// </summary>
        private static string maskSecret(string value)
        {
            // Null and empty values are returned unchanged, so the printout shows that nothing is
            // set. Any other value becomes eight asterisks whatever its length, so the length of
            // the secret is not shown either.
            return string.IsNullOrEmpty(value) ? value : "********";
        }

        #endregion
    }
}
