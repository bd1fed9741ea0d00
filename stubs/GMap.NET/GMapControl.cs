// Stand-in for the GMap.NET map control library: GMapControl, the Windows Forms map control. It
// draws the provider's 256 px Web Mercator tiles around Position at Zoom (loaded on the thread pool
// through GMaps: file cache and/or the map services stand-in, as GMaps.Instance.Mode says), then the
// overlays' polygons, routes, markers and tooltips, the selected area, grid, centre and scale. The
// mouse drags the map, the wheel zooms, Alt+left-drag selects an area, and hit-testing raises the
// marker, route and polygon events.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GMap.NET.MapProviders;
using GMap.NET.ObjectModel;
using GMap.NET.Projections;
using TileKey = System.ValueTuple<string, int, long, long>;

namespace GMap.NET.WindowsForms
{
    public class GMapControl : UserControl
    {
        GMapProvider provider = GMapProviders.OpenStreetMap;
        PointLatLng position;
        GPoint center;                 // world pixel at the middle of the control
        int zoom = 1;
        RectLatLng selectedArea;

        readonly object sync = new object();
        readonly Dictionary<TileKey, Bitmap> tiles = new Dictionary<TileKey, Bitmap>();
        readonly Dictionary<TileKey, (string Error, AccessMode Mode)> failed = new Dictionary<TileKey, (string, AccessMode)>(); // retried when the mode changes
        readonly HashSet<TileKey> pending = new HashSet<TileKey>();
        Stopwatch batch;

        GMapMarker overMarker;
        GMapRoute overRoute;
        GMapPolygon overPolygon;
        bool dragging, selecting, moved;
        Point downAt, selectEnd;
        GPoint dragCenter;

        public event Action OnMapZoomChanged;
        public event Action OnTileLoadStart;
        /// <summary>All pending tiles are loaded; the argument is the batch's time in ms.</summary>
        public event Action<long> OnTileLoadComplete;
        public event Action<GMapMarker> OnMarkerEnter, OnMarkerLeave;
        public event Action<GMapMarker, MouseEventArgs> OnMarkerClick;
        public event Action<GMapRoute> OnRouteEnter, OnRouteLeave;
        public event Action<GMapRoute, MouseEventArgs> OnRouteClick;
        public event Action<GMapPolygon> OnPolygonEnter, OnPolygonLeave;
        public event Action<GMapPolygon, MouseEventArgs> OnPolygonClick;
        /// <summary>An area was selected with Alt+left-drag (SelectedArea holds it).</summary>
        public event Action<RectLatLng, bool> OnSelectionChange;

        // Tiles load on a few background threads, newest request first (blocking HTTP calls on
        // thread-pool threads can starve the pool that the HTTP stack itself needs on Mono).
        static readonly BlockingCollection<Action> Work = new BlockingCollection<Action>(new ConcurrentStack<Action>());

        static GMapControl()
        {
            Inverse.SetColorMatrix(new ColorMatrix(new[] { new[] { -1f, 0, 0, 0, 0 }, new[] { 0, -1f, 0, 0, 0 }, new[] { 0, 0, -1f, 0, 0 }, new[] { 0, 0, 0, 1f, 0 }, new[] { 1f, 1f, 1f, 0, 1f } }));
            for (int i = 0; i < 4; i++)
                new Thread(() => { foreach (var a in Work.GetConsumingEnumerable()) a(); }) { IsBackground = true, Name = "GMap tile loader" }.Start();
        }

        public GMapControl()
        {
            DoubleBuffered = true;
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint, true);
            BackColor = Color.FromArgb(235, 235, 230);
            Overlays.CollectionChanged += (s, e) =>
            {
                if (e.NewItems != null) foreach (GMapOverlay o in e.NewItems) o.Control = this;
                Redraw();
            };
        }

        MercatorProjection Proj => provider.Projection;

        public ObservableCollectionThreadSafe<GMapOverlay> Overlays { get; } = new ObservableCollectionThreadSafe<GMapOverlay>();
        public bool CanDragMap { get; set; } = true;
        /// <summary>
        /// Dragging defaults to the left button in this stub, while in GMap.NET the default
        /// DragButton is the right button.
        /// </summary>
        public MouseButtons DragButton { get; set; } = MouseButtons.Left;
        public bool MarkersEnabled { get; set; } = true;
        public bool RoutesEnabled { get; set; } = true;
        public bool DisableAltForSelection { get; set; }
        public bool ShowCenter { get; set; } = true;
        public bool MapScaleInfoEnabled { get; set; }
        public int MinZoom { get; set; } = 1;
        public int MaxZoom { get; set; } = 20;
        public bool ShowTileGridLines { get => grid; set { grid = value; Invalidate(); } }
        bool grid;
        /// <summary>Tiles drawn with inverted colours.</summary>
        public bool NegativeMode { get => negative; set { negative = value; Invalidate(); } }
        bool negative;
        static readonly Font TileFont = new Font(FontFamily.GenericSansSerif, 7f), ScaleFont = new Font(FontFamily.GenericSansSerif, 8f);
        static readonly Pen ScalePen = new Pen(Color.Black, 2);
        static readonly ImageAttributes Inverse = new ImageAttributes();

        public bool IsMouseOverMarker => overMarker != null;
        public bool IsMouseOverRoute => overRoute != null;
        public bool IsMouseOverPolygon => overPolygon != null;

        /// <summary>Folder of the tile cache (shared by all controls and GMaps.Instance).</summary>
        public string CacheLocation
        {
            get => GMaps.Instance.PrimaryCache.CacheLocation;
            set => GMaps.Instance.PrimaryCache.CacheLocation = value;
        }

        public GMaps Manager => GMaps.Instance;

        public GMapProvider MapProvider
        {
            get => provider;
            set
            {
                if (value == null || value == provider) return;
                provider = value;
                if (!provider.IsInitialized) provider.OnInitialized();
                center = Proj.FromLatLngToPixel(position, zoom);
                Invalidate();
            }
        }

        public PointLatLng Position
        {
            get => position;
            set { position = value; center = Proj.FromLatLngToPixel(value, zoom); Invalidate(); }
        }

        public double Zoom
        {
            get => zoom;
            set
            {
                // The zoom is rounded to a whole level in this stub, unlike GMap.NET, where a
                // fractional zoom draws the map scaled between two levels.
                int z = Math.Max(MinZoom, Math.Min(MaxZoom, (int)Math.Round(value)));
                if (z == zoom) return;
                zoom = z;
                center = Proj.FromLatLngToPixel(position, zoom);
                Invalidate();
                OnMapZoomChanged?.Invoke();
            }
        }

        /// <summary>The area drawn as selected; Nothing/Empty for none.</summary>
        public RectLatLng SelectedArea
        {
            get => selectedArea;
            set { selectedArea = value; Invalidate(); }
        }

        /// <summary>The area the control shows.</summary>
        public RectLatLng ViewArea
        {
            get
            {
                var tl = FromLocalToLatLng(0, 0);
                var br = FromLocalToLatLng(Width, Height);
                return RectLatLng.FromLTRB(tl.Lng, tl.Lat, br.Lng, br.Lat);
            }
        }

        GPoint Origin => new GPoint(center.X - Width / 2, center.Y - Height / 2);

        public PointLatLng FromLocalToLatLng(int x, int y)
        {
            var o = Origin;
            return Proj.FromPixelToLatLng(o.X + x, o.Y + y, zoom);
        }

        public GPoint FromLatLngToLocal(PointLatLng point)
        {
            var p = Proj.FromLatLngToPixel(point, zoom);
            var o = Origin;
            return new GPoint(p.X - o.X, p.Y - o.Y);
        }

        Point Local(PointLatLng p) { var l = FromLatLngToLocal(p); return new Point((int)l.X, (int)l.Y); }

        void SetCenter(GPoint c)
        {
            long size = MercatorProjection.MapSize(zoom);
            center = new GPoint(Math.Max(0, Math.Min(size, c.X)), Math.Max(0, Math.Min(size, c.Y)));
            position = Proj.FromPixelToLatLng(center, zoom);
            Invalidate();
        }

        /// <summary>Zooms and centres so the rectangle fits the control; false for an empty rectangle.</summary>
        public bool SetZoomToFitRect(RectLatLng rect)
        {
            if (rect.WidthLng < 0 || rect.HeightLat < 0 || (rect.WidthLng == 0 && rect.HeightLat == 0 && rect.LocationTopLeft.IsEmpty)) return false;
            int z = MaxZoom;
            GPoint tl, br;
            while (true)
            {
                tl = Proj.FromLatLngToPixel(rect.LocationTopLeft, z);
                br = Proj.FromLatLngToPixel(rect.LocationRightBottom, z);
                if (z <= MinZoom || (br.X - tl.X <= Width && br.Y - tl.Y <= Height)) break;
                z--;
            }
            if (rect.WidthLng == 0 && rect.HeightLat == 0) z = zoom; // one point: only centre it
            bool changed = z != zoom;
            zoom = z;
            SetCenter(Proj.FromLatLngToPixel(new PointLatLng(rect.Lat - rect.HeightLat / 2, rect.Lng + rect.WidthLng / 2), z));
            if (changed) OnMapZoomChanged?.Invoke();
            return true;
        }

        static bool Enclosing(IEnumerable<PointLatLng> pts, out RectLatLng rect)
        {
            var list = pts.ToList();
            rect = list.Count == 0 ? RectLatLng.Empty
                : RectLatLng.FromLTRB(list.Min(p => p.Lng), list.Max(p => p.Lat), list.Max(p => p.Lng), list.Min(p => p.Lat));
            return list.Count > 0;
        }

        IEnumerable<GMapOverlay> OverlaysWithId(string overlayId) => Overlays.Snapshot().Where(o => overlayId == null || o.Id == overlayId);

        /// <summary>Fits the markers of the overlay with this Id (of all overlays for Nothing).</summary>
        public bool ZoomAndCenterMarkers(string overlayId) =>
            Enclosing(OverlaysWithId(overlayId).SelectMany(o => o.Markers.Snapshot()).Where(m => m.IsVisible).Select(m => m.Position), out var r) && SetZoomToFitRect(r);

        /// <summary>Fits the routes of the overlay with this Id (of all overlays for Nothing).</summary>
        public bool ZoomAndCenterRoutes(string overlayId) =>
            Enclosing(OverlaysWithId(overlayId).SelectMany(o => o.Routes.Snapshot()).Where(r => r.IsVisible).SelectMany(r => r.Points), out var b) && SetZoomToFitRect(b);

        /// <summary>Centres the map on the place the keywords name.</summary>
        public GeoCoderStatusCode SetPositionByKeywords(string keys)
        {
            var p = provider.GetPoint(keys, out var status);
            if (status == GeoCoderStatusCode.G_GEO_SUCCESS && p.HasValue) Position = p.Value;
            return status;
        }

        /// <summary>Drops the loaded tiles and loads the visible ones again in the current GMaps mode.</summary>
        public void ReloadMap()
        {
            lock (sync)
            {
                foreach (var b in tiles.Values) b.Dispose();
                tiles.Clear();
                failed.Clear();
                pending.Clear(); // loads already under way used the access mode of their request: ask again
            }
            foreach (var t in VisibleTiles()) Request(t.Key);
            Invalidate();
        }

        /// <summary>The map as it is drawn now.</summary>
        public Image ToImage()
        {
            if (Width <= 0 || Height <= 0) return null;
            var bmp = new Bitmap(Width, Height);
            using (var g = Graphics.FromImage(bmp)) OnPaint(new PaintEventArgs(g, ClientRectangle));
            return bmp;
        }

        internal void Redraw()
        {
            try
            {
                if (!InvokeRequired) Invalidate();
                else if (IsHandleCreated) BeginInvoke((Action)Invalidate);
            }
            catch (ObjectDisposedException) { }
            catch (InvalidOperationException) { }
        }

        // ---------------- tiles ----------------

        IEnumerable<KeyValuePair<TileKey, Rectangle>> VisibleTiles()
        {
            var o = Origin;
            long last = (1L << zoom) - 1;
            long x0 = Math.Max(0, MercatorProjection.FloorDiv(o.X, 256)), x1 = Math.Min(last, MercatorProjection.FloorDiv(o.X + Width, 256));
            long y0 = Math.Max(0, MercatorProjection.FloorDiv(o.Y, 256)), y1 = Math.Min(last, MercatorProjection.FloorDiv(o.Y + Height, 256));
            for (long y = y0; y <= y1; y++)
                for (long x = x0; x <= x1; x++)
                    yield return new KeyValuePair<TileKey, Rectangle>((provider.Layer, zoom, x, y), new Rectangle((int)(x * 256 - o.X), (int)(y * 256 - o.Y), 256, 256));
        }

        void Request(TileKey key)
        {
            var p = provider;
            var mode = GMaps.Instance.Mode;
            bool first;
            lock (sync)
            {
                if (!pending.Add(key)) return;
                first = pending.Count == 1;
                if (first) batch = Stopwatch.StartNew();
            }
            if (first) OnTileLoadStart?.Invoke();
            Work.Add(() => Fetch(key, p, mode));
        }

        void Fetch(TileKey key, GMapProvider p, AccessMode mode)
        {
            Bitmap bmp = null;
            string error = null;
            if (key.Item1 == provider.Layer && key.Item2 == zoom) // still wanted
            {
                try { bmp = GMaps.Instance.LoadTile(p, key.Item3, key.Item4, key.Item2, mode); }
                catch (Exception ex) { error = ex.Message; }
            }
            long ms = -1;
            lock (sync)
            {
                pending.Remove(key);
                if (bmp != null) tiles[key] = bmp;
                else if (error != null) failed[key] = (error, mode);
                if (pending.Count == 0) ms = batch.ElapsedMilliseconds;
            }
            try
            {
                if (IsHandleCreated && !IsDisposed)
                    BeginInvoke((Action)(() =>
                    {
                        Invalidate();
                        bool done;
                        lock (sync) done = ms >= 0 && pending.Count == 0;
                        if (done) OnTileLoadComplete?.Invoke(ms);
                    }));
            }
            catch (ObjectDisposedException) { }
            catch (InvalidOperationException) { }
        }

        void DrawTiles(Graphics g)
        {
            var visible = VisibleTiles().ToList();
            var mode = GMaps.Instance.Mode;
            foreach (var t in visible)
            {
                Bitmap bmp;
                string error = null;
                bool wait;
                lock (sync)
                {
                    tiles.TryGetValue(t.Key, out bmp);
                    if (failed.TryGetValue(t.Key, out var f) && f.Mode == mode) error = f.Error;
                    wait = bmp == null && error == null && !pending.Contains(t.Key);
                }
                if (wait) Request(t.Key);
                var r = t.Value;
                if (bmp != null)
                {
                    if (!negative) g.DrawImage(bmp, r);
                    else g.DrawImage(bmp, r, 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, Inverse);
                }
                else if (error != null) g.DrawString(error, TileFont, Brushes.DimGray, new RectangleF(r.X + 4, r.Y + 110, 248, 60));
                if (grid)
                {
                    g.DrawRectangle(Pens.DarkGray, r);
                    g.DrawString(t.Key.Item2 + "/" + t.Key.Item3 + "/" + t.Key.Item4, TileFont, Brushes.DarkRed, r.X + 3, r.Y + r.Height - 14);
                }
            }
            lock (sync) // keep memory bounded: forget tiles that are not on screen
                if (tiles.Count > 300)
                {
                    var keep = new HashSet<TileKey>(visible.Select(v => v.Key));
                    foreach (var k in tiles.Keys.Where(k => !keep.Contains(k)).ToList()) { tiles[k].Dispose(); tiles.Remove(k); }
                    foreach (var k in failed.Keys.Where(k => !keep.Contains(k)).ToList()) failed.Remove(k);
                }
        }

        // ---------------- drawing ----------------

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.Clear(BackColor);
            DrawTiles(g);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var overlays = Overlays.Snapshot();
            foreach (var o in overlays)
                foreach (var p in o.Polygons.Snapshot())
                {
                    var pts = p.Points.Select(Local).ToArray();
                    if (pts.Length < 3) continue;
                    Safe(() => { g.FillPolygon(p.Fill, pts); g.DrawPolygon(p.Stroke, pts); });
                }
            if (RoutesEnabled)
                foreach (var o in overlays)
                    foreach (var r in o.Routes.Snapshot().Where(r => r.IsVisible && r.Points.Count > 1))
                    {
                        var pts = r.Points.Select(Local).ToArray();
                        Safe(() => g.DrawLines(r.Stroke, pts));
                    }
            if (MarkersEnabled)
            {
                var markers = overlays.SelectMany(o => o.Markers.Snapshot()).Where(m => m.IsVisible).ToList();
                foreach (var m in markers)
                {
                    var l = Local(m.Position);
                    m.LocalPosition = new Point(l.X + m.Offset.X, l.Y + m.Offset.Y);
                    Safe(() => m.OnRender(g));
                }
                foreach (var m in markers)
                    if (m.ToolTip != null && !string.IsNullOrEmpty(m.ToolTipText)
                        && (m.ToolTipMode == MarkerTooltipMode.Always || (m.ToolTipMode == MarkerTooltipMode.OnMouseOver && m.IsMouseOver)))
                        Safe(() => m.ToolTip.OnRender(g));
            }
            Rectangle? sel = null;
            if (selecting) sel = Rectangle.FromLTRB(Math.Min(downAt.X, selectEnd.X), Math.Min(downAt.Y, selectEnd.Y), Math.Max(downAt.X, selectEnd.X), Math.Max(downAt.Y, selectEnd.Y));
            else if (!selectedArea.IsEmpty)
            {
                Point a = Local(selectedArea.LocationTopLeft), b = Local(selectedArea.LocationRightBottom);
                sel = Rectangle.FromLTRB(a.X, a.Y, b.X, b.Y);
            }
            if (sel.HasValue)
                using (var fill = new SolidBrush(Color.FromArgb(33, Color.RoyalBlue)))
                using (var pen = new Pen(Color.FromArgb(180, Color.Navy), 2))
                {
                    g.FillRectangle(fill, sel.Value);
                    g.DrawRectangle(pen, sel.Value);
                }
            if (ShowCenter)
            {
                int cx = Width / 2, cy = Height / 2;
                g.DrawLine(Pens.Red, cx - 10, cy, cx + 10, cy);
                g.DrawLine(Pens.Red, cx, cy - 10, cx, cy + 10);
            }
            if (MapScaleInfoEnabled) DrawScale(g);
            base.OnPaint(e); // the Paint event: the program draws on top of the map
        }

        static void Safe(Action draw)
        {
            try { draw(); }
            catch (Exception ex) when (ex is ArgumentException || ex is NullReferenceException || ex is OverflowException || ex is OutOfMemoryException) { Debug.WriteLine(ex); }
        }

        void DrawScale(Graphics g)
        {
            double metersPerPixel = Math.Cos(position.Lat * Math.PI / 180) * 2 * Math.PI * 6378137 / MercatorProjection.MapSize(zoom);
            double meters = metersPerPixel * 100, step = Math.Pow(10, Math.Floor(Math.Log10(meters)));
            double nice = meters >= 5 * step ? 5 * step : meters >= 2 * step ? 2 * step : step;
            int px = (int)(nice / metersPerPixel), x = 10, y = Height - 12;
            string text = nice >= 1000 ? (nice / 1000).ToString("0.###") + " km" : nice.ToString("0.###") + " m";
            g.DrawLines(ScalePen, new[] { new Point(x, y - 6), new Point(x, y), new Point(x + px, y), new Point(x + px, y - 6) });
            g.DrawString(text, ScaleFont, Brushes.Black, x + 3, y - 17);
        }

        // ---------------- mouse ----------------

        void UpdateHover(Point at)
        {
            var overlays = Overlays.Snapshot().Reverse().ToList();
            GMapMarker m = null;
            GMapRoute r = null;
            GMapPolygon p = null;
            if (MarkersEnabled)
                m = overlays.SelectMany(o => o.Markers.Snapshot().Reverse()).FirstOrDefault(x => x.IsVisible && x.IsHitTestVisible && MarkerArea(x).Contains(at));
            if (m == null && RoutesEnabled)
                r = overlays.SelectMany(o => o.Routes.Snapshot().Reverse()).FirstOrDefault(x => x.IsVisible && x.IsHitTestVisible && OnLine(x, at));
            if (m == null && r == null)
                p = overlays.SelectMany(o => o.Polygons.Snapshot().Reverse()).FirstOrDefault(x => x.IsHitTestVisible && Inside(x, at));
            bool changed = m != overMarker || r != overRoute || p != overPolygon;
            if (m != overMarker)
            {
                var old = overMarker;
                overMarker = m;
                if (old != null) { old.IsMouseOver = false; OnMarkerLeave?.Invoke(old); }
                if (m != null) { m.IsMouseOver = true; OnMarkerEnter?.Invoke(m); }
            }
            if (r != overRoute)
            {
                var old = overRoute;
                overRoute = r;
                if (old != null) { old.IsMouseOver = false; OnRouteLeave?.Invoke(old); }
                if (r != null) { r.IsMouseOver = true; OnRouteEnter?.Invoke(r); }
            }
            if (p != overPolygon)
            {
                var old = overPolygon;
                overPolygon = p;
                if (old != null) { old.IsMouseOver = false; OnPolygonLeave?.Invoke(old); }
                if (p != null) { p.IsMouseOver = true; OnPolygonEnter?.Invoke(p); }
            }
            if (changed)
            {
                Cursor = m != null || r != null || p != null ? Cursors.Hand : Cursors.Default;
                Invalidate();
            }
        }

        Rectangle MarkerArea(GMapMarker m)
        {
            var l = Local(m.Position);
            return new Rectangle(l.X + m.Offset.X, l.Y + m.Offset.Y, m.Size.Width, m.Size.Height);
        }

        bool OnLine(GMapRoute r, Point at)
        {
            double tolerance = Math.Max(r.Stroke?.Width ?? 1, 2) / 2 + 3;
            Point a = Local(r.Points[0]);
            for (int i = 1; i < r.Points.Count; i++)
            {
                Point b = Local(r.Points[i]);
                double dx = b.X - a.X, dy = b.Y - a.Y, len = dx * dx + dy * dy;
                double t = len == 0 ? 0 : Math.Max(0, Math.Min(1, ((at.X - a.X) * dx + (at.Y - a.Y) * dy) / len));
                double ex = a.X + t * dx - at.X, ey = a.Y + t * dy - at.Y;
                if (ex * ex + ey * ey <= tolerance * tolerance) return true;
                a = b;
            }
            return false;
        }

        bool Inside(GMapPolygon poly, Point at)
        {
            var pts = poly.Points.Select(Local).ToList();
            bool inside = false;
            for (int i = 0, j = pts.Count - 1; i < pts.Count; j = i++)
                if ((pts[i].Y > at.Y) != (pts[j].Y > at.Y) && at.X < (double)(pts[j].X - pts[i].X) * (at.Y - pts[i].Y) / (pts[j].Y - pts[i].Y) + pts[i].X)
                    inside = !inside;
            return inside;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (!Focused) Focus(); // so that the wheel reaches the map
            UpdateHover(e.Location);
            downAt = selectEnd = e.Location;
            moved = false;
            if (e.Button == MouseButtons.Left && (ModifierKeys & Keys.Alt) != 0 && !DisableAltForSelection) selecting = true;
            else if (e.Button == DragButton && CanDragMap && overMarker == null) { dragging = true; dragCenter = center; }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (Math.Abs(e.X - downAt.X) + Math.Abs(e.Y - downAt.Y) > SystemInformation.DragSize.Width) moved = true;
            if (dragging && (e.Button & DragButton) != 0)
                SetCenter(new GPoint(dragCenter.X - (e.X - downAt.X), dragCenter.Y - (e.Y - downAt.Y)));
            else if (selecting)
            {
                selectEnd = e.Location;
                Invalidate();
            }
            UpdateHover(e.Location);
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            dragging = false;
            if (selecting)
            {
                selecting = false;
                Enclosing(new[] { FromLocalToLatLng(downAt.X, downAt.Y), FromLocalToLatLng(e.X, e.Y) }, out var area);
                if (!area.IsEmpty)
                {
                    SelectedArea = area;
                    OnSelectionChange?.Invoke(area, false);
                }
                Invalidate();
            }
            base.OnMouseUp(e);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            if (!moved)
            {
                if (overMarker != null) OnMarkerClick?.Invoke(overMarker, e);
                else if (overRoute != null) OnRouteClick?.Invoke(overRoute, e);
                else if (overPolygon != null) OnPolygonClick?.Invoke(overPolygon, e);
            }
            base.OnMouseClick(e);
        }

        /// <summary>Alt alone is the selection key: it must not start the form's menu keyboard mode (on Mono
        /// that mode takes the mouse until the next click, so Alt+drag would never reach the map).</summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData) =>
            (keyData == (Keys.Menu | Keys.Alt) && !DisableAltForSelection) || base.ProcessCmdKey(ref msg, keyData);

        protected override void OnMouseLeave(EventArgs e)
        {
            UpdateHover(new Point(-10000, -10000));
            base.OnMouseLeave(e);
        }

        /// <summary>One zoom level per wheel step, keeping the point under the mouse in place.</summary>
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            // Here each wheel step only keeps the point under the mouse in place; GMap.NET's
            // default wheel zoom type (MousePositionAndCenter) also moves that point to the centre
            // of the control.
            int z = Math.Max(MinZoom, Math.Min(MaxZoom, zoom + Math.Sign(e.Delta)));
            if (z != zoom)
            {
                var under = FromLocalToLatLng(e.X, e.Y);
                zoom = z;
                var w = Proj.FromLatLngToPixel(under, z);
                SetCenter(new GPoint(w.X - (e.X - Width / 2), w.Y - (e.Y - Height / 2)));
                OnMapZoomChanged?.Invoke();
            }
            base.OnMouseWheel(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                lock (sync)
                {
                    foreach (var b in tiles.Values) b.Dispose();
                    tiles.Clear();
                }
            base.Dispose(disposing);
        }
    }
}
