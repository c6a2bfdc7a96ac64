/*
 * Plain settings object for one model run: date range, output and logging switches, measured-flow
 * options with units from Utils.eUnits, and the start, end and tolerance of an optimisation
 * search; it has no constructor logic, so fields start at their type defaults.
 */
using System;

namespace SMWBM.Common
{
    /// <summary>
    /// Structure containing the parameters for a model run.
    /// </summary>
    public class RunParams
    {
        public string strLogFile;
        public string FlowFile;
        public bool bLogRunDetails;
        public bool bLogStats;
        public bool bIncludeMeasuredFlow;
        public bool bMeasuredFlowIsContinuousData;
        public bool bCalcStats;
        public Utils.eUnits MeasuredUnits;

        public DateTime StartDate;
        public DateTime EndDate;
        public bool bOutputHourly;
        public bool bUseExtendingIntervals;
        public float sngExtensionFactor;

        public bool bStreamflowOnly;

        /*
         * Added for Integer space optimisation
         */
        public float sngOptParStart;
        public float sngOptParEnd;
        public float sngOptTol;
    }
}
