// Stand-in for Coppel's marketplace API (Mirakl's seller API, which can't be had here), under /coppel/: the same API
// as Liverpool's stand-in (Liverpool.cs), on the shop key and orders of data/coppel.json.
namespace ElreVanServices
{
    public static class Coppel
    {
        public static void Register()
        {
            Program.Services["/coppel/"] = Liverpool.Mirakl("/coppel/", Store.Load("coppel"));
        }
    }
}
