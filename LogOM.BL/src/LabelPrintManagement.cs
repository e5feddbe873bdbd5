/*
 * Builds a PDF of QSL labels from a LabelSet and a stored label format, placing labels on a grid
 * of rows and columns on each page. PrintLabels loads the format named by the set and walks every
 * grid position row by row, adding pages until the data runs out. Each time it needs a new label
 * it calls GetNextToPrint, which takes the next operator with printable QSOs, marks those QSOs
 * Printed and sets the shared isEnd flag when no operator yields any. When addresses are
 * requested, an address label follows the QSO label. TestPrint fills one page with placeholder
 * text to check alignment, and both methods write the PDF to the label folder and open it.
 */
using System;
using System.Diagnostics;
using sharpPDF.Enumerators;
using LogOM.BE;
using LogOM.Common;
using LogOM.Storage;
using sharpPDF;

namespace LogOM.BL
{
    public class LabelPrintManagement
    {
        /// <summary>
        /// Stop flag shared by PrintLabels and GetNextToPrint. PrintLabels resets it to false at
        /// the start, GetNextToPrint sets it when no printable QSOs remain, and PrintLabels then
        /// leaves both grid loops and the page loop.
        /// </summary>
        private bool isEnd;
        /// <summary>
        /// Set that GetNextToPrint draws labels from. Each PrintLabels call replaces it with its
        /// own argument, so GetNextToPrint must only run after that assignment.
        /// </summary>
        private LabelSet workingLabelSet = new LabelSet();

        #region Constructor

        public LabelPrintManagement()
        {
        }

        #endregion

        #region Methods
        
        public void PrintLabels(LabelSet workingLabelSet, int baseFontSize, int addressFontSize, bool printAddress,
                                int qsoPerLabel, int skip, bool blackWhite)
        {
            try
            {
                this.workingLabelSet = workingLabelSet;
                isEnd = false;

                LabelSet ls;
                int posx, posy;
                pdfPage currentPage;
                int j;

                // This value is replaced by the loaded format. If loading throws, the method logs
                // the error and returns before any PDF exists.
                LabelFormat lfor = new LabelFormat();

                try
                {
                    var fm = new FileManagement();
                    lfor = fm.LoadLabelFormat(this.workingLabelSet.QslLabelFormat.LabelName);
                }
                catch (Exception ex1)
                {
                    LogWriter.Write("Error while rading Labe Format information for label name: " +
                                        this.workingLabelSet.QslLabelFormat.LabelName, ex1);
                    return;
                }

                // A single document collects every page. It is written to disk only after the page
                // loop ends.
                pdfDocument doc = new pdfDocument("Log4OM", "Paolo Verdi");

                // Each variable below holds the format field of the same name, in points. The
                // first argument of addPage is the page height, and the second the page width.
                var pageWidth = CmToPoints(lfor.PageWidth);
                var pageHeight = CmToPoints(lfor.PageHeight);
                var labelWidth = CmToPoints(lfor.labelWidth);
                var labelHeight = CmToPoints(lfor.labelHeight);
                var topMargin = CmToPoints(lfor.TopMargin);
                var leftMargin = CmToPoints(lfor.LeftMargin);
                var corrVer = CmToPoints(lfor.CorrectiveVertical);
                var corrHor = CmToPoints(lfor.CorrectiveHorizontal);
                var printerTopMargin = CmToPoints(lfor.PrinterTopMargin);

                ls = new LabelSet();
                // Address of the label just drawn, waiting to be printed on the next position. An
                // empty value means the next position takes a new set of QSOs.
                var currentCall = string.Empty;
                var flag = false;

                // Each pass adds one page and fills its positions left to right, then top to
                // bottom. The loop runs until GetNextToPrint reports that nothing is left, so a
                // page is added before it is known whether anything remains to print.
                do
                {
                    currentPage = doc.addPage(pageHeight, pageWidth);

                    for (int rows = 1; rows <= lfor.Rows; rows++)
                    {
                        for (int cols = 1; cols <= lfor.Columns; cols++)
                        {
                            // X of the label's left edge, plus a correction. In proportional mode
                            // the correction grows per column; inverted counts from the right.
                            // Example: leftMargin 20, labelWidth 198, corrHor 3, Columns 3, column
                            // 3 gives 416, then 422 non-inverted, 416 inverted, or 419 when not
                            // proportional.
                            posx = (leftMargin + ((cols - 1)*labelWidth));
                            if (lfor.HorizontalProportional)
                            {
                                if (lfor.HorizontalInverted)
                                {
                                    posx = posx + (corrHor * (lfor.Columns - cols));
                                }
                                else
                                {
                                    posx = posx + (corrHor * (cols - 1));
                                }
                            }
                            else
                            {
                                posx = posx + corrHor;
                            }

                            // PDF coordinates grow upward from the bottom, so the label's top edge
                            // is measured down from the page height. Example: pageHeight 841,
                            // printerTopMargin 0, topMargin 28, labelHeight 113, row 2 gives 700,
                            // then 698 with corrVer 2 non-inverted, or 690 inverted with 7 rows.
                            posy = (pageHeight - printerTopMargin - topMargin - ((rows - 1)*labelHeight));
                            if (lfor.VerticalProportional)
                            {
                                if (lfor.VerticalInverted)
                                {
                                    posy = posy - (corrVer * (lfor.Rows - rows));
                                }
                                else
                                {
                                    posy = posy - (corrVer * (rows - 1));
                                }
                            }
                            else
                            {
                                posy = posy - corrVer;
                            }

                            // The first skip positions are left blank and counted across columns,
                            // rows and pages. With 3 columns and skip 4, row 1 stays empty and the
                            // first label lands in row 2, column 2. The else-if fetches new data
                            // unless an address is pending and addresses are wanted. When
                            // printAddress is false the fetched address is ignored.
                            if (skip > 0)
                            {
                                skip--;
                            }
                            else if (string.IsNullOrEmpty(currentCall) || !printAddress)
                            {
                                // Fills ls with one operator and its QSOs and sets currentCall to
                                // that operator's address, which is empty for routings without
                                // one.
                                GetNextToPrint(out ls, out currentCall, out flag, qsoPerLabel);
                                // Leaves only the column loop. The check after the column loop
                                // leaves the row loop, and the do-while condition ends the page
                                // loop.
                                if (isEnd)
                                {
                                    break;
                                }

                                // Column offsets below are percentages of 95% of the label width.
                                // For example, a 200-point label gives columnsWidth = 190, so Time starts at
                                // 57 points and RST at 152 points.
                                var columnsWidth = (int) (labelWidth*0.95);

                                // Header line two font sizes below the label top: the station
                                // callsign of the first QSO followed by fixed text.
                                currentPage.addText(
                                    ls.TheQSODataList[0].StationCallsign + " running QSL Manager Software Log4OM",
                                    (posx + 10), (posy - (baseFontSize*2)), predefinedFont.csHelvetica, baseFontSize);

                                // The operator's callsign goes at mid-label in double size. It is
                                // red unless black-and-white output is requested.
                                if (blackWhite)
                                {
                                    currentPage.addText(ls.TheQSLOperators[0].Call, (posx + (labelWidth/2)),
                                                        (posy - (baseFontSize*2)), predefinedFont.csHelvetica,
                                                        baseFontSize*2);
                                }
                                else
                                {
                                    currentPage.addText(ls.TheQSLOperators[0].Call, (posx + (labelWidth/2)),
                                                        (posy - (baseFontSize*2)), predefinedFont.csHelvetica,
                                                        (baseFontSize*2), new pdfColor(predefinedColor.Red));
                                }

                                // Rule three font sizes down, between the header and the column
                                // titles, inset 10 points on the left and 20 on the right.
                                currentPage.drawLine((posx + 10), (posy - (baseFontSize*3)), (posx + labelWidth - 20),
                                                     (posy - (baseFontSize*3)));

                                // Column titles sit once at 4 font sizes below the top, and QSO j
                                // sits at 5 + j font sizes. Example with baseFontSize 8: titles at
                                // 32, first QSO at 40, second at 48.
                                for (j = 0; j < ls.TheQSODataList.Count; j++)
                                {
                                    var rrTxt = string.Empty;
                                    // Appends " RR" to the time when the QSO's received QSL status
                                    // is NotSent.
                                    if (ls.TheQSODataList[j].QslRcvd == QslStatus.NotSent)
                                    {
                                        rrTxt = " RR";
                                    }

                                    if (j == 0)
                                    {
                                        currentPage.addText("Date", (posx + 10),
                                                            (posy - (baseFontSize*4) - (j*baseFontSize)),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                    currentPage.addText(Functions.ConvertDate(ls.TheQSODataList[j].QsoDate), (posx + 10),
                                                        (posy - (baseFontSize*5) - (j*baseFontSize)),
                                                        predefinedFont.csHelvetica, baseFontSize);
                                    if (j == 0)
                                    {
                                        // Time column starts at 30% of columnsWidth. Band, Mode
                                        // and RST follow at 45%, 60% and 80%, each truncated to an
                                        // integer.
                                        currentPage.addText("Time", (posx + (int) (columnsWidth/100d*30d)),
                                                            (posy - (baseFontSize*4) - (j*baseFontSize)),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                    currentPage.addText(
                                        Functions.ConvertTimeShort(ls.TheQSODataList[j].TimeOn) + rrTxt,
                                        (posx + (int) (columnsWidth/100d*30d)), (posy - (baseFontSize*5) - (j*baseFontSize)),
                                        predefinedFont.csHelvetica, baseFontSize);
                                    if (j == 0)
                                    {
                                        // The title offset uses j*5 rather than j*baseFontSize,
                                        // but inside the j == 0 branch both terms are zero, so
                                        // every title lands on the same row.
                                        currentPage.addText("Band", (posx + (int) (columnsWidth/100d*45d)),
                                                            (posy - (baseFontSize*4) - (j*5)),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                    currentPage.addText(ls.TheQSODataList[j].Band, (posx + (int) (columnsWidth/100d*45d)),
                                                        (posy - (baseFontSize*5) - (j*baseFontSize)),
                                                        predefinedFont.csHelvetica, baseFontSize);
                                    if (j == 0)
                                    {
                                        currentPage.addText("Mode", (posx + (int) (columnsWidth/100d*60d)),
                                                            (posy - (baseFontSize*4) - (j*5)),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                    currentPage.addText(ls.TheQSODataList[j].Mode, (posx + (int) (columnsWidth/100d*60d)),
                                                        (posy - (baseFontSize*5) - (j*baseFontSize)),
                                                        predefinedFont.csHelvetica, baseFontSize);
                                    if (j == 0)
                                    {
                                        currentPage.addText("RST", (posx + (int) (columnsWidth/100d*80d)),
                                                            (posy - (baseFontSize*4) - (j*5)),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                    currentPage.addText(ls.TheQSODataList[j].RstSent, (posx + (int) (columnsWidth/100d*80d)),
                                                        (posy - (baseFontSize*5) - (j*baseFontSize)),
                                                        predefinedFont.csHelvetica, baseFontSize);
                                }

                                // Each trailing line is drawn only if its offset, (k + QSO count)
                                // font sizes plus 5, fits within the label height. Example:
                                // baseFontSize 8, 3 QSOs, labelHeight 113 gives 69, 77, 85 and 93,
                                // so all four lines fit. With 10 QSOs the first test needs 125, so
                                // nothing is added. For a positive font size, once one test fails
                                // the later ones fail too.
                                if ((baseFontSize*(5 + (ls.TheQSODataList.Count))) + 5 <= labelHeight)
                                {
                                    // Routing line. Auto adds nothing. Buro and Manager add a
                                    // caption plus the manager field in a larger font, red unless
                                    // black and white.
                                    switch (ls.TheQSLOperators[0].Routing)
                                    {
                                        case QslRoute.Auto:
                                            break;
                                        case QslRoute.Buro:
                                            currentPage.addText("To QSL Bureau", (posx + 10),
                                                                (posy -
                                                                 (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                predefinedFont.csHelvetica, baseFontSize);
                                            if (blackWhite)
                                            {
                                                currentPage.addText(ls.TheQSLOperators[0].Manager,
                                                                    (posx + (labelWidth/2)),
                                                                    (posy -
                                                                     (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                    predefinedFont.csHelvetica, baseFontSize + 3);
                                            }
                                            else
                                            {
                                                currentPage.addText(ls.TheQSLOperators[0].Manager,
                                                                    (posx + (labelWidth/2)),
                                                                    (posy -
                                                                     (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                    predefinedFont.csHelvetica, baseFontSize + 3,
                                                                    new pdfColor(predefinedColor.Red));
                                            }
                                            break;
                                        case QslRoute.Direct:
                                            // Direct shows only the caption here. The address
                                            // itself is drawn on the following label when
                                            // printAddress is set.
                                            currentPage.addText("Via:", (posx + 10),
                                                                (posy -
                                                                 (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                predefinedFont.csHelvetica, baseFontSize);
                                            break;
                                        case QslRoute.Manager:
                                            currentPage.addText("To Manager", (posx + 10),
                                                                (posy -
                                                                 (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                predefinedFont.csHelvetica, baseFontSize);
                                            if (blackWhite)
                                            {
                                                currentPage.addText(ls.TheQSLOperators[0].Manager,
                                                                    (posx + (labelWidth/2)),
                                                                    (posy -
                                                                     (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                    predefinedFont.csHelvetica, baseFontSize + 3);
                                            }
                                            else
                                            {
                                                currentPage.addText(ls.TheQSLOperators[0].Manager,
                                                                    (posx + (labelWidth/2)),
                                                                    (posy -
                                                                     (baseFontSize*(5 + (ls.TheQSODataList.Count))) - 5),
                                                                    predefinedFont.csHelvetica, baseFontSize + 3,
                                                                    new pdfColor(predefinedColor.Red));
                                            }
                                            break;
                                    } 
                                }


                                // Country line. For Buro it uses the shipping country if one is
                                // set, otherwise a lookup. Other routings use the operator's own
                                // country.
                                if ((baseFontSize*(6 + (ls.TheQSODataList.Count))) + 5 <= labelHeight)
                                {
                                    if (ls.TheQSLOperators[0].Routing == QslRoute.Buro)
                                    {
                                        if (!string.IsNullOrEmpty(ls.TheQSLOperators[0].ShippingCountry))
                                        {
                                            currentPage.addText("Country: " + ls.TheQSLOperators[0].ShippingCountry,
                                                                (posx + 10),
                                                                (posy -
                                                                 (baseFontSize*(6 + (ls.TheQSODataList.Count))) - 5),
                                                                predefinedFont.csHelvetica, baseFontSize);
                                        }
                                        else
                                        {
                                            // Looks up the country for the manager field through
                                            // the shared country table, passing today's UTC date
                                            // as yyyy-MM-dd, and prints its CountryName.
                                            currentPage.addText("Country: " +
                                                                LogOM.Storage.Storage.TheCountries.SearchCallsign(
                                                                    ls.TheQSLOperators[0].Manager,
                                                                    DateTime.UtcNow.ToString("yyyy-MM-dd")).CountryName,
                                                                (posx + 10),
                                                                (posy - (baseFontSize*(6 + ls.TheQSODataList.Count)) - 5),
                                                                predefinedFont.csHelvetica, baseFontSize);
                                        }
                                    }
                                    else
                                    {
                                        currentPage.addText("Country: " + ls.TheQSLOperators[0].Country, (posx + 10),
                                                            (posy -
                                                             (baseFontSize*(6 + (ls.TheQSODataList.Count))) - 5),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                }

                                if ((baseFontSize*(7 + (ls.TheQSODataList.Count))) + 5 <= labelHeight)
                                {
                                    // Prints "QSL Please" when GetNextToPrint flagged the operator
                                    // because a QSO matched the configured request status,
                                    // otherwise "QSL for Me".
                                    if (ls.TheQSLOperators[0].RequestQSL)
                                    {
                                        currentPage.addText("QSL Please", (posx + 10),
                                                            (posy - (baseFontSize*(7 + (ls.TheQSODataList.Count))) - 5),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                    else
                                    {
                                        currentPage.addText("QSL for Me", (posx + 10),
                                                            (posy - (baseFontSize*(7 + (ls.TheQSODataList.Count))) - 5),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                }

                                if ((baseFontSize*(8 + (ls.TheQSODataList.Count))) + 5 <= labelHeight)
                                {
                                    // The operator's QSL message is the last possible line and is
                                    // printed only when not empty.
                                    if (!string.IsNullOrEmpty(ls.TheQSLOperators[0].Qslmsg))
                                    {
                                        currentPage.addText(ls.TheQSLOperators[0].Qslmsg, (posx + 10),
                                                            (posy - (baseFontSize*(8 + (ls.TheQSODataList.Count))) - 5),
                                                            predefinedFont.csHelvetica, baseFontSize);
                                    }
                                }
                            }
                            else
                            {
                                // Address label. "To:" sits one address font size below the top,
                                // and the address lines start at three sizes down, one size apart.
                                // With addressFontSize 10: "To:" at 10, lines at 30, 40, 50.
                                currentPage.addText("To:", (posx + 10), (posy - addressFontSize), predefinedFont.csHelvetica,
                                                    addressFontSize);
                                // Splits the address on newlines and drops empty pieces. An
                                // address built as "A B\n\nStreet 1" by GetNextToPrint becomes two
                                // lines, "A B" and "Street 1".
                                var splited = currentCall.Split(new[] {"\n"},
                                                                    StringSplitOptions.RemoveEmptyEntries);
                                
                                for (var i = 0; i < splited.Length; i ++)
                                {
                                    currentPage.addText(splited[i], (posx + 10), (posy - (addressFontSize*3) - (addressFontSize*i)),
                                                        predefinedFont.csHelvetica, addressFontSize);
                                }
                                // Clearing the pending address makes the next position fetch a new
                                // QSO set, so each address label follows exactly one QSO label.
                                currentCall = string.Empty;
                            }
                        }

                        if (isEnd)
                        {
                            break;
                        }
                    }

                    currentPage = null;

                } while (!isEnd);

                try
                {
                    // The file name is fixed, so each run overwrites the previous Print.pdf in the
                    // label folder.
                    doc.createPDF(Constants.Log4OMLabelFolder + @"\Print.pdf");
                    doc = null;

                    LogWriter.Write("Creating PDF file: " + Constants.Log4OMLabelFolder + @"\Print.pdf",
                                    LogWriter.Log4OmLogLevel.Information);

                    // Opening the file has its own try, so a failure to open it is logged apart
                    // from a failure to create it and does not hide a written file.
                    try
                    {
                        Process.Start(Constants.Log4OMLabelFolder + @"\Print.pdf");
                    }
                    catch (Exception ex3)
                    {
                        LogWriter.Write("Impossibile aprire file " + Constants.Log4OMLabelFolder + @"\Print.pdf", ex3);
                    }
                }
                catch (Exception ex)
                {
                    LogWriter.Write("Problemi con la creazione del PDF:", ex);
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Errore print labels", ex);
            }
        }

        /// <summary>
        /// Finds the first operator in workingLabelSet whose routing isn't None and that has
        /// printable QSOs. It copies that operator and up to maxQsos of those QSOs into a new set,
        /// builds its mailing address, then returns. If no operator qualifies, it sets isEnd
        /// instead. Each call handles at most one operator, so PrintLabels calls it once per label.
        /// </summary>
        private void GetNextToPrint(out LabelSet ls, out string address, out bool flag, int maxQsos)
        {
            // A fresh set on every call, so a label never carries QSOs from an earlier call.
            ls = new LabelSet();
            address = string.Empty;
            flag = true;

            try
            {
                foreach (QSLOperator qslOperator in workingLabelSet.TheQSLOperators)
                {
                    if (qslOperator.Routing == QslRoute.None) continue;
                    
                    // Printable QSOs are fetched per callsign. The taken ones are marked Printed
                    // below before this method returns.
                    var tempQsos = workingLabelSet.GetPrintableQSLByCallsign((qslOperator).Call);

                    if (tempQsos.Count > 0)
                    {
                        // The chosen operator becomes element 0 of the new set. PrintLabels reads
                        // its call, routing, country and message from that index.
                        ls.TheQSLOperators.Add(qslOperator);

                        // Only Direct and Manager produce an address. When a name is present, it
                        // is put on the first line and removed from the address text; otherwise
                        // the address is used as is. Other routings leave the address empty, so no
                        // address label follows.
                        switch (qslOperator.Routing)
                        {
                            case QslRoute.Direct:
                                if (!string.IsNullOrEmpty(qslOperator.OperatorName.Trim()))
                                {
                                    address = qslOperator.OperatorName + "\n" +
                                              (qslOperator.Address.Replace(qslOperator.OperatorName, string.Empty));
                                }
                                else
                                {
                                    address = qslOperator.Address;
                                }
                                break;
                            case QslRoute.Manager:
                                if (!string.IsNullOrEmpty(qslOperator.ManagerName.Trim()))
                                {
                                    address = qslOperator.ManagerName + "\n" +
                                              (qslOperator.ManagerAddress.Replace(qslOperator.ManagerName,
                                                                                  string.Empty));
                                }
                                else
                                {
                                    address = qslOperator.ManagerAddress;
                                }
                                break;
                        }

                        // Records that a QSO already matched the request rule. It appears only in
                        // the OnlyNotRequested clause below.
                        var addQSL = false;
                        // Takes the first maxQsos QSOs when there are more, otherwise all of them.
                        // Example: maxQsos 3 with 5 printable QSOs takes indexes 0 to 2 and leaves
                        // the other two for a later label.
                        if ((tempQsos.Count > maxQsos))
                        {
                            for (var qso = 0; qso < maxQsos; qso++)
                            {
                                // Sets RequestQSL on the chosen operator when a QSO's received
                                // status matches the user setting. OnlyNotRequested matches
                                // NotSent, OnlyRequested matches Requested, and Any matches
                                // either.
                                if ((!addQSL && LogOM.Storage.Storage.TheUserConfiguration.QslRequestLabelStatus == QslRequestLabelStatusEnum.OnlyNotRequested && tempQsos[qso].QslRcvd == QslStatus.NotSent)
                                    || (LogOM.Storage.Storage.TheUserConfiguration.QslRequestLabelStatus == QslRequestLabelStatusEnum.OnlyRequested && tempQsos[qso].QslRcvd == QslStatus.Requested)
                                    || (LogOM.Storage.Storage.TheUserConfiguration.QslRequestLabelStatus == QslRequestLabelStatusEnum.Any && (tempQsos[qso].QslRcvd == QslStatus.NotSent || tempQsos[qso].QslRcvd == QslStatus.Requested)))
                                {
                                    ls.TheQSLOperators[0].RequestQSL = true;
                                    addQSL = true;
                                }
                         
                                // Each QSO added to the label is marked Printed as it is taken.
                                tempQsos[qso].Printed = true;
                                ls.TheQSODataList.Add(tempQsos[qso]);
                            }
                        }
                        else
                        {
                            // Same request rule and marking as the branch above, applied to every
                            // printable QSO because they all fit on one label.
                            foreach (QSOData  oData in tempQsos)
                            {
                                if ((!addQSL && LogOM.Storage.Storage.TheUserConfiguration.QslRequestLabelStatus == QslRequestLabelStatusEnum.OnlyNotRequested && oData.QslRcvd == QslStatus.NotSent)
                                    || (LogOM.Storage.Storage.TheUserConfiguration.QslRequestLabelStatus == QslRequestLabelStatusEnum.OnlyRequested && oData.QslRcvd == QslStatus.Requested)
                                    || (LogOM.Storage.Storage.TheUserConfiguration.QslRequestLabelStatus == QslRequestLabelStatusEnum.Any && (oData.QslRcvd == QslStatus.NotSent || oData.QslRcvd == QslStatus.Requested)))
                                {
                                    ls.TheQSLOperators[0].RequestQSL = true;
                                    addQSL = true;
                                }
                                
                                oData.Printed = true;
                                ls.TheQSODataList.Add(oData);
                            }
                        }
                        // Returns after the first qualifying operator, so later operators are
                        // reached on later calls.
                        return;
                       
                    }

                }
                // Reached only when the loop finds no operator with printable QSOs. An exception
                // goes to the catch instead and leaves isEnd unchanged.
                isEnd = true;
            }
            catch (Exception ex)
            {
                LogWriter.Write("Error getting labels to print", ex);
            }
        }


     

        /// <summary>
        /// Draws fixed placeholder text on every grid position of a single page, using the same
        /// position formula as PrintLabels, so a format can be checked against real label stock.
        /// Text sizes and vertical offsets are fixed points and do not follow the format's label
        /// height.
        /// </summary>
        public void TestPrint(LabelFormat labelFormat, bool BlackWhite)
        {

            try
            {

                int posx, posy;
                pdfPage currentPage;

                pdfDocument doc = new pdfDocument("Log4OM", "Paolo Verdi");

                var pageWidth = CmToPoints(labelFormat.PageWidth);
                var pageHeight = CmToPoints(labelFormat.PageHeight);
                // Only one page is added, so the test covers just the Rows by Columns positions of
                // the first sheet.
                currentPage = doc.addPage(pageHeight, pageWidth);
                var labelWidth = CmToPoints(labelFormat.labelWidth);
                var labelHeight = CmToPoints(labelFormat.labelHeight);
                var TopMargin = CmToPoints(labelFormat.TopMargin);
                var LeftMargin = CmToPoints(labelFormat.LeftMargin);
                var corrVer = CmToPoints(labelFormat.CorrectiveVertical);
                var corrHor = CmToPoints(labelFormat.CorrectiveHorizontal);
                var printerTopMargin = CmToPoints(labelFormat.PrinterTopMargin);

                for (var rows = 1; rows <= labelFormat.Rows; rows++)
                {
                    for (var cols = 1; cols <= labelFormat.Columns; cols++)
                    {

                        posx = (LeftMargin + ((cols - 1) * labelWidth));
                        if (labelFormat.HorizontalProportional)
                        {
                            if (labelFormat.HorizontalInverted)
                            {
                                posx = posx + (corrHor * ((labelFormat.Columns) - (cols )));
                            }
                            else
                            {
                                posx = posx + (corrHor * ((cols - 1)));
                            }
                        }
                        else
                        {
                            posx = posx + corrHor;
                        }

                        posy = (pageHeight - printerTopMargin - TopMargin - ((rows - 1) * labelHeight));
                        if (labelFormat.VerticalProportional)
                        {
                            if (labelFormat.VerticalInverted)
                            {
                                posy = posy - (corrVer * ((labelFormat.Rows) - (rows )));
                            }
                            else
                            {
                                posy = posy - (corrVer * ((rows - 1)));
                            }
                        }
                        else
                        {
                            posy = posy - corrVer;
                        }

                        // Here the columns use integer tenths of 95% of the width, with no
                        // percentages. For example, columnsWidth = 190 gives 19*3 = 57 for Time and 19*9 =
                        // 171 for RST.
                        var columnsWidth = (int)(labelWidth * 0.95);
                        // Same layout as a real label: a small header, then "QSL" at mid-width,
                        // red unless BlackWhite.
                        currentPage.addText("my", (posx + 10), (posy - 10), predefinedFont.csHelvetica, 4);
                        if(BlackWhite)
                        {
                            currentPage.addText("QSL", (posx + (labelWidth / 2)), (posy - 10), predefinedFont.csHelvetica, 9);
                        }
                        else
                        {
                        currentPage.addText("QSL", (posx + (labelWidth / 2)), (posy - 10), predefinedFont.csHelvetica, 9, new pdfColor(predefinedColor.Red));
                        }

                        // The rule under the header is gray in colour mode and default-coloured in
                        // black and white.
                        if(BlackWhite)
                        {
                            currentPage.drawLine((posx + 10), (posy - 15), (posx + labelWidth - 20), (posy - 15));
                        }
                        else
                        {
                            currentPage.drawLine((posx + 10), (posy - 15), (posx + labelWidth - 20), (posy - 15),
                            new pdfColor(predefinedColor.Gray));
                        }

                        // Column titles sit 20 points below the top and sample values 25 points
                        // below. Band is at 5 tenths and Mode at 7 tenths, so a columnsWidth of
                        // 190 gives 95 and 133. Integer division truncates first: 199 also yields
                        // 19 per tenth.
                        currentPage.addText("Date", (posx + 10), (posy - 20), predefinedFont.csHelvetica, 4);
                        currentPage.addText("dd/mm/yyyy", (posx + 10), (posy - 25), predefinedFont.csHelvetica, 4);
                        currentPage.addText("Time", (posx + (columnsWidth / 10 * 3)), (posy - 20), predefinedFont.csHelvetica, 4);
                        currentPage.addText("hh:mm", (posx + (columnsWidth / 10 * 3)), (posy - 25), predefinedFont.csHelvetica, 4);
                        currentPage.addText("Band", (posx + (columnsWidth / 10 * 5)), (posy - 20), predefinedFont.csHelvetica, 4);
                        currentPage.addText("value", (posx + (columnsWidth / 10 * 5)), (posy - 25), predefinedFont.csHelvetica, 4);
                        currentPage.addText("Mode", (posx + (columnsWidth / 10 * 7)), (posy - 20), predefinedFont.csHelvetica, 4);
                        currentPage.addText("value", (posx + (columnsWidth / 10 * 7)), (posy - 25), predefinedFont.csHelvetica, 4);
                        currentPage.addText("RST", (posx + (columnsWidth / 10 * 9)), (posy - 20), predefinedFont.csHelvetica, 4);
                        currentPage.addText("value", (posx + (columnsWidth / 10 * 9)), (posy - 25), predefinedFont.csHelvetica, 4);
                        // The routing, country and request lines are at fixed 45, 55 and 65 points
                        // below the top.
                        currentPage.addText("To QSL Bureau or Last Route", (posx + 10), (posy - 45), predefinedFont.csHelvetica, 5);
                        currentPage.addText("Country: "+ "Countryname or address", (posx + 10), (posy - 55), predefinedFont.csHelvetica, 5);
                        currentPage.addText("QSL Please", (posx + 10), (posy - 65), predefinedFont.csHelvetica, 5);


                    }
                }
                currentPage = null;
                // Writes Test.pdf and opens it. Here Process.Start shares the single catch, so a
                // failure to open it is logged as a test label error.
                doc.createPDF(Constants.Log4OMLabelFolder + @"\Test.pdf");
                doc = null;

                Process.Start(Constants.Log4OMLabelFolder + @"\Test.pdf");

            }
            catch (Exception ex)
            {
                LogWriter.Write("Error creating test label", ex);
            }
            
            
        }

        /// <summary>
        /// 72 points per inch and 25.4 mm per inch, truncated to an integer. Example: 10 mm gives
        /// 28.35, which becomes 28.
        /// </summary>
        private int MmToPoints(double millimeters)
        {
            return (int)(millimeters * 72d / 25.4);
        }

        /// <summary>
        /// Converts centimetres to whole points, 72 per inch over 2.54 cm, truncating rather than
        /// rounding. Example: 21 cm gives 595.28, which becomes 595, and 29.7 cm gives 841.89,
        /// which becomes 841.
        /// </summary>
        private int CmToPoints(decimal cm)
        {
            return (int)((double)cm * 72d / 2.54);
        }

        /// <summary>
        /// Inverse of the millimetre conversion, without truncation. Example: 72 points gives 25.4
        /// mm.
        /// </summary>
        private double PointsToMm(double points)
        {
            return (points * 25.4 / 72d);
        }

        #endregion
    }

}
