using System;

namespace SMWBM.Common
{
    //structures
    public struct RainFileStruct
    {
        public string strFileName;
        public int nFileNo;
        public bool bFileOK;
        public bool bConstantRainInterval;          // True if file has rainfall data at a constant time interval such as 24 hours
        public TimeSpan tsMinTimeStep;

        public bool bDisaggregateRain;              // True to distribute rainfall over the forecast time period

    };

    public struct DataFileStruct
    {        
        public string strFileName;
        public int nFileNo;
        public bool bFileOK;
        public bool bConstantRainInterval;          // True if file has rainfall data at a constant time interval such as 24 hours
        public TimeSpan tsMinTimeStep;

        public bool bDisaggregateRain;              // True to distribute rainfall over the forecast time period
        public long startPosition;                  // First file position after range start date
        public double maxValue;

    };

    public struct LineOfRainData
    {
        public DateTime dttmDate;
        public float sngRain;
        public TimeSpan tsTimeStep;
    }; 
    
}
