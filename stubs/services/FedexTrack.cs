// Stand-in for FedEx's tracking service (which can't be had here), under /fedex/track/. It holds the
// shipments of data/fedex-track.json (tracking number → latest status) and answers a track request
// (POST trackingInfo[].trackingNumberInfo.trackingNumber) with each one's latest status, or FedEx's
// not-found error for a number it doesn't hold. A request without the bearer key is refused.
using System.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class FedexTrack
    {
        private static readonly JObject Shipments = Store.Load("fedex-track");

        public static void Register()
        {
            Program.Services["/fedex/track/"] = (request, body) =>
            {
                if (request.Headers["Authorization"] != "Bearer " + (string)Shipments["key"])
                    return new Answer(401, new JObject(new JProperty("errors", new JArray(new JObject(
                        new JProperty("code", "NOT.AUTHORIZED.ERROR"), new JProperty("message", "Invalid token"))))).ToString());
                var results = JObject.Parse(body)["trackingInfo"].Select(info =>
                {
                    var number = (string)info["trackingNumberInfo"]["trackingNumber"];
                    var status = (string)Shipments["shipments"][number];
                    var result = new JObject(new JProperty("trackingNumberInfo", new JObject(new JProperty("trackingNumber", number))));
                    if (status == null)
                        result["error"] = new JObject(new JProperty("code", "TRACKING.TRACKINGNUMBER.NOTFOUND"),
                            new JProperty("message", "Tracking number cannot be found. Please correct the tracking number and try again."));
                    else
                        result["latestStatusDetail"] = new JObject(new JProperty("description", status));
                    return new JObject(new JProperty("trackingNumber", number), new JProperty("trackResults", new JArray(result)));
                });
                return new Answer(200, new JObject(new JProperty("output", new JObject(
                    new JProperty("completeTrackResults", new JArray(results))))).ToString());
            };
        }
    }
}
