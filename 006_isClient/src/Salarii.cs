using System;
using System.Windows.Forms;
using System.Data;
using Interfaces;
using torvaTia;

namespace isClient
{
    /// <summary>
    /// Implementarea pentru ISalarii de la Conexiuni
    /// </summary>
    public class Salarii:ISalarii
    {
        #region teste clase cu interfata partajata Intre proiectul isClient si isClient_'x'

        /// <summary>
        /// Reprezinta clasa implemetata pentru Interfata ISalarii
        /// </summary>
        private ISalarii InnerInstance;
 
        /// <summary>
        /// Constructor. Initializare clasei
        /// </summary>
         public Salarii(long? cif=null)
        {
            switch (cif)
            {
                case 5716737:
                    InnerInstance = new cyvaLin.Salarii();
                    break;
                case 47635972:
                    InnerInstance = new cyvaLin.Salarii();
                    break;
                case 17771735:
                    InnerInstance = new isClient_Dradalio.Salarii();
                    break;
                case 1955979:
                    InnerInstance = new isClient_Norlarel.Salarii();
                    break;
                default:
                    InnerInstance = new isClient_Generic.Salarii();
                    break;
            }
        }
                  
        /// <summary>
        /// Complente nota contabila
        /// </summary>
        /// <param name="drStatPlata"></param>
        /// <param name="dtCalculStat"></param>
        /// <param name="prBara"></param>
        public void CalculNotaContabila(DataRow drStatPlata, DataTable dtCalculStat, ref System.Windows.Forms.ToolStripProgressBar prBara, bool opAppSigrid)
        {
            InnerInstance.CalculNotaContabila(drStatPlata,dtCalculStat,ref prBara, opAppSigrid);
        }

        /// <summary>
        /// Obtine date pentru ordne de plata virament
        /// </summary>
        /// <param name="lichidare"></param>
        /// <param name="dtCalculStat"></param>
        /// <param name="intervalStat"></param>
        public void GetOPViramentSalarii(bool lichidare, DataTable dtCalculStat, isDateTime intervalStat)
        {
            InnerInstance.GetOPViramentSalarii(lichidare,dtCalculStat,intervalStat);
        }

        /// <summary>
        /// Seteaza nota contabila pentru mai multe CC
        /// </summary>
        /// <param name="DataStat"></param>
        /// <param name="subnota"></param>
        /// <param name="cDebit"></param>
        /// <param name="cCredit"></param>
        /// <param name="credit"></param>
        public void SetNotaSalarii(DateTime DataStat, ref int subnota, int cDebit, int[] cCredit, double[] credit, string[] denumire)
        {
            InnerInstance.SetNotaSalarii(DataStat, ref subnota, cDebit, cCredit, credit,denumire);
        }

        /// <summary>
        /// Seteaza nota contabila pentru un singur CC
        /// </summary>
        /// <param name="DataStat"></param>
        /// <param name="subnota"></param>
        /// <param name="cDebit"></param>
        /// <param name="cCredit"></param>
        /// <param name="credit"></param>
        public void SetNotaSalarii(DateTime DataStat, ref int subnota, int cDebit, int cCredit, double credit,string denumire)
        {
            InnerInstance.SetNotaSalarii(DataStat, ref subnota, cDebit, cCredit, credit,denumire);
        }

         /// <summary>
        /// Transmite o informatie aditionala in mesaj, cu Pontajul salariatilor
        /// </summary>
        /// <param name="intervalStat"></param>
        /// <param name="prBara"></param>
        /// <param name="CIF"></param>
        /// <returns></returns>
        public string SincroPontaj(isDateTime intervalStat, ToolStripProgressBar prBara, string CIF)
        {
            return InnerInstance.SincroPontaj(intervalStat, prBara, CIF);
        }

        /// <summary>
        /// Sincronizeaza ordinele de plata preluate de la MembruFranciza
        /// </summary>
        /// <param name="CIF">CIF-ul Filialei PaRintE</param>
        /// <returns>codul de eroare 1 daca s-au putut sincroniza datele, 0 daca nu s-a efectuat sincroniza, -1 eroare</returns>
        public int SyncOP(string CIF)
        {
            return InnerInstance.SyncOP(CIF);
        }

        /// <summary>
        /// Sincronizeaza salaritii din baza de date generala cu salaritii asignati in baza de date locala
        /// </summary>
        /// <param name="CIF">CIF-ul Filialei PaRintE</param>
        /// <returns>codul de eroare 1 daca s-au putut sincroniza datele, 0 daca nu s-a efectuat sincroniza, -1 eroare</returns>
        public int SyncSalariti(string CIF)
        {
            return InnerInstance.SyncSalariti(CIF);
        }

        public string CIF
        {
            get { return InnerInstance.CIF; }
        }

        #endregion
    }
    public class Registratura : Interfaces.IRegistratura
    {
        private Interfaces.IRegistratura innerInstance;

        /// <summary>
            /// adauga pentru fiecare utilizator lista Sigilurilor firmei la care lucreaza
            /// </summary>
        public void FillSig()
        {
            innerInstance.FillSig();
        }

        public void FillSigFacturi()
        {
            innerInstance.FillSigFacturi();
        }

        public void FillSigLucrari()
        {
            innerInstance.FillSigLucrari();
        }

        public void FillSigParteneri()
        {
            innerInstance.FillSigParteneri();
        }

        public Registratura(long? cui=null)
        {
            switch (cui)
            {
                case 5716737:
                    innerInstance = new cyvaLin.Registratura();
                    break;
                case 17771735:
                    innerInstance = new isClient_Dradalio.Registratura();
                    break;
                default:
                   innerInstance = new isClient_Generic.Registratura();
                    break;
            }
        }
    }
}
