namespace SMWBM.Common
{
    /// <summary>
    /// Structure containing all the SMWBM input parameters, this is stored
    /// in a .smw file in the project folder.
    /// </summary>
    public class SMWBM_InputParams
    {
        public string ProjectFolder;
        public string RainFile;
        public string EvapFile;
        public float AreaUnits;
        public float POW;
        public float SL;
        public float ST;
        public float FT;
        public float AI;
        public float Zmin;
        public float Zmax;
        public float PI;
        public float R;
        public float DIV;
        public float TL;
        public float GL;
        public float LAG;
        public float QOBS;
        public float AA;
        public float BB;

        public SMWBM_InputParams()
        {
        }
    }
}
