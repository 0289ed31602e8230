namespace Bradabex.Servicos.GerenciadorIndustrial.Service
{
    /// <summary>
    /// Entry point of the service exe: C# can't have a method named Main inside class Main.
    /// </summary>
    public static class Program
    {
        [System.MTAThread()]
        public static void Main()
        {
            global::Bradabex.Servicos.GerenciadorIndustrial.Service.Main.Principal();
        }
    }
}
