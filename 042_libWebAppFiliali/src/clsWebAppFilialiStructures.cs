using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;

namespace libWebAppFiliali
{
    /// <summary>
    /// class which represents an order row
    /// </summary>
    [Serializable]
    public class clsWebAppFilialiRIGA_ORDINE
    {
        /// <summary>
        /// id articolo dwh
        /// </summary>
        public long IdArticoloDwh;

        /// <summary>
        /// id udm
        /// </summary>
        public long IdUdm;

        /// <summary>
        /// scala udm
        /// </summary>
        public long ScalaUdm;

        /// <summary>
        /// Qta totale richiesta
        /// </summary>
        public decimal Qta;

        /// <summary>
        /// numero di confezioni richieste
        /// </summary>
        public decimal NumeroConfezioni;

        /// <summary>
        /// Descrizione articolo
        /// </summary>
        public string Descrizione = "";
    }


    /// <summary>
    /// class which represents an order
    /// </summary>
    [Serializable]
    public class clsWebAppFilialiORDINE
    {

        /// <summary>
        /// Id anagraf sede richiedente
        /// </summary>
        public long IdAnagraficaDwh_Mittente;


        /// <summary>
        /// Id anagraf sede di destinazione merce
        /// </summary>
        public long IdAnagraficaDwh_Destinatario;


        /// <summary>
        /// barcode ordine
        /// </summary>
        public string BarCodeRiferimento = "";

        /// <summary>
        /// righe di ordine
        /// </summary>
        public List<clsWebAppFilialiRIGA_ORDINE> Righe = new List<clsWebAppFilialiRIGA_ORDINE>();
    }
    /// <summary>
    /// class to represent the result of the webapp Filiali function
    /// </summary>
    public class clsWebAppFilialiResultBase
    {

        /// <summary>
        /// status code
        /// </summary>
        [XmlElement("statuscode")]
        public long StatusCode = 0;

        /// <summary>
        /// true if the function is executed without errors
        /// </summary>
        [XmlElement("statusok")]
        public bool StatusOK = true;

        /// <summary>
        /// message in case of error
        /// </summary>
        [XmlElement("statusmessage")]
        public string StatusMessage = "";

        /// <summary>
        /// execution time
        /// </summary>
        [XmlElement("ExecutionTime")]
        public string execution_time = "";


        /// <summary>
        /// Parameterless constructor needed to serialize
        /// </summary>
        public clsWebAppFilialiResultBase()
        {

        }


        /// <summary>
        /// class constructor
        /// </summary>
        public clsWebAppFilialiResultBase(bool lStatusOK, string cStatusMessage, long nStatusCode, string cExecutionTime)
        {
            // Every argument overwrites its field default, including StatusOK, which otherwise
            // starts true. A null message or execution time replaces the default empty string, and
            // the XML serializer then omits the "statusmessage" or "ExecutionTime" element instead
            // of writing an empty one. StatusOK and StatusCode are set independently, so nothing
            // here keeps them consistent: a result can carry StatusOK true together with a nonzero
            // code.
            this.StatusOK = lStatusOK;
            this.StatusMessage = cStatusMessage;
            this.StatusCode = nStatusCode;
            this.execution_time = cExecutionTime;
        }

    }

    /// <summary>
    /// Return Order
    /// </summary>
    public class clsWebAppFilialiORDINE_Result : libWebAppFiliali.clsWebAppFilialiResultBase
    {
        /// <summary>
        /// articles included in the order
        /// </summary>
        [XmlElement("ordine")]
        public clsWebAppFilialiORDINE Ordine = new clsWebAppFilialiORDINE();


        /// <summary>
        /// Parameterless constructor needed to serialize
        /// </summary>
        public clsWebAppFilialiORDINE_Result() : base()
        {

        }


        /// <summary>
        /// constructor
        /// </summary>
        public clsWebAppFilialiORDINE_Result(bool lStatusOK, string cStatusMessage, long nStatusCode, string cExecutionTime) : base(lStatusOK, cStatusMessage, nStatusCode, cExecutionTime)
        {
            
        }


        /// <summary>
        /// constructor
        /// </summary>
        public clsWebAppFilialiORDINE_Result(bool lStatusOK, string cStatusMessage, long nStatusCode, string cExecutionTime, clsWebAppFilialiORDINE oOrdine) : base(lStatusOK, cStatusMessage, nStatusCode, cExecutionTime)
        {
            // The caller's order object is kept as is, so later changes to it through either
            // reference show up in the result. Passing null replaces the default empty order, and
            // the "ordine" element is then left out when the result is serialized to XML.
            this.Ordine = oOrdine;
        }
    }
}
