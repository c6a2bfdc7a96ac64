using System.IO;
using Xunit;

namespace SMWBM.Tests
{
    /// <summary>SMWBMIMBATCH.exe: one smwbm_im_cmd run per row of the simulation list.</summary>
    public class BatchTests
    {
        [Fact]
        public void EachSimulationRowRunsSmwbmImCmdWithItsSoilAndCrop()
        {
            string dir = Run.Folder("rain.csv", "evap.csv", "sim.csv", "soil.csv", "crop.csv");
            string output = Run.Program("SMWBMIMBATCH.exe", "--Sim=sim.csv --Soil=soil.csv --Crop=crop.csv", dir);

            // Row 1: soil Loam and crop Pasture looked up by name, a plain run.
            Assert.Contains("smwbm_im_cmd.exe --ProjName=\"SC_1_Soil_Loam_Crop_Pasture\"", output);
            Assert.Contains("--AreaUnits=\"10\" --ST=\"150\"", output);
            Assert.Contains("--Kc=\"1.0\" --Eff=\"0.8\" --PAW=\"100\"", output);
            Assert.Contains("Irrigation Efficiency Factor = 0.8", output);
            Assert.True(File.Exists(Path.Combine(dir, "SC_1_Soil_Loam_Crop_Pasture.wbmi")));
            Assert.Equal(1 + 1827, File.ReadAllLines(Path.Combine(dir, "SC_1_Soil_Loam_Crop_Pasture_Zenvirix_Out.csv")).Length);

            // Row 2: soil Sand and crop Maize with monthly Kc, a PAR optimisation.
            Assert.Contains("--ProjName=\"SC_2_Soil_Sand_Crop_Maize\"", output);
            Assert.Contains("--AreaUnits=\"5\" --ST=\"120\"", output);
            Assert.Contains("--Kc=\"1,1,1,1,1,0.5,0.5,0.5,0.5,1,1,1\"", output);
            Assert.Contains("Optimisation of PAR value was", output);

            // A soil or crop that its list lacks is reported, and the rows after it still run.
            File.WriteAllLines(Path.Combine(dir, "missing.csv"), new[] { File.ReadAllLines(Path.Combine(dir, "sim.csv"))[0],
                "3,Clay,Pasture,rain.csv,evap.csv,1/1/2000,31/12/2000,0,0", "4,Loam,Rice,rain.csv,evap.csv,1/1/2000,31/12/2000,0,0",
                "5,Loam,Pasture,rain.csv,evap.csv,1/1/2000,31/12/2000,0,0" });
            output = Run.Program("SMWBMIMBATCH.exe", "--Sim=missing.csv --Soil=soil.csv --Crop=crop.csv", dir);
            Assert.Contains("Error: Soil Name Clay is not in soil.csv", output);
            Assert.Contains("Error: Crop Type Rice is not in crop.csv", output);
            Assert.True(File.Exists(Path.Combine(dir, "SC_5_Soil_Loam_Crop_Pasture.wbmi")));
        }
    }
}
