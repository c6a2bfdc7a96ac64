using System;
using System.Diagnostics;
using System.IO;

namespace SMWBM.Tests
{
    /// <summary>Starts a program of this build as its users do (MONO_IOMAP=all mono Program.exe ...) in a folder of its own.</summary>
    static class Run
    {
        public static string Bin => AppDomain.CurrentDomain.BaseDirectory;

        /// <summary>A new folder holding copies of the named files from tests/data.</summary>
        public static string Folder(params string[] dataFiles)
        {
            string dir = Path.Combine(Path.GetTempPath(), "smwbm-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            foreach (string f in dataFiles)
                File.Copy(Path.Combine(Bin, "data", f), Path.Combine(dir, f));
            return dir;
        }

        public static string Program(string exe, string args, string dir)
        {
            var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, exe) + "\" " + args)
            {
                WorkingDirectory = dir,
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            psi.EnvironmentVariables["PATH"] = Bin + Path.PathSeparator + Environment.GetEnvironmentVariable("PATH");
            using (var p = System.Diagnostics.Process.Start(psi))
            {
                var err = p.StandardError.ReadToEndAsync();
                string output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return output + err.Result;
            }
        }
    }
}
