/*
 * Runs smwbm_im_cmd.exe in a new folder holding copies of the rain and evaporation data, then
 * checks what it prints and the files it leaves behind. Every run shares the Site options and adds
 * its own project name, Kc, dates and, for the optimisation tests, the PAR search range and
 * tolerance. Amount pulls a printed millimetre figure out of the output so that two such figures
 * can be compared. No test depends on another, because each one works in a folder of its own.
 */
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace SMWBM.Tests
{
    /// <summary>smwbm_im_cmd.exe: one irrigation run, or a PAR optimisation.</summary>
    public class CommandLineTests
    {
        /// <summary>
        /// Site options that every run shares; the tests add ProjName, Kc, Eff, the dates and the
        /// optimisation options after them, so an option all runs need belongs here.
        /// </summary>
        const string Site = "--RainFile=rain.csv --EvapFile=evap.csv --AreaUnits=10 --POW=2 --SL=20 --ST=150 --FT=2 --AI=0.5 --Zmin=10 --Zmax=200 --PI=1.5 --RVal=0.5 --DIV=0.5 --TL=1 --GL=5 --AA=0.1 --BB=0.2 --PAW=100 --AD=60 --CD=50 --WP=20 --PAR=20 --AppD=4 --RT=5 --IrrStart=Oct --IrrEnd=Mar";

        static string Cmd(string dir, string args) => Run.Program("smwbm_im_cmd.exe", args, dir);

        /// <summary>
        /// The capture also takes '-', '.' and 'E', so a figure printed in exponent form still
        /// parses, and InvariantCulture reads '.' as the decimal point whatever the machine's
        /// culture. If the label is not printed, the group is empty and float.Parse throws, so the
        /// test fails rather than reading a zero.
        /// </summary>
        static float Amount(string output, string label) =>
            float.Parse(Regex.Match(output, label + " is ([-0-9.E]+) mm").Groups[1].Value, CultureInfo.InvariantCulture);

        [Fact]
        public void IrrigationRunWritesProjectAndResultsAndPrintsOneInTenYearsAmount()
        {
            string dir = Run.Folder("rain.csv", "evap.csv");
            string output = Cmd(dir, "--ProjName=p1 " + Site + " --Kc=1.0 --Eff=0.8 --StartDate=1/1/2000 --EndDate=31/12/2004");

            Assert.Contains("SMWBM IM run finished successfully", output);
            string[] daily = File.ReadAllLines(Path.Combine(dir, "p1_Zenvirix_Out.csv"));
            // One header line plus one line per day: 2000 to 2004 is 5 × 365 days plus the leap
            // days of 2000 and 2004, which gives 1827.
            Assert.Equal(1 + 1827, daily.Length);
            Assert.StartsWith("01/01/2000,", daily[1]);
            Assert.StartsWith("31/12/2004,", daily.Last());
            string[] monthly = File.ReadAllLines(Path.Combine(dir, "p1_IM_Monthly_Out.csv"));
            // The first two lines are skipped because they hold no year, and each line after them
            // holds one year.
            Assert.Equal(new[] { "2000", "2001", "2002", "2003", "2004" }, monthly.Skip(2).Select(l => l.Split(',')[0]));
            string[] project = File.ReadAllLines(Path.Combine(dir, "p1.wbmi"));
            Assert.Equal("rain.csv", project[2]);
            // Each key sits on its own line with its value on the line below, hence IndexOf + 1.
            Assert.Equal("0.8", project[System.Array.IndexOf(project, "EfficiencyFactor") + 1]);
            // The Kc lines as the GUI reads them: type, value, then the twelve months.
            Assert.Equal(new[] { "SeasonEnd", "Mar", "CropCoefficientType", "FIX", "CropCoefficient", "1.0", "CropCoefficientMonthly" },
                project.Skip(System.Array.IndexOf(project, "SeasonEnd")).Take(7));

            float amount = Amount(output, "1 in 10 years irrigation amount");
            Assert.True(amount > 0);
            // The actual amount is the net amount divided by the efficiency of 0.8, checked to two
            // decimal places; for example, 40 mm becomes 50 mm.
            Assert.Equal(amount / 0.8f, Amount(output, "Actual 1 in 10 years irrigation amount"), 2);
        }

        [Fact]
        public void MonthlyKcNeedsTwelveValues()
        {
            string dir = Run.Folder("rain.csv", "evap.csv");
            string twelve = Cmd(dir, "--ProjName=m12 " + Site + " --Kc=1,1,1,1,1,1,0.5,0.5,0.5,1,1,1 --StartDate=1/1/2000 --EndDate=31/12/2001");
            Assert.Contains("SMWBM IM run finished successfully", twelve);
            Assert.True(File.Exists(Path.Combine(dir, "m12_Zenvirix_Out.csv")));
            string[] project = File.ReadAllLines(Path.Combine(dir, "m12.wbmi"));
            // The twelve monthly values follow the CropCoefficientMonthly line in order, so + 7 is
            // the seventh month, July, which is the first 0.5 in the Kc list given.
            Assert.Equal("0.5", project[System.Array.IndexOf(project, "CropCoefficientMonthly") + 7]);

            // Three values are neither one fixed value nor twelve monthly ones, so the run stops
            // before it writes a project file.
            string three = Cmd(dir, "--ProjName=m3 " + Site + " --Kc=1,2,3 --StartDate=1/1/2000 --EndDate=31/12/2001");
            Assert.Contains("--Kc error, should be either Fix value or Monthly values", three);
            Assert.False(File.Exists(Path.Combine(dir, "m3.wbmi")));
        }

        [Fact]
        public void RainAndEvaporationWhoseDatesDoNotMatchFailTheFileChecks()
        {
            string dir = Run.Folder("rain.csv", "evap.csv");
            // Dropping evap.csv's first line makes its first date differ from rain.csv's, which is
            // the mismatch this test expects to be reported.
            File.WriteAllLines(Path.Combine(dir, "evap.csv"), File.ReadAllLines(Path.Combine(dir, "evap.csv")).Skip(1));
            string output = Cmd(dir, "--ProjName=bad " + Site + " --Kc=1.0 --StartDate=1/1/2000 --EndDate=31/12/2001");
            Assert.Contains("Error: The first dates in the data range do not match for Rainfall and Evaporation", output);
            Assert.Contains("File checks failed!", output);
            Assert.False(File.Exists(Path.Combine(dir, "bad_Zenvirix_Out.csv")));
        }

        [Fact]
        public void MissingRequiredOptionIsACommandParamError()
        {
            // The folder is empty and only two options are given, so the run fails on its
            // arguments before it looks for any file.
            string output = Cmd(Run.Folder(), "--ProjName=p1 --RainFile=rain.csv");
            Assert.Contains("Error: Command param error!", output);
        }

        [Fact]
        public void ParOptimisationFindsARateWithinTheToleranceAndRerunsWithIt()
        {
            string dir = Run.Folder("rain.csv", "evap.csv");
            // The run covers ten years, and the PAR search spans 0.5 to 40 with a tolerance of 20.
            string output = Cmd(dir, "--ProjName=opt " + Site + " --Kc=1.0 --StartDate=1/1/2000 --EndDate=31/12/2009 --ParStart=0.5 --ParEnd=40 --Tol=20");

            Assert.Contains("Optimisation of PAR value was successful.", output);
            string par = Regex.Match(output, "Optimised PAR is ([0-9.]+) mm/day").Groups[1].Value;
            float rate = float.Parse(par, CultureInfo.InvariantCulture);
            Assert.InRange(rate, 0.5f, 40f);
            string[] project = File.ReadAllLines(Path.Combine(dir, "opt.wbmi"));
            // The project must hold the rate exactly as it was printed, string for string.
            Assert.Equal(par, project[System.Array.IndexOf(project, "PeakApplicationRate") + 1]);
            // The rerun irrigates at most the optimised rate in one day.
            float most = File.ReadAllLines(Path.Combine(dir, "opt_Zenvirix_Out.csv")).Skip(1)
                .Max(l => float.Parse(l.Split(',')[3], CultureInfo.InvariantCulture));
            // The fourth field of each daily row is taken as that day's irrigation; the 1e-3 of
            // slack allows for the printed rate being rounded.
            Assert.True(most > 0 && most <= rate + 1e-3f);
        }

        [Fact]
        public void ParOptimisationWarnsWhenNoRateMeetsTheToleranceAndRejectsAnInvertedRange()
        {
            string dir = Run.Folder("rain.csv", "evap.csv");
            // With a tolerance of 5, no rate in the range succeeds, and a failed optimisation
            // writes no project file.
            string strict = Cmd(dir, "--ProjName=strict " + Site + " --Kc=1.0 --StartDate=1/1/2000 --EndDate=31/12/2009 --ParStart=0.5 --ParEnd=40 --Tol=5");
            Assert.Contains("Warning: Optimisation of PAR value was unsuccessful!", strict);
            Assert.False(File.Exists(Path.Combine(dir, "strict.wbmi")));

            string inverted = Cmd(dir, "--ProjName=inv " + Site + " --Kc=1.0 --StartDate=1/1/2000 --EndDate=31/12/2009 --ParStart=40 --ParEnd=0.5");
            Assert.Contains("end value should larger than start value", inverted);
        }
    }
}
