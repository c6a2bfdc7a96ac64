namespace SMWBM.Common
{
    public class Utils
    {

        public enum eUnits
        {
            LitresPerSecond,
            LitresPerDay,
            CubesPerSecond,
            CubesPerDay,
            MegaLitresPerDay
        }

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
