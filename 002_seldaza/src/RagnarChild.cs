namespace seldaza
{
    /// <summary>
    /// The licence kind and date that valloch reads from IS.foo; the splash shows them (ISS.Ragnar).
    /// </summary>
    public class RagnarChild
    {
        /// <summary>The kind IS.foo returns: 0 demo, 1 time-limited licence, 2 full (0 shows "Demo").</summary>
        public int boyOrgirl;
        /// <summary>The licence's end date as yyMMdd (the program reads yy and MM from it).</summary>
        public string birthDate = "";
    }
}
