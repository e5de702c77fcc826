using System;
using System.Linq;
using FT_Prog;
using Xunit;

namespace FT_Prog.Tests
{
    [Collection("sim")]
    public class EepromRuleTests
    {
        static FTDevice Make(string type)
        {
            switch (type)
            {
                case "A": return new FT232A();
                case "B": return new FT232B();
                case "R": return new FT232R();
                case "245R": return new FT245R();
                case "2232D": return new FT2232D();
                case "2232H": return new FT2232H();
                case "4232H": return new FT4232H();
                case "232H": return new FT232H();
                case "4222H": return new FT4222H();
                default: return new FT232X();
            }
        }

        /// <summary>The checksum word the chips check: seed 0xAAAA, each word XORed in, then rotated left.</summary>
        static ushort Checksum(ushort[] data, int count)
        {
            ushort sum = 0xAAAA;
            for (int i = 0; i < count; i++)
            {
                ushort t = (ushort)(data[i] ^ sum);
                sum = (ushort)((t << 1) | (t >> 15));
            }
            return sum;
        }

        [Theory]
        [InlineData("A")] [InlineData("B")] [InlineData("R")] [InlineData("245R")] [InlineData("2232D")]
        [InlineData("2232H")] [InlineData("4232H")] [InlineData("232H")] [InlineData("4222H")] [InlineData("X")]
        public void Each_chip_family_parses_the_image_it_builds(string type)
        {
            FTDevice t = Make(type);
            t.USB_Device_Descriptor.idVendor = "1234";
            t.USB_Device_Descriptor.idProduct = "ABCD";
            t.USB_Config_Descriptor.MaxPower = 90;
            t.USB_Config_Descriptor.bmAttributes.SelfPowered = true;
            t.USB_String_Descriptors.Manufacturer = "Acme";
            t.USB_String_Descriptors.Product_Description = "Widget";
            t.USB_String_Descriptors.SerialNumber = "SN42";
            ushort[] image = t.DataEEPROM();

            FTDevice d = Make(type);
            Assert.True(d.ParseEEPROM(image));
            Assert.Equal("1234", d.USB_Device_Descriptor.idVendor);
            Assert.Equal("ABCD", d.USB_Device_Descriptor.idProduct);
            Assert.Equal(90u, d.USB_Config_Descriptor.MaxPower);
            Assert.True(d.USB_Config_Descriptor.bmAttributes.SelfPowered);
            Assert.Equal("Acme", d.USB_String_Descriptors.Manufacturer);
            Assert.Equal("Widget", d.USB_String_Descriptors.Product_Description);
            Assert.Equal("SN42", d.USB_String_Descriptors.SerialNumber);
            Assert.Equal(image, d.DataEEPROM());
        }

        [Theory]
        [InlineData("R", 0x3F)]
        [InlineData("4232H", 0x7F)]
        [InlineData("4222H", 63)]
        public void Built_images_carry_the_checksum_and_keep_word_0(string type, int at)
        {
            FTDevice t = Make(type);
            ushort[] image = t.DataEEPROM();
            Assert.Equal(Checksum(image, at), image[at]);
            if (type == "4232H")
                Assert.Equal(0x8888, image[0]);
        }

        [Fact]
        public void FT4222H_writes_lowered_drives_keeps_the_debug_bits_and_the_QSPI_drive_without_a_serial_number()
        {
            FT4222H d = new FT4222H();
            ushort[] image = d.DataEEPROM();
            image[5] = 0x3F00;
            image[6] = 0xC3FF;
            Assert.True(d.ParseEEPROM(image));
            d.Hardware_Specific.GPIO.GPIO0_Drive = "4mA";
            ushort[] built = d.DataEEPROM();
            Assert.Equal(0x3F00, built[5]);
            Assert.Equal(0xC3FC, built[6]);
        }

        [Fact]
        public void Programming_writes_the_checksum_after_the_image()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                string t = sim.Template(new FT2232H(), "Widget");
                string output;
                SimFolder.Run(out output, "scan", "prog", "1", t);
                ushort[] words = sim.Words("b");
                Assert.Equal(Checksum(words, 127), words[127]);
                Assert.Equal(0x0056, words[12]);
            }
        }

        [Fact]
        public void Serial_numbers_are_the_prefix_and_the_time_in_base_36()
        {
            FTDevice d = new FT232R();
            d.USB_String_Descriptors.SerialNumberPrefix = "AB";
            DateTime now = DateTime.Now;
            string sn = d.generateSerialNumber();
            Assert.StartsWith("AB", sn);
            long v = sn.Substring(2).Aggregate(0L, (a, c) => a * 36 + "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ".IndexOf(c));
            Assert.Equal(now.Year & 0x1F, v >> 26);
            Assert.Equal(now.Month, (v >> 22) & 0xF);
            Assert.Equal(now.Day, (v >> 17) & 0x1F);

            d.USB_String_Descriptors.SerialNumberPrefix = "";
            Assert.StartsWith("FT", d.generateSerialNumber());
        }

        [Fact]
        public void String_lengths_are_checked_against_the_chips_limit()
        {
            FTDevice d = new FT232R();
            d.USB_String_Descriptors.Manufacturer = "Acme";
            d.USB_String_Descriptors.SerialNumber = "SN000001";
            d.USB_String_Descriptors.Product_Description = new string('x', 48 - 12);
            Assert.True(d.CheckStringLengths());
            d.USB_String_Descriptors.Product_Description += "x";
            Assert.False(d.CheckStringLengths());
        }

        [Fact]
        public void Scan_drops_a_chip_it_cannot_open_and_keeps_the_others()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            {
                sim.Chip("d", "232R", 0x41, "FT245R USB FIFO", "4001 0403 6001 0000 8032 0008 0000 0000 0000 0000 0000 0000 0302 0302 0302");
                sim.Chip("e", "2232H", 0x51, "Dual RS232-HS", "", "busy 1\n");
                sim.Chip("f", "232R", 0x61, "FT232R USB UART", "0000", "busy 1\n");
                string output;
                Assert.Equal(0, SimFolder.Run(out output, "scan"));
                Assert.Contains("Device 0: FT232R", output);
                Assert.Contains("Device 1: FT2232H", output);
                Assert.Contains("Device 2: FT4232H", output);
                Assert.Contains("Device 3: FT245R", output);
                Assert.DoesNotContain("Device 4", output);
            }
        }
    }
}
