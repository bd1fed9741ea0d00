// Stand-in for the location sensor API System.Device.Location (System.Device.dll): a plain
// replacement of the device. GeoCoordinateWatcher replays, one position a second, the track file
// that the appSettings key "LocationTrackFile" names (lines "lat,lng[,altitude,course,speed]",
// invariant culture, looping at the end); with no file its status is NoData.
// CivicAddressResolver answers an unknown address.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Threading;

namespace System.Device.Location
{
    public enum GeoPositionStatus { Ready, Initializing, NoData, Disabled }
    public enum GeoPositionAccuracy { Default, High }

    public class GeoCoordinate
    {
        /// <summary>
        /// Latitude and longitude are not range-checked in this stub, unlike the library, whose
        /// constructor throws ArgumentOutOfRangeException for a latitude outside -90 to 90 or a
        /// longitude outside -180 to 180; any double, NaN included, is stored as given.
        /// </summary>
        public GeoCoordinate(double latitude, double longitude, double altitude = double.NaN, double horizontalAccuracy = double.NaN,
            double verticalAccuracy = double.NaN, double speed = double.NaN, double course = double.NaN)
        {
            Latitude = latitude; Longitude = longitude; Altitude = altitude; HorizontalAccuracy = horizontalAccuracy;
            VerticalAccuracy = verticalAccuracy; Speed = speed; Course = course;
        }
        public double Latitude { get; }
        public double Longitude { get; }
        public double Altitude { get; }
        public double HorizontalAccuracy { get; }
        public double VerticalAccuracy { get; }
        /// <summary>Metres per second.</summary>
        public double Speed { get; }
        /// <summary>Degrees from true north.</summary>
        public double Course { get; }
        public bool IsUnknown => double.IsNaN(Latitude) || double.IsNaN(Longitude);
    }

    public class GeoPosition<T>
    {
        public GeoPosition(DateTimeOffset timestamp, T position) { Timestamp = timestamp; Location = position; }
        public DateTimeOffset Timestamp { get; }
        public T Location { get; }
    }

    public class GeoPositionChangedEventArgs<T> : EventArgs
    {
        public GeoPositionChangedEventArgs(GeoPosition<T> position) { Position = position; }
        public GeoPosition<T> Position { get; }
    }

    public class GeoPositionStatusChangedEventArgs : EventArgs
    {
        public GeoPositionStatusChangedEventArgs(GeoPositionStatus status) { Status = status; }
        public GeoPositionStatus Status { get; }
    }

    public class GeoCoordinateWatcher
    {
        private readonly object sync = new object();
        private readonly GeoPositionAccuracy accuracy;
        private List<GeoCoordinate> track;
        private int next;
        private Timer timer;
        private SynchronizationContext context;

        public GeoCoordinateWatcher(GeoPositionAccuracy desiredAccuracy) { accuracy = desiredAccuracy; }

        public GeoPositionStatus Status { get; private set; } = GeoPositionStatus.Disabled;
        public GeoPosition<GeoCoordinate> Position { get; private set; } = new GeoPosition<GeoCoordinate>(DateTimeOffset.MinValue, new GeoCoordinate(double.NaN, double.NaN));
        public event EventHandler<GeoPositionChangedEventArgs<GeoCoordinate>> PositionChanged;
        public event EventHandler<GeoPositionStatusChangedEventArgs> StatusChanged;

        /// <summary>Starts reading the track file; events come on the starting thread's synchronization context when it has one.</summary>
        public void Start()
        {
            lock (sync)
            {
                if (timer != null) return;
                context = SynchronizationContext.Current;
                track = ReadTrack();
                SetStatus(GeoPositionStatus.Initializing);
                timer = new Timer(Tick, null, 1000, 1000);
            }
        }

        public void Stop()
        {
            lock (sync)
            {
                if (timer == null) return;
                timer.Dispose();
                timer = null;
                SetStatus(GeoPositionStatus.Disabled);
            }
        }

        private void Tick(object state)
        {
            lock (sync)
            {
                if (timer == null) return;
                if (track.Count == 0) { SetStatus(GeoPositionStatus.NoData); return; }
                SetStatus(GeoPositionStatus.Ready);
                Position = new GeoPosition<GeoCoordinate>(DateTimeOffset.Now, track[next]);
                next = (next + 1) % track.Count;
                var args = new GeoPositionChangedEventArgs<GeoCoordinate>(Position);
                Raise(() => PositionChanged?.Invoke(this, args));
            }
        }

        private void SetStatus(GeoPositionStatus status)
        {
            if (Status == status) return;
            Status = status;
            var args = new GeoPositionStatusChangedEventArgs(status);
            Raise(() => StatusChanged?.Invoke(this, args));
        }

        private void Raise(Action raise)
        {
            if (context != null) context.Post(_ => raise(), null); else raise();
        }

        // Lines "lat,lng[,altitude,course,speed]"; blank or unreadable lines are skipped.
        private List<GeoCoordinate> ReadTrack()
        {
            var points = new List<GeoCoordinate>();
            var file = ConfigurationManager.AppSettings["LocationTrackFile"];
            if (string.IsNullOrWhiteSpace(file)) return points;
            file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file);
            if (!File.Exists(file)) return points;
            // Accuracy is not measured here: it is fixed by the requested accuracy, 10 metres for
            // High and 100 for Default, with vertical accuracy half again as much and NaN when the
            // line has no altitude.
            double horizontal = accuracy == GeoPositionAccuracy.High ? 10 : 100;
            foreach (var line in File.ReadAllLines(file))
            {
                var f = line.Split(',');
                var v = new double[5];
                var ok = f.Length >= 2 && f.Length <= 5;
                for (var i = 0; i < 5 && ok; i++)
                    if (i >= f.Length || f[i].Trim() == "") v[i] = double.NaN;
                    else ok = double.TryParse(f[i], NumberStyles.Float, CultureInfo.InvariantCulture, out v[i]);
                if (ok && !double.IsNaN(v[0]) && !double.IsNaN(v[1]))
                    points.Add(new GeoCoordinate(v[0], v[1], v[2], horizontal, double.IsNaN(v[2]) ? double.NaN : horizontal * 1.5, v[4], v[3]));
            }
            return points;
        }
    }

    public class CivicAddress
    {
        public static readonly CivicAddress Unknown = new CivicAddress();
        public string AddressLine1 { get; } = "";
        public string AddressLine2 { get; } = "";
        public string Building { get; } = "";
        public string FloorLevel { get; } = "";
        public string City { get; } = "";
        public string PostalCode { get; } = "";
        public string StateProvince { get; } = "";
        public string CountryRegion { get; } = "";
        public bool IsUnknown => AddressLine1 == "" && AddressLine2 == "" && Building == "" && FloorLevel == "" && City == "" && PostalCode == "" && StateProvince == "" && CountryRegion == "";
    }

    public class ResolveAddressCompletedEventArgs : AsyncCompletedEventArgs
    {
        public ResolveAddressCompletedEventArgs(CivicAddress address, Exception error, bool cancelled, object userState) : base(error, cancelled, userState) { Address = address; }
        public CivicAddress Address { get; }
    }

    public class CivicAddressResolver
    {
        public event EventHandler<ResolveAddressCompletedEventArgs> ResolveAddressCompleted;

        /// <summary>The device has no address source, so every position resolves to CivicAddress.Unknown.</summary>
        public CivicAddress ResolveAddress(GeoCoordinate coordinate) => CivicAddress.Unknown;

        /// <summary>Answers on the caller's synchronization context, from a pool thread.</summary>
        public void ResolveAddressAsync(GeoCoordinate coordinate)
        {
            var op = AsyncOperationManager.CreateOperation(null);
            ThreadPool.QueueUserWorkItem(_ =>
            {
                CivicAddress address = null; Exception error = null;
                try { address = ResolveAddress(coordinate); } catch (Exception ex) { error = ex; }
                op.PostOperationCompleted(a => ResolveAddressCompleted?.Invoke(this, (ResolveAddressCompletedEventArgs)a),
                    new ResolveAddressCompletedEventArgs(address, error, false, null));
            });
        }
    }
}
