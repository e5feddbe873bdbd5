extern alias OleDbStandIn;
using System;
using System.Data;
using OleDbStandIn::System.Data.OleDb;

namespace CheckDB
{

    internal class Program
    {
        internal enum SqlState
        {
            ExecSqlOK,                      // SQL eseguita
            ExecSqlError,                   // Errore esecuzione SQL
            ExecSqlDuplicate,               // Tentativo inserimento duplicato
            ExecSqlDuplicateOnOtherBand,    // Tentativo inserimento duplicato su altra banda
            ExecSqlDuplicateOnSomeBandOtherMode, // Tentativo inserimento duplicato sulla stessa banda in altro modo
            ExecSqlDuplicateOnOtherBandMode,// Tentativo inserimento duplicato su altro modo
            ExecSqlUnknow                   // risultato esecuzione SQL non conosciuto
        }

        public static string strConnection;
        public static OleDbConnection ObjConDBLogThread;




        private static void Main(string[] args)
        {
            // With no argument, or a blank one, the tool does nothing and exits quietly.
            if(args.Length < 1)
            {
                return;
            }
            strConnection = args[0];
            if(string.IsNullOrWhiteSpace(strConnection))
            {
                return;
            }
            CheckDBThreadExec();
            // The exit code is always 0, whatever any statement returned.
            Environment.Exit(0);
        }

        /// <summary>
        /// This wraps a value as an SQL string literal and doubles any embedded quote, so COTE
        /// D'IVOIRE becomes 'COTE D''IVOIRE'. A null value yields an empty string with no quotes at
        /// all.
        /// </summary>
        private static string CTsql(string value)
        {
            if (value is null)
            {
                return "";
            }
            return "'" + value.Replace("'", "''") + "'";
        }

        /// <summary>
        /// Both repair passes run on one shared connection, and it is closed once more at the end.
        /// CorreggiAnomalieThread must run first: it inserts the missing EQSL rows that
        /// AggiornaEqslTableThread then fills with 'N' defaults.
        /// </summary>
        private static void CheckDBThreadExec()
        {
            ObjConDBLogThread = new OleDbConnection(strConnection);
            CorreggiAnomalieThread();
            AggiornaEqslTableThread();
            CloseConnToDBLogThread();
        }

        /// <summary>
        /// Each statement opens and closes the connection on its own. A failed open or failed
        /// statement only yields ExecSqlError. No caller reads the result, so a failing statement
        /// never stops the ones after it.
        /// </summary>
        private static SqlState ExecSqlOnDBLogThreadExec(string ParSql)
        {
            var DataState = SqlState.ExecSqlOK;
            try
            {
                if (OpenConnToDBLogThread() == SqlState.ExecSqlOK)
                {
                    using (OleDbCommand ObjOleDbCommand = new OleDbCommand(ParSql, ObjConDBLogThread))
                    {
                        _ = ObjOleDbCommand.ExecuteNonQuery();
                    }
                }
                else
                {
                    DataState = SqlState.ExecSqlError;
                }
            }
            catch
            {
                DataState = SqlState.ExecSqlError;
            }
            _ = CloseConnToDBLogThread();
            return DataState;
        }

        private static SqlState OpenConnToDBLogThread()
        {
            var DataState = SqlState.ExecSqlOK;
            try
            {
                // The connection is opened only from Closed. A connection in any other state is
                // left as it is and still reported as ExecSqlOK.
                if (ObjConDBLogThread.State == ConnectionState.Closed)
                    ObjConDBLogThread.Open();
            }
            catch
            {
                DataState = SqlState.ExecSqlError;
            }
            return DataState;
        }

        private static SqlState CloseConnToDBLogThread()
        {
            // This always returns ExecSqlOK, because close errors are ignored.
            var DataState = SqlState.ExecSqlOK;
            try
            {
                if (ObjConDBLogThread.State == ConnectionState.Open)
                    ObjConDBLogThread.Close();
            }
            catch 
            {
                ;
            }
            return DataState;
        }

        private static void CorreggiAnomalieThread()
        {
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET OPERATOR=MYCALL WHERE OPERATOR IS NULL OR LEN(OPERATOR)<1");
            ExecSqlOnDBLogThreadExec("UPDATE mylog AS t1 INNER JOIN TabellaUser AS t2 ON t1.MYCALL = t2.MYCALL SET t1.MYLOCATOR = t2.LOCATOR WHERE (t1.MYLOCATOR IS NULL OR Len(t1.MYLOCATOR) < 1);");
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET prop='' where prop is null"); // Correzione campo prop
            ExecSqlOnDBLogThreadExec("UPDATE mylog Set qsls='Y' where qsls='R'"); // Correzione campo Servizio V2.1.01
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET qslr='N' where qslr='R'");
            ExecSqlOnDBLogThreadExec("UPDATE AWDTABLE SET aDXCC='N' where aDXCC='L'");
            ExecSqlOnDBLogThreadExec("UPDATE AWDTABLE SET aWAS='N' where aWAS='L'");
            // TOR is matched exactly, so only the plain value is rewritten here. Values containing
            // AMTOR are handled further down.
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='AMTORFEC' where modo='TOR'");   // Correzione campo modo V1.9.51
            // This runs after the 'L' to 'N' resets, so awdtable rows created here receive their
            // flags only from the null defaults inside it.
            CorreggeDatiMancantiThread();                                                                        // Correzioni dati mancanti
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET was='[MA] MASSACHUSETTS' where was='[MA] MASSACHUSSETS'");   // correzione campo was
            // Access date literals take the #month/day/year# form. Here #1/21/2018# is 21 January
            // 2018.
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET codedxcc=996 where codedxcc=522 and DATAUTC< #1/21/2018# "); // Correzione codice DXCC prima del 2018-1-21
            // The post-2017 renames and the pre-2017 "(DELETED)" markings use disjoint date
            // conditions (>= and <). A given row can match only one of them, whichever order they
            // run in.
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[SS] SASSARI' where (waip='[OT] OLBIA-TEMPIO' and DATAUTC>= #1/1/2017#)");  // Correzione waip per il 2017
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[NU] NUORO' where (waip='[OG] OGLIASTRA' and DATAUTC>= #1/1/2017#)");  // Correzione waip per il 2017
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[SU] SUD SARDEGNA' where (waip='[VS] MEDIO CAMPIDANO' and DATAUTC>= #1/1/2017#)");  // Correzione waip per il 2017
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[SU] SUD SARDEGNA' where (waip='[CI] CARBONIA-IGLESIAS' and DATAUTC>= #1/1/2017#)");  // Correzione waip per il 2017
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[OT] OLBIA-TEMPIO (DELETED)' where (waip='[OT] OLBIA-TEMPIO' and DATAUTC< #1/1/2017#)");  // Correzione waip per il 2017
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[OG] OGLIASTRA (DELETED)' where (waip='[OG] OGLIASTRA' and DATAUTC< #1/1/2017#)");  // Correzione waip per il 2017
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET waip='[VS] MEDIO CAMPIDANO (DELETED)' where (waip='[VS] MEDIO CAMPIDANO' and DATAUTC<#1/1/2017#)");  // Correzione waip per il 2017

            ExecSqlOnDBLogThreadExec("UPDATE mylog SET dxcc='NORTH MACEDONIA (REPUBLIC OF)' where codedxcc=502"); // NORTH MACEDONIA (REPUBLIC OF)
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET dxcc=" + CTsql("COTE D'IVOIRE") + " where codedxcc=428"); // COTE D'IVOIRE

            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='PSK' where modo='BPSK'"); // Modo BPSK trasformato in modo PSK
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='PSK31' where modo='BPSK31'"); // Modo BPSK trasformato in modo PSK31
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='PSK63' where modo='BPSK63'"); // Modo BPSK trasformato in modo PSK63
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='PSK125' where modo='BPSK125'"); // Modo BPSK trasformato in modo PSK125

            // INSTR returns the match position, and any non-zero position counts as true. Every
            // mode containing AMTOR, including AMTORFEC itself, is set to AMTORFEC.
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='AMTORFEC' where INSTR(modo,'AMTOR')"); // Tutti i vari modi AMTORxxx trasformati in AMTORFEC
            ExecSqlOnDBLogThreadExec("UPDATE mylog set modo='MFSK16' where MODO='MFSK'");
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='PSK31' WHERE MODO='DIGI'"); // Modo DIGI trasformato in modo PSK31
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='GTOR' where modo='G_TOR'"); // Modo G_TOR trasformato in modo GTOR
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET prop='AUR' where prop='AU'"); // Campo prop 'AU' trasformato in 'AUR'
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='CLO' where modo='CLOVER'"); // Modo CLOVER trasformato in modo CLO perchè per le statistiche la designazione corretta è CLO
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='CONTESTI' where modo='CONTESTIA'"); // Modo CONTESTIA trasformato in modo CONTESTI perchè per le statistiche la designazione corretta è CONTESTI
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='PKT' where modo='PACKET'"); // Modo PACKET trasformato in modo PKT perchè per le statistiche la designazione corretta è PKT
            // Any mode containing THR anywhere is set to THRB, not just the THROB variants.
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET modo='THRB' where INSTR(modo,'THR')"); // Modo THROBx trasformato in modo THRB perchè per le statistiche la designazione corretta è THRB
            ExecSqlOnDBLogThreadExec("UPDATE mylog SET wabp='[AN] ANTWERPEN' where wabp='[AN] ANTWERP'"); // Correzione nome area Belgio

        }

        private static void AggiornaEqslTableThread()
        {
            // Both NULL and empty values are defaulted to 'N'. The service flags below only
            // replace NULL, so an empty string stays as it is.
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET eqsls='N' where (eqsls is null or eqsls='')"); // Stato eQSL inviata = N
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET eqslr='N' where (eqslr is null or eqslr='')"); // Stato eQSL ricevuta = N
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET lotwqsls='N' where (lotwqsls is null or lotwqsls='')"); // Stato lotw inviato = N
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET lotwqslr='N' where (lotwqslr is null or lotwqslr='')"); // Stato lotw ricevuto = N
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET hrdnet='N' where hrdnet is null"); // Non ancora inviato a HRDNET
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET enzolog='N' where enzolog is null"); // Non ancora inviato a ENZOLOG
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET clublog='N' where clublog is null"); // Non ancora inviato a ClubLOG
            ExecSqlOnDBLogThreadExec("UPDATE EQSL SET ClubLogQSLr='N' where ClubLogQSLr is null"); // Stato clublog ricevuta = N
        }


        private static void CorreggeDatiMancantiThread()
        {
            // Dates that do not parse, or that fall before 1948, are set to NULL. Existing NULLs
            // are left untouched.
            ExecSqlOnDBLogThreadExec("UPDATE eqsl SET DATEQSLR=NULL WHERE ((NOT ISDATE(DATEQSLR)) AND (NOT DATEQSLR IS NULL)) OR (DATEQSLR < #1/1/1948#)"); // Correggo DATEQSLR errata
            ExecSqlOnDBLogThreadExec("UPDATE eqsl SET DATEQSLS=NULL WHERE ((NOT ISDATE(DATEQSLS)) AND (NOT DATEQSLS IS NULL)) OR (DATEQSLS < #1/1/1948#)"); // Correggo DATEQSLS errata
            // Orphan EQSL rows are deleted before the missing ones are inserted. Each mylog id
            // then ends up with one EQSL row, and no EQSL row points to a missing mylog id.
            ExecSqlOnDBLogThreadExec("DELETE * FROM eqsl WHERE eid IN (SELECT EQSL.EID FROM EQSL LEFT JOIN MYLOG ON EQSL.EID=MYLOG.ID WHERE MYLOG.ID Is Null)"); // Correzione tabella eqsl orfana
            ExecSqlOnDBLogThreadExec("INSERT INTO eqsl (eid) SELECT mylog.id FROM mylog LEFT JOIN eqsl ON EQSL.EID=MYLOG.ID WHERE eqsl.eid Is Null");
            // The new awdtable rows get only aidqso here. The null-flag defaults that follow set
            // their award flags to 'N'.
            ExecSqlOnDBLogThreadExec("INSERT INTO awdtable (aidqso) SELECT mylog.id FROM mylog LEFT JOIN awdtable ON awdtable.aidqso=MYLOG.ID WHERE awdtable.aidqso Is Null");
            ExecSqlOnDBLogThreadExec("UPDATE awdtable SET adxcc='N' where adxcc is null");
            ExecSqlOnDBLogThreadExec("UPDATE awdtable SET adci='N' where adci is null");
            ExecSqlOnDBLogThreadExec("UPDATE awdtable SET adai='N' where adai is null");
        }

    }
}
