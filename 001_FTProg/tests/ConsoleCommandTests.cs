using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using FT_Prog;
using FT_Prog_CmdLine;
using Xunit;

namespace FT_Prog.Tests
{
    [Collection("sim")]
    public class ConsoleCommandTests
    {
        [Fact]
        public void Scan_lists_the_folders_chips_or_reports_none()
        {
            string output;
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                sim.Chip("d", "AM", 0x41, "USB <-> Serial", "");
                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "scan"));
                Assert.Contains("Device 0: FT232R, , ", output);
                Assert.Contains("Device 1: FT2232H, USB <-> Serial Converter, ", output);
                Assert.Contains("Device 2: FT4232H, USB <-> Serial Converter, ", output);
                Assert.Contains("Device 3: FT232/245AM, USB <-> Serial Converter, ", output);
            }
            using (new SimFolder())
            {
                Assert.Equal(commandClass.NO_DEVICES, SimFolder.Run(out output, "scan"));
                Assert.Contains("No devices found!", output);
            }
        }

        [Fact]
        public void Prog_writes_the_template_and_the_next_scan_reads_it_back()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                string t = sim.Template(new FT2232H(), "Widget");
                string output;
                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "scan", "prog", "1", t));
                Assert.Contains("Device 1 programmed successfully!", output);

                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "scan"));
                Assert.Matches(@"Device 1: FT2232H, Widget, FT[0-9A-Z]{1,6}\r?\n", output);
                Assert.Contains("Device 0: FT232R, , ", output);

                // "*" programs the chips of the template's type and passes over the others.
                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "scan", "prog", "*", sim.Template(new FT4232H(), "Quad")));
                Assert.Equal("Device 2 programmed successfully!", output.Split('\n').Single(l => l.Contains("programmed")).Trim());
            }
        }

        [Theory]
        [InlineData("prog", "-e")]
        [InlineData("prog-e", null)]
        public void Prog_with_e_also_cycles_the_port(string cmd, string flag)
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                string t = sim.Template(new FT4232H(), "Quad");
                string[] args = flag == null ? new[] { "scan", cmd, "2", t } : new[] { "scan", cmd, flag, "2", t };
                string output;
                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, args));
                Assert.Contains("Device 2 programmed successfully!\r\nRe-enumerating Device 2....".Replace("\r\n", Environment.NewLine), output);
            }
        }

        [Fact]
        public void Eras_blanks_an_erasable_chip_and_refuses_an_FT232R()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                string t = sim.Template(new FT2232H(), "Widget");
                string output;
                SimFolder.Run(out output, "scan", "prog", "1", t);
                Assert.NotEqual(0xFFFF, sim.Words("b")[1]);

                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "scan", "eras", "1", "eras", "0"));
                Assert.Contains("Device 1 erased successfully.", output);
                Assert.All(sim.Words("b"), w => Assert.Equal(0xFFFF, w));
                Assert.Contains("It is not possible to erase an FT232R device.", output);
                Assert.Equal(0x0403, sim.Words("a")[1]);

                // "eras-e" cycles the port and leaves the next command to run.
                SimFolder.Run(out output, "scan", "eras-e", "1", "vers");
                Assert.Contains("Re-enumerating Device 1.", output);
                Assert.Contains("FT_Prog-CommandLine", output);
            }
        }

        [Fact]
        public void Cycl_reenumerates_the_listed_devices()
        {
            using (SimFolder.ThreeChips())
            {
                string output;
                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "scan", "cycl", "0,2"));
                Assert.Contains("Re-enumerating Device 0....", output);
                Assert.Contains("Re-enumerating Device 2....", output);
            }
        }

        [Fact]
        public void Pars_writes_the_templates_EEPROM_image()
        {
            using (SimFolder sim = new SimFolder())
            {
                string t = sim.Template(new FT232R(), "Widget");
                string bin = Path.Combine(sim.Dir, "out.bin");
                string output;
                Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "pars", t, bin));
                Assert.Contains("Complete", output);

                byte[] image = File.ReadAllBytes(bin);
                Assert.Equal(0x50 * 2, image.Length);
                Assert.Equal(0x0403, BitConverter.ToUInt16(image, 2));
                Assert.Equal((ushort)'W', BitConverter.ToUInt16(image, 2 * 18));

                Assert.Equal(commandClass.UNKNOWN_ERROR, SimFolder.Run(out output, "pars", Path.Combine(sim.Dir, "none.xml"), bin));
                Assert.Equal(commandClass.FILE_ERROR, SimFolder.Run(out output, "pars", t, Path.Combine(sim.Dir, "no", "out.bin")));
                Assert.Contains("Operation failed", output);
            }
        }

        [Fact]
        public void Help_prints_the_summary_or_one_commands_format()
        {
            string output;
            Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "help"));
            Assert.Contains("PROG   Programs an EEPORM template into the selected device(s).", output);
            Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "help", "eras"));
            Assert.Contains("Format: ERAS [Device Number 0],[Device Number 1], ... ", output);
        }

        [Fact]
        public void Vers_prints_the_tool_name_and_version()
        {
            string output;
            Assert.Equal(commandClass.SUCCESS, SimFolder.Run(out output, "vers"));
            Assert.Contains("FT_Prog-CommandLine", output);
            Assert.Contains("Version: v", output);
        }

        [Fact]
        public void Prompt_runs_typed_commands_until_exit_or_the_end_of_input()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + typeof(commandClass).Assembly.Location + "\"")
                {
                    UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true
                };
                psi.EnvironmentVariables["FTD2XX_SIM_DIR"] = sim.Dir;
                foreach (string input in new[] { "scan\n\nbogus\nexit\n", "scan\n\nbogus\n" })
                using (Process p = Process.Start(psi))
                {
                    p.StandardInput.Write(input);
                    p.StandardInput.Close();
                    var read = p.StandardOutput.ReadToEndAsync();
                    bool exited = p.WaitForExit(30000);
                    if (!exited)
                        p.Kill();
                    Assert.True(exited);
                    string output = read.Result;
                    Assert.Equal(0, p.ExitCode);
                    Assert.StartsWith("FT:>Scanning for devices...", output);
                    Assert.Contains("Device 2: FT4232H", output);
                    Assert.Contains("FT:>bogus is not a recognized command.", output);
                    Assert.Equal(4, output.Split(new[] { "FT:>" }, StringSplitOptions.None).Length - 1);
                }
            }
        }

        [Theory]
        [InlineData("prog", 6, "Device 3 does not exist.")]
        [InlineData("eras", 6, "Device 3 does not exist!")]
        [InlineData("cycl", 8, "Device 3 does not exist!")]
        public void A_device_number_past_the_list_is_refused(string cmd, int status, string message)   // 6 INVALID_DEVICE, 8 ENUMERATION_FAILED
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                string t = sim.Template(new FT232R(), "Widget");
                string[] args = cmd == "prog" ? new[] { "scan", cmd, "3", t } : new[] { "scan", cmd, "3" };
                string output;
                Assert.Equal(status, SimFolder.Run(out output, args));
                Assert.Contains(message, output);
            }
        }

        [Fact]
        public void Prog_refuses_a_missing_template_a_short_command_and_a_template_of_another_chip()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                string output;
                Assert.Equal(commandClass.DEVICE_MISMATCH, SimFolder.Run(out output, "scan", "prog", "0", Path.Combine(sim.Dir, "none.xml")));
                Assert.Equal(commandClass.INVALID_PARAMETER, SimFolder.Run(out output, "prog", "0"));
                Assert.Contains("Missing a template file in the command", output);

                string t = sim.Template(new FT4232H(), "Quad");
                Assert.Equal(commandClass.DEVICE_MISMATCH, SimFolder.Run(out output, "scan", "prog", "1", t));
                Assert.Contains("Failed to program Device 1!", output);
                Assert.All(sim.Words("b"), w => Assert.Equal(0xFFFF, w));

                Assert.Equal(commandClass.INVALID_CMD, SimFolder.Run(out output, "frob"));
                Assert.Contains("frob is not a recognized command.", output);
            }
        }
    }
}
