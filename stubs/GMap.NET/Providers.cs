// Stand-in for the GMap.NET map control library: the map providers the program names. Every
// provider draws its tiles from the map services stand-in (MapServicesUrl/tiles/{layer}/{z}/{x}/{y}.png,
// layer = provider name without spaces) and asks it for routes, addresses and keyword positions.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web.Script.Serialization;
using GMap.NET.Projections;

namespace GMap.NET.MapProviders
{
    public abstract class GMapProvider
    {
        protected GMapProvider(string id, string name) { Id = new Guid(id); Name = name; }

        /// <summary>Language of the maps; kept for the program's settings (the stand-in services speak one).</summary>
        public static LanguageType Language { get; set; } = LanguageType.English;
        public Guid Id { get; }
        public string Name { get; }
        public MercatorProjection Projection => MercatorProjection.Instance;
        public bool IsInitialized { get; private set; }
        public virtual void OnInitialized() { IsInitialized = true; }
        internal string Layer => Name.Replace(" ", "");
        public override string ToString() => Name;

        /// <summary>A route between two points, or null when none is found.</summary>
        public MapRoute GetRoute(PointLatLng start, PointLatLng end, bool avoidHighways, bool walkingMode, int Zoom)
        {
            try
            {
                var d = GMaps.Instance.Ask("route?from=" + MapServices.LL(start) + "&to=" + MapServices.LL(end) + "&avoidHighways="
                    + (avoidHighways ? "true" : "false") + "&walking=" + (walkingMode ? "true" : "false"), GMaps.Instance.UseRouteCache);
                if (MapServices.Status(d) != "OK" || !(d.TryGetValue("points", out var pts) && pts is object[] arr)) return null;
                var points = arr.Cast<object[]>().Select(p => new PointLatLng(MapServices.D(p[0]), MapServices.D(p[1])));
                return new MapRoute(points, d.TryGetValue("name", out var n) ? n as string : null);
            }
            catch (Exception ex) when (ex is WebException || ex is IOException || ex is ArgumentException || ex is InvalidCastException) { return null; }
        }

        /// <summary>The address at a point (reverse geocoding).</summary>
        public Placemark GetPlacemark(PointLatLng location, out GeoCoderStatusCode status)
        {
            var d = Ask("reverse?lat=" + MapServices.F(location.Lat) + "&lng=" + MapServices.F(location.Lng), GMaps.Instance.UsePlacemarkCache, out status);
            return status == GeoCoderStatusCode.G_GEO_SUCCESS ? new Placemark(d["address"] as string) : null;
        }

        /// <summary>The position that keywords name (geocoding).</summary>
        internal PointLatLng? GetPoint(string keywords, out GeoCoderStatusCode status)
        {
            var d = Ask("geocode?q=" + Uri.EscapeDataString(keywords), GMaps.Instance.UseGeocoderCache, out status);
            return status == GeoCoderStatusCode.G_GEO_SUCCESS ? new PointLatLng(MapServices.D(d["lat"]), MapServices.D(d["lng"])) : (PointLatLng?)null;
        }

        static Dictionary<string, object> Ask(string query, bool cache, out GeoCoderStatusCode status)
        {
            try
            {
                var d = GMaps.Instance.Ask(query, cache);
                string s = MapServices.Status(d);
                status = s == "OK" ? GeoCoderStatusCode.G_GEO_SUCCESS : s == "ZERO_RESULTS" ? GeoCoderStatusCode.G_GEO_UNKNOWN_ADDRESS : GeoCoderStatusCode.G_GEO_BAD_REQUEST;
                return d;
            }
            catch (Exception ex) when (ex is WebException || ex is IOException || ex is ArgumentException || ex is InvalidCastException)
            {
                status = GeoCoderStatusCode.G_GEO_SERVER_ERROR;
                return null;
            }
        }
    }

    public abstract class GoogleMapProviderBase : GMapProvider { protected GoogleMapProviderBase(string id, string name) : base(id, name) { } }
    public abstract class BingMapProviderBase : GMapProvider { protected BingMapProviderBase(string id, string name) : base(id, name) { } }
    public abstract class OpenStreetMapProviderBase : GMapProvider { protected OpenStreetMapProviderBase(string id, string name) : base(id, name) { } }

    public class GoogleMapProvider : GoogleMapProviderBase { internal GoogleMapProvider() : base("7c253bb0-1193-4033-9939-22810f68b968", "GoogleMap") { } }
    public class BingMapProvider : BingMapProviderBase { internal BingMapProvider() : base("d1f98c8c-f474-4e64-bfee-0b7e6abb48a1", "BingMap") { } }
    public class BingSatelliteMapProvider : BingMapProviderBase { internal BingSatelliteMapProvider() : base("e9f0e662-8300-49a3-abab-a48878fcd5ab", "BingSatelliteMap") { } }
    public class OpenStreetMapProvider : OpenStreetMapProviderBase { internal OpenStreetMapProvider() : base("976cdf61-53ef-403f-a5f5-6bd38de3c756", "OpenStreetMap") { } }
    public class OpenCycleMapProvider : OpenStreetMapProviderBase { internal OpenCycleMapProvider() : base("3b29d0f9-1991-4d63-be3b-d8db036f846a", "OpenCycleMap") { } }
    public class OpenCycleTransportMapProvider : OpenStreetMapProviderBase { internal OpenCycleTransportMapProvider() : base("b54f007c-0e46-4cfa-bad3-32b375e2b548", "OpenCycleTransportMap") { } }
    public class OpenCycleLandscapeMapProvider : OpenStreetMapProviderBase { internal OpenCycleLandscapeMapProvider() : base("b4c49955-5c82-4d22-b663-d2395cc8ff6e", "OpenCycleLandscapeMap") { } }
    public class OpenSeaMapHybridProvider : OpenStreetMapProviderBase { internal OpenSeaMapHybridProvider() : base("ecad7e7c-c0c9-4437-a748-5b30560cb65f", "OpenSeaMapHybrid") { } }
    public class OpenStreet4UMapProvider : OpenStreetMapProviderBase { internal OpenStreet4UMapProvider() : base("eea725bc-9e98-4faa-9b65-6947cf528660", "OpenStreet4UMap") { } }

    /// <summary>The shared provider instances.</summary>
    public static class GMapProviders
    {
        public static readonly GoogleMapProvider GoogleMap = new GoogleMapProvider();
        public static readonly BingMapProvider BingMap = new BingMapProvider();
        public static readonly BingSatelliteMapProvider BingSatelliteMap = new BingSatelliteMapProvider();
        public static readonly OpenStreetMapProvider OpenStreetMap = new OpenStreetMapProvider();
        public static readonly OpenCycleMapProvider OpenCycleMap = new OpenCycleMapProvider();
        public static readonly OpenCycleTransportMapProvider OpenCycleTransportMap = new OpenCycleTransportMapProvider();
        public static readonly OpenCycleLandscapeMapProvider OpenCycleLandscapeMap = new OpenCycleLandscapeMapProvider();
        public static readonly OpenSeaMapHybridProvider OpenSeaMapHybrid = new OpenSeaMapHybridProvider();
        public static readonly OpenStreet4UMapProvider OpenStreet4UMap = new OpenStreet4UMapProvider();
    }
}

namespace GMap.NET
{
    /// <summary>HTTP access to the map services stand-in at the appSettings key MapServicesUrl.</summary>
    internal static class MapServices
    {
        static MapServices() { if (ServicePointManager.DefaultConnectionLimit < 8) ServicePointManager.DefaultConnectionLimit = 8; }

        internal static string BaseUrl
        {
            get
            {
                string u = ConfigurationManager.AppSettings["MapServicesUrl"];
                if (string.IsNullOrWhiteSpace(u)) u = "http://127.0.0.1:8720/";
                return u.EndsWith("/") ? u : u + "/";
            }
        }

        internal static byte[] GetBytes(string relative)
        {
            var req = (HttpWebRequest)WebRequest.Create(BaseUrl + relative);
            req.Proxy = null;
            req.Timeout = 15000;
            using (var resp = req.GetResponse())
            using (var s = resp.GetResponseStream())
            using (var ms = new MemoryStream())
            {
                s.CopyTo(ms);
                return ms.ToArray();
            }
        }

        internal static Dictionary<string, object> GetJson(string relative) =>
            (Dictionary<string, object>)new JavaScriptSerializer().DeserializeObject(Encoding.UTF8.GetString(GetBytes(relative)));

        internal static string Status(Dictionary<string, object> d) => d != null && d.TryGetValue("status", out var s) ? s as string : null;
        internal static string F(double v) => v.ToString("R", CultureInfo.InvariantCulture);
        internal static string LL(PointLatLng p) => F(p.Lat) + "," + F(p.Lng);
        internal static double D(object o) => Convert.ToDouble(o, CultureInfo.InvariantCulture);
    }
}
