/*
 * Checks that a rainfall file and an evaporation file cover a model run's date range and agree
 * with each other, reporting through updateProgressInfo. CheckDataFile range-checks each file via
 * DataPreprocessor.checkTimeSeriesRange, then analyseTimeSeriesIntervals scans the counted rows
 * for the smallest and largest gap and the largest value, and finally the two files' results are
 * compared.
 */
using System;
using static SMWBM.Common.DataPreprocessor;

namespace SMWBM.Common
{
    public class RainAndEvapFileCheck
    {

        private const string RAINFALL_TITLE = "RAINFALL";
        private const string RAINFALL_DESC = "Rainfall";
        private const string EVAPORATION_TITLE = "EVAPORATION";
        private const string EVAPORATION_DESC = "Evaporation";

        public struct LineData
        {
            public DateTime dttmDate;
            public float sngRain;

            public TimeSpan tsTimeStep;
        }

        /// <summary>
        /// Returns true only when both range checks pass and every comparison below matches; start
        /// positions and maximum values reach the ref structs once both range checks pass, even if
        /// a comparison then fails.
        /// </summary>
        public static bool ValidateRainfallAndEvaporationFiles(
            ref DataFileStruct rainFileInfo, ref DataFileStruct evapFileInfo,
            Callbacks.UpdateProgressBarFunc updateProgressBar, Callbacks.UpdateProgressInfoFunc updateProgressInfo, 
            TimeSpan tsFullInterval, DateTime dttmStart, DateTime dttmEnd) 
        {
            checkDateRangeResponse rainRangeCheck;
            checkDateRangeResponse evapRangeCheck;

            bool bResult = false;

            double maxRainData = 0f;
            double maxEvapData = 0f;

            // Short-circuits: if rainfall fails, the evaporation file is never read.
            if (CheckDataFile(updateProgressBar, updateProgressInfo, 
                              dttmStart, dttmEnd,
                              rainFileInfo,
                              RAINFALL_TITLE, RAINFALL_DESC,
                              out rainRangeCheck) &&
                CheckDataFile(updateProgressBar, updateProgressInfo,
                              dttmStart, dttmEnd,
                              evapFileInfo,
                              EVAPORATION_TITLE, EVAPORATION_DESC,
                              out evapRangeCheck))
            {
                // With one row or none no gap is measured, so minInterval stays TimeSpan.MaxValue
                // and maxInterval stays TimeSpan.MinValue.
                analyseDataIntervalResponse rainIntervalData = analyseTimeSeriesIntervals(
                   rainRangeCheck.startPosition, rainRangeCheck.rowCount, 
                   rainFileInfo.strFileName, out maxRainData, 
                   (progress) => { updateProgressBar(progress, 100f); });

                // Only whole days are printed, so a 6-hour gap shows as 0.
                updateProgressInfo(" RAINFALL Mininterval date " + rainIntervalData.minInterval.Days.ToString());
                updateProgressInfo(" RAINFALL Max interval date " + rainIntervalData.maxIntervalDate.ToString("dd/MM/yyyy"));
                updateProgressInfo(" RAINFALL Maximum interval " + rainIntervalData.maxInterval.Days.ToString());
                updateProgressInfo(" RAINFALL Maximum rainfall event " + maxRainData.ToString());

                analyseDataIntervalResponse evapIntervalData = analyseTimeSeriesIntervals(
                    evapRangeCheck.startPosition, evapRangeCheck.rowCount, evapFileInfo.strFileName, 
                    out maxEvapData,
                    (progress) => { updateProgressBar(progress, 100f); });
                updateProgressInfo(" EVAPORATION Mininterval date " + evapIntervalData.minInterval.Days.ToString());
                updateProgressInfo(" EVAPORATION Max interval date " + evapIntervalData.maxIntervalDate.ToString("dd/MM/yyyy"));
                updateProgressInfo(" EVAPORATION Maximum interval " + evapIntervalData.maxInterval.Days.ToString());
                updateProgressInfo(" EVAPORATION Maximum evaporation event " + maxEvapData.ToString());

                rainFileInfo.startPosition = rainRangeCheck.startPosition;
                evapFileInfo.startPosition = evapRangeCheck.startPosition;
                rainFileInfo.maxValue = maxRainData;
                evapFileInfo.maxValue = maxEvapData;
                // Every comparison below runs and reports, each mismatch clearing the result.
                bResult = true;

                if (rainRangeCheck.firstDate.CompareTo(evapRangeCheck.firstDate) != 0)
                {
                    updateProgressInfo("  Error: The first dates in the data range do not match for Rainfall and Evaporation");
                    bResult = false;
                }

                // Compared as short date strings, so only the calendar day must match, whereas
                // first dates must agree to the tick.
                if (rainRangeCheck.lastDate.ToShortDateString() != evapRangeCheck.lastDate.ToShortDateString())                
                {
                    updateProgressInfo("  Error: The last dates in the data range do not match for Rainfall and Evaporation");
                    bResult = false;
                }

                if (rainRangeCheck.rowCount != evapRangeCheck.rowCount)
                {
                    updateProgressInfo("  Error: Row count mismatch for Rainfall and Evaporation");
                    bResult = false;
                }

                // Files with too few rows both keep the default extremes and so match here.
                if (rainIntervalData.maxInterval != evapIntervalData.maxInterval)
                {
                    updateProgressInfo("  Error: Max interval mismatch for Rainfall and Evaporation");
                    bResult = false;
                }

                if (rainIntervalData.minInterval != evapIntervalData.minInterval)
                {
                    updateProgressInfo("  Error: Min interval mismatch for Rainfall and Evaporation");
                    bResult = false;
                }
            }

            return bResult;
        }

        /// <summary>
        /// Range-checks one file and reports its first date, last date and row count; only the file
        /// name is read from dataFileInfo, and reader exceptions propagate.
        /// </summary>
        private static bool CheckDataFile(Callbacks.UpdateProgressBarFunc updateProgressBar, Callbacks.UpdateProgressInfoFunc updateProgressInfo, 
            DateTime dttmStart, DateTime dttmEnd,
            DataFileStruct dataFileInfo, string FileTitle, string FileLabel,
            out checkDateRangeResponse checkDateRangeResponse)
        {
            checkDateRangeResponse = checkTimeSeriesRange(dttmStart, dttmEnd,
                       dataFileInfo.strFileName,
                       (progress) => { updateProgressBar(progress, 100f); });

            bool OK = false;

            // A gap of a day or more means the data stop early: end 31/12 00:00 with last record
            // 30/12 00:00 gives 1 and fails, while 30/12 06:00 gives 0.75 and passes. If the
            // search finds no start record, lastDate stays DateTime.MinValue and the file fails;
            // if the first record found is past the end, both dates keep their defaults, the gap
            // is 0 and the file passes with 0 rows.
            if (checkDateRangeResponse.endDate.Subtract(checkDateRangeResponse.lastDate).TotalDays >= 1)
            {
                string strTitle = "Ran out of " + FileLabel + "  data before the End Date of run!";
                updateProgressInfo("  " + FileLabel + " " + strTitle);
                updateProgressInfo("  Last " + FileLabel + " record date was: " + checkDateRangeResponse.lastDate.ToString("dd/MM/yyyy HH:mm"));
            }
            else
            {
                // A late first record only warns; the file still passes.
                if (checkDateRangeResponse.firstDateMismatch)
                {
                    updateProgressInfo("  Warning: " + FileLabel + " First date/time doesn't coincide exactly with run end date/time: " + checkDateRangeResponse.firstDate.ToString("dd/MM/yyyy HH:mm"));
                }
                OK = true;
            }

            // Written whether or not the file passed.
            updateProgressInfo(" " + FileLabel + " First date " + checkDateRangeResponse.firstDate.ToString("dd/MM/yyyy"));
            updateProgressInfo(" " + FileLabel + " Last date " + checkDateRangeResponse.lastDate.ToString("dd/MM/yyyy"));
            updateProgressInfo(" " + FileLabel + " Total row count is " + checkDateRangeResponse.rowCount.ToString());


            return OK;
        }
    }
}
