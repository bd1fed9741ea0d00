// Stand-in for the GMap.NET map control library: core types (coordinates, tile points, the Mercator
// projection, routes, placemarks, GPX 1.1 types), the GMaps singleton with its file tile cache and
// the ObservableCollectionThreadSafe collection. Written from the callers in this repository.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using GMap.NET.Internals;
using GMap.NET.MapProviders;

namespace GMap.NET
{
    public struct PointLatLng
    {
        public static readonly PointLatLng Empty = new PointLatLng();
        public PointLatLng(double lat, double lng) { Lat = lat; Lng = lng; }
        public double Lat { get; set; }
        public double Lng { get; set; }
        /// <summary>
        /// A point built at 0,0 counts as empty in this stub, unlike GMap.NET, whose PointLatLng is
        /// empty only when it was never given coordinates (the default value), so a real point at
        /// 0,0 is not empty there.
        /// </summary>
        public bool IsEmpty => Lat == 0 && Lng == 0;
        public static bool operator ==(PointLatLng a, PointLatLng b) => a.Lat == b.Lat && a.Lng == b.Lng;
        public static bool operator !=(PointLatLng a, PointLatLng b) => !(a == b);
        public override bool Equals(object obj) => obj is PointLatLng p && p == this;
        public override int GetHashCode() => Lat.GetHashCode() ^ (Lng.GetHashCode() * 31);
        public override string ToString() => string.Format(CultureInfo.CurrentCulture, "{{Lat={0}, Lng={1}}}", Lat, Lng);
    }

    public struct SizeLatLng
    {
        public SizeLatLng(double heightLat, double widthLng) { HeightLat = heightLat; WidthLng = widthLng; }
        public double HeightLat { get; set; }
        public double WidthLng { get; set; }
    }

    /// <summary>Area given by its top-left corner (Lat is the top, Lng the left) and its size in degrees.</summary>
    public struct RectLatLng
    {
        public static readonly RectLatLng Empty = new RectLatLng();
        public RectLatLng(double lat, double lng, double widthLng, double heightLat) { Lat = lat; Lng = lng; WidthLng = widthLng; HeightLat = heightLat; }
        public RectLatLng(PointLatLng location, SizeLatLng size) : this(location.Lat, location.Lng, size.WidthLng, size.HeightLat) { }
        public static RectLatLng FromLTRB(double left, double top, double right, double bottom) => new RectLatLng(top, left, right - left, top - bottom);
        public double Lat { get; set; }
        public double Lng { get; set; }
        public double WidthLng { get; set; }
        public double HeightLat { get; set; }
        public double Left => Lng;
        public double Top => Lat;
        public double Right => Lng + WidthLng;
        public double Bottom => Lat - HeightLat;
        public PointLatLng LocationTopLeft => new PointLatLng(Top, Left);
        public PointLatLng LocationRightBottom => new PointLatLng(Bottom, Right);
        public bool IsEmpty => WidthLng <= 0 || HeightLat <= 0;
        public bool Contains(PointLatLng p) => p.Lng >= Left && p.Lng <= Right && p.Lat <= Top && p.Lat >= Bottom;
        public override string ToString() => string.Format(CultureInfo.CurrentCulture, "{{Lat={0}, Lng={1}, WidthLng={2}, HeightLat={3}}}", Lat, Lng, WidthLng, HeightLat);
    }

    /// <summary>A point in pixels or tile numbers.</summary>
    public struct GPoint
    {
        public GPoint(long x, long y) { X = x; Y = y; }
        public long X { get; set; }
        public long Y { get; set; }
        public void Offset(long dx, long dy) { X += dx; Y += dy; }
        public override string ToString() => "{X=" + X + ", Y=" + Y + "}";
    }

    public struct GSize
    {
        public GSize(long width, long height) { Width = width; Height = height; }
        public long Width { get; set; }
        public long Height { get; set; }
    }

    public enum AccessMode { ServerOnly, ServerAndCache, CacheOnly }

    public enum LanguageType { English, German, French, Spanish, Italian, Portuguese, Dutch, Polish, Russian, Romanian, Greek, Japanese, ChineseSimplified }

    public enum GeoCoderStatusCode { G_GEO_SUCCESS = 200, G_GEO_BAD_REQUEST = 400, G_GEO_SERVER_ERROR = 500, G_GEO_UNKNOWN_ADDRESS = 602 }

    public class Placemark
    {
        public Placemark() { }
        public Placemark(string address) { Address = address; }
        public string Address { get; set; }
        public override string ToString() => Address;
    }

    /// <summary>A named line of points; Distance is its length in km along the points.</summary>
    public class MapRoute
    {
        public MapRoute(string name) { Name = name; }
        public MapRoute(IEnumerable<PointLatLng> points, string name) { Name = name; if (points != null) Points.AddRange(points); }
        public List<PointLatLng> Points { get; } = new List<PointLatLng>();
        public string Name { get; set; }
        public object Tag { get; set; }
        public PointLatLng? From => Points.Count > 0 ? Points[0] : (PointLatLng?)null;
        public PointLatLng? To => Points.Count > 0 ? Points[Points.Count - 1] : (PointLatLng?)null;
        public double Distance
        {
            get
            {
                double km = 0;
                for (int i = 1; i < Points.Count; i++) km += Projections.MercatorProjection.Instance.GetDistance(Points[i - 1], Points[i]);
                return km;
            }
        }
    }

    /// <summary>Global state: where tiles come from, the answer caches and the tile cache.</summary>
    public class GMaps : Singleton<GMaps>
    {
        readonly Dictionary<string, Dictionary<string, object>> answers = new Dictionary<string, Dictionary<string, object>>();
        public AccessMode Mode { get; set; } = AccessMode.ServerAndCache;
        public bool UseRouteCache { get; set; } = true;
        public bool UseGeocoderCache { get; set; } = true;
        public bool UsePlacemarkCache { get; set; } = true;
        public TileFileCache PrimaryCache { get; } = new TileFileCache();

        /// <summary>The cache is a tree of PNG files, so there is no database file to compact.</summary>
        public void OptimizeMapDb(string file) { }

        /// <summary>One tile of a provider as an image, or null with the error in result.</summary>
        public Image GetImageFrom(GMapProvider provider, GPoint pos, int zoom, out Exception result)
        {
            result = null;
            try { return LoadTile(provider, pos.X, pos.Y, zoom, Mode); }
            catch (Exception ex) { result = ex; return null; }
        }

        internal Bitmap LoadTile(GMapProvider p, long x, long y, int zoom, AccessMode mode)
        {
            byte[] data = mode == AccessMode.ServerOnly ? null : PrimaryCache.Get(p.Layer, zoom, x, y);
            bool fromServer = data == null;
            if (fromServer)
            {
                if (mode == AccessMode.CacheOnly) throw new Exception("Tile " + zoom + "/" + x + "/" + y + " of " + p.Name + " is not in the cache");
                data = MapServices.GetBytes("tiles/" + Uri.EscapeDataString(p.Layer) + "/" + zoom + "/" + x + "/" + y + ".png");
            }
            Bitmap bmp;
            using (var ms = new MemoryStream(data))
            using (var img = Image.FromStream(ms)) bmp = new Bitmap(img);
            if (fromServer && mode == AccessMode.ServerAndCache) PrimaryCache.Put(p.Layer, zoom, x, y, data);
            return bmp;
        }

        /// <summary>Asks the map services; answers are kept in memory when useCache is on.</summary>
        internal Dictionary<string, object> Ask(string query, bool useCache)
        {
            lock (answers) if (useCache && answers.TryGetValue(query, out var hit)) return hit;
            var r = MapServices.GetJson(query);
            if (useCache) lock (answers) answers[query] = r;
            return r;
        }

        public string SerializeGPX(gpxType targetInstance)
        {
            var ns = new XmlSerializerNamespaces();
            ns.Add("", gpxType.Ns);
            using (var ms = new MemoryStream())
            {
                using (var w = XmlWriter.Create(ms, new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) }))
                    new XmlSerializer(typeof(gpxType)).Serialize(w, targetInstance, ns);
                return Encoding.UTF8.GetString(ms.ToArray());
            }
        }

        /// <summary>Reads GPX text; elements without a namespace or of GPX 1.0 are read as GPX 1.1.</summary>
        public gpxType DeserializeGPX(string objectXml)
        {
            var doc = XDocument.Parse(objectXml);
            if (doc.Root == null || doc.Root.Name.LocalName != "gpx") return null;
            XNamespace ns = gpxType.Ns;
            foreach (var e in doc.Root.DescendantsAndSelf())
                if (e.Name.Namespace == XNamespace.None || e.Name.NamespaceName.StartsWith("http://www.topografix.com/GPX/1/"))
                    e.Name = ns + e.Name.LocalName;
            foreach (var a in doc.Root.Attributes().Where(a => a.IsNamespaceDeclaration && a.Name.LocalName == "xmlns").ToList()) a.Remove();
            using (var r = doc.CreateReader()) return (gpxType)new XmlSerializer(typeof(gpxType)).Deserialize(r);
        }
    }

    /// <summary>Tile cache kept as files: CacheLocation/TileDBv5/layer/zoom/x/y.png.</summary>
    public class TileFileCache
    {
        string location = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GMap.NET");

        internal string CacheLocation
        {
            get => location;
            // the program's paths are written with "\": make them local paths where "/" is the separator
            set => location = Path.DirectorySeparatorChar == '\\' || value == null ? value : value.Replace('\\', Path.DirectorySeparatorChar);
        }

        string Root => Path.Combine(location, "TileDBv5");
        string FileOf(string layer, int zoom, long x, long y) => Path.Combine(Root, layer, zoom.ToString(CultureInfo.InvariantCulture), x.ToString(CultureInfo.InvariantCulture), y.ToString(CultureInfo.InvariantCulture) + ".png");

        internal byte[] Get(string layer, int zoom, long x, long y)
        {
            string f = FileOf(layer, zoom, x, y);
            try { return File.Exists(f) ? File.ReadAllBytes(f) : null; } catch (IOException) { return null; }
        }

        internal void Put(string layer, int zoom, long x, long y, byte[] data)
        {
            string f = FileOf(layer, zoom, x, y);
            try { Directory.CreateDirectory(Path.GetDirectoryName(f)); File.WriteAllBytes(f, data); }
            catch (IOException) { } // another thread writes the same tile
        }

        /// <summary>Deletes the cached tiles written before date, of one provider or of all (null); returns how many.</summary>
        public int DeleteOlderThan(DateTime date, GMapProvider provider)
        {
            string dir = provider == null ? Root : Path.Combine(Root, provider.Layer);
            if (!Directory.Exists(dir)) return 0;
            int n = 0;
            foreach (var f in Directory.GetFiles(dir, "*.png", SearchOption.AllDirectories))
                if (File.GetLastWriteTime(f) < date) { File.Delete(f); n++; }
            return n;
        }
    }

    // ---- GPX 1.1 (http://www.topografix.com/GPX/1/1), the parts the program reads and writes ----

    [XmlRoot("gpx", Namespace = Ns), XmlType(Namespace = Ns)]
    public class gpxType
    {
        internal const string Ns = "http://www.topografix.com/GPX/1/1";
        [XmlElement("wpt")] public wptType[] wpt;
        [XmlElement("rte")] public rteType[] rte;
        [XmlElement("trk")] public trkType[] trk;
        [XmlAttribute] public string version = "1.1";
        [XmlAttribute] public string creator = "GMap.NET";
    }

    [XmlType(Namespace = gpxType.Ns)]
    public class wptType
    {
        public decimal ele;
        [XmlIgnore] public bool eleSpecified;
        public DateTime time;
        [XmlIgnore] public bool timeSpecified;
        public decimal geoidheight;
        [XmlIgnore] public bool geoidheightSpecified;
        public string name;
        public string desc;
        [XmlElement("link")] public linkType[] link;
        public string sym;
        public string type;
        [XmlAttribute] public decimal lat;
        [XmlAttribute] public decimal lon;
    }

    [XmlType(Namespace = gpxType.Ns)]
    public class linkType
    {
        public string text;
        [XmlAttribute(DataType = "anyURI")] public string href;
    }

    [XmlType(Namespace = gpxType.Ns)]
    public class rteType
    {
        [XmlElement("rtept")] public wptType[] rtept;
    }

    [XmlType(Namespace = gpxType.Ns)]
    public class trkType
    {
        [XmlElement("trkseg")] public trksegType[] trkseg;
    }

    [XmlType(Namespace = gpxType.Ns)]
    public class trksegType
    {
        [XmlElement("trkpt")] public wptType[] trkpt;
    }
}

namespace GMap.NET.Internals
{
    public class Singleton<T> where T : new()
    {
        static readonly T instance = new T();
        protected Singleton() { }
        public static T Instance => instance;
    }
}

namespace GMap.NET.ObjectModel
{
    /// <summary>ObservableCollection whose changes may come from any thread; readers take a snapshot.</summary>
    public class ObservableCollectionThreadSafe<T> : ObservableCollection<T>
    {
        readonly object sync = new object();
        protected override void InsertItem(int index, T item) { lock (sync) base.InsertItem(index, item); }
        protected override void RemoveItem(int index) { lock (sync) base.RemoveItem(index); }
        protected override void SetItem(int index, T item) { lock (sync) base.SetItem(index, item); }
        protected override void ClearItems() { lock (sync) base.ClearItems(); }
        internal T[] Snapshot() { lock (sync) return this.ToArray(); }
    }
}

namespace GMap.NET.Projections
{
    /// <summary>Web Mercator with 256 px tiles: at zoom z the world is 256·2^z pixels wide.</summary>
    public class MercatorProjection
    {
        public static readonly MercatorProjection Instance = new MercatorProjection();
        const double MaxLat = 85.05112878, EarthKm = 6371.0;
        public GSize TileSize { get; } = new GSize(256, 256);

        internal static long MapSize(int zoom) => 256L << zoom;

        public GPoint FromLatLngToPixel(PointLatLng p, int zoom) => FromLatLngToPixel(p.Lat, p.Lng, zoom);

        public GPoint FromLatLngToPixel(double lat, double lng, int zoom)
        {
            // Longitude is not clipped here and the resulting pixel is not kept inside the map,
            // unlike GMap.NET, which clips latitude and longitude first and then holds x and y
            // between 0 and the map size minus one.
            double s = Math.Sin(Math.Max(-MaxLat, Math.Min(MaxLat, lat)) * Math.PI / 180), size = MapSize(zoom);
            double x = (lng + 180) / 360 * size, y = (0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI)) * size;
            return new GPoint((long)Math.Floor(x + 0.5), (long)Math.Floor(y + 0.5));
        }

        public PointLatLng FromPixelToLatLng(GPoint p, int zoom) => FromPixelToLatLng(p.X, p.Y, zoom);

        public PointLatLng FromPixelToLatLng(long x, long y, int zoom)
        {
            // Pixels outside the map are not clipped here, so an x past the map's width gives a
            // longitude past 180; GMap.NET clips x and y to the map before converting.
            double size = MapSize(zoom), yy = 0.5 - (double)y / size;
            return new PointLatLng(90 - 360 * Math.Atan(Math.Exp(-yy * 2 * Math.PI)) / Math.PI, 360 * ((double)x / size - 0.5));
        }

        public GPoint FromTileXYToPixel(GPoint p) => new GPoint(p.X * TileSize.Width, p.Y * TileSize.Height);

        public GPoint FromPixelToTileXY(GPoint p) => new GPoint(FloorDiv(p.X, TileSize.Width), FloorDiv(p.Y, TileSize.Height));

        internal static long FloorDiv(long a, long b) => a >= 0 ? a / b : -((-a + b - 1) / b);

        /// <summary>Tiles covering the area at zoom, widened by padding tiles on each side.</summary>
        public List<GPoint> GetAreaTileList(RectLatLng rect, int zoom, int padding)
        {
            var tl = FromPixelToTileXY(FromLatLngToPixel(rect.LocationTopLeft, zoom));
            var br = FromPixelToTileXY(FromLatLngToPixel(rect.LocationRightBottom, zoom));
            long max = (1L << zoom) - 1;
            var list = new List<GPoint>();
            for (long x = Math.Max(0, tl.X - padding); x <= Math.Min(max, br.X + padding); x++)
                for (long y = Math.Max(0, tl.Y - padding); y <= Math.Min(max, br.Y + padding); y++)
                    list.Add(new GPoint(x, y));
            return list;
        }

        /// <summary>Great-circle distance in km (haversine).</summary>
        public double GetDistance(PointLatLng p1, PointLatLng p2)
        {
            double r = Math.PI / 180, dLat = (p2.Lat - p1.Lat) * r, dLng = (p2.Lng - p1.Lng) * r;
            double a = Math.Sin(dLat / 2) * Math.Sin(dLat / 2) + Math.Cos(p1.Lat * r) * Math.Cos(p2.Lat * r) * Math.Sin(dLng / 2) * Math.Sin(dLng / 2);
            return EarthKm * 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a));
        }
    }
}
