namespace seldaza
{
    /// <summary>
    /// The licence state that valloch reads from IS.foo; the program shows it and checks it.
    /// </summary>
    public class INFO
    {
        public bool LicVersiune;
        public bool LicCapacitate;
        public bool LicInTermen;
        public bool LicDataIniOK;
        public bool LicDataCurentaOK;
        public bool LicCorelatReg;
        public string mesajLicenta = "";
    }
}
