/*
 * Aggregates logged QSOs into per-country worked and QSL statistics and answers worked/not-worked
 * queries from them. The list holds one Statistic per country; each Statistic has Band entries,
 * each Band has Mode entries, and every level keeps a WorkedStatus. AddCountryBand files one QSO
 * at the Mode level through MergeStatus, then merges the mode's status into its band and the
 * band's into its country, so parent levels carry the combined status of what was added beneath
 * them. The Worked overloads, GetWorkedCount and GetActive read those results back, matching
 * countries by exact CountryName.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Collections.Generic;
using System.Windows.Forms;
using LogOM.Common;

namespace LogOM.BE
{
    /// <summary>
    /// Entries are matched by Dxcc when QSOs are added but by CountryName in the Worked queries and
    /// GetCountry, so both fields must be filled for a country to be found by every method.
    /// </summary>
    [Serializable]
    [CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class CountryStatistics : List<Statistic>
    {
        #region constructors

        /// <summary>
        /// Create a new DXCC Award context object from a list of countries
        /// </summary>
        /// <param name="countries"></param>
        public CountryStatistics(Countries countries)
            : base()
        {
            // Each Statistic wraps the Country object taken from countries.CountryList itself, not
            // a copy, so the list starts with one entry per country whether worked or not.
            Statistic thisCountry;
            foreach (Country country in countries.CountryList)
            {
                thisCountry = new Statistic();
                thisCountry.TheCountry = country;
                this.Add(thisCountry);
            }
        }
        #endregion

        #region public methods

        /// <summary>
        /// Add a new country/band/mode to the context object
        /// </summary>
	    /// <param name="newBand">Band</param>
        /// <param name="newMode">Mode</param>
        /// <param name="qslRcvd">Value of the QSL Received field for this QSO</param>
        /// <param name="eqslRcvd">Value of the EQSL Received field for this QSO</param>
        /// <param name="lotwRcvd">Value of the LOTW Received field for this QSO</param>
        /// <param name="qslSent">Value of the QSL Sent field for this QSO</param>
        /// <param name="eqslSent">Value of the EQSL Sent field for this QSO</param>
        /// <param name="lotwSent">Value of the LOTW Sent field for this QSO</param>
        /// <param name="dxcc">The DXCC value for this QSO</param>
        public void AddCountryBand(string newBand, string newMode, string qslRcvd
            , string eqslRcvd, string lotwRcvd, string qslSent, string eqslSent, string lotwSent
            , string dxcc, SubmissionStatusEnum qslSubmissionStatus, Countries countries)
        {
			try
			{
                bool countryFound = false;

                // The name comes from the supplied country table; a Dxcc with no entry there gives
                // an empty name and the QSO is dropped without being recorded or logged.
                string countryName = countries.GetByDxcc(dxcc).CountryName;

				if (string.IsNullOrEmpty(countryName))
				{
                    return;
				}

		        // Entries are found by Dxcc string equality; once one matches, every path inside
		        // returns, so at most one entry is updated per call.
		        for(int countryIndex=0; countryIndex < this.Count; countryIndex++)
		        {
		            if(this[countryIndex].TheCountry.Dxcc == dxcc)
		            {
	                    countryFound = true;

			            // So we already have a DXCC so try find the band 
			            foreach (Band item in this[countryIndex].TheBands)
			            {
				            // Band and mode names are compared exactly and case-sensitively here,
				            // whereas Worked(countryName, band) compares band names ignoring case.
				            if(item.BandName == newBand)
				            {
				                // Found the band so we find the mode 
				                foreach(Mode itemMode in item.TheModes)
				                {
					                if(itemMode.RadioModeName == newMode)
					                {
						                // Merge in whatever status we have for this mode. 
	
                                        if (itemMode.IsPhone)
                                        {
                                            // IsPhone, IsCW and IsDigital are each checked on
                                            // their own, and every flag that is set gets its own
                                            // merge into the matching status item; a mode with
                                            // none set leaves its status as it was.
                                            MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, itemMode.WorkedStatus.Phone);
                                        }
	
                                        if (itemMode.IsCW)
                                        {
                                            MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, itemMode.WorkedStatus.Cw);
                                        }
	
                                        if (itemMode.IsDigital)
                                        {
                                            MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, itemMode.WorkedStatus.Digital);
                                        }

                                        // Update parent band with new mode status
                                        item .WorkedStatus.Merge(itemMode.WorkedStatus);

                                        // Update parent country with new band status
                                        this [countryIndex].WorkedStatus.Merge (item.WorkedStatus);
                                        // The QSO has been merged into an existing country, band
                                        // and mode, so the creation paths below are skipped.
                                        return;
					                }
				                }

				                // Didn't find the mode so create it. 
				                Mode createMode = new Mode(newMode);

                                // A newly created mode keeps the status object made by its own
                                // constructor and does not share the band's status.
                                if (createMode.IsPhone)
                                {
                                    MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, createMode.WorkedStatus.Phone);
                                }

                                if (createMode.IsCW)
                                {
                                    MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, createMode.WorkedStatus.Cw);
                                }

                                if (createMode.IsDigital)
                                {
                                    MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, createMode.WorkedStatus.Digital);
                                }

                                // The mode's own status is filled before it is attached, and the
                                // merges that follow pass it up to the band and the country in
                                // this same call.
                                item .TheModes.Add (createMode);
								// Update parent band with new mode status
                                item .WorkedStatus.Merge(createMode.WorkedStatus);

                                // Update parent country with new band status
                                this [countryIndex].WorkedStatus.Merge (item.WorkedStatus);
                                return;
				            }
			            }
			
                        // didn't find the band so create it. 
			            Band newBand2 = new Band();
			            // No band of that name exists yet for this country: a band holding just
			            // this mode is created, attached to the country and merged upward like the
			            // other paths.
			            newBand2.BandName = (newBand);
                            
	                    // Built with the Mode(string) constructor; the new-country path below uses
	                    // Mode() and then sets RadioModeName.
	                    Mode createMode2 = new Mode(newMode);

                        if (createMode2.IsPhone)
                        {
                            MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, createMode2.WorkedStatus.Phone);
                        }

                        if (createMode2.IsCW)
                        {
                            MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, createMode2.WorkedStatus.Cw);
                        }

                        if (createMode2.IsDigital)
                        {
                            MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, createMode2.WorkedStatus.Digital);
                        }

                        newBand2.TheModes.Add(createMode2);
                        // The band is attached to the country before its status is merged up, so
                        // the country sees the new band even if a later merge throws.
                        this [countryIndex].TheBands.Add (newBand2);

						// Update parent band with new mode status
                        newBand2.WorkedStatus.Merge(createMode2.WorkedStatus);

                        // Update parent country with new band status
                        this[countryIndex].WorkedStatus.Merge(newBand2.WorkedStatus);
                        return;
                    }
                }				

                // Reached only when no entry had this Dxcc, e.g. a country missing from the table
                // the list was built from; a new Statistic with one band and one mode is built
                // from scratch.
                if (!countryFound)
                {
                    // Didn't find the country so create it with defaults.
				    Statistic newItem = new Statistic();
	                // Only CountryName and Dxcc are set on this country; its other fields keep
	                // whatever the Statistic constructor provided.
	                newItem.TheCountry.CountryName = countryName;
                    newItem.TheCountry.Dxcc = dxcc;
				
				    Band newBand2 = new Band();
				    newBand2.BandName = newBand;
				
				    Mode newMode2 = new Mode();
				    newMode2.RadioModeName = newMode;
					
                    if (newMode2.IsPhone)
                    {
                        MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMode2.WorkedStatus.Phone);
                    }

                    if (newMode2.IsCW)
                    {
                        MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMode2.WorkedStatus.Cw);
                    }

                    if (newMode2.IsDigital)
                    {
                        MergeStatus(qslRcvd, eqslRcvd, lotwRcvd, qslSent, eqslSent, lotwSent, qslSubmissionStatus, newMode2.WorkedStatus.Digital);
                    }

                    newBand2.TheModes.Add(newMode2);
                    newItem.TheBands.Add(newBand2);

                    // Update parent band with new mode status
                    newBand2.WorkedStatus.Merge(newMode2.WorkedStatus);

                    // Update parent country with new band status
                    newItem .WorkedStatus.Merge(newBand2.WorkedStatus);
                    // Appended at the end, after the entries created by the constructor.
                    this .Add (newItem);
                }
			}
		 	catch (Exception ex)
		 	{
				// Any exception is logged together with every input of the call and otherwise
				// swallowed, so the list may be left partly updated, e.g. with a band attached but
				// its status not yet merged up.
				LogWriter.Write ("Band: "+newBand+", Mode: "+newMode+", Received: "+qslRcvd+"/"+eqslRcvd+"/"+lotwRcvd+", Sent: "+qslSent+"/"+eqslSent+"/"+lotwSent+", DXCC: "+dxcc+", SubmissionStatus: "+qslSubmissionStatus.ToString(), ex);
		 	}
		}

        /// <summary>
        /// Each of the six status fields moves only toward a lower enum value: the incoming code is
        /// mapped to a status, which replaces the stored one only when it is lower. The stored
        /// value is therefore the lowest status seen across all QSOs merged into this item,
        /// whatever order they arrive in.
        /// </summary>
        private static void MergeStatus(string qslRcvd, string eqslRcvd, string lotwRcvd, string qslSent, string eqslSent, string lotwSent, SubmissionStatusEnum qslSubmissionStatus, StatusItem statistic)
        {
            switch (qslRcvd)
            {
                case "V":
                    if (statistic.QslRcvdStatus > ReceivedStatusEnum.Verified)
                        statistic.QslRcvdStatus = ReceivedStatusEnum.Verified;
                    break;
                case "Y":
                    // For Y the submission state decides: when the card is marked Submitted it
                    // counts as Submitted instead of Confirmed. Only the paper QSL field takes
                    // this into account.
                    ReceivedStatusEnum qslStatus = ReceivedStatusEnum.Confirmed;
                    if (qslSubmissionStatus == SubmissionStatusEnum.Submitted)
                        qslStatus = ReceivedStatusEnum.Submitted;
                    if (statistic.QslRcvdStatus > qslStatus)
                        statistic.QslRcvdStatus = qslStatus;
                    break;
                case "R":
                    if (statistic.QslRcvdStatus > ReceivedStatusEnum.Requested)
                        statistic.QslRcvdStatus = ReceivedStatusEnum.Requested;
                    break;
                case "N":
                case "":
                    if (statistic.QslRcvdStatus > ReceivedStatusEnum.Worked)
                        statistic.QslRcvdStatus = ReceivedStatusEnum.Worked;
                    break;
                case "I":
                    if (ReceivedStatusEnum.Invalid < statistic.QslRcvdStatus)
                        statistic.QslRcvdStatus = ReceivedStatusEnum.Invalid;
                    break;
            }

            // eQSL received uses the same mapping as paper QSL except that Y maps to Confirmed
            // without looking at the submission state.
            switch (eqslRcvd)
            {
                case "V":
                    if (statistic.EqslRcvdStatus > ReceivedStatusEnum.Verified)
                        statistic.EqslRcvdStatus = ReceivedStatusEnum.Verified;
                    break;
                case "Y":
                    if (statistic.EqslRcvdStatus > ReceivedStatusEnum.Confirmed)
                        statistic.EqslRcvdStatus = ReceivedStatusEnum.Confirmed;
                    break;
                case "R":
                    if (statistic.EqslRcvdStatus > ReceivedStatusEnum.Requested)
                        statistic.EqslRcvdStatus = ReceivedStatusEnum.Requested;
                    break;
                case "N":
                case "":
                    if (statistic.EqslRcvdStatus > ReceivedStatusEnum.Worked)
                        statistic.EqslRcvdStatus = ReceivedStatusEnum.Worked;
                    break;
                case "I":
                    if (ReceivedStatusEnum.Invalid < statistic.EqslRcvdStatus)
                        statistic.EqslRcvdStatus = ReceivedStatusEnum.Invalid;
                    break;
            }

            switch (lotwRcvd)
            {
                case "V":
                    if (statistic.LotwRcvdStatus > ReceivedStatusEnum.Verified)
                        statistic.LotwRcvdStatus = ReceivedStatusEnum.Verified;
                    break;
                // For LoTW, Y maps to Verified, the same as V.
                case "Y":
                    if (statistic.LotwRcvdStatus > ReceivedStatusEnum.Verified)
                        statistic.LotwRcvdStatus = ReceivedStatusEnum.Verified;
                    break;
                case "R":
                    if (statistic.LotwRcvdStatus > ReceivedStatusEnum.Requested)
                        statistic.LotwRcvdStatus = ReceivedStatusEnum.Requested;
                    break;
                case "N":
                case "":
                    if (statistic.LotwRcvdStatus > ReceivedStatusEnum.Worked)
                        statistic.LotwRcvdStatus = ReceivedStatusEnum.Worked;
                    break;
                case "I":
                    if (ReceivedStatusEnum.Invalid < statistic.LotwRcvdStatus)
                        statistic.LotwRcvdStatus = ReceivedStatusEnum.Invalid;
                    break;
            }

            // Sent codes: Y maps to Sent, Q to Queued, R to Requested, N to NotSent; any other
            // value, empty and null included, falls to the default branch and maps to Undefined,
            // unlike the received switches where an empty string means Worked.
            switch (qslSent)
            {
                case "Y":
                    if (SentStatusEnum.Sent < statistic.QslSentStatus)
                        statistic.QslSentStatus = SentStatusEnum.Sent;
                    break;
                case "Q":
                    if (SentStatusEnum.Queued < statistic.QslSentStatus)
                        statistic.QslSentStatus = SentStatusEnum.Queued;
                    break;
                case "R":
                    if (SentStatusEnum.Requested < statistic.QslSentStatus)
                        statistic.QslSentStatus = SentStatusEnum.Requested;
                    break;
                case "N":
                    if (SentStatusEnum.NotSent < statistic.QslSentStatus)
                        statistic.QslSentStatus = SentStatusEnum.NotSent;
                    break;
                default:
                    if (SentStatusEnum.Undefined < statistic.QslSentStatus)
                        statistic.QslSentStatus = SentStatusEnum.Undefined;
                    break;
            }

            // eQSL sent uses the same mapping as paper QSL sent.
            switch (eqslSent)
            {
                case "Y":
                    if (SentStatusEnum.Sent < statistic.EqslSentStatus)
                        statistic.EqslSentStatus = SentStatusEnum.Sent;
                    break;
                case "Q":
                    if (SentStatusEnum.Queued < statistic.EqslSentStatus)
                        statistic.EqslSentStatus = SentStatusEnum.Queued;
                    break;
                case "R":
                    if (SentStatusEnum.Requested < statistic.EqslSentStatus)
                        statistic.EqslSentStatus = SentStatusEnum.Requested;
                    break;
                case "N":
                    if (SentStatusEnum.NotSent < statistic.EqslSentStatus)
                        statistic.EqslSentStatus = SentStatusEnum.NotSent;
                    break;
                default:
                    if (SentStatusEnum.Undefined < statistic.EqslSentStatus)
                        statistic.EqslSentStatus = SentStatusEnum.Undefined;
                    break;
            }

            // LoTW sent uses the same mapping as the other two sent fields.
            switch (lotwSent)
            {
                case "Y":
                    if (SentStatusEnum.Sent < statistic.LotwSentStatus)
                        statistic.LotwSentStatus = SentStatusEnum.Sent;
                    break;
                case "Q":
                    if (SentStatusEnum.Queued < statistic.LotwSentStatus)
                        statistic.LotwSentStatus = SentStatusEnum.Queued;
                    break;
                case "R":
                    if (SentStatusEnum.Requested < statistic.LotwSentStatus)
                        statistic.LotwSentStatus = SentStatusEnum.Requested;
                    break;
                case "N":
                    if (SentStatusEnum.NotSent < statistic.LotwSentStatus)
                        statistic.LotwSentStatus = SentStatusEnum.NotSent;
                    break;
                default:
                    if (SentStatusEnum.Undefined < statistic.LotwSentStatus)
                        statistic.LotwSentStatus = SentStatusEnum.Undefined;
                    break;
            }
        }

        /// <summary>
        /// Get the context object for the selected country
        /// </summary>
        /// <param name="countryName">Country name</param>
        /// <returns></returns>
        public Statistic GetCountry(string countryName)
        {
            // Returns the stored Statistic itself, so changes by the caller show up in this list;
            // a miss returns a new Statistic that is not added to the list.
            foreach (Statistic theStatistic in this)
            {
                if (theStatistic.TheCountry.CountryName == countryName)
                {
                    return theStatistic;
                }
            }

            // Can't find it so we will create an empty default to send back.
            return new Statistic();
        }

        /// <summary>
        /// Same as GetCountry but matched by Dxcc, the key AddCountryBand uses.
        /// </summary>
        public Statistic GetCountryByDxcc(string dxcc)
        {
            foreach (Statistic theStatistic in this)
            {
                if (theStatistic.TheCountry.Dxcc == dxcc)
                {
                    return theStatistic;
                }
            }

            // Can't find it so we will create an empty default to send back.
            return new Statistic();
        }

        /// <summary>
        /// Check if the selected country has been worked
        /// </summary>
        /// <param name="countryName">Country name</param>
        /// <returns>Yes or No</returns>
        public bool Worked(string countryName)
        {
            // Only the first entry with this exact name is consulted; an unknown name gives false.
            foreach (Statistic theStatistic in this)
            {
                if (theStatistic.TheCountry.CountryName == countryName)
                {
                    return theStatistic.Worked;
                }
            }

            return false;
        }

        /// <summary>
        /// Check if the selected country/band combination has been worked
        /// </summary>
        /// <param name="band">Band</param>
        /// <param name="countryName">Country name</param>
        /// <returns></returns>
        public bool Worked(string countryName, string band)
        {
            // A band entry exists only once a QSO was added for it, so finding the band answers
            // true; band names are compared via ToUpper, ignoring case. The search stops at the
            // first entry with this name, returning false if that entry lacks the band.
            foreach (Statistic theStatistic in this)
            {
                if (theStatistic.TheCountry.CountryName == countryName)
                {
                    foreach (Band theBand in theStatistic.TheBands)
                    {
                        if (theBand.BandName.ToUpper() == band.ToUpper())
                        {
                            return true;
                        }
                    }
                    return false;
                }
            }

            return false;
        }

        /// <summary>
        /// Check if the selected country/mode combination has been worked
        /// </summary>
        /// <param name="mode">Mode</param>
        /// <param name="countryName">Country name</param>
        /// <returns></returns>
        public bool Worked(string countryName, BandPlanEmissionTypeEnum mode)
        {
            foreach (Statistic theStatistic in this)
            {
                if (theStatistic.TheCountry.CountryName == countryName)
                {
                    // Reads the country-level status, which holds the merged status of all its
                    // bands and modes; any emission type other than CW, DIGITAL and PHONE answers
                    // false.
                    switch (mode)
                    {
                        case BandPlanEmissionTypeEnum.CW:
                            if (theStatistic.WorkedStatus.Cw.Worked)
                            {
                                return true;
                            }
                            else
                            {
                                return false;
                            }
                        case BandPlanEmissionTypeEnum.DIGITAL:
                            if (theStatistic.WorkedStatus.Digital.Worked)
                            {
                                return true;
                            }
                            else
                            {
                                return false;
                            }
                        case BandPlanEmissionTypeEnum.PHONE:
                            if (theStatistic.WorkedStatus.Phone.Worked)
                            {
                                return true;
                            }
                            else
                            {
                                return false;
                            }
                        default:
                            return false;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Check if the selected country/band combination has been worked
        /// </summary>
        /// <param name="band">Band</param>
        /// <param name="countryName">Country name</param>
        /// <param name="countryWorked">Indicator of whether the country has been worked</param>
        /// <returns></returns>
        public bool Worked(string countryName, string band, out bool countryWorked)
        {
            // countryWorked is set from the country whenever the name is found, even when the band
            // is not, and stays false when the name is unknown.
            countryWorked = false;
            foreach (Statistic theStatistic in this)
            {
                if (theStatistic.TheCountry.CountryName == countryName)
                {
                    countryWorked = theStatistic.Worked;
                    foreach (Band theBand in theStatistic.TheBands)
                    {
                        if (theBand.BandName.ToUpper() == band.ToUpper())
                        {
                            return true;
                        }
                    }
                    return false;
                }
            }

            return false;
        }

        public CountryStatistics GetActive()
        {
            try
            {
                // An empty Countries makes the constructor produce an empty list to fill.
                CountryStatistics retInfo = new CountryStatistics(new Countries());
                foreach (Statistic itemStatistic in this)
                {
                    if (itemStatistic.TheCountry.Active)
                    {
                        // Each active entry is added through Statistic.Clone rather than by
                        // reference.
                        retInfo.Add((Statistic)itemStatistic.Clone());
                    }
                }
                // Sorts with Statistic's default comparison; any exception, including one from
                // Sort, returns an empty list instead.
                retInfo.Sort();
                return retInfo;
            }
            catch
            {
                return new CountryStatistics(new Countries());
            }
        }

        /// <summary>
        /// Counts entries whose Worked flag is set, so each entry counts once however many bands
        /// and modes it has.
        /// </summary>
        public int GetWorkedCount()
        {
            int RetVal = 0;
            foreach (Statistic itemStatistic in this)
            {
                if (itemStatistic.Worked)
                {
                    RetVal++;
                }
            }
            return RetVal;
        }
        #endregion
    }
}
