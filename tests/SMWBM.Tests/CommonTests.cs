/*
 * Calls the file checks and the time-series preprocessing of SMWBM.Common directly, without
 * starting any program. Write puts lines into a file ending each one in "\n", so a byte offset can
 * be worked out from the lengths of the lines before it. Check wraps the rainfall and evaporation
 * check, collects every message it reports and returns whether it passed. The other tests feed
 * small files of their own to the binary search, the range scan, the interval analysis and the row
 * parser.
 */
using System;
using System.IO;
using System.Linq;
using SMWBM.Common;
using Xunit;

namespace SMWBM.Tests
{
    /// <summary>SMWBM.Common: the data file checks under both models.</summary>
    public class CommonTests
    {
        static string Write(string dir, string name, params string[] lines)
        {
            string path = Path.Combine(dir, name);
            // A "\n" is added after the last line too, so every line takes its length plus one
            // byte; "2000-01-01,1\n" is 13 bytes, which the offset checks below depend on.
            File.WriteAllText(path, string.Join("\n", lines) + "\n");
            return path;
        }

        static DataFileStruct File_(string path) => new DataFileStruct { strFileName = path };

        static bool Check(string rain, string evap, DateTime start, DateTime end, out string info)
        {
            var lines = new System.Collections.Generic.List<string>();
            DataFileStruct r = File_(rain), e = File_(evap);
            // The structs pass by ref so the check can write its findings back into them. The
            // first callback answers true for any pair of arguments, and the second records each
            // message and returns true.
            bool ok = RainAndEvapFileCheck.ValidateRainfallAndEvaporationFiles(ref r, ref e,
                (a, b) => true, s => { lines.Add(s); return true; }, end - start, start, end);
            info = string.Join("\n", lines);
            return ok;
        }

        [Fact]
        public void MatchingFilesPassTheChecksAndReportTheirRange()
        {
            string dir = Run.Folder("rain.csv", "evap.csv");
            var start = new DateTime(2001, 3, 1);
            DataFileStruct r = File_(Path.Combine(dir, "rain.csv")), e = File_(Path.Combine(dir, "evap.csv"));
            Assert.True(RainAndEvapFileCheck.ValidateRainfallAndEvaporationFiles(ref r, ref e,
                (a, b) => true, s => true, TimeSpan.FromDays(30), start, start.AddDays(30)));

            // The start positions found are those of the start date's lines.
            using (var reader = new StreamReader(r.strFileName))
            {
                // startPosition is a byte offset, so seeking to it and reading one line must give
                // the start date's record.
                reader.BaseStream.Seek(r.startPosition, SeekOrigin.Begin);
                Assert.StartsWith("2001-03-01,", reader.ReadLine());
            }
            var rainInRange = File.ReadLines(r.strFileName).Skip(365 + 31 + 28).Take(31).Select(l => double.Parse(l.Split(',')[1]));
            Assert.Equal(rainInRange.Max(), r.maxValue);
        }

        [Fact]
        public void FilesThatEndEarlyOrDoNotMatchFailTheChecks()
        {
            string dir = Run.Folder();
            // evap.csv lacks 2000-01-03, so it has 3 rows against rain's 4 and a 2-day gap against
            // rain's 1-day gap; one call reports both errors, so the check carries on after the
            // first failure.
            string rain = Write(dir, "r.csv", "2000-01-01,1", "2000-01-02,0", "2000-01-03,2", "2000-01-04,0");
            string evap = Write(dir, "e.csv", "2000-01-01,3", "2000-01-02,3", "2000-01-04,3");
            string info;

            Assert.False(Check(rain, evap, new DateTime(2000, 1, 1), new DateTime(2000, 1, 4), out info));
            Assert.Contains("Error: Row count mismatch for Rainfall and Evaporation", info);
            Assert.Contains("Error: Max interval mismatch for Rainfall and Evaporation", info);

            // The end date of 2000-01-09 lies past the last record, 2000-01-04, so the data runs
            // out before the end.
            Assert.False(Check(rain, rain, new DateTime(2000, 1, 1), new DateTime(2000, 1, 9), out info));
            Assert.Contains("Rainfall Ran out of Rainfall  data before the End Date of run!", info);

            // A run that starts after the last record has no data at all.
            Assert.False(Check(rain, rain, new DateTime(2000, 2, 1), new DateTime(2000, 2, 9), out info));
            Assert.Contains("Rainfall Ran out of Rainfall  data before the End Date of run!", info);
        }

        [Fact]
        public void RangeCheckFindsTheStartAndStopsAfterTheEnd()
        {
            string dir = Run.Folder();
            string path = Write(dir, "r.csv", "2000-01-01,1", "2000-01-02,0", "2000-01-03,2", "2000-01-04,0", "2000-01-05,7");

            // 2000-01-03 is the third line, so it starts after two lines of 13 bytes, at offset
            // 26; a date after every record gives -1.
            Assert.Equal("2000-01-01,1\n".Length * 2, DataPreprocessor.BinarySearchIterative(path, new DateTime(2000, 1, 3)));
            Assert.Equal(-1, DataPreprocessor.BinarySearchIterative(path, new DateTime(2000, 2, 1)));
            // A file that another program holds open for reading is searched too.
            using (new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read))
                Assert.Equal(0, DataPreprocessor.BinarySearchIterative(path, new DateTime(2000, 1, 1)));

            // Of the rows dated 1/2 to 1/4 there are 3; the 1/1 row sets hasStepsBeforeStartDate,
            // the 1/5 row sets lastDateExceeded, and lastDate is the last record within the range,
            // 1/4.
            var range = DataPreprocessor.checkTimeSeriesRange(new DateTime(2000, 1, 2), new DateTime(2000, 1, 4), path, p => { });
            Assert.Equal(3, range.rowCount);
            Assert.True(range.hasStepsBeforeStartDate);
            Assert.True(range.lastDateExceeded);
            Assert.Equal(new DateTime(2000, 1, 4), range.lastDate);

            string gap = Write(dir, "g.csv", "2000-01-01,1", "", "2000-01-02,0");
            // An empty line between two records throws InvalidDataException rather than being
            // skipped.
            Assert.Throws<InvalidDataException>(() => DataPreprocessor.checkTimeSeriesRange(new DateTime(2000, 1, 1), new DateTime(2000, 1, 2), gap, p => { }));

            // A start date before the first record, or between two records, starts at the next record.
            string weekly = Write(dir, "w.csv", "2000-01-01,1", "2000-01-08,0", "2000-01-15,2");
            // A date before the first record gives offset 0, the first line.
            Assert.Equal(0, DataPreprocessor.BinarySearchIterative(weekly, new DateTime(1999, 12, 1)));
            // 1/5 falls between 1/1 and 1/8, so the scan starts at the second line, at offset 13;
            // firstDate becomes 1/8, which differs from the start date, and the rows 1/8 and 1/15
            // count as 2 because the end date is included.
            range = DataPreprocessor.checkTimeSeriesRange(new DateTime(2000, 1, 5), new DateTime(2000, 1, 15), weekly, p => { });
            Assert.Equal("2000-01-01,1\n".Length, range.startPosition);
            Assert.Equal(new DateTime(2000, 1, 8), range.firstDate);
            Assert.True(range.firstDateMismatch);
            Assert.Equal(2, range.rowCount);
        }

        [Fact]
        public void IntervalAnalysisFindsTheLongestGapAndTheLargestValue()
        {
            string path = Write(Run.Folder(), "r.csv", "2000-01-01,1", "2000-01-02,9", "2000-01-05,2", "2000-01-06,0");
            double max;
            // The gaps are 1/1 to 1/2 (1 day), 1/2 to 1/5 (3 days) and 1/5 to 1/6 (1 day), so the
            // longest is 3 days and is dated by the record that ends it, 1/5; the largest value is
            // 9.
            var intervals = DataPreprocessor.analyseTimeSeriesIntervals(0, 4, path, out max, p => { });
            Assert.Equal(TimeSpan.FromDays(1), intervals.minInterval);
            Assert.Equal(TimeSpan.FromDays(3), intervals.maxInterval);
            Assert.Equal(new DateTime(2000, 1, 5), intervals.maxIntervalDate);
            Assert.Equal(9, max);

            // A file that cannot be read is an error, not an empty analysis.
            Assert.Throws<FileNotFoundException>(() => DataPreprocessor.analyseTimeSeriesIntervals(0, 4, path + ".missing", out max, p => { }));
        }

        [Fact]
        public void RowsNeedADateAndOneValueAndMonthsAreCountedFromZero()
        {
            DateTime date;
            double value;
            // 2000 is a leap year, so 29 February parses; a third field, or a first field that is
            // not a date, makes the row fail.
            Assert.True(DataPreprocessor.parseRow("2000-02-29,4.5", out date, out value));
            Assert.Equal(new DateTime(2000, 2, 29), date);
            Assert.False(DataPreprocessor.parseRow("2000-02-29,4.5,1", out date, out value));
            Assert.False(DataPreprocessor.parseRow("rain,4.5", out date, out value));

            string oct = "Oct", other = "December";
            // Months count from 0, so Oct gives 9; the full name "December" is accepted as well
            // and gives 11.
            Assert.Equal(9, Utils.MonthToInt(ref oct));
            Assert.Equal(11, Utils.MonthToInt(ref other));
        }
    }
}
