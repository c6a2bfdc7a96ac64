/*
 * Declares the command-line arguments for the CommandLineParser library. The parser fills one
 * Options from the process's arguments: it matches each --name value pair to the property carrying
 * that name and converts the text to the property's type. Every option marked Required = true must
 * be given, or the parse reports an error instead of handing back the object. Eff, ParStart,
 * ParEnd and Tol may be left out, and they then take their Default.
 */
namespace SMWBM_ZENVIRIX.command
{
    using CommandLine;

    class Options
    {
        [Option("ProjName", Required = true,
        HelpText = "Proj Name")]
        public string ProjName { get; set; }

        [Option("RainFile", Required = true,
        HelpText = "Rain File")]
        public string RainFile { get; set; }

        [Option("EvapFile", Required = true,
        HelpText = "Evap File")]
        public string EvapFile { get; set; }

        [Option("AreaUnits", Required = true,
        HelpText = "Area Units")]
        public float AreaUnits { get; set; }

        [Option("POW", Required = true,
        HelpText = "POW")]
        public float POW { get; set; }

        [Option("SL", Required = true,
        HelpText = "SL")]
        public float SL { get; set; }

        [Option("ST", Required = true,
        HelpText = "ST")]
        public float ST { get; set; }

        [Option("FT", Required = true,
        HelpText = "FT")]
        public float FT { get; set; }

        [Option("AI", Required = true,
        HelpText = "AI")]
        public float AI { get; set; }

        [Option("Zmin", Required = true,
        HelpText = "Zmin")]
        public float Zmin { get; set; }

        [Option("Zmax", Required = true,
        HelpText = "Zmax")]
        public float Zmax { get; set; }

        [Option("PI", Required = true,
        HelpText = "PI")]
        public float PI { get; set; }

        /// <summary>
        /// Given on the command line as --RVal or -R, not as --R. 'R' is the only one-letter alias
        /// in the class.
        /// </summary>
        [Option('R',"RVal", Required = true,
        HelpText = "R")]
        public float R { get; set; }

        [Option("DIV", Required = true,
        HelpText = "DIV")]
        public float DIV { get; set; }

        [Option("TL", Required = true,
        HelpText = "TL")]
        public float TL { get; set; }

        [Option("GL", Required = true,
        HelpText = "GL")]
        public float GL { get; set; }

        [Option("AA", Required = true,
        HelpText = "AA")]
        public float AA { get; set; }

        [Option("BB", Required = true,
        HelpText = "BB")]
        public float BB { get; set; }

        /// <summary>
        /// PAW, AD, CD, WP, PAR, AppD, RT, Kc and the two dates arrive as raw strings. Nothing here
        /// parses or checks their format, so any conversion falls to the code that reads them.
        /// </summary>
        [Option("PAW", Required = true,
        HelpText = "PAW")]
        public string PAW { get; set; }


        [Option("AD", Required = true,
        HelpText = "AD")]
        public string AD { get; set; }

        [Option("CD", Required = true,
        HelpText = "CD")]
        public string CD { get; set; }

        [Option("WP", Required = true,
        HelpText = "WP")]
        public string WP { get; set; }

        [Option("PAR", Required = true,
        HelpText = "PAR")]
        public string PAR { get; set; }

        [Option("AppD", Required = true,
        HelpText = "AppD")]
        public string AppD { get; set; }

        [Option("RT", Required = true,
        HelpText = "RT")]
        public string RT { get; set; }

        /// <summary>
        /// Bound from --IrrStart and --IrrEnd to lower-case properties. The help text calls these
        /// months, but the value is kept as unchecked text.
        /// </summary>
        [Option("IrrStart", Required = true,
        HelpText = "Irrigation Start Month")]
        public string irrStart { get; set; }

        [Option("IrrEnd", Required = true,
        HelpText = "Irrigation End Month")]
        public string irrEnd { get; set; }

        [Option("Kc", Required = true,
        HelpText = "Kc")]
        public string Kc { get; set; }

        /// <summary>
        /// Optional. When --Eff is absent, the property holds the string "1.0", not a number.
        /// </summary>
        [Option("Eff", Default = "1.0",  Required = false,
        HelpText = "Irrigation Efficiency")]
        public string EFF { get; set; }


        [Option("StartDate", Required = true,
        HelpText = "Start Date")]
        public string StartDate { get; set; }

        [Option("EndDate", Required = true,
        HelpText = "End Date")]
        public string EndDate { get; set; }

        /// <summary>
        /// Optional floats that read 0 when not given, so a caller cannot tell an explicit 0 from
        /// an omitted option.
        /// </summary>
        [Option("ParStart", Default = 0, Required = false,
        HelpText = "Par Start")]
        public float sngOptParStart { get; set; }

        [Option("ParEnd", Default = 0, Required = false,
        HelpText = "Par End")]
        public float sngOptParEnd { get; set; }

        [Option("Tol", Default = 0, Required = false,
        HelpText = "Tolerance")]
        public float sngOptTol { get; set; }
    }
}
