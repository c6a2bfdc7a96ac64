using System;
using System.IO;

namespace SMWBM.Common
{
    /// <summary>
    /// This class handles data pre-processing, it reads a file line by line.
    /// It will also parse each time/date and match it up with a data value.
    /// </summary>
    public class DataPreprocessor
    {

        //reads a line from a file and attempts to parse it
        //will return true if successful, false otherwise
        public static bool parseRow(string line, out DateTime date, out double data)
        {

            bool parsed = false;

            //null value initializations
            date = DateTime.Now;
            data = 0;
            

            //check if line isn't null or empty
            if (!string.IsNullOrEmpty(line))
            {
                //split line by comma
                string[] values = line.Split(',');

                //check if values is split into 2 different values
                if (values.Length == 2)
                {
                    //attempt to parse date and data
                    if ((DateTime.TryParse(values[0], out date))
                        && (double.TryParse(values[1], out data)))
                    {
                        parsed = true;
                    }
                }
            }


            return parsed;

        }

        public struct checkDateRangeResponse
        {
            public bool firstDateReached;
            public bool lastDateExceeded;
            public bool firstDateMismatch;
            public bool hasStepsBeforeStartDate;
            public long startPosition;  // This will contain the pos in the file for the given start date
            public long rowCount;
            public DateTime firstDate;
            public DateTime lastDate;  // Will contain the actual last data record date in the file that is on or before endDate
            public DateTime endDate;
        }

        public static checkDateRangeResponse checkTimeSeriesRange(DateTime startDate,
            DateTime endDate, string filePath, Action<int> updateProgress)
        {

            checkDateRangeResponse response = new checkDateRangeResponse();

            DateTime rainDate;
            double rainData;

            try
            {
                //find start date, seek to that position
                response.startPosition = BinarySearchIterative(filePath, startDate);

                if (response.startPosition == -1)
                {
                    // No record on or after the start date: the data run out before the end date
                    response.endDate = endDate;
                    return response;
                }

                response.hasStepsBeforeStartDate = (response.startPosition > 0);

                var reader = File.OpenText(filePath);

                using (reader)
                {

                    string line = "";

                    reader.DiscardBufferedData();
                    reader.BaseStream.Position = response.startPosition;

                    while (!reader.EndOfStream)
                    {
                        line = reader.ReadLine();

                        // An empty line inside the data is not allowed
                        if (string.IsNullOrEmpty(line))
                        {
                            throw new InvalidDataException("Unexpected empty line");
                        }

                        if (parseRow(line, out rainDate, out rainData))
                        {
                            // We've read up to the start date -> now start counting the rows

                            // find the point at which the first data is valid
                            if (!response.firstDateReached && DateTime.Compare(rainDate, startDate) >= 0)
                            {
                                response.firstDateReached = true;
                                response.firstDate = rainDate;

                                // If the first found date is after the startDate, then report it
                                if (DateTime.Compare(rainDate, startDate) > 0)
                                {
                                    response.firstDateMismatch = true;
                                }
                            }

                            if (response.firstDateReached)
                            {

                                if (DateTime.Compare(rainDate, endDate) > 0)
                                {
                                    response.lastDateExceeded = true;
                                    break;
                                }
                                else if (DateTime.Compare(rainDate, endDate) <= 0)
                                {
                                    // Reached last required date record
                                    response.lastDate = rainDate;
                                    response.endDate = endDate;
                                    response.rowCount++;
                                }
                                else
                                {
                                    throw new InvalidDataException();
                                }
                            }

                        }
                        else
                        {
                            throw new InvalidDataException();
                        }
                        
                    }

                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return response;
        }

        /// <summary>
        /// Struct defining the return values and parameters of the rainfall interval analysis.
        /// </summary>
        public struct analyseDataIntervalResponse
        {
            public TimeSpan minInterval;
            public TimeSpan maxInterval;
            public DateTime maxIntervalDate;
        }

        public static analyseDataIntervalResponse analyseTimeSeriesIntervals(
            long startRowIndex, long rowCount, string filePath, out double maxValue, Action<int> updateProgress)
        {

            long counter = 0;
            DateTime prevDate = DateTime.MinValue;
            DateTime currDate = DateTime.MinValue;
            double value;

            analyseDataIntervalResponse response = new analyseDataIntervalResponse();

            response.minInterval = TimeSpan.MaxValue;
            response.maxInterval = TimeSpan.MinValue;
            response.maxIntervalDate = DateTime.MinValue;

            counter = 0;
            maxValue = 0;

            try
            {
                var inFile = File.OpenText(filePath);

                using (inFile)
                {
                    Stream strm = inFile.BaseStream;

                    // Skip to the start data row
                    strm.Seek(startRowIndex, SeekOrigin.Begin);

                    for (; counter < rowCount; counter++)
                    {
                        if (parseRow(inFile.ReadLine(), out currDate, out value))
                        {

                            if (value > maxValue)
                                maxValue = value;

                            if (counter == 0)
                            {
                                prevDate = currDate;
                                continue;
                            }

                            TimeSpan interval = currDate.Subtract(prevDate);

                            if (interval.CompareTo(response.minInterval) < 0)
                            {
                                response.minInterval = interval;
                            }
                            if (interval.CompareTo(response.maxInterval) > 0)
                            {
                                response.maxInterval = interval;
                                response.maxIntervalDate = currDate;
                            }
                            if (interval.CompareTo(response.maxInterval) == 0)
                            {
                                response.maxIntervalDate = currDate;
                            }

                            prevDate = currDate;

                        }

                    }
                    
                }

            }
            catch (Exception)
            {
                throw;
            }

            return response;
        }


        /// <summary>
        /// Perform a binary search to find the position in a file
        /// for the starting value, this is expensive as the file must
        /// be seeked multiple times.
        /// </summary>
        /// <param name="filePath">Path to the file that is being read.</param>
        /// <param name="key">The starting value that will be searched for.</param>
        /// <returns>The starting position in the file to start to read data from.</returns>
        public static long BinarySearchIterative(string filePath, DateTime key)
        {
            long min, max,
                mid, new_mid;
            DateTime line_value;
            double line_data;

            min = 0;
            max = 0;
                           
            using (var fStream = File.OpenRead(filePath))
            {
                max = fStream.Length;
            }
            long fileLength = max;

            while (min < max-1)
            {
                mid = (min + max) / 2;

                new_mid = mid;
                using (var fStream = File.OpenRead(filePath))
                {
                    
                    fStream.Seek(new_mid, SeekOrigin.Begin);
                    int ch = fStream.ReadByte();
                    while (ch != '\n' && new_mid != 0)
                    {
                        new_mid--;
                        fStream.Seek(new_mid, SeekOrigin.Begin);
                        ch = fStream.ReadByte();
                    }
                }
                if (new_mid != 0)
                    new_mid++;

                long nxt_pos = mid;

                using (var fStream = File.OpenRead(filePath))
                {
                    fStream.Seek(nxt_pos, SeekOrigin.Begin);
                    int ch = fStream.ReadByte();
                    while (ch != '\n' && nxt_pos != max)
                    {
                        nxt_pos++;
                        ch = fStream.ReadByte();
                    }
                }

                // Read the value of the line at the mid position
                using (StreamReader inFile = File.OpenText(filePath))
                {
                    // Seek to the start of the line
                    inFile.BaseStream.Seek(new_mid, SeekOrigin.Begin);

                    if (!parseRow(inFile.ReadLine(), out line_value, out line_data))
                    {
                        throw new IndexOutOfRangeException();
                    }

                }

                // If The Value Is Equal To Key
                if (key.CompareTo(line_value) == 0)
                {
                    return new_mid;
                }

                // If the item we are searching for is less than
                // the item in the file at the mid position
                else if (key.CompareTo(line_value) < 0)
                {
                    // then set the mid postion as the maxPOS
                    max = new_mid;

                }
                // Else If The Item Is Greater
                else
                {
                    // If the item we are searching for is greater than
                    // the item in the file at the position
                    min = nxt_pos;
                }
            }

            // Not found: return the first record after the key, if there is one
            if (max < fileLength)
                return max;

            // Return Not Found
            return -1;
        }
    }
}
