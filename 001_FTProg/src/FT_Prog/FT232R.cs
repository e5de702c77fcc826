/*
 * Models the FT232R USB serial chip's EEPROM: it turns the word image read from a device into
 * editable settings, and turns the settings back into a word image for programming. ParseEEPROM
 * reads flags, VID/PID, the CBUS pin functions and string descriptors into Hardware_Specific and
 * the inherited descriptor objects. DataEEPROM rebuilds the same layout and checksums it, and
 * ProgramDevice writes that image through an open FTDI handle. LoadDevice copies the settings into
 * the editor form's controls, and ParseFT232R attaches help panels to the XML tree nodes. The CBUS
 * table built by ResetCBUS converts between pin-function names and the 4-bit codes stored in the
 * image.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using Microsoft.Win32;
using FTD2XX_NET;
using System.Reflection;
using System.Linq;

namespace FT_Prog
{
    /// <summary>
    /// Serialized under the FT_EEPROM root element; the public Hardware_Specific property and its
    /// nested classes become the device-specific XML elements that ParseFT232R recognises by name.
    /// </summary>
    [XmlRoot("FT_EEPROM")]
    public class FT232R : FTDevice
    {
        /// <summary>
        /// Blank device with a 0x50-word image, the checksum at word 0x3F and the CBUS name table
        /// filled so that lookups resolve.
        /// </summary>
        public FT232R()
        {
            Chip_Details.Type = "FT232R";
            ResetCBUS();
            XML_Parse = ParseFT232R;
            ChecksumLocation = 0x3F;
            EEPROMSize = 0x0050;
        }

        /// <summary>
        /// Sets only EEPROMSize to 0x80 words. The argument is not read, and ResetCBUS is not
        /// called, so in this instance SearchTitleCBUS yields 0 and SearchIndexCBUS yields "TXDEN"
        /// for every input.
        /// </summary>
        public FT232R(int eeSize)
        {
            EEPROMSize = 0x0080;
        }

        /// <summary>
        /// Builds an FT232R from another device's common settings; a null source leaves the
        /// inherited defaults. The CBUS table is filled after the copy, so it is always present.
        /// </summary>
        public FT232R(FTDevice ft)
        {
            Chip_Details.Type = "FT232R";
            if (ft != null)
            {
                Copy(ft);
            }
            ResetCBUS();
            XML_Parse = ParseFT232R;
            ChecksumLocation = 0x3F;
        }

        /// <summary>
        /// Binds to the physical device at locID and opens it through the shared D2XX handle before
        /// the image size, EEPROM type and checksum location are set.
        /// </summary>
        public FT232R(FTD2XX_NET.FTDI d2xx, uint locID)
        {
            Chip_Details.Type = "FT232R";
            LocationID = locID;
            OpenDevice(d2xx);
            EEPROMSize = 0x0050;
            EEPROMType = EEPROM.TYPE_56;
            XML_Parse = ParseFT232R;
            ChecksumLocation = 0x003F;
            ResetCBUS();
        }

        /// <summary>
        /// After the common fields are copied, a source classed as VID_PID 0 (the VCP class in
        /// ParseEEPROM) gets its product ID forced to this chip's default "6001".
        /// </summary>
        private void Copy(FTDevice ft)
        {
            CopyDevice(ft);
            if (USB_Device_Descriptor.VID_PID == 0)
            {
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
            }
        }

        /// <summary>
        /// Excluded from XML; the length is fixed for this chip rather than stored with each
        /// device.
        /// </summary>
        [XmlIgnore]
        public override ushort stringDescriptorLength
        {
            get
            {
                return 0x0030; //48
            }
        }

        public override bool isErasable()
        {
            return false;
        }

        #region CBUS

        /// <summary>
        /// Appends (code, name) pairs in which several codes appear twice under alias names, such
        /// as 1 as "PWREN#" and "PWRON#". Both lookups return the first match, so the first-listed
        /// name is the one shown after parsing, while either alias is accepted when writing. A
        /// second call would append duplicates, but the first-match lookups would return the same
        /// results.
        /// </summary>
        private void ResetCBUS()
        {
            CBUS_SIGNALS.Add(new CBUS(0, "TXDEN"));
            CBUS_SIGNALS.Add(new CBUS(1, "PWREN#"));
            CBUS_SIGNALS.Add(new CBUS(1, "PWRON#"));
            CBUS_SIGNALS.Add(new CBUS(2, "RXLED#"));
            CBUS_SIGNALS.Add(new CBUS(3, "TXLED#"));
            CBUS_SIGNALS.Add(new CBUS(4, "TX&RXLED#"));
            CBUS_SIGNALS.Add(new CBUS(4, "TX&RXLED"));
            CBUS_SIGNALS.Add(new CBUS(5, "SLEEP#"));
            CBUS_SIGNALS.Add(new CBUS(6, "CLK48"));
            CBUS_SIGNALS.Add(new CBUS(7, "CLK24"));
            CBUS_SIGNALS.Add(new CBUS(8, "CLK12"));
            CBUS_SIGNALS.Add(new CBUS(9, "CLK6"));
            CBUS_SIGNALS.Add(new CBUS(10, "I/O MODE"));
            CBUS_SIGNALS.Add(new CBUS(11, "BitBang_WR#"));
            CBUS_SIGNALS.Add(new CBUS(11, "BitBang WRn"));
            CBUS_SIGNALS.Add(new CBUS(12, "BitBang_RD#"));
            CBUS_SIGNALS.Add(new CBUS(12, "BitBang RDn"));
        }

        /// <summary>
        /// Name to 4-bit code by linear search, e.g. "CLK12" gives 8 and "PWRON#" gives 1. An
        /// unknown or null name returns 0, the same code as "TXDEN", so bad input silently programs
        /// TXDEN.
        /// </summary>
        private int SearchTitleCBUS(string title)
        {
            for (int i = 0; i < CBUS_SIGNALS.Count; i++)
            {
                CBUS cbus = CBUS_SIGNALS[i];
                if (cbus.Text == title)
                    return CBUS_SIGNALS[i].Index;
            }
            return 0x00;
        }

        /// <summary>
        /// Code to the first name with that code; codes with no entry (13 to 15, or any larger word
        /// 11 value) fall back to "TXDEN".
        /// </summary>
        private string SearchIndexCBUS(int index)
        {
            for (int i = 0; i < CBUS_SIGNALS.Count; i++)
            {
                CBUS cbus = CBUS_SIGNALS[i];
                if (cbus.Index == index)
                    return CBUS_SIGNALS[i].Text;

            }
            return "TXDEN";
        }
        /// <summary>
        /// Value type, so List indexing returns copies; editing an element read from CBUS_SIGNALS
        /// would not change the table.
        /// </summary>
        public struct CBUS
        {
            private int index;
            private string text;

            public int Index
            {
                get { return index; }
                set { index = value; }
            }

            public string Text
            {
                get { return text; }
                set { text = value; }
            }

            public CBUS(int i, string t)
            {
                index = i;
                text = t;
            }
        }

        /// <summary>
        /// Built per instance and filled by ResetCBUS; it stays empty for the FT232R(int)
        /// constructor.
        /// </summary>
        private List<CBUS> CBUS_SIGNALS = new List<CBUS>();
        #endregion CBUS

        #region FTD2XX USB descriptors
        /// <summary>
        /// Used by Copy as the product ID assigned to VCP-class devices.
        /// </summary>
        private const string DEFAULT_PID = "6001";
        #endregion

        #region ASCII Representation of the EEPROM contents
        /// <summary>
        /// Bit masks. The first three test and set word 0; the INVERT_ masks test word 5, one bit
        /// each from 8 (TXD) to 15 (RI).
        /// </summary>
        private const ushort EXTERNAL_OSCILLATOR = 0x0002;
        private const ushort HIGH_CURRENT_IO = 0x0004;
        private const ushort LOAD_D2XX_DRIVER = 0x0008;
        private const ushort INVERT_TXD = 0x0100;
        private const ushort INVERT_RXD = 0x0200;
        private const ushort INVERT_RTS = 0x0400;
        private const ushort INVERT_CTS = 0x0800;
        private const ushort INVERT_DTR = 0x1000;
        private const ushort INVERT_DSR = 0x2000;
        private const ushort INVERT_DCD = 0x4000;
        private const ushort INVERT_RI = 0x8000;

        #endregion

        #region Device Specific Config

        /// <summary>
        /// Settings specific to this chip, filled by ParseEEPROM or XML and written back by
        /// DataEEPROM. Nested objects are created eagerly, so the Invert_RS232_Signals and
        /// IO_Controls getters never return null unless a caller assigns null.
        /// </summary>
        public class FT_Hardware_Specific
        {
            public bool HighIO { get; set; }

            public bool D2XX { get; set; }

            public bool ExternalOscillator { get; set; }

            public FT_Invert_RS232_Signals Invert_RS232_Signals
            {
                get { return invert_RS232_SignalsField; }
                set { invert_RS232_SignalsField = value; }
            }

            public FT_IO_Controls IO_Controls
            {
                get { return iO_ControlsField; }
                set { iO_ControlsField = value; }
            }

            FT_Invert_RS232_Signals invert_RS232_SignalsField = new FT_Invert_RS232_Signals();

            FT_IO_Controls iO_ControlsField = new FT_IO_Controls();

            public class FT_Invert_RS232_Signals
            {

                public bool TXD { get; set; }


                public bool RXD { get; set; }

                public bool RTS { get; set; }

                public bool CTS { get; set; }

                public bool DTR { get; set; }

                public bool DSR { get; set; }

                public bool DCD { get; set; }

                public bool RI { get; set; }
            }

            /// <summary>
            /// Each pin holds a CBUS function name rather than a code; the name is converted with
            /// SearchTitleCBUS when the image is built. Every pin defaults to "TXDEN", the name for
            /// code 0.
            /// </summary>
            public class FT_IO_Controls
            {
                private string c0 = "TXDEN";
                public string C0
                {
                    get { return c0; }
                    set { c0 = value; }
                }

                private string c1 = "TXDEN";
                public string C1
                {
                    get { return c1; }
                    set { c1 = value; }
                }

                private string c2 = "TXDEN";
                public string C2
                {
                    get { return c2; }
                    set { c2 = value; }
                }

                private string c3 = "TXDEN";
                public string C3
                {
                    get { return c3; }
                    set { c3 = value; }
                }

                private string c4 = "TXDEN";
                public string C4
                {
                    get { return c4; }
                    set { c4 = value; }
                }
            }

        }

        /// <summary>
        /// Replaced wholesale by the public setter (for example by XML deserialization), so code
        /// should not cache the nested objects.
        /// </summary>
        private FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();
        #endregion

        #region Public Functions
        public FT_Hardware_Specific Hardware_Specific
        {
            get { return hardware_specific; }
            set { hardware_specific = value; }
        }

        /// <summary>
        /// Only after the inherited applyTemplate returns true are the chip-specific values copied
        /// one property at a time. This device keeps its own nested objects rather than sharing the
        /// template's. On false, nothing specific to this chip changes.
        /// </summary>
        public override bool ApplyTemplate(object obj)
        {
            FT232R obj_232R = obj as FT232R;

            if (applyTemplate(obj_232R))
            {
                Hardware_Specific.D2XX = obj_232R.Hardware_Specific.D2XX;
                Hardware_Specific.ExternalOscillator = obj_232R.Hardware_Specific.ExternalOscillator;
                Hardware_Specific.HighIO = obj_232R.Hardware_Specific.HighIO;

                Hardware_Specific.Invert_RS232_Signals.RXD = obj_232R.Hardware_Specific.Invert_RS232_Signals.RXD;
                Hardware_Specific.Invert_RS232_Signals.RTS = obj_232R.Hardware_Specific.Invert_RS232_Signals.RTS;
                Hardware_Specific.Invert_RS232_Signals.RI = obj_232R.Hardware_Specific.Invert_RS232_Signals.RI;
                Hardware_Specific.Invert_RS232_Signals.CTS = obj_232R.Hardware_Specific.Invert_RS232_Signals.CTS;
                Hardware_Specific.Invert_RS232_Signals.DTR = obj_232R.Hardware_Specific.Invert_RS232_Signals.DTR;
                Hardware_Specific.Invert_RS232_Signals.DSR = obj_232R.Hardware_Specific.Invert_RS232_Signals.DSR;
                Hardware_Specific.Invert_RS232_Signals.TXD = obj_232R.Hardware_Specific.Invert_RS232_Signals.TXD;
                Hardware_Specific.Invert_RS232_Signals.DCD = obj_232R.Hardware_Specific.Invert_RS232_Signals.DCD;

                Hardware_Specific.IO_Controls.C0 = obj_232R.Hardware_Specific.IO_Controls.C0;
                Hardware_Specific.IO_Controls.C1 = obj_232R.Hardware_Specific.IO_Controls.C1;
                Hardware_Specific.IO_Controls.C2 = obj_232R.Hardware_Specific.IO_Controls.C2;
                Hardware_Specific.IO_Controls.C3 = obj_232R.Hardware_Specific.IO_Controls.C3;
                Hardware_Specific.IO_Controls.C4 = obj_232R.Hardware_Specific.IO_Controls.C4;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Pushes the settings into the FT232R page of the editor after the shared fields are
        /// loaded. Any exception is swallowed, so a failure partway leaves the later controls
        /// showing their previous values.
        /// </summary>
        public override void LoadDevice(FTDIreprogrammer form)
        {
            try
            {
                LoadCommon(form);

                form.chbIOPullDown.Enabled = true;
                form.cbUSBVerNo.Enabled = false;
                // The USB version selector is fixed at its second entry and locked for this chip.
                form.cbUSBVerNo.SelectedIndex = 1;


                form.chb_FT232R_HighIO.Checked = Hardware_Specific.HighIO;
                form.chb_FT232R_D2XX.Checked = Hardware_Specific.D2XX;
                form.chb_FT232R_ExtOsc.Checked = Hardware_Specific.ExternalOscillator;

                form.chb_FT232R_TXD.Checked = Hardware_Specific.Invert_RS232_Signals.TXD;
                form.chb_FT232R_RXD.Checked = Hardware_Specific.Invert_RS232_Signals.RXD;
                form.chb_FT232R_RTS.Checked = Hardware_Specific.Invert_RS232_Signals.RTS;
                form.chb_FT232R_CTS.Checked = Hardware_Specific.Invert_RS232_Signals.CTS;
                form.chb_FT232R_DTR.Checked = Hardware_Specific.Invert_RS232_Signals.DTR;
                form.chb_FT232R_DSR.Checked = Hardware_Specific.Invert_RS232_Signals.DSR;
                form.chb_FT232R_DCD.Checked = Hardware_Specific.Invert_RS232_Signals.DCD;
                form.chb_FT232R_RI.Checked = Hardware_Specific.Invert_RS232_Signals.RI;

                // The CBUS code is used directly as the combo box position, so item n in each pin
                // list must be the function whose code is n.
                form.cb_FT232R_C0.SelectedIndex = SearchTitleCBUS(Hardware_Specific.IO_Controls.C0);
                form.cb_FT232R_C1.SelectedIndex = SearchTitleCBUS(Hardware_Specific.IO_Controls.C1);
                form.cb_FT232R_C2.SelectedIndex = SearchTitleCBUS(Hardware_Specific.IO_Controls.C2);
                form.cb_FT232R_C3.SelectedIndex = SearchTitleCBUS(Hardware_Specific.IO_Controls.C3);
                form.cb_FT232R_C4.SelectedIndex = SearchTitleCBUS(Hardware_Specific.IO_Controls.C4);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Delegate registered as XML_Parse. Underscores in element names become spaces, so
        /// "Invert_RS232_Signals" matches "Invert RS232 Signals". The matching help panel is stored
        /// in the tree node's Tag; unrecognised names leave Tag unchanged.
        /// </summary>
        private void ParseFT232R(XmlNode xmlNode, ref TreeNode tn, FTDIreprogrammer f)
        {
            switch (xmlNode.Name.Replace('_', ' '))
            {
                case "Hardware Specific": tn.Tag = new Panels(f.p232R, "Hardware\r\rEach channel can be independently configured as RS232 UART/245FIFO/CPU FIFO or OPTO Isolate.  See the Datasheets available from the FTDI website for further details."); break;
                case "HighIO": tn.Tag = new Panels(f.p232R, "High Current I/O's\r\rSetting this option will enable the high output drive level. The UART IO pins will drive out at 12mA instead of their normal 4mA.  This will also cause the CBus and DBus pins to drive at 12mA."); break;
                case "D2XX": tn.Tag = new Panels(f.p232R, "D2XX Driver\r\rIf checked the device will only load the D2XX driver and not the VCP driver."); break;
                case "ExternalOscillator": tn.Tag = new Panels(f.p232R, "External Oscillator\r\n\r\nIf you have an external oscillator fitted to your design that you wish to use then check this box.  Warning: Setting this bit without an external oscillator fitted to your design will render the chip unusable."); break;

                case "Invert RS232 Signals": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "TXD": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "RXD": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "RTS": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "CTS": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "DTR": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "DSR": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "DCD": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;
                case "RI": tn.Tag = new Panels(f.p232R_RS232, "Invert RS232 Signals\r\rThis device allows the user to invert the RS232 signals."); break;

                case "IO Controls": tn.Tag = new Panels(f.p232R_IO, "IO Controls\r\rThe 5 CBUS pins can be configured, expand for details."); break;
                case "C0": tn.Tag = new Panels(f.p232R_IO, "CBUS Pins\r\rAllows for the configuration of the CBUS pins"); break;
                case "C1": tn.Tag = new Panels(f.p232R_IO, "CBUS Pins\r\rAllows for the configuration of the CBUS pins"); break;
                case "C2": tn.Tag = new Panels(f.p232R_IO, "CBUS Pins\r\rAllows for the configuration of the CBUS pins"); break;
                case "C3": tn.Tag = new Panels(f.p232R_IO, "CBUS Pins\r\rAllows for the configuration of the CBUS pins"); break;
                case "C4": tn.Tag = new Panels(f.p232R_IO, "CBUS Pins\r\rAllows for the configuration of the CBUS pins"); break;
            }
        }

        /// <summary>
        /// Expects the word layout that DataEEPROM writes, so dataRead must reach at least word 11
        /// plus the string area. Bits are cleared as well as set, so stale values from a previous
        /// parse do not survive. Always returns true.
        /// </summary>
        public override bool ParseEEPROM(ushort[] dataRead)
        {
            #region Parse Ferrite and Pull-Down Resistors
            if ((dataRead[0] & HIGH_CURRENT_IO) == HIGH_CURRENT_IO)
            {
                Hardware_Specific.HighIO = true;
            }
            else
            {
                Hardware_Specific.HighIO = false;
            }
            #endregion

            #region Load D2XX Direct Driver from file
            if ((dataRead[0] & LOAD_D2XX_DRIVER) == LOAD_D2XX_DRIVER)
            {
                Hardware_Specific.D2XX = true;
            }
            else
            {
                Hardware_Specific.D2XX = false;
            }
            #endregion

            #region External Oscillator
            if ((dataRead[0] & EXTERNAL_OSCILLATOR) == EXTERNAL_OSCILLATOR)
            {
                Hardware_Specific.ExternalOscillator = true;
            }
            else
            {
                Hardware_Specific.ExternalOscillator = false;
            }
            #endregion

            #region VID + PID

            // Formatted as four uppercase hex digits, e.g. 0x0403 becomes "0403"; DataEEPROM
            // parses them back as hex.
            USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");
            USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");

            // Classification: VID 0x0403 with PID 0x6001 gives 0, any other PID under 0x0403 gives
            // 1, and any other vendor gives 2.
            USB_Device_Descriptor.VID_PID = 2; // not a VCP or D2xx
            if (dataRead[1] == 0x403 && dataRead[2] == 0x6001)
            {
                USB_Device_Descriptor.VID_PID = 0; // VCP
            }
            else if (dataRead[1] == 0x403)
            {
                USB_Device_Descriptor.VID_PID = 1; // D2xx
            }
            #endregion

            #region Configure USB
            GetUSBConfig(dataRead[4]);
            #endregion

            // Word 5 is shared: the inherited handler reads its own fields from it, and the invert
            // flags below take the high byte.
            GetDeviceControl(dataRead[5]);

            #region Invert RS232 Signals
            if ((dataRead[5] & INVERT_TXD) == INVERT_TXD)
            {
                Hardware_Specific.Invert_RS232_Signals.TXD = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.TXD = false;
            }
            if ((dataRead[5] & INVERT_RXD) == INVERT_RXD)
            {
                Hardware_Specific.Invert_RS232_Signals.RXD = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.RXD = false;
            }
            if ((dataRead[5] & INVERT_RTS) == INVERT_RTS)
            {
                Hardware_Specific.Invert_RS232_Signals.RTS = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.RTS = false;
            }
            if ((dataRead[5] & INVERT_CTS) == INVERT_CTS)
            {
                Hardware_Specific.Invert_RS232_Signals.CTS = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.CTS = false;
            }
            if ((dataRead[5] & INVERT_DTR) == INVERT_DTR)
            {
                Hardware_Specific.Invert_RS232_Signals.DTR = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.DTR = false;
            }
            if ((dataRead[5] & INVERT_DSR) == INVERT_DSR)
            {
                Hardware_Specific.Invert_RS232_Signals.DSR = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.DSR = false;
            }
            if ((dataRead[5] & INVERT_DCD) == INVERT_DCD)
            {
                Hardware_Specific.Invert_RS232_Signals.DCD = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.DCD = false;
            }
            if ((dataRead[5] & INVERT_RI) == INVERT_RI)
            {
                Hardware_Specific.Invert_RS232_Signals.RI = true;
            }
            else
            {
                Hardware_Specific.Invert_RS232_Signals.RI = false;
            }

            #endregion

            #region CBUS Signals
            // Word 10 holds four 4-bit pin functions, lowest nibble first. Shifting left then
            // right by 12 isolates one nibble, e.g. 0x4321 << 12 truncates to 0x1000, then >> 12
            // gives 1. The nibbles map to C0..C3 in that order.
            ushort c0 = (ushort)(dataRead[10] << 12);
            c0 = (ushort)(c0 >> 12);
            Hardware_Specific.IO_Controls.C0 = SearchIndexCBUS(c0);

            ushort c1 = (ushort)(dataRead[10] << 8);
            c1 = (ushort)(c1 >> 12);
            Hardware_Specific.IO_Controls.C1 = SearchIndexCBUS(c1);

            ushort c2 = (ushort)(dataRead[10] << 4);
            c2 = (ushort)(c2 >> 12);
            Hardware_Specific.IO_Controls.C2 = SearchIndexCBUS(c2);

            ushort c3 = dataRead[10];
            c3 = (ushort)(c3 >> 12);
            Hardware_Specific.IO_Controls.C3 = SearchIndexCBUS(c3);

            // The fifth pin takes all of word 11 rather than a nibble, so any value above 12 falls
            // back to "TXDEN".
            ushort CBUS4 = (dataRead[11]);
            Hardware_Specific.IO_Controls.C4 = SearchIndexCBUS(CBUS4);
            #endregion

            #region USB Descriptors
            USB_Device_Descriptor.VID_PID = 2; //Neither VID_PID         
            if (dataRead[1] == 0x403 && dataRead[2] == 0x6001)  //If it is the default VID 0x403 and PID 0x6001  set it to be a VCP PID
            {
                USB_Device_Descriptor.VID_PID = 0; //VCP
            }
            else if (dataRead[1] == 0x403)
            {
                USB_Device_Descriptor.VID_PID = 1; //D2xx 
            }
            int Addr_String = 0; //The string descriptors are listed in order: Manufacturer, Description, and then Serial Number.  
            //That is why in this function there are so many function calls GetStringDescriptor.  Once the address of the last character is found it is stored in Addr_String.  This is used to 
            //set the many string descriptors.
            USB_String_Descriptors.Manufacturer = GetStringDescriptor(12, dataRead, ref Addr_String);
            // Each call starts where the previous string ended, so the three strings must be read
            // in the same order DataEEPROM writes them.
            USB_String_Descriptors.Product_Description = GetStringDescriptor(Addr_String, dataRead, ref Addr_String);
            USB_String_Descriptors.SerialNumber = GetStringDescriptor(Addr_String, dataRead, ref Addr_String);
            // Derived after the serial number is read, since the prefix comes from the parsed
            // descriptors.
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();
            #endregion

            return true;
        }

        /// <summary>
        /// Builds a fresh EEPROMSize-word image, so any word not assigned below stays 0. Words 0 to
        /// 5 hold flags, IDs, USB config and device control, words 10 and 11 hold CBUS, and the
        /// strings start at word 12. The checksum is calculated last. May show modal dialogs, so it
        /// is not free of UI side effects.
        /// </summary>
        public override ushort[] DataEEPROM()
        {
            ushort[] EEPROMcontent = new ushort[EEPROMSize];
            ushort word0 = 0x4000;

            if (Hardware_Specific.HighIO)
            {
                word0 |= HIGH_CURRENT_IO;
            }
            if (Hardware_Specific.D2XX)
            {
                word0 |= LOAD_D2XX_DRIVER;
            }

            // The external-oscillator bit asks for confirmation unless the running assembly is the
            // command-line build, which sets it without prompting.
            String assemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name;
            if (Hardware_Specific.ExternalOscillator)
            {
                if (assemblyName.Equals("FT_PROG-CmdLine", StringComparison.OrdinalIgnoreCase))
                {
                    word0 |= EXTERNAL_OSCILLATOR;
                }
                else
                {
                    DialogResult result1 = System.Windows.Forms.MessageBox.Show("Are you sure that you wish to use an external oscillator?  \n\nPlease Note: Setting this bit without an external oscillator \nfitted to your design will render the device unusable. ",
                        "Caution", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);
                    if (result1.ToString() == "Cancel")
                    {
                        // 0xFFFD clears only bit 1 (EXTERNAL_OSCILLATOR 0x0002), so Cancel keeps
                        // the other word-0 flags.
                        word0 &= 0xFFFD;
                    }
                    else
                    {
                        word0 |= EXTERNAL_OSCILLATOR;
                    }
                    // Processes pending window messages after the dialog closes, before
                    // programming continues.
                    Application.DoEvents();
                }
            }
            else
            {
                word0 &= 0xFFFD;
            }

            EEPROMcontent[0] = word0;

            // Parsed as hex; a non-hex string throws here and is not caught. The cast keeps only
            // the low 16 bits, so "10403" would store 0x0403.
            EEPROMcontent[1] = (ushort)(Int32.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber));
            EEPROMcontent[2] = (ushort)(Int32.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber));

            EEPROMcontent[3] = 0x0600;
            SetUSBConfig(ref EEPROMcontent[4]);

            ushort dev_control = 0x0000; //Initialize
            // The inherited control fields go in first; the invert bits are then ORed into the
            // high byte without disturbing them.
            SetDeviceControl(ref dev_control);

            // b advances in both branches, so each signal keeps a fixed bit: TXD bit 8 through RI
            // bit 15, matching the INVERT_ masks. For example, RXD and RI inverted add 0x0200 |
            // 0x8000 = 0x8200.
            int b = 8;
            if (Hardware_Specific.Invert_RS232_Signals.TXD)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.RXD)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.RTS)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.CTS)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.DTR)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.DSR)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.DCD)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }
            if (Hardware_Specific.Invert_RS232_Signals.RI)
            {
                dev_control = (ushort)(dev_control | (1 << (b++)));
            }
            else
            {
                b++;
            }

            EEPROMcontent[5] = dev_control;


            #region IO Control
            ushort io_control = 0x0000; //Initialize

            int cb0, cb1, cb2, cb3, cb4;
            try
            {
                io_control = 0x0000;

                // Packs C0 to C3 into nibbles, lowest first, which is the order ParseEEPROM
                // unpacks. For example, C0 "TXLED#"(3), C1 "RXLED#"(2), C2 "TXDEN"(0) and C3
                // "PWREN#"(1) give 3 | 0x20 | 0 | 0x1000 = 0x1023.
                cb0 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C0);
                cb1 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C1);
                cb1 = cb1 << 4;
                cb2 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C2);
                cb2 = cb2 << 8;
                cb3 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C3);
                cb3 = cb3 << 12;

                io_control = (ushort)(cb0 | cb1 | cb2 | cb3);

                EEPROMcontent[10] = io_control;

                ushort cbus = 0x0000; //Initialize
                // C4 is written unshifted as the whole of word 11.
                cb4 = SearchTitleCBUS(Hardware_Specific.IO_Controls.C4);
                cbus = (ushort)cb4;
                EEPROMcontent[11] = cbus;
            }
            catch
            {
                // On an exception a warning is shown; whichever of words 10 and 11 was not yet
                // written keeps the 0 from the new array.
                MessageBox.Show("The Cbus settings are incorrect, programming default values.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                io_control = 0x0000;
                dev_control = 0x0000;
            }
            #endregion

            // String descriptors are packed from word 12 (0x0C) onward. stringAddress is advanced
            // past each string, so the order Manufacturer, Description, Serial must match the
            // order ParseEEPROM reads them back.
            int stringAddress = 0x00000C;
            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref EEPROMcontent, ref stringAddress, 7, true);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref EEPROMcontent, ref stringAddress, 8, true);
            // With the serial number disabled, no serial string is written, and the words after
            // the description stay 0.
            if (USB_String_Descriptors.SerialNumber_Enabled)
                SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref EEPROMcontent, ref stringAddress, 9, true);
            // Runs after every word is filled so the checksum covers the final contents.
            CalculateChecksum(EEPROMcontent);
            return EEPROMcontent;
        }


        /// <summary>
        /// Return codes: 0 written, 1 handle not open, 5 EEPROM write failed, 7 VID or PID word is
        /// zero. The image, including any oscillator prompt, is built before the handle is checked.
        /// </summary>
        public override byte ProgramDevice(FTD2XX_NET.FTDI d2xx)
        {
            ushort[] EEPROMcontent = DataEEPROM();
            byte curLat = 0;
            if (!d2xx.IsOpen)
            {
                return 1;
            }



            // A zero vendor or product ID is refused rather than written.
            if (EEPROMcontent[1] != 0 && EEPROMcontent[2] != 0)
            {
                bool opResult = false;
                // The current latency is saved and a temporary value is set for the write, then
                // restored whether or not the write succeeds. The results of the latency calls are
                // not checked.
                d2xx.GetLatency(ref curLat);
                d2xx.SetLatency(0x77);

                opResult = ProgramEEPROM(d2xx, EEPROMcontent, 0x3F);
                d2xx.SetLatency(curLat);
                if (opResult)
                {
                    return 0;
                }
                else
                {
                    return 5;
                }
            }
            else
            {
                return 7;
            }
        }
        #endregion

    }
}
