/*
 * Reads three CSV tables named on the command line (a simulation list, a soil list and a crop
 * list) and runs the external smwbm_im_cmd.exe once per simulation row. Each row finds its soil
 * row by "Soil Name" and its crop row by "Crop Type", and the three rows become one quoted
 * argument string. Main parses the options and then calls SetParameters, which loads the tables
 * into the instance fields and launches every process, one after another. RunSmwbmBatch is called
 * only after all of that has finished.
 */
using System;
using System.Collections.Generic;
using System.Text;
using CsvHelper;
using CommandLine;


namespace SMWBM_IM_BATCH
{

    /// <summary>
    /// Each of the three options is required. If any is missing or unknown, the WithNotParsed
    /// branch in Main runs and no CSV is read.
    /// </summary>
    class Options
    {
        [Option("Sim", Required = true, HelpText = "Simulation List File")]
        public string strSim { get; set; }

        [Option("Soil", Required = true, HelpText = "Soil List File")]
        public string strSoil { get; set; }

        [Option("Crop", Required = true, HelpText = "Crop List File")]
        public string strCrop { get; set; }
    }

    class Program
    {
        /// <summary>
        /// The paths are kept after loading so that the lookup error messages can name the file
        /// that lacked the soil or crop.
        /// </summary>
        private string strSimFile;
        private string strSoilFile;
        private string strCropFile;

        /// <summary>
        /// These tables are filled by SetParameters, one column per CSV header. Cells are later
        /// looked up by header text, and a header the code expects but the file lacks throws an
        /// ArgumentException.
        /// </summary>
        private System.Data.DataTable dtSim;
        private System.Data.DataTable dtSoil;
        private System.Data.DataTable dtCrop;

        static void Main(string[] args)
        {
            Program Me = new Program();
            // SetParameters is called first because it fills the tables and also runs every
            // simulation. RunSmwbmBatch is called after it.
            Parser.Default.ParseArguments<Options>(args)
                    .WithParsed<Options>(options =>
                    {
                        Me.SetParameters(options);
                        Me.RunSmwbmBatch();
                    })
                    .WithNotParsed(errorList =>
                    {
                        System.Console.WriteLine("Error: Command param error!");// 当命令行参数错误，打印错误
                    });
        }

        /// <summary>
        /// Escapes a cell so it can sit between the double quotes this code adds around it, using
        /// the Windows argument rule. Backslashes are counted and are doubled only when a quote or
        /// the end of the value follows them. Example: C:\dir\ becomes C:\dir\\ and x\"y becomes
        /// x\\\"y.
        /// </summary>
        private static string EscapeArg(object value)
        {
            string str = Convert.ToString(value);
            StringBuilder sb = new StringBuilder();
            int backslashes = 0;
            foreach (char c in str)
            {
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }
                if (c == '"')
                {
                    // A quote after n backslashes needs 2n+1 of them: n doubled to stay literal,
                    // plus one to escape the quote itself.
                    sb.Append('\\', backslashes * 2 + 1);
                }
                else
                {
                    // Backslashes that are not before a quote are read literally, so they are
                    // written back unchanged.
                    sb.Append('\\', backslashes);
                }
                backslashes = 0;
                sb.Append(c);
            }
            // Trailing backslashes are doubled because the caller appends a closing quote, which
            // they would otherwise escape.
            sb.Append('\\', backslashes * 2);
            return sb.ToString();
        }

        private void SetParameters(Options options)
        {
            strSimFile = options.strSim;
            strSoilFile = options.strSoil;
            strCropFile = options.strCrop;


            //load Sim List param
            using (System.IO.StreamReader sr = new System.IO.StreamReader(strSimFile))
            {
                // InvariantCulture fixes parsing, including the comma delimiter, so it does not
                // depend on the machine's regional settings.
                using (CsvReader csv_reader = new CsvReader(sr, System.Globalization.CultureInfo.InvariantCulture))
                {
                    using (var dataReader = new CsvDataReader(csv_reader))
                    {
                        dtSim = new System.Data.DataTable();
                        // Load reads every data row, and the first CSV line supplies the column
                        // names.
                        dtSim.Load(dataReader);
                    }
                }
            }

            //load Soil List param
            using (System.IO.StreamReader sr = new System.IO.StreamReader(strSoilFile))
            {
                using (CsvReader csv_reader = new CsvReader(sr, System.Globalization.CultureInfo.InvariantCulture))
                {
                    using (var dataReader = new CsvDataReader(csv_reader))
                    {
                        dtSoil = new System.Data.DataTable();
                        dtSoil.Load(dataReader);
                    }
                }
            }

            //load Crop List param
            using (System.IO.StreamReader sr = new System.IO.StreamReader(strCropFile))
            {
                using (CsvReader csv_reader = new CsvReader(sr, System.Globalization.CultureInfo.InvariantCulture))
                {
                    using (var dataReader = new CsvDataReader(csv_reader))
                    {
                        dtCrop = new System.Data.DataTable();
                        dtCrop.Load(dataReader);
                    }
                }
            }


            // Each simulation row yields one command line. The options are appended in a fixed
            // order, each value wrapped in quotes after EscapeArg.
            for (int i = 0; i < dtSim.Rows.Count; i++)
            {
                // There is no directory on this name, so the OS executable search decides which
                // file is started.
                string strExe = "smwbm_im_cmd.exe";
                string strArg = "";
                // Example: SC ID 3, Soil Name Clay and Crop Type Maize give
                // --ProjName="SC_3_Soil_Clay_Crop_Maize".
                strArg = strArg + " --ProjName=\"" + "SC_" + EscapeArg(dtSim.Rows[i]["SC ID"]) + "_Soil_"
                                       + EscapeArg(dtSim.Rows[i]["Soil Name"]) + "_Crop_" + EscapeArg(dtSim.Rows[i]["Crop Type"]) + "\"";
                strArg = strArg + " --RainFile=\"" + EscapeArg(dtSim.Rows[i]["Rainfall"]) + "\"";
                strArg = strArg + " --EvapFile=\"" + EscapeArg(dtSim.Rows[i]["Evap"]) + "\"";

               // The d/M/yyyy pattern takes effect only if the cell holds a DateTime, for example
               // 5 March 2020 becomes 5/3/2020. A string cell passes through String.Format
               // unchanged.
               strArg = strArg + " --StartDate=\"" + EscapeArg(String.Format("{0:d/M/yyyy}", dtSim.Rows[i]["Start"])) + "\"";

               strArg = strArg + " --EndDate=\"" + EscapeArg(String.Format("{0:d/M/yyyy}", dtSim.Rows[i]["End"])) + "\"";
                strArg = strArg + " --ParStart=\"" + EscapeArg(dtSim.Rows[i]["ParStart"]) + "\"";
                strArg = strArg + " --ParEnd=\"" + EscapeArg(dtSim.Rows[i]["ParEnd"]) + "\"";

                //find soil param
                string soil_name = dtSim.Rows[i]["Soil Name"].ToString();
                // -1 means not found. The match is exact and case-sensitive, and the first
                // matching row wins, so later duplicates are ignored.
                int idx_soil = -1;
                for (int j = 0; j < dtSoil.Rows.Count; j++)
                {
                    if (dtSoil.Rows[j]["Soil Name"].ToString().Equals(soil_name))
                    {
                        idx_soil = j; break;
                    }
                }
                if (idx_soil == -1)
                {
                    System.Console.WriteLine("Error: Soil Name " + soil_name + " is not in " + strSoilFile);
                    // A missing soil skips only this simulation, and no process starts for it.
                    continue;
                }
                // The soil columns go to the options in this order, and a column name can differ
                // from its option name, as "R" does for --RVal.
                strArg = strArg + " --AreaUnits=\"" + EscapeArg(dtSoil.Rows[idx_soil]["Area"]) + "\"";
                strArg = strArg + " --ST=\"" + EscapeArg(dtSoil.Rows[idx_soil]["ST"]) + "\"";
                strArg = strArg + " --FT=\"" + EscapeArg(dtSoil.Rows[idx_soil]["FT"]) + "\"";
                strArg = strArg + " --Zmax=\"" + EscapeArg(dtSoil.Rows[idx_soil]["Zmax"]) + "\"";
                strArg = strArg + " --AI=\"" + EscapeArg(dtSoil.Rows[idx_soil]["AI"]) + "\"";
                strArg = strArg + " --Zmin=\"" + EscapeArg(dtSoil.Rows[idx_soil]["Zmin"]) + "\"";
                strArg = strArg + " --RVal=\"" + EscapeArg(dtSoil.Rows[idx_soil]["R"]) + "\"";
                strArg = strArg + " --DIV=\"" + EscapeArg(dtSoil.Rows[idx_soil]["DIV"]) + "\"";
                strArg = strArg + " --TL=\"" + EscapeArg(dtSoil.Rows[idx_soil]["TL"]) + "\"";
                strArg = strArg + " --GL=\"" + EscapeArg(dtSoil.Rows[idx_soil]["GL"]) + "\"";
                strArg = strArg + " --POW=\"" + EscapeArg(dtSoil.Rows[idx_soil]["POW"]) + "\"";
                strArg = strArg + " --SL=\"" + EscapeArg(dtSoil.Rows[idx_soil]["SL"]) + "\"";
                strArg = strArg + " --AA=\"" + EscapeArg(dtSoil.Rows[idx_soil]["AA"]) + "\"";
                strArg = strArg + " --BB=\"" + EscapeArg(dtSoil.Rows[idx_soil]["BB"]) + "\"";

                //find crop param
                string crop_type = dtSim.Rows[i]["Crop Type"].ToString();
                // The crop lookup follows the soil rule: first exact match wins, and a missing
                // crop skips the row.
                int idx_crop = -1;
                for (int j = 0; j < dtCrop.Rows.Count; j++)
                {
                    if (dtCrop.Rows[j]["Crop Type"].ToString().Equals(crop_type)) {
                        idx_crop = j; break;
                    }
                }
                if (idx_crop == -1)
                {
                    System.Console.WriteLine("Error: Crop Type " + crop_type + " is not in " + strCropFile);
                    continue;
                }
                strArg = strArg + " --PI=\"" + EscapeArg(dtCrop.Rows[idx_crop]["PI"]) + "\"";
                strArg = strArg + " --Kc=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Crop Coeff."]) + "\"";
                strArg = strArg + " --Eff=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Irrigation Efficiency"]) + "\"";
                strArg = strArg + " --PAW=\"" + EscapeArg(dtCrop.Rows[idx_crop]["PAW"]) + "\"";
                strArg = strArg + " --AD=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Allowable Deficit"]) + "\"";
                strArg = strArg + " --CD=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Crit. Deficit"]) + "\"";
                strArg = strArg + " --WP=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Wilting Point"]) + "\"";
                // PAR is always passed as 0 and is not read from the crop table.
                strArg = strArg + " --PAR=\"" + "0\"";
                strArg = strArg + " --AppD=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Application Duration"]) + "\"";
                strArg = strArg + " --RT=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Rain Threshold"]) + "\"";
                strArg = strArg + " --IrrStart=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Season Start"]) + "\"";
                strArg = strArg + " --IrrEnd=\"" + EscapeArg(dtCrop.Rows[idx_crop]["Season End"]) + "\"";


                // The full command is printed before it runs, so the output that follows can be
                // traced to its row.
                System.Console.WriteLine(strExe + strArg);
                System.Diagnostics.Process p = new System.Diagnostics.Process();
                p.StartInfo.FileName = strExe;
                p.StartInfo.Arguments = strArg;
                // Redirecting output requires UseShellExecute to be false, which is set below.
                p.StartInfo.RedirectStandardError = true;
                p.StartInfo.RedirectStandardOutput = true;
                p.StartInfo.UseShellExecute = false;           

                p.Start();
                // Standard output is drained asynchronously while standard error is read to its
                // end. Neither pipe can fill and stall the child while this code waits on the
                // other.
                var stdOutput = p.StandardOutput.ReadToEndAsync();
                System.Console.WriteLine("Error Output: " + p.StandardError.ReadToEnd());
                System.Console.WriteLine("Standard Output: " + stdOutput.Result);
                // Each process is waited for before the next row starts, so the simulations run
                // one at a time. The exit code is not read.
                p.WaitForExit();
                p.Close();
            }


        }

        /// <summary>
        /// This is called only after SetParameters has already run every simulation.
        /// </summary>
        private void RunSmwbmBatch()
        {

        }


    }

}
