/*
 * Works out the country, DXCC, ARRL prefix, continent and CQ/ITU zones for a contact, or for a
 * Country record, from a callsign. It draws on the local country table, ClubLog exception data and
 * an SCL list, all reached through the static Storage. The lookups run in a fixed order: a
 * callsign or prefix search, then the ClubLog exception record, then the ClubLog zone exception,
 * then SCL. Each later stage overwrites what the earlier ones set, and the last three run only
 * when TheUserConfiguration enables them and the caller asks for them. CheckQSOCountry is the
 * fallback whenever a callsign search gives an invalid country. The ExtractCallsign overloads and
 * GetTempCallsign split a raw call into a base callsign and a slash-free prefix or suffix part;
 * GetExternalInformations uses that part to decide whether to search again.
 */
using System;
using System.Linq;
using LogOM.Storage;
using System.Windows;
using LogOM.Common;
using LogOM.BE;

namespace LogOM.BL
{
    /// <summary>
    /// Metodos compartilhados e ideus.
    /// </summary>
    public static class SharedFunctionsManagement
    {
        /// <summary>
        /// Updates qso in place, and failures are logged per stage so later stages still run, which
        /// can leave qso partly updated. The callsign searches take qso.QsoDate, while date goes
        /// only to the ClubLog and SCL lookups and to CheckQSOCountry. historic switches between
        /// the date-bound lookups and the "actual" ones.
        /// </summary>
        public static void GetExternalInformations(QSO qso, string fullCallsign, string date, bool searchCallsign, bool searchClublog, bool searchScl, bool historic)
        {
            Country wrkCountry;
            SCLItem wrkScl;
            SCLItems wrkScls;
            string previousDxcc;
            LogWriter.Write("Dxcc começo: " + qso.Dxcc + " Country: " + qso.Country, LogWriter.Log4OmLogLevel.DEBUG);
            // A fresh callsign search runs when the caller forces it or when no DXCC is set yet
            // (null, empty or "0"). Otherwise the stored DXCC is kept unless the call carries a
            // prefix or suffix part.
            if (searchCallsign || string.IsNullOrEmpty(qso.Dxcc) || qso.Dxcc == "0")
            {
                try
                {
                    // previousDxcc holds the DXCC from before the search, so zones are replaced
                    // only when they are 0 or the entity changed. For example, with Dxcc "1" and
                    // Cqz 5, a search that also returns "1" keeps Cqz 5, while a search that
                    // returns a different DXCC loads that country's zone.
                    previousDxcc = qso.Dxcc;
                    wrkCountry = new Country();

                    // historic makes the search dated by qso.QsoDate; otherwise the undated
                    // SearchCallsign overload is used.
                    if (historic)
                    {
                        wrkCountry = Storage.Storage.TheCountries.SearchCallsign(fullCallsign, qso.QsoDate);
                    }
                    else
                    {
                        wrkCountry = Storage.Storage.TheCountries.SearchCallsign(fullCallsign);
                    }
                    LogWriter.Write("Pais ClubLog: " + wrkCountry.CountryName, LogWriter.Log4OmLogLevel.DEBUG);
                    if (wrkCountry.Valid)
                    {
                        qso.Country = wrkCountry.CountryName;
                        qso.Dxcc = wrkCountry.Dxcc;
                        qso.Pfx = wrkCountry.ArrlPrefix;
                        qso.Cont = wrkCountry.Continent;
                        if ((qso.Cqz == 0) || (previousDxcc != qso.Dxcc))
                        {
                            // int.Parse throws on a non-numeric zone string. The catch below then
                            // logs it, and fields assigned before the throw stay changed.
                            qso.Cqz = int.Parse(wrkCountry.CqZone);
                        }
                        if ((qso.Ituz == 0) || (previousDxcc != qso.Dxcc))
                        {
                            qso.Ituz = int.Parse(wrkCountry.ItuZone);
                        }
                    }
                    else
                    {
                        // An invalid search result falls back to the stored DXCC, then the stored
                        // country name, then a dated callsign search.
                        CheckQSOCountry(qso, fullCallsign, date);
                    }

                }
                catch (Exception ex)
                {
                    LogWriter.Write("Erro em obter os dados do indicativo " + fullCallsign, ex);
                }
            }
            else
            {
                string callsign = string.Empty;
                string prefix = string.Empty;
                // Only the prefix output is used here. For example, "PY2/W1AW" gives prefix "PY2"
                // and plain "W1AW" gives an empty prefix. If extraction fails, hasPrefix stays
                // false and CheckQSOCountry runs.
                bool extracted = ExtractCallsign(fullCallsign, out callsign, out prefix);
                bool hasPrefix = false;
                if (extracted)
                {
                    hasPrefix = prefix.Replace("/", string.Empty).Length > 0;
                }
                if (hasPrefix)
                {
                    try
                    {
                        previousDxcc = qso.Dxcc;
                        // This branch always searches with qso.QsoDate, whatever historic is. It
                        // changes qso only when the result names a different DXCC than the stored
                        // one; a matching DXCC leaves qso untouched here.
                        wrkCountry = Storage.Storage.TheCountries.SearchCallsign(fullCallsign, qso.QsoDate);
                        if (previousDxcc != wrkCountry.Dxcc)
                        {
                            LogWriter.Write("Pais ClubLog: " + wrkCountry.CountryName, LogWriter.Log4OmLogLevel.DEBUG);
                            if (wrkCountry.Valid)
                            {
                                qso.Country = wrkCountry.CountryName;
                                qso.Dxcc = wrkCountry.Dxcc;
                                qso.Pfx = wrkCountry.ArrlPrefix;
                                qso.Cont = wrkCountry.Continent;
                                // Here the entity has changed, so both zones are overwritten
                                // unconditionally rather than only when they are 0.
                                qso.Cqz = int.Parse(wrkCountry.CqZone);
                                qso.Ituz = int.Parse(wrkCountry.ItuZone);
                            }
                            else
                            {
                                CheckQSOCountry(qso, fullCallsign, date);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Erro em obter os dados do indicativo " + fullCallsign, ex);
                    }
                }
                else
                {
                    // A call with no prefix or suffix part keeps its DXCC, and CheckQSOCountry
                    // only refreshes the other fields from the tables, filling zones that are 0.
                    CheckQSOCountry(qso, fullCallsign, date);
                }
            }

            ExceptionRecord exceptionRecord;
            bool correctDateTime;
            string dxcc;
            int zone;

            //ClubLog Exceptions e Cq Zone
            if (Storage.Storage.TheUserConfiguration.UseClubLogLookup.Equals(true))
            {
                ///ClubLog Exceptions Lookup
                if (searchClublog.Equals(true))
                {
                    try
                    {
                        // Either lookup replaces the new ExceptionRecord, and a null result means
                        // no exception applies. correctDateTime is set by the lookup and only
                        // decides the "ClublogDatabase" tag.
                        correctDateTime = false;
                        exceptionRecord = new ExceptionRecord();
                        if (historic)
                        {
                            exceptionRecord = Storage.Storage.TheClubLogDatabase.GetExceptionRecord(fullCallsign, date, out correctDateTime);
                        }
                        else
                        {
                            exceptionRecord = Storage.Storage.TheClubLogDatabase.GetActualExceptionRecord(fullCallsign, out correctDateTime);
                        }

                        if (correctDateTime)
                        {
                            qso.QsoTag.Add("ClublogDatabase");
                        }

                        if (exceptionRecord != null)
                        {
                            LogWriter.Write("Houve o retorno no ClubLog do Callsign: ", LogWriter.Log4OmLogLevel.DEBUG);
                            qso.QsoTag.Add("ClublogException");
                            // dxcc keeps the DXCC from the callsign stage, so zones are replaced
                            // only if they are 0 or the ClubLog entity differs. When they are
                            // replaced, a positive zone in the record wins; otherwise the country
                            // table's zone is parsed.
                            dxcc = qso.Dxcc;
                            qso.Dxcc = exceptionRecord.Adif.ToString();
                            // The country name is taken from the table entry for the record's ADIF
                            // number, while the continent is taken from the record itself. Pfx is
                            // not changed by this stage.
                            wrkCountry = Storage.Storage.TheCountries.GetByDxcc(qso.Dxcc);
                            qso.Country = wrkCountry.CountryName;
                            qso.Cont = exceptionRecord.Cont;
                            if ((qso.Cqz == 0) | (dxcc != qso.Dxcc))
                            {
                                if (exceptionRecord.Cqz > 0)
                                {
                                    qso.Cqz = exceptionRecord.Cqz;
                                }
                                else
                                {
                                    qso.Cqz = int.Parse(wrkCountry.CqZone);
                                }
                            }
                            if ((qso.Ituz == 0) | (dxcc != qso.Dxcc))
                            {
                                if (exceptionRecord.Ituz > 0)
                                {
                                    qso.Ituz = exceptionRecord.Ituz;
                                }
                                else
                                {
                                    qso.Ituz = int.Parse(wrkCountry.ItuZone);
                                }
                            }
                            // The record's latitude and longitude are divided by 100 before the
                            // locator conversion, so 4550 becomes 45.5. Lat and Lon store the
                            // undivided values as text.
                            qso.Gridsquare = MaidenheadLocator.LatLongToLocator(exceptionRecord.Latitude / 100d, exceptionRecord.Longitude / 100d);
                            qso.Lat = exceptionRecord.Latitude.ToString();
                            qso.Lon = exceptionRecord.Longitude.ToString();
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Erro em consultar o exceptionRecord no ClubLog para o Callsign: " + fullCallsign, ex);
                    }

                    //Cq Zone
                    try
                    {
                        // This runs whether or not an exception record was found. Only a positive
                        // zone replaces Cqz, and since it comes after the record, it overrides the
                        // record's zone.
                        zone = 0;
                        if (historic)
                        {
                            LogWriter.Write("Obtem a zona CQ do ClubLog Historicamente", LogWriter.Log4OmLogLevel.DEBUG);
                            zone = Storage.Storage.TheClubLogDatabase.GetZoneException(fullCallsign, date);
                        }
                        else
                        {
                            zone = Storage.Storage.TheClubLogDatabase.GetActualZoneException(fullCallsign);
                        }
                        if (zone > 0)
                        {
                            qso.Cqz = zone;
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Erro em consutar o CQZone no ClubLog para o Callsign: " + fullCallsign, ex);
                    }
                }
            }

            //DXCC SCL
            if (Storage.Storage.TheUserConfiguration.UseSclLookup.Equals(true))
            {
                if (searchScl.Equals(true))
                {
                    try
                    {
                        // Both modes need a DateTime, so date is passed through
                        // Functions.ConvertDate and then DateTime.Parse. A date that cannot be
                        // parsed throws, and the catch below logs it and skips the whole SCL
                        // stage.
                        wrkScls = new SCLItems();
                        if (historic)
                        {
                            wrkScls = Storage.Storage.TheScl.GetByCallsign(fullCallsign, DateTime.Parse(Functions.ConvertDate(date)));
                        }
                        else
                        {
                            wrkScls = Storage.Storage.TheScl.GetActualByCallsign(fullCallsign, DateTime.Parse(Functions.ConvertDate(date)));
                        }

                        if (wrkScls.Count > 0)
                        {
                            qso.QsoTag.Add("SclDatabase");
                        }

                        // "SclDatabase" is added for any matching entry, but fields change only
                        // when GetActive returns one. That entry's DXCC overrides every earlier
                        // stage, and Iota is copied even when it is empty.
                        wrkScl = wrkScls.GetActive();

                        if (wrkScl != null)
                        {
                            LogWriter.Write("Obtendo os dados do SCL ", LogWriter.Log4OmLogLevel.DEBUG);
                            qso.QsoTag.Add("SclException");
                            qso.Dxcc = wrkScl.Dxcc;
                            qso.Iota = wrkScl.Iota;
                            if (!string.IsNullOrEmpty(wrkScl.Iota))
                            {
                                qso.QsoTag.Add("Iota: " + wrkScl.Iota);
                            }
                            wrkCountry = Storage.Storage.TheCountries.GetByDxcc(wrkScl.Dxcc);
                            qso.Country = wrkCountry.CountryName;
                            qso.Cont = wrkCountry.Continent;

                            zone = 0;
                            // TryParse keeps the previous zone when the table value is not
                            // numeric, where the stages above would throw. A numeric value
                            // overwrites the zone unconditionally.
                            if (int.TryParse(wrkCountry.CqZone, out zone))
                            {
                                qso.Cqz = zone;
                            }

                            zone = 0;
                            if (int.TryParse(wrkCountry.ItuZone, out zone))
                            {
                                qso.Ituz = zone;
                            }

                            qso.QslVia = wrkScl.QslInfo;
                            // The grid comes from the country rather than from the SCL entry, and
                            // it replaces any grid set from a ClubLog record.
                            qso.Gridsquare = MaidenheadLocator.ObtainLocatorFromCountry(wrkCountry);
                            qso.QsoTag.Add("Qsl via: " + wrkScl.QslInfo);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogWriter.Write("Erro em consultar o Sclubes para o Callsign: " + fullCallsign, ex);
                    }
                }
            }
        }

        /// <summary>
        /// Runs the same stage order as GetExternalInformations on a Country instead of a QSO and
        /// returns the resulting instance, which may not be the one passed in. Tags go onto
        /// whichever instance is current at the time. When searchCallsign is false, country must
        /// not be null because its Dxcc is read. ClubLog failures are swallowed silently, while SCL
        /// failures reach the caller.
        /// </summary>
        public static Country GetCountryInformations(Country country, string fullCallsign, string date, bool searchCallsign, bool searchClublog, bool searchScl, bool historic)
        {
            SCLItem wrkScl;
            SCLItems wrkScls;
            if (searchCallsign || (country.Dxcc == "0" || string.IsNullOrEmpty(country.Dxcc)))
            {
                if (historic)
                {
                    // The historic search here is given the date string, where
                    // GetExternalInformations passes qso.QsoDate.
                    country = Storage.Storage.TheCountries.SearchCallsign(fullCallsign, date);
                }
                else
                {
                    country = Storage.Storage.TheCountries.SearchCallsign(fullCallsign);
                }
            }

            ExceptionRecord exceptionRecord;
            bool correctDateTime;
            double wrkNumber;
            string wrkLatitude;
            string wrkLongitude;
            string wrkDegrees;
            string wrkMinutes;


            ///ClubLog Exceptions Lookup
            if (Storage.Storage.TheUserConfiguration.UseClubLogLookup.Equals(true))
            {
                if (searchClublog.Equals(true))
                {
                    try
                    {
                        correctDateTime = false;
                        exceptionRecord = new ExceptionRecord();
                        if (historic)
                        {
                            exceptionRecord = Storage.Storage.TheClubLogDatabase.GetExceptionRecord(fullCallsign, date, out correctDateTime);
                        }
                        else
                        {

                            exceptionRecord = Storage.Storage.TheClubLogDatabase.GetActualExceptionRecord(fullCallsign, out correctDateTime);
                        }

                        if (correctDateTime)
                        {
                            country.CountryTag.Add("ClublogDatabase");
                        }

                        if (exceptionRecord != null)
                        {
                            // A found exception replaces country with what GetByDxcc returns for
                            // the record's ADIF number. It then overwrites the continent and both
                            // zones from the record, so a zero zone becomes "0".
                            country = Storage.Storage.TheCountries.GetByDxcc(exceptionRecord.Adif.ToString());
                            country.CountryTag.Add("ClublogException");
                            country.Continent = exceptionRecord.Cont;
                            country.ItuZone = exceptionRecord.Ituz.ToString();
                            country.CqZone = exceptionRecord.Cqz.ToString();
                            //Lat and Long
                            try
                            {

                                // Coordinates become degrees and minutes: the last two characters
                                // are taken as minutes, padded to four, and the rest, with the
                                // sign removed, as degrees. The sign picks the hemisphere, so
                                // -2230 gives "22º3000'S". A value shorter than two characters
                                // throws, and the empty catch stops the remaining formatting.
                                wrkNumber = exceptionRecord.Latitude;
                                wrkLatitude = wrkNumber.ToString();
                                wrkMinutes = wrkLatitude.Substring(wrkLatitude.Length - 2, 2).PadRight(4, '0');
                                wrkDegrees = wrkLatitude.Substring(0, wrkLatitude.Length - 2).Replace("-", string.Empty);
                                if (wrkLatitude.Contains("-"))
                                {
                                    country.Latitude = wrkDegrees + "º" + wrkMinutes + "'S";
                                }
                                else
                                {
                                    country.Latitude = wrkDegrees + "º" + wrkMinutes + "'N";
                                }
                                wrkLongitude = exceptionRecord.Longitude.ToString();
                                wrkMinutes = wrkLongitude.Substring(wrkLongitude.Length - 2, 2).PadRight(4, '0');
                                wrkDegrees = wrkLongitude.Substring(0, wrkLongitude.Length - 2).Replace("-", string.Empty);

                                if (wrkLongitude.Contains("-"))
                                {
                                    country.Longitude = wrkDegrees + "º" + wrkMinutes + "'W";
                                }
                                else
                                {
                                    country.Longitude = wrkDegrees + "º" + wrkMinutes + "'E";
                                }
                            }
                            catch
                            {
                            }
                        }
                    }
                    catch
                    {
                    }

                    ///ZoneException Lookup
                    try
                    {
                        // This is the same positive-only zone override as in
                        // GetExternalInformations, and the double is stored via ToString, so 14
                        // becomes "14".
                        wrkNumber = 0;
                        if (historic)
                        {
                            wrkNumber = Storage.Storage.TheClubLogDatabase.GetZoneException(fullCallsign, date);
                        }
                        else
                        {
                            wrkNumber = Storage.Storage.TheClubLogDatabase.GetActualZoneException(fullCallsign);
                        }
                        if (wrkNumber > 0)
                        {
                            country.CqZone = wrkNumber.ToString();
                        }
                    }
                    catch
                    {
                    }
                }
            }

            //DXCC SCL
            if (Storage.Storage.TheUserConfiguration.UseSclLookup.Equals(true))
            {
                if (searchScl.Equals(true))
                {
                    // This block has no try, so a date DateTime.Parse rejects, or a failing
                    // lookup, propagates out of GetCountryInformations. An active entry replaces
                    // country with what GetByDxcc returns for the SCL DXCC, then adds its tags.
                    wrkScls = new SCLItems();
                    if (historic)
                    {
                        wrkScls = Storage.Storage.TheScl.GetByCallsign(fullCallsign, DateTime.Parse(Functions.ConvertDate(date)));
                    }
                    else
                    {
                        wrkScls = Storage.Storage.TheScl.GetActualByCallsign(fullCallsign, DateTime.Parse(Functions.ConvertDate(date)));
                    }

                    if (wrkScls.Count > 0)
                    {
                        country.CountryTag.Add("SclDatabase");
                    }

                    wrkScl = wrkScls.GetActive();

                    if (wrkScl != null)
                    {
                        country = Storage.Storage.TheCountries.GetByDxcc(wrkScl.Dxcc);
                        country.CountryTag.Add("SclException");
                        country.CountryTag.Add("Qsl via: " + wrkScl.QslInfo);
                        if (!string.IsNullOrEmpty(wrkScl.Iota))
                        {
                            country.CountryTag.Add("Iota: " + wrkScl.Iota);
                        }
                    }
                }
            }
            return country;
        }

        /// <summary>
        /// Tries the QSO's DXCC, then its country name, then a callsign search dated with qsoDate.
        /// The first valid match sets name, DXCC, ARRL prefix and continent, and fills zones only
        /// where they are 0. If none is valid, qso is left as it was. Exceptions, such as a
        /// non-numeric zone, are logged.
        /// </summary>
        public static void CheckQSOCountry(QSO qso, string fullCallsign, string qsoDate)
        {
            try
            {
                /// Procura o país atribuido existente na lista
                var country = Storage.Storage.TheCountries.GetByDxcc(qso.Dxcc);
                if (country.Valid) // Valida se encontrou o país atribuido
                {
                    qso.Country = country.CountryName;
                    qso.Dxcc = country.Dxcc;
                    qso.Pfx = country.ArrlPrefix;
                    qso.Cont = country.Continent;
                    if (qso.Cqz == 0)
                    {
                        qso.Cqz = int.Parse(country.CqZone);
                    }
                    if (qso.Ituz == 0)
                    {
                        qso.Ituz = int.Parse(country.ItuZone);
                    }
                }
                else // Procula o país na lista através do Country Name
                {
                    country = Storage.Storage.TheCountries.GetByCountryName(qso.Country);
                    if (country.Valid) // Valida se encontrou o país atribuido
                    {
                        qso.Country = country.CountryName;
                        qso.Pfx = country.ArrlPrefix;
                        qso.Dxcc = country.Dxcc;
                        qso.Cont = country.Continent;
                        if (qso.Cqz == 0)
                        {
                            qso.Cqz = int.Parse(country.CqZone);
                        }
                        if (qso.Ituz == 0)
                        {
                            qso.Ituz = int.Parse(country.ItuZone);
                        }
                        return;
                    }
                    country = Storage.Storage.TheCountries.SearchCallsign(fullCallsign, qsoDate);
                    if (country.Valid) // Valida se encontrou o país atribuido
                    {
                        qso.Country = country.CountryName;
                        qso.Pfx = country.ArrlPrefix;
                        qso.Dxcc = country.Dxcc;
                        qso.Cont = country.Continent;
                        if (qso.Cqz == 0)
                        {
                            qso.Cqz = int.Parse(country.CqZone);
                        }
                        if (qso.Ituz == 0)
                        {
                            qso.Ituz = int.Parse(country.ItuZone);
                        }
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write("Erro em obter os dados em base local pelo DXCC para o Callsign: " + fullCallsign, ex);
            }
        }

        public static void CheckQSOCountry(QSO qso)
        {
            // Uses the QSO's own call and date.
            CheckQSOCountry(qso, qso.Call, qso.QsoDate);
        }

        /// <summary>
        /// Retorna o estado da submissão.
        /// </summary>
        /// <param name="submissionStatus">Atual lista de submissões</param>
        /// <param name="awardSponsor">Tipo da submissão.</param>
        /// <returns>Verifica se o estado da submissão está dentro da lista.</returns>
        public static SubmissionStatusEnum GetSubmissionStatus(string submissionStatus, SubmissionTypeEnum awardSponsor)
        {
            // Returns Uploaded when the name of awardSponsor appears anywhere in submissionStatus
            // as a substring; otherwise it returns NotUploaded. A null status throws inside the
            // try and also yields NotUploaded.
            try
            {
                if (submissionStatus.Contains(awardSponsor.ToString()))
                {
                    return SubmissionStatusEnum.Uploaded;
                }
                else
                {
                    return SubmissionStatusEnum.NotUploaded;
                }
            }
            catch
            {
                return SubmissionStatusEnum.NotUploaded;
            }

        }

        /// <summary>
        /// Extrai o indicativo do QSO, removendo do indicativo os sufixos de CQ Zone, ITU Zone e outros oriundos do Cabrillo Log, por exemplo.
        /// </summary>
        /// <param name="tempCallsign">QSO Call a  ser tratado</param>
        /// <param name="callsign">Quando retorna, contém o indicativo extraido do QSO Call</param>
        public static bool ExtractCallsign(string tempCallsign, out string callsign, out bool isOutsideCountry)
        {
            // Both outputs start at their defaults, so on any exception the caller gets an empty
            // callsign, false and a false return.
            callsign = string.Empty;
            isOutsideCountry = false;
            try
            {
                string prefix = string.Empty;
                isOutsideCountry = false;
                bool result = ExtractCallsign(tempCallsign, out callsign, out prefix);

                System.Text.RegularExpressions.Regex re1 = null;
                System.Text.RegularExpressions.Match match1 = null;
                string tempValue;
                // isOutsideCountry becomes true on the first country whose PrefixList, with "(,)",
                // "/" and "*" removed, matches the prefix part as a regex. Every pattern is
                // compiled again on each call, and a PrefixList that is not a valid pattern makes
                // the method log and return false. The return value is the extraction result, not
                // this match.
                foreach (Country item in Storage.Storage.TheCountries.CountryList)
                {
                    tempValue = item.PrefixList.Replace("(,)", string.Empty).Replace("/", string.Empty).Replace("*", string.Empty);
                    re1 = new System.Text.RegularExpressions.Regex(tempValue, System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
                    match1 = re1.Match(prefix);
                    if (match1.Success)
                    {
                        isOutsideCountry = true;
                        break;
                    }
                }
                return result;
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                return false;
            }
        }

        /// <summary>
        /// Extrai o indicativo do QSO, removendo do indicativo os sufixos de CQ Zone, ITU Zone e outros oriundos do Cabrillo Log, por exemplo.
        /// </summary>
        /// <param name="tempCallsign">QSO Call a  ser tratado</param>
        /// <param name="callsign">Quando retorna, contém o indicativo extraido do QSO Call</param>
        public static bool ExtractCallsign(string tempCallsign, out string callsign, out string prefix)
        {
            // The text is first normalised by GetTempCallsign. It returns true and splits the call
            // when the normalised text matches the pattern below. It returns false with both
            // outputs empty for empty text, more than two slashes, or any character other than
            // letters, digits and slashes, such as "W1AW-1". Null input throws, and the catch
            // rethrows it.
            prefix = string.Empty;
            callsign = string.Empty;
            try
            {
                System.Text.RegularExpressions.Regex re1 = null;
                System.Text.RegularExpressions.Match match1 = null;
                tempCallsign = GetTempCallsign(tempCallsign);
                // Matches the whole call: an optional prefix before a slash, the call, and an
                // optional suffix after a slash (the shape of Constants.StandardCallsignRegexPattern1..3).
                re1 = new System.Text.RegularExpressions.Regex(@"^(?<CALLSIGNPREFIX>[A-Z0-9]+/)?(?<CALLSIGN>[A-Z0-9]+)(?<CALLSIGNSUFFIX>/[A-Z0-9]+)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Compiled | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
                match1 = re1.Match(tempCallsign);
                if (match1.Success)
                {
                    string fullCallsign;
                    string callsignSuffix;
                    string callsignPrefix;
                    // With one slash, the greedy optional prefix group always takes the first
                    // part. CALLSIGNSUFFIX is filled only for three-part calls such as "A/B/C",
                    // where the suffix is chosen as the prefix output.
                    fullCallsign = match1.Groups["CALLSIGN"].Value.Replace("/", string.Empty);
                    callsignSuffix = match1.Groups["CALLSIGNSUFFIX"].Value.Replace("/", string.Empty);
                    callsignPrefix = match1.Groups["CALLSIGNPREFIX"].Value.Replace("/", string.Empty);
                    prefix = string.Empty;
                    callsign = fullCallsign;
                    if (callsignSuffix.Length > 0)
                    {
                        prefix = callsignSuffix;
                    }
                    else
                        if (callsignPrefix.Length > 0)
                    {
                        prefix = callsignPrefix;
                    }
                    // Here the longer part becomes callsign and the shorter becomes prefix.
                    // fullCallsign still holds the originally captured CALLSIGN group, which the
                    // next test compares against.
                    if (prefix.Length > fullCallsign.Length)
                    {
                        callsign = prefix;
                        prefix = fullCallsign;
                    }
                    // The country test runs whenever prefix is as long as fullCallsign. It matches
                    // callsign against each country's PrefixList pattern, with "(,)" turned into
                    // "/". On the first match it sets callsign to prefix and prefix to
                    // fullCallsign. An invalid pattern throws to the caller.
                    if (prefix.Length == fullCallsign.Length)
                    {
                        System.Text.RegularExpressions.Regex re2 = null;
                        System.Text.RegularExpressions.Match match2 = null;

                        foreach (Country item in Storage.Storage.TheCountries.CountryList)
                        {
                            string tempValue2;
                            tempValue2 = item.PrefixList.Replace("(,)", "/");
                            re2 = new System.Text.RegularExpressions.Regex(tempValue2, System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
                            match2 = re2.Match(callsign);
                            if (match2.Success)
                            {
                                callsign = prefix;
                                prefix = fullCallsign;
                                break;
                            }
                        }

                    }
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Extrai o indicativo do QSO, removendo do indicativo os sufixos de CQ Zone, ITU Zone e outros oriundos do Cabrillo Log, por exemplo.
        /// </summary>
        /// <param name="tempCallsign">QSO Call a  ser tratado</param>
        /// <param name="callsign">Quando retorna, contém o indicativo extraido do QSO Call</param>
        public static bool ExtractCallsign(string tempCallsign, out string callsign)
        {
            string prefix = string.Empty;
            return ExtractCallsign(tempCallsign, out callsign, out prefix);
        }

        /// <summary>
        /// Remove os sufixos nao caracterizados como callsign
        /// </summary>
        /// <param name="tempCallsign"></param>
        /// <returns>Callsign limpo</returns>
        private static string GetTempCallsign(string tempCallsign)
        {
            // Upper-cases the call and turns backslashes into slashes. It then strips known
            // trailing markers and removes "/VHF", "/UHF", "/AA", "/AE" and "/10" to "/30",
            // repeating passes so stacked markers all go. For example, "w1aw/p/qrp" loses "/QRP"
            // on the first pass and "/P" on the second, giving "W1AW". Null input throws.
            int stringLength1, stringLength2;
            tempCallsign = tempCallsign.Replace('\\', '/').ToUpper();
            do
            {
                stringLength1 = tempCallsign.Length;
                if (tempCallsign.EndsWith("/A") |
                   tempCallsign.EndsWith("/D") |
                   tempCallsign.EndsWith("/M") |
                   tempCallsign.EndsWith("/P") |
                   tempCallsign.EndsWith("/0") |
                   tempCallsign.EndsWith("/1") |
                   tempCallsign.EndsWith("/2") |
                   tempCallsign.EndsWith("/3") |
                   tempCallsign.EndsWith("/4") |
                   tempCallsign.EndsWith("/5") |
                   tempCallsign.EndsWith("/6") |
                   tempCallsign.EndsWith("/7") |
                   tempCallsign.EndsWith("/8") |
                   tempCallsign.EndsWith("/9")
                   )
                {
                    // Each pass removes at most one marker from each length group, and the
                    // two-character group (/A, /D, /M, /P, /0 to /9) is checked first.
                    tempCallsign = tempCallsign.Substring(0, tempCallsign.Length - 2);
                }
                if (tempCallsign.EndsWith("/QR") |
                    tempCallsign.EndsWith("/AM") |
                    tempCallsign.EndsWith("/MT")
                    )
                {
                    tempCallsign = tempCallsign.Substring(0, tempCallsign.Length - 3);
                }
                if (tempCallsign.EndsWith("/QRP"))
                {
                    tempCallsign = tempCallsign.Substring(0, tempCallsign.Length - 4);
                }
                // Unlike the checks above, these Replace calls remove the text at any position,
                // not only at the end.
                tempCallsign = tempCallsign.Replace("/VHF", string.Empty);
                tempCallsign = tempCallsign.Replace("/UHF", string.Empty);
                tempCallsign = tempCallsign.Replace("/AA", string.Empty);
                tempCallsign = tempCallsign.Replace("/AE", string.Empty);
                tempCallsign = tempCallsign.Replace("/10", string.Empty);
                tempCallsign = tempCallsign.Replace("/11", string.Empty);
                tempCallsign = tempCallsign.Replace("/12", string.Empty);
                tempCallsign = tempCallsign.Replace("/13", string.Empty);
                tempCallsign = tempCallsign.Replace("/14", string.Empty);
                tempCallsign = tempCallsign.Replace("/15", string.Empty);
                tempCallsign = tempCallsign.Replace("/16", string.Empty);
                tempCallsign = tempCallsign.Replace("/17", string.Empty);
                tempCallsign = tempCallsign.Replace("/18", string.Empty);
                tempCallsign = tempCallsign.Replace("/19", string.Empty);
                tempCallsign = tempCallsign.Replace("/20", string.Empty);
                tempCallsign = tempCallsign.Replace("/21", string.Empty);
                tempCallsign = tempCallsign.Replace("/22", string.Empty);
                tempCallsign = tempCallsign.Replace("/23", string.Empty);
                tempCallsign = tempCallsign.Replace("/24", string.Empty);
                tempCallsign = tempCallsign.Replace("/25", string.Empty);
                tempCallsign = tempCallsign.Replace("/26", string.Empty);
                tempCallsign = tempCallsign.Replace("/27", string.Empty);
                tempCallsign = tempCallsign.Replace("/28", string.Empty);
                tempCallsign = tempCallsign.Replace("/29", string.Empty);
                tempCallsign = tempCallsign.Replace("/30", string.Empty);
                stringLength2 = tempCallsign.Length;
            }
            while (stringLength1 != stringLength2);

            return tempCallsign;
        }

        /// <summary>
        /// Extrai o indicativo do QSO, removendo do indicativo os sufixos de CQ Zone, ITU Zone e outros oriundos do Cabrillo Log, por exemplo.
        /// </summary>
        /// <param name="tempCallsign">QSO Call a  ser tratado</param>
        /// <returns>Quando retorna, contém o indicativo extraido do QSO Call</returns>
        public static string ExtractRealCallsign(string tempCallsign)
        {
            string returnCallsign;
            string callsign = string.Empty;
            bool isOutside;
            string prefix = string.Empty;
            try
            {
                // isOutside holds ExtractCallsign's success flag. On success the base callsign is
                // returned, so "w1aw/p" gives "W1AW". On failure, or if ExtractCallsign throws
                // (for example on null input), the input is returned exactly as given, without
                // upper-casing.
                isOutside = ExtractCallsign(tempCallsign, out callsign, out prefix);
                returnCallsign = callsign;
                if (isOutside)
                {
                    returnCallsign = callsign;
                }
                else
                {
                    returnCallsign = tempCallsign;
                }
            }
            catch (Exception ex)
            {
                LogWriter.Write(ex);
                returnCallsign = tempCallsign;
            }
            return returnCallsign;
        }

    }
}
