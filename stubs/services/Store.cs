// Part of the service stand-in (see Program.cs): the records a service starts with, read from its JSON data file
// in data/, and kept in memory as the service is called.
using System.IO;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Store
    {
        /// <summary>The JSON object of data/&lt;name&gt;.json beside the program.</summary>
        public static JObject Load(string name)
        {
            return JObject.Parse(File.ReadAllText(Path.Combine(Path.GetDirectoryName(typeof(Store).Assembly.Location), "data", name + ".json")));
        }
    }
}
