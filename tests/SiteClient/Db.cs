using System.Diagnostics;

namespace SiteClient;

/// <summary>Reads the site's MariaDB database with the mysql client, to check what a page saved.</summary>
public static class Db
{
    public static string Scalar(string sql)
    {
        var p = Process.Start(new ProcessStartInfo("mysql", new[] { "-N", "-B", "HICPIT", "-e", sql }) { RedirectStandardOutput = true });
        var text = p.StandardOutput.ReadToEnd().Trim();
        p.WaitForExit();
        return text;
    }
}
