// Stand-in for Zoho's forms service (Zoho Creator reports, which can't be had here), under /zoho/. It holds
// the records of data/zoho.json (app → report → records with an ID) and answers:
//   GET   /zoho/<app>/report/<report>?Field=value&…   the records matching every field: code 3000 with one
//                                                     "included" entry of type "data" per record, or code 3100
//   PATCH /zoho/<app>/report/<report>/<ID>            {"data":{…}} merged into that record: code 3000, or 3100
// A request without the token is refused (code 1030).
using System.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Zoho
    {
        private static readonly JObject Apps = Store.Load("zoho");

        private static Answer Code(int status, int code, string message) =>
            new Answer(status, new JObject(new JProperty("code", code), new JProperty("message", message)).ToString());

        public static void Register()
        {
            Program.Services["/zoho/"] = (request, body) =>
            {
                if (request.Headers["Authorization"] != "Zoho-oauthtoken " + (string)Apps["token"])
                    return Code(401, 1030, "Authorization Failure. The access token is either invalid or has expired.");
                var parts = request.Url.AbsolutePath.Trim('/').Split('/');
                var records = parts.Length >= 4 && parts[2] == "report" ? Apps["apps"][parts[1]]?[parts[3]] as JArray : null;
                if (records == null)
                    return Code(404, 2892, "No report found");
                if (request.HttpMethod == "PATCH")
                {
                    var record = parts.Length > 4 ? records.FirstOrDefault(r => (string)r["ID"] == parts[4]) as JObject : null;
                    if (record == null)
                        return Code(404, 3100, "No records found for the given criteria.");
                    record.Merge(JObject.Parse(body)["data"]);
                    return new Answer(200, new JObject(new JProperty("code", 3000), new JProperty("data", new JObject(new JProperty("ID", record["ID"]))),
                        new JProperty("message", "Data Updated Successfully")).ToString());
                }
                var found = records.OfType<JObject>().Where(r => request.QueryString.AllKeys.All(k => (string)r[k] == request.QueryString[k])).ToList();
                if (found.Count == 0)
                    return Code(404, 3100, "No records found for the given criteria.");
                return new Answer(200, new JObject(new JProperty("code", 3000), new JProperty("included", new JArray(
                    found.Select(r => new JObject(new JProperty("type", "data"), new JProperty("attributes", r)))))).ToString());
            };
        }
    }
}
