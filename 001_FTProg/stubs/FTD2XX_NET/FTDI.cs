// STAND-IN for FTD2XX_NET.dll, the .NET wrapper of the USB chips' D2XX driver (not available here).
// It simulates attached chips instead of talking to USB: the folder named by the environment
// variable FTD2XX_SIM_DIR holds one text file per chip (*.txt), for example:
//
//     type FT_DEVICE_232R          FT_DEVICE name (the FT_DEVICE_ prefix may be left out)
//     location 0x21                location id (hex with 0x, or decimal)
//     description FT232R USB UART  description the driver reports
//     size 128                     optional: EEPROM words (default by type, see DefaultSize)
//     busy 1                       optional: the chip is in use elsewhere, opening it fails
//     eeprom                       the EEPROM words in hex from word 0 follow, up to the end;
//     4000 0403 6001 ...           missing words read as FFFF (blank)
//
// The driver lists the chips in order of location id, one node per interface (a two-port chip
// gets "<description> A" and "<description> B" at location and location + 1).
// Addresses wrap at the EEPROM size, as on a serial EEPROM. Writes, erase, latency and vendor
// command data (lines "vendor <request> <hex bytes>") are saved back to the chip's file, so what
// one run writes the next run reads. No folder, or an empty one, means no devices.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace FTD2XX_NET
{
    public class FTDI
    {
        public enum FT_STATUS
        {
            FT_OK = 0,
            FT_INVALID_HANDLE = 1,
            FT_DEVICE_NOT_FOUND = 2,
            FT_DEVICE_NOT_OPENED = 3,
            FT_IO_ERROR = 4,
            FT_INVALID_PARAMETER = 6,
            FT_OTHER_ERROR = 18
        }

        public enum FT_DEVICE
        {
            FT_DEVICE_BM, FT_DEVICE_AM, FT_DEVICE_100AX, FT_DEVICE_UNKNOWN, FT_DEVICE_2232,
            FT_DEVICE_232R, FT_DEVICE_2232H, FT_DEVICE_4232H, FT_DEVICE_232H, FT_DEVICE_X_SERIES,
            FT_DEVICE_4222H_0, FT_DEVICE_4222H_1_2, FT_DEVICE_4222H_3, FT_DEVICE_4222_PROG
        }

        public class FT_DEVICE_INFO_NODE
        {
            public FT_DEVICE Type;
            public uint LocId;
            public string Description;
        }

        /// <summary>The folder of chip files (environment variable FTD2XX_SIM_DIR).</summary>
        public const string SimDirVariable = "FTD2XX_SIM_DIR";

        Chip open;

        public bool IsOpen { get { return open != null; } }

        public FT_STATUS GetNumberOfDevices(ref uint devcount)
        {
            devcount = (uint)Nodes().Count;
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS GetDeviceList(FT_DEVICE_INFO_NODE[] devicelist)
        {
            List<FT_DEVICE_INFO_NODE> nodes = Nodes();
            if (devicelist.Length < nodes.Count)
                return FT_STATUS.FT_INVALID_PARAMETER;
            nodes.CopyTo(devicelist);
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS OpenByLocation(uint location)
        {
            return Open(Chips().FirstOrDefault(c => location >= c.Location && location < c.Location + c.Channels));
        }

        public FT_STATUS OpenByDescription(string description)
        {
            return Open(Chips().FirstOrDefault(c => c.NodeDescriptions().Contains(description)));
        }

        public FT_STATUS Close()
        {
            if (open == null)
                return FT_STATUS.FT_INVALID_HANDLE;
            open = null;
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS CyclePort()
        {
            return open == null ? FT_STATUS.FT_INVALID_HANDLE : FT_STATUS.FT_OK;
        }

        public FT_STATUS ReadEEPROMLocation(uint Address, ref ushort EEValue)
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            EEValue = open.Words[Address % open.Words.Length];
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS WriteEEPROMLocation(uint Address, ushort EEValue)
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            open.Words[Address % open.Words.Length] = EEValue;
            return open.Save();
        }

        public FT_STATUS EraseEEPROM()
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            for (int i = 0; i < open.Words.Length; i++)
                open.Words[i] = 0xFFFF;
            return open.Save();
        }

        public FT_STATUS GetLatency(ref byte Latency)
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            Latency = open.Latency;
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS SetLatency(byte Latency)
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            open.Latency = Latency;
            return open.Save();
        }

        /// <summary>Reads the bytes last set for this vendor request (zeros if none).</summary>
        public FT_STATUS VendorCmdGet(ushort request, byte[] buf, ushort len)
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            Array.Clear(buf, 0, len);
            byte[] data;
            if (open.Vendor.TryGetValue(request, out data))
                Array.Copy(data, buf, Math.Min(len, data.Length));
            return FT_STATUS.FT_OK;
        }

        public FT_STATUS VendorCmdSet(ushort request, byte[] buf, ushort len)
        {
            if (open == null)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            open.Vendor[request] = buf.Take(len).ToArray();
            return open.Save();
        }

        FT_STATUS Open(Chip chip)
        {
            open = null;
            if (chip == null)
                return FT_STATUS.FT_DEVICE_NOT_FOUND;
            if (chip.Busy)
                return FT_STATUS.FT_DEVICE_NOT_OPENED;
            open = chip;
            return FT_STATUS.FT_OK;
        }

        static List<FT_DEVICE_INFO_NODE> Nodes()
        {
            List<FT_DEVICE_INFO_NODE> nodes = new List<FT_DEVICE_INFO_NODE>();
            foreach (Chip c in Chips())
            {
                string[] names = c.NodeDescriptions();
                for (int i = 0; i < names.Length; i++)
                    nodes.Add(new FT_DEVICE_INFO_NODE { Type = c.Type, LocId = c.Location + (uint)i, Description = names[i] });
            }
            return nodes;
        }

        static List<Chip> Chips()
        {
            string dir = Environment.GetEnvironmentVariable(SimDirVariable);
            if (string.IsNullOrEmpty(dir) || !Directory.Exists(dir))
                return new List<Chip>();
            return Directory.GetFiles(dir, "*.txt").Select(f => new Chip(f)).OrderBy(c => c.Location).ToList();
        }

        /// <summary>One simulated chip, loaded from and saved to its text file.</summary>
        class Chip
        {
            readonly string path;
            public FT_DEVICE Type;
            public uint Location;
            public string Description = "";
            public bool Busy;
            public byte Latency = 16;
            public ushort[] Words;
            public Dictionary<ushort, byte[]> Vendor = new Dictionary<ushort, byte[]>();

            public Chip(string path)
            {
                this.path = path;
                int size = 0;
                List<ushort> words = new List<ushort>();
                bool inWords = false;
                foreach (string raw in File.ReadAllLines(path))
                {
                    string line = raw.Trim();
                    if (line.Length == 0 || line.StartsWith("#"))
                        continue;
                    if (inWords)
                    {
                        words.AddRange(line.Split((char[])null, StringSplitOptions.RemoveEmptyEntries).Select(w => ushort.Parse(w, NumberStyles.HexNumber)));
                        continue;
                    }
                    int sp = line.IndexOfAny(new[] { ' ', '\t' });
                    string key = (sp < 0 ? line : line.Substring(0, sp)).ToLowerInvariant();
                    string value = sp < 0 ? "" : line.Substring(sp + 1).Trim();
                    switch (key)
                    {
                        case "type":
                            Type = (FT_DEVICE)Enum.Parse(typeof(FT_DEVICE), value.StartsWith("FT_DEVICE_") ? value : "FT_DEVICE_" + value, true);
                            break;
                        case "location": Location = Number(value); break;
                        case "description": Description = value; break;
                        case "size": size = (int)Number(value); break;
                        case "busy": Busy = value != "0" && value.ToLowerInvariant() != "no"; break;
                        case "latency": Latency = (byte)Number(value); break;
                        case "vendor":
                            string[] v = value.Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
                            Vendor[(ushort)Number(v[0])] = v.Skip(1).Select(b => byte.Parse(b, NumberStyles.HexNumber)).ToArray();
                            break;
                        case "eeprom": inWords = true; break;
                        default: throw new FormatException(path + ": unknown line '" + line + "'");
                    }
                }
                Words = new ushort[size > 0 ? size : DefaultSize(Type)];
                for (int i = 0; i < Words.Length; i++)
                    Words[i] = i < words.Count ? words[i] : (ushort)0xFFFF;
            }

            /// <summary>EEPROM words by chip type: enough for every word the programmer reads.</summary>
            static int DefaultSize(FT_DEVICE type)
            {
                switch (type)
                {
                    case FT_DEVICE.FT_DEVICE_AM:
                    case FT_DEVICE.FT_DEVICE_BM:
                    case FT_DEVICE.FT_DEVICE_4222H_0:
                    case FT_DEVICE.FT_DEVICE_4222H_1_2:
                    case FT_DEVICE.FT_DEVICE_4222H_3:
                    case FT_DEVICE.FT_DEVICE_4222_PROG:
                        return 64;
                    default:
                        return 128;
                }
            }

            /// <summary>Interfaces the driver lists for the chip, one node each.</summary>
            public int Channels
            {
                get
                {
                    switch (Type)
                    {
                        case FT_DEVICE.FT_DEVICE_2232:
                        case FT_DEVICE.FT_DEVICE_2232H:
                        case FT_DEVICE.FT_DEVICE_4222H_0:
                            return 2;
                        case FT_DEVICE.FT_DEVICE_4232H:
                        case FT_DEVICE.FT_DEVICE_4222H_1_2:
                            return 4;
                        default:
                            return 1;
                    }
                }
            }

            public string[] NodeDescriptions()
            {
                if (Channels == 1)
                    return new[] { Description };
                return Enumerable.Range(0, Channels).Select(i => Description + " " + (char)('A' + i)).ToArray();
            }

            static uint Number(string s)
            {
                if (s.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                    return uint.Parse(s.Substring(2), NumberStyles.HexNumber);
                return uint.Parse(s);
            }

            public FT_STATUS Save()
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("type " + Type);
                sb.AppendLine("location 0x" + Location.ToString("X"));
                sb.AppendLine("description " + Description);
                sb.AppendLine("size " + Words.Length);
                if (Latency != 16)
                    sb.AppendLine("latency " + Latency);
                foreach (KeyValuePair<ushort, byte[]> v in Vendor)
                    sb.AppendLine("vendor " + v.Key + " " + string.Join(" ", v.Value.Select(b => b.ToString("X2"))));
                sb.AppendLine("eeprom");
                for (int i = 0; i < Words.Length; i += 8)
                    sb.AppendLine(string.Join(" ", Words.Skip(i).Take(8).Select(w => w.ToString("X4"))));
                try
                {
                    File.WriteAllText(path, sb.ToString());
                    return FT_STATUS.FT_OK;
                }
                catch (IOException)
                {
                    return FT_STATUS.FT_IO_ERROR;
                }
            }
        }
    }
}
