using System;
namespace ImportazioneGenerica
{

    /// <summary>
    /// classe iva
    /// </summary>
    public class clsIva
    {

        public long IdIva;
        public string Descr = "";
        public decimal Perc;
        public decimal Arrotondamento = 2;
        public string Reparto = "00";

        /// <summary>
        /// calcola l'ammontare imponibile partendo dal totale
        /// </summary>
        /// <param name="Importo"></param>
        /// <returns></returns>
        public decimal CalcImponibile(decimal Importo)
        {
            // Only the integer part counts as decimal places, so 2.9 gives 2. Math.Round accepts
            // only 0 to 28.
            int iArrotondamento = int.Parse(Math.Truncate(Arrotondamento).ToString());

            // Net amount is gross minus the rounded VAT, so net plus VAT always equals the gross.
            // For example, 122 at 22% gives 100.
            decimal ImportoScorporatoIva = ScorporoIva(Importo);
            decimal ImportoComplessivo;
            ImportoComplessivo = Math.Round(decimal.Parse((Importo - ImportoScorporatoIva).ToString()), iArrotondamento,
                                            MidpointRounding.AwayFromZero);
            return ImportoComplessivo;
        }

        /// <summary>
        /// calcola l'iva su un imponibile dato
        /// </summary>
        /// <param name="Imponibile"></param>
        /// <returns></returns>
        public decimal CalcIva(decimal Imponibile)
        {
            int iArrotondamento = int.Parse(Math.Truncate(Arrotondamento).ToString());
            // For example, 100 at 22% gives 22. AwayFromZero turns 0.125 into 0.13 with two
            // decimals.
            decimal ImportoIva = (Imponibile/100)*Perc;
            return Math.Round(decimal.Parse(ImportoIva.ToString()), iArrotondamento, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// calcola l'iva contenuta in un importo comprensivo di iva
        /// </summary>
        /// <param name="Importo"></param>
        /// <returns></returns>
        public decimal ScorporoIva(decimal Importo)
        {
            int iArrotondamento = int.Parse(Math.Truncate(Arrotondamento).ToString());
            // Gross divided by (1 + rate). A Perc of -100 divides by zero.
            decimal ImportoImponibile = Importo/(decimal.One + Perc/100);
            decimal ImportoComplessivo;
            // For example, 122 at 22%: net 100, VAT 22.
            ImportoComplessivo = Math.Round(decimal.Parse((Importo - ImportoImponibile).ToString()), iArrotondamento,
                                            MidpointRounding.AwayFromZero);

            return ImportoComplessivo;
        }
    }
}
