/*
 * Holds the grid's column layout as an ordered list of ViewConfiguration entries, together with a
 * font size and a ConfigurationType value that describe the list as a whole. Init builds the full
 * default layout from scratch as a separate list. It gives each column an Order equal to its
 * position and pairs an identifier, a caption and an exchange-format field name from Constants
 * with a selectable flag and an ItemType. UpdateWidth then writes widths straight into stored
 * entries by exact identifier match. GetById looks entries up loosely, by trimmed and upper-cased
 * identifier, and hands back clones, so edits to what it returns never reach the list. Both
 * lookups walk the list from the front and act on the first match only.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using LogOM.Common;

namespace LogOM.BE
{
    /// <summary>
    /// Serialized as a collection contract, so the column entries are written as the list items
    /// under this namespace.
    /// </summary>
    [Serializable, CollectionDataContract(Namespace = "http//Log4OM/BE")]
    public class ViewConfigurations : List<ViewConfiguration>
    {
        /// <summary>
        /// Describes the list as a whole and is a different thing from the ConfigType on each
        /// ViewConfiguration, which Init fills with ItemType values giving a column's value type. A
        /// list made with the constructor holds the default value of ConfigurationType here until
        /// the property is set. Init sets it to Full only on the list it returns.
        /// </summary>
        private ConfigurationType configType;
        /// <summary>
        /// Default font size used for the grid until a stored value replaces it during
        /// deserialization.
        /// </summary>
        private float fontSize = 8;
                
        /// <summary>
        /// Leaves the list with no columns, FontSize at 8 from the field initializer and configType
        /// at the enum's default value. No column is added here, so code that needs the standard
        /// columns has to take them from the list that Init returns.
        /// </summary>
        public ViewConfigurations()
        {
        }

        /// <summary>
        /// Reads and writes fontSize with no range check, so zero, negative or very large values
        /// are stored exactly as given. Whatever draws the grid has to cope with them.
        /// </summary>
        [DataMember]
        public float FontSize
        {
            get { return this.fontSize; }
            // A value assigned here affects this list only. Every newly constructed list,
            // including the one Init returns, starts again from 8.
            set { this.fontSize = value; }
        }

        /// <summary>
        /// Reads and writes configType with no validation. Because a C# enum variable can hold any
        /// value of its underlying type, a number cast to ConfigurationType that names no member is
        /// stored as well.
        /// </summary>
        [DataMember]
        public ConfigurationType ConfigType
        {
            set 
            {
                this.configType = value; 
            }
            get
            {
                // Returns whatever was last assigned, or the enum's default value on a list where
                // nothing was assigned. Init's result returns Full.
                return this.configType;
            }
        }

        /// <summary>
        /// Builds and returns a brand-new default column set; the instance this is called on is
        /// never modified or filled. The returned list keeps the default FontSize of 8 and is
        /// marked as a Full configuration. Callers must use the return value, because calling Init
        /// on an existing list leaves that list unchanged.
        /// </summary>
        public ViewConfigurations Init()
        {
            // Nothing is read from the instance Init is called on, so that instance's columns,
            // FontSize and ConfigType have no effect on the list being built here.
            ViewConfigurations list = new ViewConfigurations();
            // Assigns the field directly, which has the same effect as going through the
            // ConfigType setter.
            list.configType = ConfigurationType.Full;

            // Each column's Order is its zero-based position in the list, taken from this counter
            // before it is incremented. The first column added gets 0, the next gets 1, and so on.
            // Inserting, removing or moving a block below shifts the Order of every column after
            // it.
            int index = 0;
            new QSO();
            #region Full version

            // Every block begins with a new ViewConfiguration because List.Add stores the
            // reference to the object. If a block only reassigned the fields of the previous
            // object, the earlier entry would be overwritten and the same instance would sit in
            // the list twice. This first block takes Order 0, because index starts at 0 and the
            // post-increment hands out the old value before raising the counter to 1.
            ViewConfiguration config = new ViewConfiguration();
            config.Order = index++;
            // ColumnId is the key that UpdateWidth and GetById search for. Both lookups stop at
            // the first hit, so if a later block reused an identifier, or one differing only in
            // case or surrounding spaces, GetById would never return that later entry.
            config.ColumnId = Constants.FIELD_QSODATETIME0;
            // Some columns reuse the identifier constant as their caption, while others use a
            // separate caption constant ending in 1. Keep that pairing when adding a column, so
            // the caption does not silently become the identifier.
            config.ColumnName = Constants.FIELD_QSODATETIME0;
            // ADIFColumn ties the grid column to a field name from Constants. The identifier and
            // caption come from constants with a 0 or 1 suffix, while this property uses the
            // unsuffixed constant.
            config.ADIFColumn = Constants.FIELD_QSODATETIME;
            // Selectable is set explicitly in every block, so each column's starting value is the
            // one written in its own block and never a ViewConfiguration default.
            config.Selectable = true;
            // ItemType gives the value type of the column's data. Init uses six of its values:
            // String, Integer, Date, Boolean, Decimal and Time. This first column uses String.
            config.ConfigType = ItemType.String;
            // Columns are added in the same sequence in which index is incremented, so each
            // entry's position in the list equals its Order. This entry lands at position 0 with
            // Order 0.
            list.Add(config);

            // Every block repeats the same six assignments in the same sequence: Order, ColumnId,
            // ColumnName, ADIFColumn, Selectable and ConfigType. A block that skipped one would
            // leave that property at whatever a fresh ViewConfiguration holds. ColumnWidth is
            // never set in Init, so every width starts at the ViewConfiguration default until
            // UpdateWidth changes it.
            config = new ViewConfiguration();
            // The counter is 1 after the first block, so this column takes Order 1 and leaves
            // index at 2.
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CALL0;
            config.ColumnName = Constants.FIELD_CALL0;
            config.ADIFColumn = Constants.FIELD_CALL;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MODE0;
            // From this column on, most captions come from a separate constant, so ColumnId and
            // ColumnName differ. Only the identifier takes part in UpdateWidth and GetById.
            // Changing a caption constant alters what is shown but not how a column is found.
            config.ColumnName = Constants.FIELD_MODE1;
            config.ADIFColumn = Constants.FIELD_MODE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_RSTS0;
            config.ColumnName = Constants.FIELD_RSTS1;
            config.ADIFColumn = Constants.FIELD_RSTS;
            config.Selectable = true;
            // RSTS, at Order 3, is the first column typed as ItemType.Integer. RSTR follows at
            // Order 4 with the same type.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_RSTR0;
            config.ColumnName = Constants.FIELD_RSTR1;
            config.ADIFColumn = Constants.FIELD_RSTR;
            config.Selectable = true;
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            // FREQ takes Order 5 and is typed as String. FREQ_RX at Order 41 uses the same
            // ItemType, so a change to how one of them is typed may need the same change in the
            // other to keep the pair alike.
            config.ColumnId = Constants.FIELD_FREQ0;
            config.ColumnName = Constants.FIELD_FREQ1;
            config.ADIFColumn = Constants.FIELD_FREQ;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            // TXPWR, at Order 6, is the last column before the two non-selectable ones.
            config.ColumnId = Constants.FIELD_TXPWR0;
            config.ColumnName = Constants.FIELD_TXPWR1;
            config.ADIFColumn = Constants.FIELD_TXPWR;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            // Country takes Order 7 and entity Order 8. These two non-selectable columns therefore
            // sit next to each other, and the locator column follows at Order 9.
            config.ColumnId = Constants.FIELD_COUNTRY0;
            config.ColumnName = Constants.FIELD_COUNTRY1;
            config.ADIFColumn = Constants.FIELD_COUNTRY;
            // Country, entity and the QSO identifier are the only columns created with Selectable
            // set to false. Every other column is created as selectable.
            config.Selectable = false;
            config.ConfigType = ItemType.String;
            list.Add(config);


            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ENTITY0;
            config.ColumnName = Constants.FIELD_ENTITY1;
            config.ADIFColumn = Constants.FIELD_ENTITY;
            config.Selectable = false;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_LOCATOR0;
            // LOCATOR, at Order 9, reuses its identifier constant as its caption. The other blocks
            // that do the same are the date-time column, CALL, IOTA, RADIO_INTERFACED, SUBMODE,
            // ITUZ, SRX, MODE_RX, PROP_MODE_RX, NUMBER_RCVD, STATION_CALLSIGN, CONTEST_ID,
            // MY_GRIDSQUARE, EQ_CALL, MY_IOTA, WEB and FORCE_INIT.
            config.ColumnName = Constants.FIELD_LOCATOR0;
            config.ADIFColumn = Constants.FIELD_LOCATOR;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CONT0;
            config.ColumnName = Constants.FIELD_CONT1;
            config.ADIFColumn = Constants.FIELD_CONT;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            // RECA, RECB and RECC take Orders 11, 12 and 13. Apart from their own constants, all
            // three share the same settings: selectable and typed as String.
            config.ColumnId = Constants.FIELD_RECA0;
            config.ColumnName = Constants.FIELD_RECA1;
            config.ADIFColumn = Constants.FIELD_RECA;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_RECB0;
            config.ColumnName = Constants.FIELD_RECB1;
            config.ADIFColumn = Constants.FIELD_RECB;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_RECC0;
            config.ColumnName = Constants.FIELD_RECC1;
            config.ADIFColumn = Constants.FIELD_RECC;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLSDATES0;
            config.ColumnName = Constants.FIELD_QSLSDATES1;
            config.ADIFColumn = Constants.FIELD_QSLSDATES;
            config.Selectable = true;
            // QSLSDATES, at Order 14, is the first column created with ItemType.Date. QSLRDATE at
            // Order 30 and QSODATE at Order 31 use the same type.
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EMAIL0;
            config.ColumnName = Constants.FIELD_EMAIL1;
            // EMAIL takes Order 15 and, like most columns, pairs an identifier constant ending in
            // 0 with a caption constant ending in 1.
            config.ADIFColumn = Constants.FIELD_EMAIL;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_IOTA0;
            config.ColumnName = Constants.FIELD_IOTA0;
            config.ADIFColumn = Constants.FIELD_IOTA;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLSVIA0;
            config.ColumnName = Constants.FIELD_QSLSVIA1;
            // QSLSVIA and QSLRVIA take Orders 17 and 18. Between them and the QSLR column at Order
            // 20 sits the grid-only column at Order 19.
            config.ADIFColumn = Constants.FIELD_QSLSVIA;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLRVIA0;
            config.ColumnName = Constants.FIELD_QSLRVIA1;
            config.ADIFColumn = Constants.FIELD_QSLRVIA;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            // RADIO_INTERFACED takes Order 19. It is the only block whose ADIFColumn is not taken
            // from Constants.
            config.ColumnId = Constants.FIELD_RADIO_INTERFACED0;
            config.ColumnName = Constants.FIELD_RADIO_INTERFACED0;
            // This column has no exchange-format field, so the empty string marks it as one that
            // exists only in this grid.
            config.ADIFColumn = string.Empty;
            config.Selectable = true;
            // RADIO_INTERFACED is the first Boolean column. The other Boolean columns are QSLS at
            // Order 36, SILENT_KEY at Order 101 and FORCE_INIT at Order 122.
            config.ConfigType = ItemType.Boolean;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLR0;
            config.ColumnName = Constants.FIELD_QSLR1;
            config.ADIFColumn = Constants.FIELD_QSLR;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_BAND0;
            config.ColumnName = Constants.FIELD_BAND1;
            // BAND takes Order 21. Its receive-side counterpart, BAND_RX, comes much later at
            // Order 39, so the two are not adjacent in the default layout.
            config.ADIFColumn = Constants.FIELD_BAND;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SUBMODE0;
            config.ColumnName = Constants.FIELD_SUBMODE0;
            config.ADIFColumn = Constants.FIELD_SUBMODE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CQZ0;
            config.ColumnName = Constants.FIELD_CQZ1;
            config.ADIFColumn = Constants.FIELD_CQZ;
            config.Selectable = true;
            // CQZ, at Order 23, is typed as Integer. STATION_CQZONE at Order 44 and MY_CQ_ZONE at
            // Order 109 use the same type.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_PROP_MODE0;
            config.ColumnName = Constants.FIELD_PROP_MODE1;
            config.ADIFColumn = Constants.FIELD_PROP_MODE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SAT_NAME0;
            config.ColumnName = Constants.FIELD_SAT_NAME1;
            config.ADIFColumn = Constants.FIELD_SAT_NAME;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ITUZ0;
            config.ColumnName = Constants.FIELD_ITUZ0;
            config.ADIFColumn = Constants.FIELD_ITUZ;
            config.Selectable = true;
            // ITUZ takes Order 26 and is typed as Integer. MY_ITU_ZONE at Order 113 uses the same
            // type.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_XRCVD0;
            // Here the caption is the exchange-format field constant itself rather than a
            // dedicated caption constant. The same pattern is used for the sent exchange, the QSL
            // message, SIG, SIG info and my CQ zone.
            config.ColumnName = Constants.FIELD_XRCVD;
            // XRCVD at Order 27 and XSNT at Order 28 set ColumnName and ADIFColumn from one
            // constant, so their caption and field name cannot differ from each other.
            config.ADIFColumn = Constants.FIELD_XRCVD;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_XSNT0;
            config.ColumnName = Constants.FIELD_XSNT;
            config.ADIFColumn = Constants.FIELD_XSNT;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MYSTATE0;
            config.ColumnName = Constants.FIELD_MYSTATE1;
            // MYSTATE takes Order 29, just before the QSLRDATE and QSODATE columns at Orders 30
            // and 31.
            config.ADIFColumn = Constants.FIELD_MYSTATE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLRDATE0;
            config.ColumnName = Constants.FIELD_QSLRDATE1;
            config.ADIFColumn = Constants.FIELD_QSLRDATE;
            config.Selectable = true;
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSODATE0;
            config.ColumnName = Constants.FIELD_QSODATE1;
            config.ADIFColumn = Constants.FIELD_QSODATE;
            config.Selectable = true;
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MYCNTY0;
            config.ColumnName = Constants.FIELD_MYCNTY1;
            config.ADIFColumn = Constants.FIELD_MYCNTY;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MYCITY0;
            config.ColumnName = Constants.FIELD_MYCITY1;
            config.ADIFColumn = Constants.FIELD_MYCITY;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SRX0;
            config.ColumnName = Constants.FIELD_SRX0;
            config.ADIFColumn = Constants.FIELD_SRX;
            config.Selectable = true;
            // SRX takes Order 34 and is typed as String. It also reuses its identifier constant as
            // its caption.
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_APP0;
            config.ColumnName = Constants.FIELD_APP1;
            config.ADIFColumn = Constants.FIELD_APP;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLS0;
            config.ColumnName = Constants.FIELD_QSLS1;
            config.ADIFColumn = Constants.FIELD_QSLS;
            config.Selectable = true;
            // QSLS, at Order 36, is the second Boolean column.
            config.ConfigType = ItemType.Boolean;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_DIST0;
            config.ColumnName = Constants.FIELD_DIST1;
            // DIST, at Order 37, is the first Decimal column. Its ADIFColumn is FIELD_DISTANCE and
            // not a constant with the DIST stem of its identifier, so the three constants in one
            // block do not always share a name. The other Decimal columns are DIST_KM at Order 38,
            // RX_PWR at Order 106 and ANT_AZ at Order 126.
            config.ADIFColumn = Constants.FIELD_DISTANCE;
            config.Selectable = true;
            config.ConfigType = ItemType.Decimal;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_DIST_KM0;
            config.ColumnName = Constants.FIELD_DIST_KM1;
            config.ADIFColumn = Constants.FIELD_DIST_KM;
            config.Selectable = true;
            config.ConfigType = ItemType.Decimal;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_BAND_RX0;
            config.ColumnName = Constants.FIELD_BAND_RX1;
            config.ADIFColumn = Constants.FIELD_BAND_RX;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSODATEOFF0;
            config.ColumnName = Constants.FIELD_QSODATEOFF1;
            config.ADIFColumn = Constants.FIELD_QSODATEOFF;
            config.Selectable = true;
            // QSODATEOFF takes Order 40 and is typed as Date.
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_FREQ_RX0;
            config.ColumnName = Constants.FIELD_FREQ_RX1;
            config.ADIFColumn = Constants.FIELD_FREQ_RX;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MODE_RX0;
            config.ColumnName = Constants.FIELD_MODE_RX0;
            config.ADIFColumn = Constants.FIELD_MODE_RX;
            config.Selectable = true;
            // MODE_RX takes Order 42 and reuses its identifier as its caption, while SUBMODE_RX at
            // Order 43 uses a separate caption constant.
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SUBMODE_RX0;
            config.ColumnName = Constants.FIELD_SUBMODE_RX1;
            config.ADIFColumn = Constants.FIELD_SUBMODE_RX;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_STATION_CQZONE0;
            config.ColumnName = Constants.FIELD_STATION_CQZONE1;
            config.ADIFColumn = Constants.FIELD_STATION_CQZONE;
            config.Selectable = true;
            // STATION_CQZONE and ALTITUDE take Orders 44 and 45 and are both typed as Integer.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ALTITUDE0;
            config.ColumnName = Constants.FIELD_ALTITUDE1;
            config.ADIFColumn = Constants.FIELD_ALTITUDE;
            config.Selectable = true;
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_PROP_MODE_RX0;
            config.ColumnName = Constants.FIELD_PROP_MODE_RX0;
            config.ADIFColumn = Constants.FIELD_PROP_MODE_RX;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CENTITY0;
            config.ColumnName = Constants.FIELD_CENTITY1;
            config.ADIFColumn = Constants.FIELD_CENTITY;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QUALIF0;
            config.ColumnName = Constants.FIELD_QUALIF1;
            config.ADIFColumn = Constants.FIELD_QUALIF;
            config.Selectable = true;
            // QUALIF at Order 48 and EQSL_QSL_SENT at Order 49 are both typed as Date.
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EQSL_QSL_SENT0;
            config.ColumnName = Constants.FIELD_EQSL_QSL_SENT1;
            config.ADIFColumn = Constants.FIELD_EQSL_QSL_SENT;
            config.Selectable = true;
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_DXCC0;
            config.ColumnName = Constants.FIELD_DXCC1;
            // DXCC takes Order 50 and is typed as String.
            config.ADIFColumn = Constants.FIELD_DXCC;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_PFX0;
            config.ColumnName = Constants.FIELD_PFX1;
            config.ADIFColumn = Constants.FIELD_PFX;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_NUMBER0;
            config.ColumnName = Constants.FIELD_NUMBER1;
            config.ADIFColumn = Constants.FIELD_NUMBER;
            config.Selectable = true;
            // NUMBER, at Order 52, is typed as Integer, and NUMBER_RCVD at Order 53 as String.
            // Each column's ItemType is set by its own block and is not shared with a similarly
            // named column.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_NUMBER_RCVD0;
            config.ColumnName = Constants.FIELD_NUMBER_RCVD0;
            config.ADIFColumn = Constants.FIELD_NUMBER_RCVD;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_STATE0;
            config.ColumnName = Constants.FIELD_STATE1;
            config.ADIFColumn = Constants.FIELD_STATE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CNTY0;
            config.ColumnName = Constants.FIELD_CNTY1;
            config.ADIFColumn = Constants.FIELD_CNTY;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_GRIDSQUARE0;
            config.ColumnName = Constants.FIELD_GRIDSQUARE1;
            // GRIDSQUARE takes Order 56. MY_GRIDSQUARE comes much later at Order 84 and reuses its
            // identifier as its caption.
            config.ADIFColumn = Constants.FIELD_GRIDSQUARE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CITY0;
            config.ColumnName = Constants.FIELD_CITY1;
            config.ADIFColumn = Constants.FIELD_CITY;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_RIG0;
            config.ColumnName = Constants.FIELD_RIG1;
            config.ADIFColumn = Constants.FIELD_RIG;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_AGE0;
            config.ColumnName = Constants.FIELD_AGE1;
            config.ADIFColumn = Constants.FIELD_AGE;
            config.Selectable = true;
            // AGE takes Order 59 and is typed as Integer.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_OPERATOR0;
            config.ColumnName = Constants.FIELD_OPERATOR1;
            config.ADIFColumn = Constants.FIELD_OPERATOR;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_NAME0;
            config.ColumnName = Constants.FIELD_NAME1;
            config.ADIFColumn = Constants.FIELD_NAME;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QTH0;
            config.ColumnName = Constants.FIELD_QTH1;
            config.ADIFColumn = Constants.FIELD_QTH;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            // XCHG1 separates its suffixes with an underscore, giving XCHG1_0 for the identifier
            // and XCHG1_1 for the caption, unlike the plain 0 and 1 suffixes elsewhere. Use this
            // form when looking up those constants.
            config.ColumnId = Constants.FIELD_XCHG1_0;
            config.ColumnName = Constants.FIELD_XCHG1_1;
            config.ADIFColumn = Constants.FIELD_XCHG1;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_K_INDEX0;
            config.ColumnName = Constants.FIELD_K_INDEX1;
            config.ADIFColumn = Constants.FIELD_K_INDEX;
            config.Selectable = true;
            // K_INDEX takes Order 64 and is typed as Integer. A_INDEX at Order 79 and SFI at Order
            // 80 use the same type.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_PREFIX0;
            config.ColumnName = Constants.FIELD_PREFIX1;
            config.ADIFColumn = Constants.FIELD_PREFIX;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_USER_DEF1NAME0;
            config.ColumnName = Constants.FIELD_USER_DEF1NAME1;
            // The four USER_DEF columns take Orders 66 to 69 and are all typed as String.
            config.ADIFColumn = Constants.FIELD_USER_DEF1NAME;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_USER_DEF1TYPE0;
            config.ColumnName = Constants.FIELD_USER_DEF1TYPE1;
            config.ADIFColumn = Constants.FIELD_USER_DEF1TYPE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_USER_DEF2NAME0;
            config.ColumnName = Constants.FIELD_USER_DEF2NAME1;
            config.ADIFColumn = Constants.FIELD_USER_DEF2NAME;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_USER_DEF2TYPE0;
            config.ColumnName = Constants.FIELD_USER_DEF2TYPE1;
            config.ADIFColumn = Constants.FIELD_USER_DEF2TYPE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSO_COMPLETE0;
            config.ColumnName = Constants.FIELD_QSO_COMPLETE1;
            // QSO_COMPLETE takes Order 70, ahead of MY_CITY_INTL at Order 71 and QSLR_INTL at
            // Order 72.
            config.ADIFColumn = Constants.FIELD_QSO_COMPLETE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_CITY_INTL0;
            config.ColumnName = Constants.FIELD_MY_CITY_INTL1;
            config.ADIFColumn = Constants.FIELD_MY_CITY_INTL;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLR_INTL0;
            config.ColumnName = Constants.FIELD_QSLR_INTL1;
            config.ADIFColumn = Constants.FIELD_QSLR_INTL;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_NOTES0;
            config.ColumnName = Constants.FIELD_NOTES1;
            config.ADIFColumn = Constants.FIELD_NOTES;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SWL0;
            config.ColumnName = Constants.FIELD_SWL1;
            config.ADIFColumn = Constants.FIELD_SWL;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CHECK0;
            config.ColumnName = Constants.FIELD_CHECK1;
            // CHECK takes Order 75, followed by ARRL_SECTION at Order 76.
            config.ADIFColumn = Constants.FIELD_CHECK;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);
            
            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ARRL_SECTION0;
            config.ColumnName = Constants.FIELD_ARRL_SECTION1;
            config.ADIFColumn = Constants.FIELD_ARRL_SECTION;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_STATION_CALLSIGN0;
            config.ColumnName = Constants.FIELD_STATION_CALLSIGN0;
            config.ADIFColumn = Constants.FIELD_STATION_CALLSIGN;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CONTEST_ID0;
            config.ColumnName = Constants.FIELD_CONTEST_ID0;
            // STATION_CALLSIGN and CONTEST_ID take Orders 77 and 78, and both reuse their
            // identifier constant as their caption.
            config.ADIFColumn = Constants.FIELD_CONTEST_ID;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_A_INDEX0;
            config.ColumnName = Constants.FIELD_A_INDEX1;
            config.ADIFColumn = Constants.FIELD_A_INDEX;
            config.Selectable = true;
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SFI0;
            config.ColumnName = Constants.FIELD_SFI1;
            config.ADIFColumn = Constants.FIELD_SFI;
            config.Selectable = true;
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_COMMENT0;
            config.ColumnName = Constants.FIELD_COMMENT1;
            config.ADIFColumn = Constants.FIELD_COMMENT;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ADDRESS0;
            config.ColumnName = Constants.FIELD_ADDRESS1;
            config.ADIFColumn = Constants.FIELD_ADDRESS;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSLMSG0;
            // QSLMSG takes Order 83. Like XRCVD, XSNT, SIG, SIG_INFO and MY_CQ_ZONE, its caption
            // and field name come from the same constant.
            config.ColumnName = Constants.FIELD_QSLMSG;
            config.ADIFColumn = Constants.FIELD_QSLMSG;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_GRIDSQUARE0;
            config.ColumnName = Constants.FIELD_MY_GRIDSQUARE0;
            config.ADIFColumn = Constants.FIELD_MY_GRIDSQUARE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_NAME0;
            config.ColumnName = Constants.FIELD_MY_NAME1;
            config.ADIFColumn = Constants.FIELD_MY_NAME;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_RIG0;
            config.ColumnName = Constants.FIELD_MY_RIG1;
            config.ADIFColumn = Constants.FIELD_MY_RIG;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_ANTENNA0;
            config.ColumnName = Constants.FIELD_MY_ANTENNA1;
            config.ADIFColumn = Constants.FIELD_MY_ANTENNA;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EQSL_QSLRDATE0;
            config.ColumnName = Constants.FIELD_EQSL_QSLRDATE1;
            config.ADIFColumn = Constants.FIELD_EQSL_QSLRDATE;
            config.Selectable = true;
            // EQSL_QSLRDATE takes Order 88 and is typed as Date. Orders 88 to 95 cover the eight
            // EQSL and LOTW columns that follow one another here, each with its own ItemType.
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EQSL_QSL_RCVD0;
            config.ColumnName = Constants.FIELD_EQSL_QSL_RCVD1;
            config.ADIFColumn = Constants.FIELD_EQSL_QSL_RCVD;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EQSLSDATES0;
            config.ColumnName = Constants.FIELD_EQSLSDATES1;
            config.ADIFColumn = Constants.FIELD_EQSLSDATES;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_LOTW_QSLSDATE0;
            config.ColumnName = Constants.FIELD_LOTW_QSLSDATE1;
            config.ADIFColumn = Constants.FIELD_LOTW_QSLSDATE;
            config.Selectable = true;
            // LOTW_QSLSDATE at Order 91 and LOTW_QSLRDATE at Order 92 are typed as Date.
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_LOTW_QSLRDATE0;
            config.ColumnName = Constants.FIELD_LOTW_QSLRDATE1;
            config.ADIFColumn = Constants.FIELD_LOTW_QSLRDATE;
            config.Selectable = true;
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_LOTW_QSL_SENT0;
            config.ColumnName = Constants.FIELD_LOTW_QSL_SENT1;
            config.ADIFColumn = Constants.FIELD_LOTW_QSL_SENT;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_LOTW_QSL_RCVD0;
            config.ColumnName = Constants.FIELD_LOTW_QSL_RCVD1;
            config.ADIFColumn = Constants.FIELD_LOTW_QSL_RCVD;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EQSLRDATES0;
            config.ColumnName = Constants.FIELD_EQSLRDATES1;
            config.ADIFColumn = Constants.FIELD_EQSLRDATES;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SOTA_REF0;
            config.ColumnName = Constants.FIELD_SOTA_REF1;
            config.ADIFColumn = Constants.FIELD_SOTA_REF;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_SOTA_REF0;
            config.ColumnName = Constants.FIELD_MY_SOTA_REF1;
            config.ADIFColumn = Constants.FIELD_MY_SOTA_REF;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CLUBLOG_QSO_UPLOAD_STATUS0;
            config.ColumnName = Constants.FIELD_CLUBLOG_QSO_UPLOAD_STATUS1;
            // The upload status column takes Order 98 and is typed as String. The two upload-date
            // columns that follow take Orders 99 and 100 and are typed as Date.
            config.ADIFColumn = Constants.FIELD_CLUBLOG_QSO_UPLOAD_STATUS;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CLUBLOG_QSO_UPLOAD_DATE0;
            config.ColumnName = Constants.FIELD_CLUBLOG_QSO_UPLOAD_DATE1;
            config.ADIFColumn = Constants.FIELD_CLUBLOG_QSO_UPLOAD_DATE;
            config.Selectable = true;
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_HRDLOG_QSO_UPLOAD_DATE0;
            config.ColumnName = Constants.FIELD_HRDLOG_QSO_UPLOAD_DATE1;
            config.ADIFColumn = Constants.FIELD_HRDLOG_QSO_UPLOAD_DATE;
            config.Selectable = true;
            config.ConfigType = ItemType.Date;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SILENT_KEY0;
            config.ColumnName = Constants.FIELD_SILENT_KEY1;
            config.ADIFColumn = Constants.FIELD_SILENT_KEY;
            config.Selectable = true;
            // SILENT_KEY, at Order 101, is the third Boolean column.
            config.ConfigType = ItemType.Boolean;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SIG0;
            config.ColumnName = Constants.FIELD_SIG;
            // SIG and SIG_INFO take Orders 102 and 103, and MY_SIG and MY_SIG_INFO take Orders 104
            // and 105. Only the first pair uses the field constant as its caption.
            config.ADIFColumn = Constants.FIELD_SIG;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SIG_INFO0;
            config.ColumnName = Constants.FIELD_SIG_INFO;
            config.ADIFColumn = Constants.FIELD_SIG_INFO;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_SIG0;
            config.ColumnName = Constants.FIELD_MY_SIG1;
            config.ADIFColumn = Constants.FIELD_MY_SIG;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_SIG_INFO0;
            config.ColumnName = Constants.FIELD_MY_SIG_INFO1;
            config.ADIFColumn = Constants.FIELD_MY_SIG_INFO;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_RX_PWR0;
            config.ColumnName = Constants.FIELD_RX_PWR1;
            config.ADIFColumn = Constants.FIELD_RX_PWR;
            config.Selectable = true;
            // RX_PWR takes Order 106 and is typed as Decimal.
            config.ConfigType = ItemType.Decimal;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ANT_PATH0;
            config.ColumnName = Constants.FIELD_ANT_PATH1;
            config.ADIFColumn = Constants.FIELD_ANT_PATH;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_CONTACTED_OP0;
            config.ColumnName = Constants.FIELD_CONTACTED_OP1;
            config.ADIFColumn = Constants.FIELD_CONTACTED_OP;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_CQ_ZONE0;
            config.ColumnName = Constants.FIELD_MY_CQ_ZONE;
            config.ADIFColumn = Constants.FIELD_MY_CQ_ZONE;
            config.Selectable = true;
            // MY_CQ_ZONE takes Order 109 and is typed as Integer. Its caption is the field
            // constant itself.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_EQ_CALL0;
            config.ColumnName = Constants.FIELD_EQ_CALL0;
            config.ADIFColumn = Constants.FIELD_EQ_CALL;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_GUEST_OP0;
            config.ColumnName = Constants.FIELD_GUEST_OP1;
            config.ADIFColumn = Constants.FIELD_GUEST_OP;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_OWNER_CALLSIGN0;
            config.ColumnName = Constants.FIELD_OWNER_CALLSIGN1;
            config.ADIFColumn = Constants.FIELD_OWNER_CALLSIGN;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_ITU_ZONE0;
            config.ColumnName = Constants.FIELD_MY_ITU_ZONE1;
            config.ADIFColumn = Constants.FIELD_MY_ITU_ZONE;
            config.Selectable = true;
            // MY_ITU_ZONE takes Order 113 and MY_DXCC Order 117, and both are typed as Integer.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_COUNTRY0;
            config.ColumnName = Constants.FIELD_MY_COUNTRY1;
            config.ADIFColumn = Constants.FIELD_MY_COUNTRY;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_IOTA0;
            config.ColumnName = Constants.FIELD_MY_IOTA0;
            config.ADIFColumn = Constants.FIELD_MY_IOTA;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_POSTAL_CODE0;
            config.ColumnName = Constants.FIELD_MY_POSTAL_CODE1;
            config.ADIFColumn = Constants.FIELD_MY_POSTAL_CODE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_DXCC0;
            config.ColumnName = Constants.FIELD_MY_DXCC1;
            config.ADIFColumn = Constants.FIELD_MY_DXCC;
            config.Selectable = true;
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MY_STREET0;
            config.ColumnName = Constants.FIELD_MY_STREET1;
            config.ADIFColumn = Constants.FIELD_MY_STREET;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_QSO_ID0;
            config.ColumnName = Constants.FIELD_QSO_ID1;
            config.ADIFColumn = Constants.FIELD_QSO_ID;
            // QSO_ID takes Order 119, far from the other two non-selectable columns at Orders 7
            // and 8.
            config.Selectable = false;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SAT_MODE0;
            // SAT_MODE takes Order 120, immediately after the non-selectable QSO_ID column.
            config.ColumnName = Constants.FIELD_SAT_MODE1;
            config.ADIFColumn = Constants.FIELD_SAT_MODE;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_WEB0;
            config.ColumnName = Constants.FIELD_WEB0;
            config.ADIFColumn = Constants.FIELD_WEB;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_FORCE_INIT0;
            config.ColumnName = Constants.FIELD_FORCE_INIT0;
            config.ADIFColumn = Constants.FIELD_FORCE_INIT;
            config.Selectable = true;
            // FORCE_INIT, at Order 122, is the fourth and last Boolean column.
            config.ConfigType = ItemType.Boolean;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_MAX_BURSTS0;
            config.ColumnName = Constants.FIELD_MAX_BURSTS1;
            config.ADIFColumn = Constants.FIELD_MAX_BURSTS;
            config.Selectable = true;
            // MAX_BURSTS takes Order 123 and is the last column typed as Integer.
            config.ConfigType = ItemType.Integer;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_TIME_ON0;
            config.ColumnName = Constants.FIELD_TIME_ON1;
            config.ADIFColumn = Constants.FIELD_TIME_ON;
            config.Selectable = true;
            // TIME_ON at Order 124 and TIME_OFF at Order 125 are the only columns typed as
            // ItemType.Time.
            config.ConfigType = ItemType.Time;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_TIME_OFF0;
            config.ColumnName = Constants.FIELD_TIME_OFF1;
            config.ADIFColumn = Constants.FIELD_TIME_OFF;
            config.Selectable = true;
            config.ConfigType = ItemType.Time;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_ANT_AZ0;
            config.ColumnName = Constants.FIELD_ANT_AZ1;
            config.ADIFColumn = Constants.FIELD_ANT_AZ;
            config.Selectable = true;
            // ANT_AZ takes Order 126 and is the last Decimal column.
            config.ConfigType = ItemType.Decimal;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_STX_STRING0;
            config.ColumnName = Constants.FIELD_STX_STRING1;
            // STX_STRING takes Order 127, and its partner SRX_STRING follows as the last column.
            config.ADIFColumn = Constants.FIELD_STX_STRING;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            list.Add(config);

            config = new ViewConfiguration();
            config.Order = index++;
            config.ColumnId = Constants.FIELD_SRX_STRING0;
            config.ColumnName = Constants.FIELD_SRX_STRING1;
            config.ADIFColumn = Constants.FIELD_SRX_STRING;
            config.Selectable = true;
            config.ConfigType = ItemType.String;
            // SRX_STRING is added last with Order 128, which leaves index at 129, the number of
            // columns in the returned list. A block appended after this one would get Order 129
            // without changing any existing Order.
            list.Add(config);
            #endregion
            // The columns come back in the order they were added, which matches their Order
            // values.
            return list;
        }

        /// <summary>
        /// Sets the width of the first column whose ColumnId equals columnId exactly.
        /// </summary>
        public void UpdateWidth(string columnId, int newWidth)
        {
            // Walks the list from the front. Setting a property on an entry does not change the
            // list itself, so the enumeration stays valid. Adding or removing entries while this
            // loop runs would make the List enumerator throw InvalidOperationException.
            foreach (ViewConfiguration item in this)
            {
                // This is an exact, case-sensitive ordinal comparison with no trimming. An
                // identifier that GetById would find, such as one with different case or extra
                // spaces, can still miss here.
                if (item.ColumnId == columnId)
                {
                    // newWidth is stored unchecked, so zero or a negative number is kept as given.
                    // The change is made on the entry held in the list, so it is what the list
                    // holds from now on. String equality handles null on either side: a null
                    // columnId raises no exception here and matches only an entry whose ColumnId
                    // is also null.
                    item.ColumnWidth = newWidth;
                    // Only the first column with this identifier is updated. If the identifier
                    // matches no column, nothing changes and no error is raised.
                    break;
                }
            }
        }

        /// <summary>
        /// Returns a copy of the first column whose identifier matches, or null when none matches.
        /// </summary>
        public ViewConfiguration GetById(string columnId)
        {
            // Returns on the first match in list order. If two entries differ only in case or
            // surrounding spaces, for example "Call" and " CALL", the one nearer the front always
            // wins and the other is never returned by this method.
            foreach (ViewConfiguration item in this)
            {
                // Matching here ignores surrounding spaces and letter case, unlike UpdateWidth,
                // which needs an exact match. ToUpper uses the current culture, so the same two
                // identifiers can compare differently under a different UI culture. A null
                // columnId, or an item whose ColumnId is null, throws NullReferenceException
                // before any comparison is made.
                if (item.ColumnId.Trim().ToUpper() == columnId.Trim().ToUpper())
                {
                    // Callers get a clone, so changing the returned column does not change the
                    // entry held in this list. To change a width that is stored in the list, call
                    // UpdateWidth instead.
                    return (ViewConfiguration)item.Clone();
                }
            }
            // Reached when no entry matches, which includes an empty list such as one made by the
            // constructor, so callers must check for null. On an empty list the loop body never
            // runs, so even a null columnId returns null here instead of throwing.
            return null;
        }
    }
}
