/*
 * Holds the base ticket record with its nested identification data, plus two static classes of
 * process-wide settings. cTicketV40 keeps status, access, cancellation and insertion fields, and
 * derives three alternate status codes from StatoDelTitolo on every read instead of storing them.
 * ServerBehaviors sets hard-coded defaults and then overlays values from the application's
 * appSettings, one key at a time, the first time the class is touched; ServerSettings only resets
 * its update flag. Both classes have public setters, so any caller can change a value after
 * loading, and calling Initialize again reloads it.
 */
using System;
using System.Collections.Generic;
using SealsServer;


namespace SealsServer.Models
{
    /// <summary>
    /// Base of cTicket; CFTitolareCA and CodiceSistemaCA declared here also back the CFTitolare and
    /// CodiceSistema alias properties of that subclass.
    /// </summary>
    public class cTicketV40
    {
        public DateTime LtaDate { get; set; }


        public long LtaId { get; set; }


        public string CFTitolareCA { get; set; }

        public string CodiceSistemaCA { get; set; }

        /// <summary>
        /// This DateTime and the separate date and time strings below are independent
        /// auto-properties; nothing here derives one from the other, so callers must fill each one
        /// they need.
        /// </summary>
        public DateTime DataOraAperturaAccessi { get; set; }

        public String DataAperturaAccessi { get; set; }

        public String OraAperturaAccessi { get; set; }

        public String DataAnnullamento { get; set; }

        public String OraAnnullamento { get; set; }
        /// <summary>
        /// Nullable, unlike DataOraAperturaAccessi, so the absence of a value can be held as null
        /// rather than DateTime.MinValue.
        /// </summary>
        public DateTime? DataOraAnnullamento { get; set; }

        public string CodiceCartaAnnullamento { get; set; }

        public int ProgressivoTitoloAnnullamento { get; set; }

        public string SigilloAnnullamento { get; set; }

        public string SigilloPadreAbbonamentoTF { get; set; }





        public DateTime? DataOraIngressoControlloAccessi { get; set; }

        public String DataIngressoControlloAccessi { get; set; }

        public String OraIngressoControlloAccessi { get; set; }





        public DateTime? DataOraInserimentoLTA { get; set; }

        public String DataInserimentoLTA { get; set; }

        public String OraInserimentoLTA { get; set; }





        public string DescrizioneStatoDelTitolo { get; set; }

        public string StatoDelTitolo { get; set; }

        /// <summary>
        /// Maps the stored status to its cancelled form: "VT" gives "AT", "VD" gives "AD"; null,
        /// empty or any other code gives an empty string, never null. It is computed on each read
        /// and has no setter.
        /// </summary>
        public string StatoDelTitoloAnnullato
        {
            get
            {
                if (String.IsNullOrEmpty(StatoDelTitolo)) return "";
                else if (StatoDelTitolo == "VT") return "AT";
                else if (StatoDelTitolo == "VD") return "AD";
                else return "";
            }
        }

        /// <summary>
        /// Same mapping for automated access: "VT" gives "ZT", "VD" gives "ZD", and anything else
        /// gives an empty string.
        /// </summary>
        public string StatoDelTitoloConAccessoAutomatizzato
        {
            get
            {
                if (String.IsNullOrEmpty(StatoDelTitolo)) return "";
                else if (StatoDelTitolo == "VT") return "ZT";
                else if (StatoDelTitolo == "VD") return "ZD";
                else return "";
            }
        }
        /// <summary>
        /// Manual-access variant: "VT" gives "MT", "VD" gives "MD", otherwise empty. The
        /// comparisons are exact and case-sensitive, so "vt" also yields an empty string.
        /// </summary>
        public string StatoDelTitoloConAccessoManuale
        {
            get
            {
                if (String.IsNullOrEmpty(StatoDelTitolo)) return "";
                else if (StatoDelTitolo == "VT") return "MT";
                else if (StatoDelTitolo == "VD") return "MD";
                else return "";
            }
        }





        /// <summary>
        /// A plain settable value starting at 0; nothing here computes it from the ticket's other
        /// data.
        /// </summary>
        public long rowCount { get; set; } = 0; // v40

        //TitoliFigurativi
        public int TF { get; set; } = 0;

        //TIPO TITOLO DI ACCESSO DERIVATO
        public List<cTicket> listaEventiPerformanceTF { get; set; }


        


        /// <summary>
        /// Created with each ticket, so DataNascita or Nome can be set without a null check unless
        /// a caller replaces the object with null.
        /// </summary>
        public DatiIdentificativiPartecipante datiIdentificativiPartecipante { get; set; } = new DatiIdentificativiPartecipante();



        public DatiSupportoIdentificazione datiSupportoIdentificazione { get; set; } = new DatiSupportoIdentificazione();





    }

    /// <summary>
    /// Extends Partecipante, so it carries Nome and Cognome as well as the birth date and place,
    /// all as unvalidated strings.
    /// </summary>
    public class DatiIdentificativiPartecipante : Partecipante
    {
        public string DataNascita { get; set; }
        public string LuogoNascita { get; set; }
    }

    /// <summary>
    /// Plain string holder with no validation; every field starts null.
    /// </summary>
    public class DatiSupportoIdentificazione
    {
        public string DescrizioneCodiceSupportoIdentificativo { get; set; }
        public string CodiceSupportoIdentificativo { get; set; }
        public string DescrizioneSupportoIdentificativo { get; set; }
        public string IdentificativoSupporto { get; set; }
        public string IdentificativoSupportoAlternativo { get; set; }
    }


    /// <summary>
    /// Has the same two birth fields as DatiIdentificativiPartecipante but no Nome or Cognome,
    /// since it does not derive from Partecipante.
    /// </summary>
    public class DatiSupportoIdentificazione_
    {
        public string DataNascita { get; set; }
        public string LuogoNascita { get; set; }
    }


    public static class ServerSettings
    {
        /// <summary>
        /// Runs once, before the class is first used, so anUpdateIsRequired starts false;
        /// VersionNumber stays null until assigned.
        /// </summary>
        static ServerSettings()
        {
            Initialize();
        }
        /// <summary>
        /// Public, so it can be called later to reset the flag; it leaves VersionNumber unchanged.
        /// </summary>
        public static void Initialize()
        {
            anUpdateIsRequired = false;
        }

        public static bool anUpdateIsRequired { get; set; }
        public static string VersionNumber { get; set; }


    }


    public static class ServerBehaviors
    {

        /// <summary>
        /// Static constructor: settings load the first time any member is accessed, not at program
        /// start.
        /// </summary>
        static ServerBehaviors()
        {
            Initialize();
        }
        /// <summary>
        /// Hard-coded defaults come first, so a missing or unreadable key can leave them in place.
        /// Each key is then read inside its own try, so a failure on one key does not stop the
        /// others from loading.
        /// </summary>
        public static void Initialize()
        {
            IsLoaded = true; // serve per capire se e' stato fatto il caricamento
            PinVerificationManually = true;
            SocketTimeoutSeconds = 20;
            StopOnDBLogError = true;
            StopOnTextLogError = false;
            StopOnLTALogError = true;
            SIAE_LogPathLocation = "C:\\priradex\\logdir";
            SIAE_BakLogEnabled = false;
            SIAE_BakLogPrefix = "BCK_";
            SIAE_BakLogPathLocation = "H:\\priradex\\logdir";

            // A missing or empty value keeps 20. A non-numeric value makes Int32.Parse throw,
            // which is caught, so 20 also stays. "35" gives 35.
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["SocketTimeoutSeconds"])) SocketTimeoutSeconds = Int32.Parse(System.Configuration.ConfigurationManager.AppSettings["SocketTimeoutSeconds"]); } catch (Exception ex) { }
            // Only the exact string "true" yields true. A missing key returns null and sets false,
            // overriding the true default set above, and "True" or "1" also give false.
            try { if (System.Configuration.ConfigurationManager.AppSettings["StopOnDBLogError"] == "true") StopOnDBLogError = true; else StopOnDBLogError = false; } catch (Exception ex) { }
            try { if (System.Configuration.ConfigurationManager.AppSettings["StopOnLTALogError"] == "true") StopOnLTALogError = true; else StopOnLTALogError = false; } catch (Exception ex) { }
            try { if (System.Configuration.ConfigurationManager.AppSettings["StopOnTextLogError"] == "true") StopOnTextLogError = true; else StopOnTextLogError = false; } catch (Exception ex) { }

            // Unlike the flags above, a missing key (null) keeps true; an empty string or any
            // value other than "true" turns it off.
            try { if (System.Configuration.ConfigurationManager.AppSettings["PinVerificationManually"] == "true") PinVerificationManually = true; else if (System.Configuration.ConfigurationManager.AppSettings["PinVerificationManually"] == null) PinVerificationManually = true; else PinVerificationManually = false; } catch (Exception ex) { }

            // Path and prefix strings replace their defaults only when present and non-empty;
            // their content is not checked.
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["SIAE_LogPathLocation"])) SIAE_LogPathLocation = System.Configuration.ConfigurationManager.AppSettings["SIAE_LogPathLocation"]; } catch (Exception ex) { }
            try { if (System.Configuration.ConfigurationManager.AppSettings["SIAE_BakLogEnabled"] == "true") SIAE_BakLogEnabled = true; else SIAE_BakLogEnabled = false; } catch (Exception ex) { }
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["SIAE_BakLogPrefix"])) SIAE_BakLogPrefix = System.Configuration.ConfigurationManager.AppSettings["SIAE_BakLogPrefix"]; } catch (Exception ex) { }
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["SIAE_BakLogPathLocation"])) SIAE_BakLogPathLocation = System.Configuration.ConfigurationManager.AppSettings["SIAE_BakLogPathLocation"]; } catch (Exception ex) { }


            // The two log levels get no default, so an absent or non-numeric value leaves them at
            // 0.
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["DisplayLogLevel"])) DisplayLogLevel = Int32.Parse(System.Configuration.ConfigurationManager.AppSettings["DisplayLogLevel"]); } catch (Exception ex) { }
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["FileLogLevel"])) FileLogLevel = Int32.Parse(System.Configuration.ConfigurationManager.AppSettings["FileLogLevel"]); } catch (Exception ex) { }

            try { if (System.Configuration.ConfigurationManager.AppSettings["SerializeData"] == "true") SerializeData = true; else SerializeData = false; } catch (Exception ex) { }

            try { if (System.Configuration.ConfigurationManager.AppSettings["ServerCheckLikeSmartCardCheck"] == "true") ServerCheckLikeSmartCardCheck = true; else ServerCheckLikeSmartCardCheck = false; } catch (Exception ex) { }



            try { if (System.Configuration.ConfigurationManager.AppSettings["ServerCheckLikeSmartCardCheck"] == "true") ServerCheckLikeSmartCardCheck = true; else ServerCheckLikeSmartCardCheck = false; } catch (Exception ex) { }


            // Absent means false here, which matches the property initializer.
            try { if (System.Configuration.ConfigurationManager.AppSettings["FiscalServerWithTLS"] == "true") FiscalServerWithTLS = true; else FiscalServerWithTLS = false; } catch (Exception ex) { }

            // Keeps the initializer value 100 when the key is absent or unparsable.
            try { if (!String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings["FiscalServerTLSPort"])) FiscalServerTLSPort = Int32.Parse(System.Configuration.ConfigurationManager.AppSettings["FiscalServerTLSPort"]); } catch (Exception ex) { }


        }

        /// <summary>
        /// Initialize sets this to true, so it reads true once the static constructor has run.
        /// </summary>
        public static bool IsLoaded { get; set; }
        public static bool PinVerificationManually { get; set; }

        public static string SIAE_LogPathLocation { get; set; }
        public static bool SIAE_BakLogEnabled { get; set; }
        public static string SIAE_BakLogPrefix { get; set; }
        public static string SIAE_BakLogPathLocation { get; set; }

        public static int SocketTimeoutSeconds { get; set; }
        public static bool StopOnDBLogError { get; set; }
        public static bool StopOnLTALogError { get; set; }
        public static bool StopOnTextLogError { get; set; }

        public static int DisplayLogLevel { get; set; }
        public static int FileLogLevel { get; set; }
        public static bool SerializeData { get; set; }

        public static bool ServerCheckLikeSmartCardCheck { get; set; }


        /// <summary>
        /// Static property initializers run before the static constructor body, so Initialize can
        /// override these values.
        /// </summary>
        public static bool FiscalServerWithTLS { get; set; } = false;
        public static int FiscalServerTLSPort { get; set; } = 100;
    }
}
