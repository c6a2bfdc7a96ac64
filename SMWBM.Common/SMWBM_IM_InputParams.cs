namespace SMWBM.Common
{
    /// <summary>
    /// Structure that contains irrigation, and irrigation modelling parameters,
    /// this gets persisted along with the project so that values are restored if the application
    /// is closed.
    /// </summary>
    public class SMWBM_IM_InputParams
    {
        public string PAW;
        public string AD;
        public string CD;
        public string WP;
        public string PAR;
        public string AppD;
        public string RT;
        public string irrStart;
        public string irrEnd;
        public string KcType;           // Two letter code used to identify the type of Kc to be used: "FIX" for fixed Kc, "DAI" for daily Kc data, "MON" for monthly, "UPD" for updated.
        public string Kc;
        public string[] KcMonthly;
        public string EFF;

        public SMWBM_IM_InputParams()
        {
            Kc = "1.0";
            KcType = "FIX";
            KcMonthly = new string[12];
            for (int i = 0; i < 12; i++)
                KcMonthly[i] = "";
        }

    }
}
