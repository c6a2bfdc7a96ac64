/*
 * Holds the flow unit enumeration and a conversion from a three-letter English month abbreviation
 * to a zero-based month index.
 */
namespace SMWBM.Common
{
    public class Utils
    {

        /// <summary>
        /// There are seven distinct values, 0 to 6; the second set of names are aliases sharing
        /// those values, so LitresPerSecond equals Litres_per_second (0) and CubesPerDay equals
        /// m3_per_day (3). Because the values are shared, code comparing values cannot tell an
        /// alias from its original.
        /// </summary>
        public enum eUnits
        {
            Litres_per_second,
            Litres_per_day,
            m3_per_second,
            m3_per_day,
            Megalitres_per_day,
            MM_DAY,
            HydroMetric,
            LitresPerSecond = Litres_per_second,
            LitresPerDay = Litres_per_day,
            CubesPerSecond = m3_per_second,
            CubesPerDay = m3_per_day,
            MegaLitresPerDay = Megalitres_per_day
        }

        /// <summary>
        /// Maps "Jan" to 0 through "Nov" to 10 by exact, case-sensitive matching. The string is
        /// passed by ref but never changed here.
        /// </summary>
        public static int MonthToInt(ref string MMM)
        {
            int MonthToInt = 0;

            switch (MMM)
            {
                case "Jan":
                    {
                        MonthToInt = 0;
                        break;
                    }
                case "Feb":
                    {
                        MonthToInt = 1;
                        break;
                    }
                case "Mar":
                    {
                        MonthToInt = 2;
                        break;
                    }
                case "Apr":
                    {
                        MonthToInt = 3;
                        break;
                    }
                case "May":
                    {
                        MonthToInt = 4;
                        break;
                    }
                case "Jun":
                    {
                        MonthToInt = 5;
                        break;
                    }
                case "Jul":
                    {
                        MonthToInt = 6;
                        break;
                    }
                case "Aug":
                    {
                        MonthToInt = 7;
                        break;
                    }
                case "Sep":
                    {
                        MonthToInt = 8;
                        break;
                    }

                case "Oct":
                    {
                        MonthToInt = 9;
                        break;
                    }
                case "Nov":
                    {
                        MonthToInt = 10;
                        break;
                    }
                // Every other input, including "Dec" but also "jan", "December", an empty string
                // or null, falls through to 11, so an unrecognised month is read as December.
                default:
                    {
                        MonthToInt = 11;
                        break;
                    }
            }

            return MonthToInt;
        }
    }

}
