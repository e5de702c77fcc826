using System;
using System.IO;
using System.Linq;
using FT_Prog;
using FT_Prog_CmdLine;

namespace FT_Prog.Tests
{
    /// <summary>
    /// A temporary folder of simulated chips, named in FTD2XX_SIM_DIR while it lives, and a way to
    /// run the console tool's commands on it the way Program.Main does.
    /// </summary>
    public sealed class SimFolder : IDisposable
    {
        public readonly string Dir = Path.Combine(Path.GetTempPath(), "ftsim-" + Guid.NewGuid().ToString("N"));

        public SimFolder()
        {
            Directory.CreateDirectory(Dir);
            Environment.SetEnvironmentVariable("FTD2XX_SIM_DIR", Dir);
        }

        /// <summary>A programmed FT232R with empty strings, a blank FT2232H and a blank FT4232H.</summary>
        public static SimFolder ThreeChips()
        {
            SimFolder s = new SimFolder();
            s.Chip("a", "232R", 0x11, "FT232R USB UART", "0000 0403 6001 0000 8032 0008 0000 0000 0000 0000 0000 0000 0302 0302 0302");
            s.Chip("b", "2232H", 0x21, "Dual RS232-HS", "");
            s.Chip("c", "4232H", 0x31, "Quad RS232-HS", "");
            return s;
        }

        public void Chip(string name, string type, uint loc, string desc, string words, string extra = "")
        {
            File.WriteAllText(Path.Combine(Dir, name + ".txt"),
                "type " + type + "\nlocation 0x" + loc.ToString("X") + "\ndescription " + desc + "\n" + extra + "eeprom\n" + words + "\n");
        }

        /// <summary>The chip file's EEPROM words.</summary>
        public ushort[] Words(string name)
        {
            string text = File.ReadAllText(Path.Combine(Dir, name + ".txt"));
            return text.Substring(text.IndexOf("eeprom") + 6).Split((char[])null, StringSplitOptions.RemoveEmptyEntries)
                .Select(w => Convert.ToUInt16(w, 16)).ToArray();
        }

        /// <summary>Saves a template through the program's own XML path.</summary>
        public string Template(FTDevice ft, string product)
        {
            ft.USB_String_Descriptors.Manufacturer = "Acme";
            ft.USB_String_Descriptors.Product_Description = product;
            string path = Path.Combine(Dir, ft.Chip_Details.Type + ".xml");
            ft.GenerateXML();
            ft.SaveXMLtoFile(path);
            return path;
        }

        public static int Run(out string output, params string[] args)
        {
            TextWriter old = Console.Out;
            StringWriter sw = new StringWriter();
            Console.SetOut(sw);
            try { return new commandClass().readCommand(args); }
            finally { Console.SetOut(old); output = sw.ToString(); }
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("FTD2XX_SIM_DIR", null);
            Directory.Delete(Dir, true);
        }
    }
}
