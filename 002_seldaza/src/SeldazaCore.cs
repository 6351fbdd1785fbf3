namespace seldaza
{
    /// <summary>Only imported by the program (Imports seldaza.SeldazaCore); it holds nothing.</summary>
    public static class SeldazaCore
    {
    }
}
