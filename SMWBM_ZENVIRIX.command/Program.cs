/*
 * Reads command-line options into three shared static parameter holders, then configures and runs
 * an irrigation-module water balance model and prints its results to the console. Main builds the
 * holders and parses the arguments; on success SetParameters fills the holders and
 * RunSmwbmZenvirix then reads them, so SetParameters must run first. RunSmwbmZenvirix pushes every
 * value into the model by numeric index and picks one of three paths from the optimisation range:
 * search for a PAR value over that range, a single run that reports a 90th-percentile irrigation
 * amount, or an error message. Both run paths write a ".wbmi" project file through SaveProj before
 * calling Process.
 */
namespace SMWBM_ZENVIRIX.command
{
    using CommandLine;
    using SMWBM.Common;
    using SMWBM_IM;
    using System;
    using System.Collections;
    using System.Globalization;
    using System.IO;

    internal class Program
    {

        /// <summary>
        /// Static holders shared by Main and the instance methods; SetParameters writes them, and
        /// RunSmwbmZenvirix and SaveProj read them.
        /// </summary>
        static SMWBM_InputParams cmdSWMWBM_InputParams;
        static SMWBM_IM_InputParams cmdSWMWBM_IM_InputParams;
        static RunParams cmdRunParams;

        #region Main
        static void Main(string[] args)
        {
            // The holders must exist before parsing, because SetParameters writes into them;
            // without this it would throw a NullReferenceException.
            cmdSWMWBM_InputParams = new SMWBM_InputParams();
            cmdSWMWBM_IM_InputParams = new SMWBM_IM_InputParams();
            cmdRunParams = new RunParams();
            try
            {
                Program Me = new Program();
                // On success the options are copied into the holders and the model runs in the
                // same callback. An exception from either step, such as a bad Kc list, an
                // unparsable date or a non-numeric irrigation value, reaches the catch below,
                // which prints only the message.
                CommandLine.Parser.Default.ParseArguments<Options>(args)
                  .WithParsed(options => { Me.SetParameters(options); Me.RunSmwbmZenvirix();
                  })
                  .WithNotParsed(errorList =>
                  {
                      // The parser's errorList is not printed, so every parse failure gives this
                      // one generic line.
                      Console.WriteLine("Error: Command param error!");
                  });
            }
            catch (Exception ex)
            {
                Console.WriteLine("Error : " + ex.Message);
            }
        }

        #endregion Main

        /// <summary>
        /// Project name from the options; it names the saved ".wbmi" file and appears in the start
        /// message.
        /// </summary>
        string strProjName;

        private void SetParameters(Options options)
        {
            
            strProjName = options.ProjName;

            // These run settings are fixed here rather than taken from the options; SaveProj still
            // writes them into the project file.
            cmdRunParams.bOutputHourly = false;
            cmdRunParams.bUseExtendingIntervals = false;
            cmdRunParams.sngExtensionFactor = 1.2f;
            cmdRunParams.bStreamflowOnly = false;
            cmdRunParams.MeasuredUnits = Utils.eUnits.Megalitres_per_day;

            cmdSWMWBM_InputParams.RainFile = options.RainFile;
            cmdSWMWBM_InputParams.EvapFile = options.EvapFile;
            cmdSWMWBM_InputParams.AreaUnits = options.AreaUnits;
            cmdSWMWBM_InputParams.POW = options.POW;
            cmdSWMWBM_InputParams.SL = options.SL;
            cmdSWMWBM_InputParams.ST = options.ST;
            cmdSWMWBM_InputParams.FT = options.FT;
            cmdSWMWBM_InputParams.AI = options.AI;
            cmdSWMWBM_InputParams.Zmin = options.Zmin;
            cmdSWMWBM_InputParams.Zmax = options.Zmax;
            cmdSWMWBM_InputParams.PI = options.PI;
            cmdSWMWBM_InputParams.R = options.R;
            cmdSWMWBM_InputParams.DIV = options.DIV;
            cmdSWMWBM_InputParams.TL = options.TL;
            cmdSWMWBM_InputParams.GL = options.GL;
            cmdSWMWBM_InputParams.AA = options.AA;
            cmdSWMWBM_InputParams.BB = options.BB;
            // Converts FT into QOBS: FT / 1000 * AreaUnits * 1e6. For example, FT 5 and AreaUnits
            // 2 give 0.005 * 2 * 1e6 = 10000. RunSmwbmZenvirix undoes this for model index 14, so
            // 10000 * 0.001 / 2 gives back 5.
            cmdSWMWBM_InputParams.QOBS = cmdSWMWBM_InputParams.FT / 1000f * cmdSWMWBM_InputParams.AreaUnits * 1000000f;

            cmdSWMWBM_IM_InputParams.PAW = options.PAW;
            cmdSWMWBM_IM_InputParams.AD = options.AD;
            cmdSWMWBM_IM_InputParams.CD = options.CD;
            cmdSWMWBM_IM_InputParams.WP = options.WP;
            cmdSWMWBM_IM_InputParams.PAR = options.PAR;
            cmdSWMWBM_IM_InputParams.AppD = options.AppD;
            cmdSWMWBM_IM_InputParams.RT = options.RT;
            cmdSWMWBM_IM_InputParams.irrStart = options.irrStart;
            cmdSWMWBM_IM_InputParams.irrEnd = options.irrEnd;
            // A comma selects monthly crop coefficients. For example, twelve comma-separated
            // numbers become MONTHLY, and a single number such as 0.8 becomes FIX. The Kc field
            // itself is set only in the FIX branch.
            if (options.Kc.Contains(","))
            {
                cmdSWMWBM_IM_InputParams.KcType = "MONTHLY";
                string[] strAppParts = options.Kc.Split(',');
                cmdSWMWBM_IM_InputParams.KcMonthly = strAppParts;
                // The monthly list must have exactly 12 entries, each parsable as a float in the
                // current culture. An 11-entry list or a non-numeric entry throws, although
                // KcMonthly has already been assigned above.
                if (strAppParts.Length != 12 || !Array.TrueForAll(strAppParts, s => float.TryParse(s, out _)))
                {
                    throw new Exception("--Kc error, should be either Fix value or Monthly values");
                }
            }
            else
            {
                cmdSWMWBM_IM_InputParams.KcType = "FIX";
                cmdSWMWBM_IM_InputParams.Kc = options.Kc;
            }
            cmdSWMWBM_IM_InputParams.EFF = options.EFF;

            // Dates must be day/month/four-digit year with "/" separators, and single-digit day
            // and month are allowed. Any other layout throws a FormatException, which the catch in
            // Main reports.
            cmdRunParams.StartDate = DateTime.ParseExact(options.StartDate, "d/M/yyyy", CultureInfo.InvariantCulture);
            cmdRunParams.EndDate = DateTime.ParseExact(options.EndDate, "d/M/yyyy", CultureInfo.InvariantCulture);
            // This range and tolerance choose the run path in RunSmwbmZenvirix. The tolerance is
            // given as a percentage and is divided by 100 there.
            cmdRunParams.sngOptParStart = options.sngOptParStart;
            cmdRunParams.sngOptParEnd = options.sngOptParEnd;
            cmdRunParams.sngOptTol = options.sngOptTol;

        }

        /// <summary>
        /// Progress callback for the model; it ignores both values and always returns true.
        /// </summary>
        private bool UpdateProgressBar(float val1, float val2)
        {
            

            return true;
        }

        /// <summary>
        /// Task and info callbacks print the text as given and always return true.
        /// </summary>
        private bool UpdateTaskBar(string str)
        {
            Console.WriteLine(str);
            return true;
        }
        private bool UpdateProgressInfo(string str)
        {
            Console.WriteLine(str);
            return true;
        }
        /// <summary>
        /// Builds a flat list in which each label line is followed by its value line, under three
        /// section headings, and writes one item per line to strProjName. FileMode.Create
        /// overwrites any existing file. FileShare.None keeps other openers out until the stream
        /// closes.
        /// </summary>
        private void SaveProj(string strProjName)
        {
            ArrayList objArrayList = new ArrayList();
            //INPUT
            objArrayList.Add("INPUT DATA:");
            objArrayList.Add("RainFile");
            objArrayList.Add(cmdSWMWBM_InputParams.RainFile);
            objArrayList.Add("EvapFile");
            objArrayList.Add(cmdSWMWBM_InputParams.EvapFile);
            objArrayList.Add("FlowFile");
            objArrayList.Add(cmdRunParams.FlowFile);
            objArrayList.Add("AI");
            objArrayList.Add(cmdSWMWBM_InputParams.AI.ToString());
            objArrayList.Add("AreaUnits");
            objArrayList.Add(cmdSWMWBM_InputParams.AreaUnits.ToString());
            objArrayList.Add("POW");
            objArrayList.Add(cmdSWMWBM_InputParams.POW.ToString());
            objArrayList.Add("SL");
            objArrayList.Add(cmdSWMWBM_InputParams.SL.ToString());
            objArrayList.Add("ST");
            objArrayList.Add(cmdSWMWBM_InputParams.ST.ToString());
            objArrayList.Add("FT");
            objArrayList.Add(cmdSWMWBM_InputParams.FT.ToString());
            objArrayList.Add("AI");
            objArrayList.Add(cmdSWMWBM_InputParams.AI.ToString());
            objArrayList.Add("Zmin");
            objArrayList.Add(cmdSWMWBM_InputParams.Zmin.ToString());
            objArrayList.Add("Zmax");
            objArrayList.Add(cmdSWMWBM_InputParams.Zmax.ToString());
            objArrayList.Add("PI");
            objArrayList.Add(cmdSWMWBM_InputParams.PI.ToString());
            objArrayList.Add("R");
            objArrayList.Add(cmdSWMWBM_InputParams.R.ToString());
            objArrayList.Add("DIV");
            objArrayList.Add(cmdSWMWBM_InputParams.DIV.ToString());
            objArrayList.Add("TL");
            objArrayList.Add(cmdSWMWBM_InputParams.TL.ToString());
            objArrayList.Add("GL");
            objArrayList.Add(cmdSWMWBM_InputParams.GL.ToString());
            objArrayList.Add("LAG");
            objArrayList.Add(cmdSWMWBM_InputParams.LAG.ToString());
            objArrayList.Add("QOBS");
            objArrayList.Add(cmdSWMWBM_InputParams.QOBS.ToString());
            objArrayList.Add("AA");
            objArrayList.Add(cmdSWMWBM_InputParams.AA.ToString());
            objArrayList.Add("BB");
            objArrayList.Add(cmdSWMWBM_InputParams.BB.ToString());

            //RUN
            objArrayList.Add("RUN DATA:");
            objArrayList.Add("StartDate");
            objArrayList.Add(cmdRunParams.StartDate.ToString());
            objArrayList.Add("EndDate");
            objArrayList.Add(cmdRunParams.EndDate.ToString());
            objArrayList.Add("LogFile");
            objArrayList.Add(cmdRunParams.strLogFile);
            objArrayList.Add("LogRunDetails");
            objArrayList.Add(cmdRunParams.bLogRunDetails.ToString());
            objArrayList.Add("LogStats");
            objArrayList.Add(cmdRunParams.bLogStats.ToString());
            objArrayList.Add("IncludeMeasuredFlow");
            objArrayList.Add(cmdRunParams.bIncludeMeasuredFlow.ToString());
            objArrayList.Add("CalcStats");
            objArrayList.Add(cmdRunParams.bCalcStats.ToString());
            objArrayList.Add("MeasuredFlowIsContinuousData");
            objArrayList.Add(cmdRunParams.bMeasuredFlowIsContinuousData.ToString());
            objArrayList.Add("MeasuredFlowUnits");
            // The units enum is written as its integer value, not its name.
            objArrayList.Add(((int)cmdRunParams.MeasuredUnits).ToString());
            objArrayList.Add("OutputHourly");
            objArrayList.Add(cmdRunParams.bOutputHourly.ToString());
            objArrayList.Add("UseExtendingIntervals");
            objArrayList.Add(cmdRunParams.bUseExtendingIntervals.ToString());
            objArrayList.Add("ExtensionFactor");
            objArrayList.Add(cmdRunParams.sngExtensionFactor.ToString());
            objArrayList.Add("StreamflowOnly");
            objArrayList.Add(cmdRunParams.bStreamflowOnly.ToString());

            //IM
            objArrayList.Add("IRRIGATION MODULE DATA:");
            objArrayList.Add("PlantAvailableWater");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.PAW);
            objArrayList.Add("AllowableDeficit");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.AD);
            objArrayList.Add("MinimumCriticalDeficit");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.CD);
            objArrayList.Add("PeakApplicationRate");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.PAR);
            objArrayList.Add("ApplicationDuration");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.AppD);
            objArrayList.Add("RainThreshold");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.RT);
            objArrayList.Add("SeasonStart");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.irrStart);
            objArrayList.Add("SeasonEnd");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.irrEnd);
            objArrayList.Add("CropCoefficientType");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.KcType);
            objArrayList.Add("CropCoefficient");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.Kc);
            objArrayList.Add("CropCoefficientMonthly");
            // AddRange writes each monthly coefficient on its own line after the single label, so
            // this entry spans as many lines as KcMonthly holds.
            objArrayList.AddRange(cmdSWMWBM_IM_InputParams.KcMonthly);
            objArrayList.Add("WiltingPoint");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.WP);
            objArrayList.Add("EfficiencyFactor");
            objArrayList.Add(cmdSWMWBM_IM_InputParams.EFF);

            //---------------------------------- save parameter
            //Start a new file
            FileStream FilStr = new FileStream(strProjName, FileMode.Create, FileAccess.Write, FileShare.None);
            StreamWriter StrWrt = new StreamWriter(FilStr);
            StrWrt.BaseStream.Seek(0, SeekOrigin.Begin);

            //Write the data
            for (int i = 0; i < objArrayList.Count; i++)
            {
                StrWrt.WriteLine(objArrayList[i]);
            }
            // Closing the StreamWriter flushes the buffered lines and also closes FilStr, so the
            // later FilStr.Close has nothing left to do.
            StrWrt.Close();

            //Close the file
            FilStr.Close();
        }

        /// <summary>
        /// Creates a fresh model on each call and sets its input files and date range from the
        /// holders. It then loads the numeric parameters by index and runs the model according to
        /// the optimisation range.
        /// </summary>
        private void RunSmwbmZenvirix()
        {
            clsSMWBM_IM theSMWBM_IM_Model = new clsSMWBM_IM();
            theSMWBM_IM_Model.RainFileName = cmdSWMWBM_InputParams.RainFile;
            theSMWBM_IM_Model.EvapFileName = cmdSWMWBM_InputParams.EvapFile;
            theSMWBM_IM_Model.StartDateTime = cmdRunParams.StartDate;
            theSMWBM_IM_Model.EndDateTime = cmdRunParams.EndDate;

            // Indices 0 to 16 are positional, and the model reads each slot by number. Reordering
            // or skipping a call shifts the meaning of every later value.
            theSMWBM_IM_Model.set_Parameters(0, cmdSWMWBM_InputParams.AreaUnits);
            theSMWBM_IM_Model.set_Parameters(1, cmdSWMWBM_InputParams.POW);
            theSMWBM_IM_Model.set_Parameters(2, cmdSWMWBM_InputParams.SL);
            theSMWBM_IM_Model.set_Parameters(3, cmdSWMWBM_InputParams.ST);
            theSMWBM_IM_Model.set_Parameters(4, cmdSWMWBM_InputParams.FT);
            theSMWBM_IM_Model.set_Parameters(5, cmdSWMWBM_InputParams.AI);
            theSMWBM_IM_Model.set_Parameters(6, cmdSWMWBM_InputParams.Zmin);
            theSMWBM_IM_Model.set_Parameters(7, cmdSWMWBM_InputParams.Zmax);
            theSMWBM_IM_Model.set_Parameters(8, cmdSWMWBM_InputParams.PI);
            theSMWBM_IM_Model.set_Parameters(9, cmdSWMWBM_InputParams.R);
            theSMWBM_IM_Model.set_Parameters(10, cmdSWMWBM_InputParams.DIV);
            theSMWBM_IM_Model.set_Parameters(11, cmdSWMWBM_InputParams.TL);
            theSMWBM_IM_Model.set_Parameters(12, cmdSWMWBM_InputParams.GL);
            theSMWBM_IM_Model.set_Parameters(13, cmdSWMWBM_InputParams.LAG);
            // QOBS * 0.001 / AreaUnits gives back FT, so index 14 carries FT, apart from float
            // rounding. If AreaUnits is zero, QOBS is also zero and this becomes 0/0, which is
            // NaN.
            theSMWBM_IM_Model.set_Parameters(14, cmdSWMWBM_InputParams.QOBS * 0.001f / cmdSWMWBM_InputParams.AreaUnits);

            theSMWBM_IM_Model.set_Parameters(15, cmdSWMWBM_InputParams.AA);
            theSMWBM_IM_Model.set_Parameters(16, cmdSWMWBM_InputParams.BB);

            // The irrigation inputs are kept as strings and parsed here with float.Parse in the
            // current culture. A non-numeric or missing value throws, and the catch in Main
            // reports it.
            theSMWBM_IM_Model.set_IM_Parameters(0, float.Parse(cmdSWMWBM_IM_InputParams.PAW));
            theSMWBM_IM_Model.set_IM_Parameters(1, float.Parse(cmdSWMWBM_IM_InputParams.AD));
            theSMWBM_IM_Model.set_IM_Parameters(2, float.Parse(cmdSWMWBM_IM_InputParams.CD));
            theSMWBM_IM_Model.set_IM_Parameters(3, float.Parse(cmdSWMWBM_IM_InputParams.PAR));
            theSMWBM_IM_Model.set_IM_Parameters(4, float.Parse(cmdSWMWBM_IM_InputParams.AppD));
            theSMWBM_IM_Model.set_IM_Parameters(5, float.Parse(cmdSWMWBM_IM_InputParams.RT));

            // Season start and end are converted from month text to integers for indices 6 and 7.
            int intMonth = Utils.MonthToInt(ref cmdSWMWBM_IM_InputParams.irrStart);
            theSMWBM_IM_Model.set_IM_Parameters(6, intMonth);
            intMonth = Utils.MonthToInt(ref cmdSWMWBM_IM_InputParams.irrEnd);
            theSMWBM_IM_Model.set_IM_Parameters(7, intMonth);
            theSMWBM_IM_Model.set_IM_Parameters(8, float.Parse(cmdSWMWBM_IM_InputParams.Kc));
            theSMWBM_IM_Model.set_IM_Parameters(9, float.Parse(cmdSWMWBM_IM_InputParams.WP));
            theSMWBM_IM_Model.set_IM_Parameters(10, float.Parse(cmdSWMWBM_IM_InputParams.EFF));

            // Index 11 is a mode flag: 0 selects the fixed Kc at index 8, and 1 selects the
            // monthly values that follow.
            if (cmdSWMWBM_IM_InputParams.KcType == "FIX")
                theSMWBM_IM_Model.set_IM_Parameters(11, 0f);
            else
                theSMWBM_IM_Model.set_IM_Parameters(11, 1f);

            // Indices 12 to 23 hold January to December coefficients. An entry that fails TryParse
            // is passed as 0 rather than raising an error.
            for (int i = 0; i < 12; i++)
            {
                float fltKc = 0f;
                float.TryParse(cmdSWMWBM_IM_InputParams.KcMonthly[i], out fltKc);
                theSMWBM_IM_Model.set_IM_Parameters(12 + i, fltKc);
            }

            // ProcessTest writes the optimised result into this variable by ref; -1 means no value
            // was found within tolerance.
            float sngOptimisedVal = 0;

            Console.WriteLine("Start process project " + strProjName);

            // The path depends on the range. An end above the start runs the optimisation, for
            // example start 0 and end 10. Both values at zero runs once without optimising. Any
            // other pair, such as start 5 and end 3 or start 2 and end 2, reaches the error
            // branch.
            if (cmdRunParams.sngOptParEnd > cmdRunParams.sngOptParStart)
            {
                // The tolerance percentage is turned into a fraction for ProcessTest, so 5 becomes
                // 0.05.
                theSMWBM_IM_Model.ProcessTest(null, UpdateProgressBar, UpdateTaskBar, UpdateProgressInfo, false, -1, false,
                    cmdRunParams.sngOptParStart, cmdRunParams.sngOptParEnd, ref sngOptimisedVal, cmdRunParams.sngOptTol / 100);
                if (sngOptimisedVal != -1)  //找到toleration范围内的解
                {
                    Console.WriteLine("Optimisation of PAR value was successful.");
                    Console.WriteLine("Optimised PAR is {0} mm/day", sngOptimisedVal);
                    // The optimised PAR is stored as text so that SaveProj records it. It is also
                    // set at index 3 before Process, so the final run uses it instead of the value
                    // from the options.
                    cmdSWMWBM_IM_InputParams.PAR = sngOptimisedVal.ToString();
                    theSMWBM_IM_Model.set_IM_Parameters(3, sngOptimisedVal);  //将算出来的最优结果代入下面函数，计算替代时间序列
                    SaveProj(strProjName + ".wbmi");
                    // SaveProj wrote the relative name into the current directory, so this
                    // absolute path points to that same file. The separator is a literal
                    // backslash.
                    theSMWBM_IM_Model.ProjectFileName = Directory.GetCurrentDirectory() + "\\" + strProjName + ".wbmi";
                    theSMWBM_IM_Model.Process(null, UpdateProgressBar, UpdateTaskBar, UpdateProgressInfo, false, -1, false);
                }
                else
                {
                    Console.WriteLine("Warning: Optimisation of PAR value was unsuccessful!");
                    Console.WriteLine("Please check that the Wilting Point is not unrealistically high, or the range in Peak Application Rate too low.");
                }
            }
            else if (cmdRunParams.sngOptParEnd == 0 & cmdRunParams.sngOptParStart ==0)
            {
                // With no optimisation range, the project file is saved and the model runs once
                // using the PAR value from the options.
                SaveProj(strProjName + ".wbmi");
                theSMWBM_IM_Model.ProjectFileName = Directory.GetCurrentDirectory() + "\\" + strProjName + ".wbmi";
                theSMWBM_IM_Model.Process(null, UpdateProgressBar, UpdateTaskBar, UpdateProgressInfo, false, -1, false);
                // The 0.9 percentile is reported as the 1 in 10 years amount. Dividing by the
                // efficiency factor gives the actual amount: 180 mm with EFF 0.75 gives 240 mm. An
                // EFF of 0 gives infinity, because this is float division.
                float percentile = theSMWBM_IM_Model.Percentile(0.9f);
                float eff = float.Parse(cmdSWMWBM_IM_InputParams.EFF);
                Console.WriteLine("1 in 10 years irrigation amount is " + percentile.ToString() + " mm");
                Console.WriteLine("Irrigation Efficiency Factor = " + cmdSWMWBM_IM_InputParams.EFF);
                Console.WriteLine("Actual 1 in 10 years irrigation amount is " + ((percentile/eff).ToString()) + " mm");
                Console.WriteLine(@"");
            }
            else
            {
                // Reached when the range is reversed, when the start equals a nonzero end, or when
                // only one of the two values is zero. The model has been configured, but Process
                // is never called.
                Console.WriteLine("Error: Oprimization parameters error!");
                Console.WriteLine("Unexpected SMWBM_IM optimization Error: Check your PAR ranges, end value should larger than start value.");
            }
        }


    }
}
