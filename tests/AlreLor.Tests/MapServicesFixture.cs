/*
 * Shared by every test class in the "MapServices" collection. It probes the configured url and
 * launches MapServices.exe under mono on that url's port only when nothing answers. It then polls
 * up to 100 times at 100 ms, about ten seconds, and does not throw if the server never comes up.
 * Dispose kills only a process it started itself.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Threading;
using Xunit;

/// <summary>
/// Starts the map services stand-in on the port of the FoursquareApiUrl setting (unless one
/// answers there already) and stops it after the tests.
/// </summary>
public sealed class MapServicesFixture : IDisposable
{
    private readonly Process _process;

    public MapServicesFixture()
    {
        var url = new Uri(ConfigurationManager.AppSettings["FoursquareApiUrl"]);
        if (Answers(url)) return;
        string exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/MapServices/bin/Debug/net48/MapServices.exe"));
        _process = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + url.Port) { UseShellExecute = false });
        for (int i = 0; i < 100 && !Answers(url); i++) Thread.Sleep(100);
    }

    private static bool Answers(Uri url)
    {
        try
        {
            // Any successful download counts as answering; a WebException, an HTTP error status
            // included, counts as silence.
            using (var wc = new WebClient()) wc.DownloadString(new Uri(url, "/reverse?lat=0&lng=0"));
            return true;
        }
        catch (WebException) { return false; }
    }

    public void Dispose()
    {
        if (_process != null && !_process.HasExited) _process.Kill();
    }
}

[CollectionDefinition("MapServices")]
public class MapServicesCollection : ICollectionFixture<MapServicesFixture> { }
