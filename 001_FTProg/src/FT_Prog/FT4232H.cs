/*
 * Models the EEPROM settings of an FT4232H chip for a device programmer: four ports, each with a
 * driver choice (VCP or D2XX) and an RI_RS485 flag, four IO pin groups with drive current, slow
 * slew and Schmitt settings, and a TPRDRV value. ParseEEPROM decodes a word array read from the
 * chip into these properties. DataEEPROM packs the same properties back into a word array with
 * string descriptors and a checksum, and ProgramDevice writes that array through the D2XX handle.
 * LoadDevice copies the properties into the form's controls, and ParseFT4232H, wired up as the
 * XML_Parse delegate by every constructor, attaches help panels to tree nodes built from the
 * serialized XML. The Hardware_Specific object is the shared state that all of these paths read
 * and write.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using System.Windows.Forms;
using FTD2XX_NET;

namespace FT_Prog
{
    [XmlRoot("FT_EEPROM")]
    public class FT4232H : FTDevice
    {
        #region Constants

        // Auxiliary constants
        private const byte EEPROM_SIZE_LOCATION = 12;
        /// <summary>
        /// PID as four hex digits. ParseEEPROM compares it with the PID read from word 0x02 to
        /// classify VID_PID, and Copy falls back to it when VID_PID is 0.
        /// </summary>
        private const string DEFAULT_PID = "6011";

        /// <summary>
        /// Bits 12 to 15 of word 0x05 hold one TXDEN flag per port, A to D. ParseEEPROM reads them
        /// into RI_RS485, and DataEEPROM ORs them in after SetDeviceControl has filled the rest of
        /// the word.
        /// </summary>
        private const ushort A_TXDEN = 0x1000;
        private const ushort B_TXDEN = 0x2000;
        private const ushort C_TXDEN = 0x4000;
        private const ushort D_TXDEN = 0x8000;

        /* Initial values for EEPROM Byte 0x0C [1..0] (Hex value 0x0000)
         *
         *      00 4mA
         *      01 8mA
         *      10 12mA
         *      11 16mA
         */
        private const ushort A_DRIVE_CURRENT = 0x0003;

        // Initial values for EEPROM Byte 0x0C [2] (Hex value 0x0004)
        private const ushort A_FAST_SLEW = 0x0004;

        // Initial values for EEPROM Byte 0x0C [3] (Hex value 0x0008)
        private const ushort A_SCHMITT_INPUT = 0x0008;


        // Initial values for EEPROM Byte 0x0C [5..4] (Hex value 0x0000)
        private const ushort B_DRIVE_CURRENT = 0x0030;

        // Initial values for EEPROM Byte 0x0C [6] (Hex value 0x0040)
        private const ushort B_FAST_SLEW = 0x0040;

        // Initial values for EEPROM Byte 0x0C [7] (Hex value 0x0080)
        private const ushort B_SCHMITT_INPUT = 0x0080;


        // Initial values for EEPROM Byte 0x0C [9..8] (Hex value 0x0000)
        private const ushort C_DRIVE_CURRENT = 0x0300;

        // Initial values for EEPROM Byte 0x0C [10] (Hex value 0x0400)
        private const ushort C_FAST_SLEW = 0x0400;

        // Initial values for EEPROM Byte 0x0C [11] (Hex value 0x0800)
        private const ushort C_SCHMITT_INPUT = 0x0800;


        // Initial values for EEPROM Byte 0x0C [13..12] (Hex value 0x0000)
        private const ushort D_DRIVE_CURRENT = 0x3000;

        // Initial values for EEPROM Byte 0x0C [14] (Hex value 0x4000)
        private const ushort D_FAST_SLEW = 0x4000;

        // Initial values for EEPROM Byte 0x0C [15] (Hex value 0x8000)
        private const ushort D_SCHMITT_INPUT = 0x8000;

        // Initial values for EEPROM Byte 0x0B [5..3] (Hex value 0x18)
        private const ushort TPRDRV = 0x0018;

        #endregion

        #region Variables

        /// <summary>
        /// The list order is the encoding: the index of a drive string is the two-bit code stored
        /// per group in word 0x06, so "4mA" is 0 and "16mA" is 3. DataEEPROM looks strings up here
        /// with IndexOf, so reordering or renaming entries changes what gets written. The list is
        /// kept out of the XML.
        /// </summary>
        [XmlIgnore]
        public List<string> DRIVE_STRENGTH = new List<string>() { "4mA", "8mA", "12mA", "16mA" };

        /// <summary>
        /// Backing field for Hardware_Specific. It is created here so that every constructor finds
        /// the port and group objects already present before DeviceConstructor writes to them.
        /// </summary>
        FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();

        #endregion

        #region Constructors

        /// <summary>
        /// Builds a fresh device with no chip attached: 128 words of EEPROM of type TYPE_56, all
        /// ports on VCP and all groups at 4mA.
        /// </summary>
        public FT4232H()
        {
            Chip_Details.Type = "FT4232H";
            EEPROMSize = 128;
            EEPROMType = EEPROM.TYPE_56;
            DeviceConstructor();
            // Every constructor ends by wiring XML_Parse to ParseFT4232H, so the help panels for
            // this chip's XML nodes come from that method.
            this.XML_Parse = new VerifyXML(this.ParseFT4232H);
        }

        /// <summary>
        /// Builds from another device object. A null argument skips the copy and only sets the chip
        /// type, ports and groups; unlike the parameterless constructor, this one sets no
        /// EEPROMSize or EEPROMType itself. When ft is given, Copy already calls DeviceConstructor,
        /// so it runs twice with the same values.
        /// </summary>
        public FT4232H(FTDevice ft)
        {
            Chip_Details.Type = "FT4232H";
            if (ft != null) {
                this.Copy(ft);
            }
            DeviceConstructor();
            this.XML_Parse = new VerifyXML(this.ParseFT4232H);
        }

        /// <summary>
        /// Builds from a connected chip found at locID, passing the size word index to NewFTDevice.
        /// DeviceConstructor runs afterwards, so its VCP and 4mA settings are the last ones this
        /// constructor writes.
        /// </summary>
        public FT4232H(FTDI d2xx, uint locID)
        {
            Chip_Details.Type = "FT4232H";
            NewFTDevice(d2xx, locID, EEPROM_SIZE_LOCATION);
            DeviceConstructor();
            this.XML_Parse = new VerifyXML(this.ParseFT4232H);
        }

        /// <summary>
        /// Sets every port to VCP and every IO group to the first DRIVE_STRENGTH entry ("4mA"). The
        /// D2XX, RI_RS485, slew and Schmitt flags are left as they are.
        /// </summary>
        void DeviceConstructor()
        {
            Hardware_Specific.IO_Pins.Group_A.Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.IO_Pins.Group_B.Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.IO_Pins.Group_C.Drive = DRIVE_STRENGTH[0];
            Hardware_Specific.IO_Pins.Group_D.Drive = DRIVE_STRENGTH[0];

            Hardware_Specific.Port_A.VCP = true;
            Hardware_Specific.Port_B.VCP = true;
            Hardware_Specific.Port_C.VCP = true;
            Hardware_Specific.Port_D.VCP = true;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Fixed value of 47 for this chip type, returned through this override and kept out of the
        /// serialized XML.
        /// </summary>
        [XmlIgnore]
        public override ushort stringDescriptorLength { get { return (47); } }

        /// <summary>
        /// Takes the common settings from ft through CopyDevice, then DeviceConstructor sets VCP on
        /// every port and 4mA on every group. If VID_PID is 0 afterwards, the PID is forced to this
        /// chip's DEFAULT_PID.
        /// </summary>
        void Copy(FTDevice ft)
        {
            CopyDevice(ft);
            DeviceConstructor();

            // ParseEEPROM sets VID_PID to 0 only when both the VID and the PID equal the defaults,
            // so this case keeps the default pairing for this chip type.
            if (USB_Device_Descriptor.VID_PID == 0) {
                USB_Device_Descriptor.idProduct = DEFAULT_PID;
            }
        }

        /// <summary>
        /// Serialized into the XML as the Hardware_Specific element, whose child element names are
        /// the ones ParseFT4232H switches on. The setter replaces the whole object, so code that
        /// still holds the old reference will not see later changes.
        /// </summary>
        public FT_Hardware_Specific Hardware_Specific {
            get { return hardware_specific; }
            set { hardware_specific = value; }
        }

        /// <summary>
        /// Gives the base class this chip's default PID string.
        /// </summary>
        public override string DefaultPID()
        {
            return DEFAULT_PID;
        }

        /// <summary>
        /// Settings used when the EEPROM reads as blank: TPRDRV 0, every port on VCP with D2XX and
        /// RI_RS485 off, and every group at 4mA with Schmitt and slow slew off. Unlike
        /// DeviceConstructor, it also clears the D2XX, RI_RS485, Schmitt and slew flags.
        /// </summary>
        void DefaultFT4232H()
        {
            Hardware_Specific.TPRDRV = 0;

            Hardware_Specific.Port_A.D2XX = false;
            Hardware_Specific.Port_A.VCP = true;
            Hardware_Specific.Port_A.RI_RS485 = false;

            Hardware_Specific.Port_B.D2XX = false;
            Hardware_Specific.Port_B.VCP = true;
            Hardware_Specific.Port_B.RI_RS485 = false;

            Hardware_Specific.Port_C.D2XX = false;
            Hardware_Specific.Port_C.VCP = true;
            Hardware_Specific.Port_C.RI_RS485 = false;

            Hardware_Specific.Port_D.D2XX = false;
            Hardware_Specific.Port_D.VCP = true;
            Hardware_Specific.Port_D.RI_RS485 = false;

            Hardware_Specific.IO_Pins.Group_A.Drive = "4mA";
            Hardware_Specific.IO_Pins.Group_A.Schmitt = false;
            Hardware_Specific.IO_Pins.Group_A.SlowSlew = false;

            Hardware_Specific.IO_Pins.Group_B.Drive = "4mA";
            Hardware_Specific.IO_Pins.Group_B.Schmitt = false;
            Hardware_Specific.IO_Pins.Group_B.SlowSlew = false;

            Hardware_Specific.IO_Pins.Group_C.Drive = "4mA";
            Hardware_Specific.IO_Pins.Group_C.Schmitt = false;
            Hardware_Specific.IO_Pins.Group_C.SlowSlew = false;

            Hardware_Specific.IO_Pins.Group_D.Drive = "4mA";
            Hardware_Specific.IO_Pins.Group_D.Schmitt = false;
            Hardware_Specific.IO_Pins.Group_D.SlowSlew = false;
        }

        /// <summary>
        /// obj is cast with as, so an object of another type reaches applyTemplate as null, and
        /// whatever applyTemplate decides for it is returned. Only when applyTemplate returns true
        /// are TPRDRV and every port and group field copied from the template, one value at a time,
        /// so this device keeps its own Hardware_Specific object instead of sharing the template's.
        /// </summary>
        public override bool ApplyTemplate(object obj)
        {
            FT4232H template = obj as FT4232H;

            if (applyTemplate(template)) {
                Hardware_Specific.TPRDRV = template.Hardware_Specific.TPRDRV;

                Hardware_Specific.Port_A.VCP = template.Hardware_Specific.Port_A.VCP;
                Hardware_Specific.Port_A.D2XX = template.Hardware_Specific.Port_A.D2XX;
                Hardware_Specific.Port_A.RI_RS485 = template.Hardware_Specific.Port_A.RI_RS485;

                Hardware_Specific.Port_B.VCP = template.Hardware_Specific.Port_B.VCP;
                Hardware_Specific.Port_B.D2XX = template.Hardware_Specific.Port_B.D2XX;
                Hardware_Specific.Port_B.RI_RS485 = template.Hardware_Specific.Port_B.RI_RS485;

                Hardware_Specific.Port_C.VCP = template.Hardware_Specific.Port_C.VCP;
                Hardware_Specific.Port_C.D2XX = template.Hardware_Specific.Port_C.D2XX;
                Hardware_Specific.Port_C.RI_RS485 = template.Hardware_Specific.Port_C.RI_RS485;

                Hardware_Specific.Port_D.VCP = template.Hardware_Specific.Port_D.VCP;
                Hardware_Specific.Port_D.D2XX = template.Hardware_Specific.Port_D.D2XX;
                Hardware_Specific.Port_D.RI_RS485 = template.Hardware_Specific.Port_D.RI_RS485;
                
                Hardware_Specific.IO_Pins.Group_A.SlowSlew = template.Hardware_Specific.IO_Pins.Group_A.SlowSlew;
                Hardware_Specific.IO_Pins.Group_A.Schmitt = template.Hardware_Specific.IO_Pins.Group_A.Schmitt;
                Hardware_Specific.IO_Pins.Group_A.Drive = template.Hardware_Specific.IO_Pins.Group_A.Drive;
                
                Hardware_Specific.IO_Pins.Group_B.SlowSlew = template.Hardware_Specific.IO_Pins.Group_B.SlowSlew;
                Hardware_Specific.IO_Pins.Group_B.Schmitt = template.Hardware_Specific.IO_Pins.Group_B.Schmitt;
                Hardware_Specific.IO_Pins.Group_B.Drive = template.Hardware_Specific.IO_Pins.Group_B.Drive;
                
                Hardware_Specific.IO_Pins.Group_C.SlowSlew = template.Hardware_Specific.IO_Pins.Group_C.SlowSlew;
                Hardware_Specific.IO_Pins.Group_C.Schmitt = template.Hardware_Specific.IO_Pins.Group_C.Schmitt;
                Hardware_Specific.IO_Pins.Group_C.Drive = template.Hardware_Specific.IO_Pins.Group_C.Drive;
                
                Hardware_Specific.IO_Pins.Group_D.SlowSlew = template.Hardware_Specific.IO_Pins.Group_D.SlowSlew;
                Hardware_Specific.IO_Pins.Group_D.Schmitt = template.Hardware_Specific.IO_Pins.Group_D.Schmitt;
                Hardware_Specific.IO_Pins.Group_D.Drive = template.Hardware_Specific.IO_Pins.Group_D.Drive;
                
                return true;
            } else {
                return false;
            }
        }
        #endregion

        #region GUI

        /// <summary>
        /// Fills the FT4232H controls on the form from Hardware_Specific after LoadCommon has
        /// filled the shared ones. The empty catch swallows any exception, so a failure on one
        /// control leaves every control after it unchanged and no error reaches the caller.
        /// </summary>
        public override void LoadDevice(FTDIreprogrammer form)
        {
            try {
                LoadCommon(form);
                form.chbIOPullDown.Enabled = true;
                // For this chip the USB version box is locked and set to its second entry.
                form.cbUSBVerNo.Enabled = false;
                form.cbUSBVerNo.SelectedIndex = 1;

                // Hardware Specific
                form.nud_FT4232H_TPRDRV.Value = Hardware_Specific.TPRDRV;

                // Port A
                form.rb_FT4232H_PortA_VCP.Checked = Hardware_Specific.Port_A.VCP;
                // The two radio buttons are set from separate flags. ParseEEPROM and
                // DefaultFT4232H keep VCP and D2XX opposite, so in those cases exactly one of the
                // two is checked.
                form.rb_FT4232H_PortA_D2XX.Checked = Hardware_Specific.Port_A.D2XX;
                form.chb_FT4232H_PortA_RI.Checked = Hardware_Specific.Port_A.RI_RS485;

                // Port B
                form.rb_FT4232H_PortB_VCP.Checked = Hardware_Specific.Port_B.VCP;
                form.rb_FT4232H_PortB_D2XX.Checked = Hardware_Specific.Port_B.D2XX;
                form.chb_FT4232H_PortB_RI.Checked = Hardware_Specific.Port_B.RI_RS485;

                // Port C
                form.rb_FT4232H_PortC_VCP.Checked = Hardware_Specific.Port_C.VCP;
                form.rb_FT4232H_PortC_D2XX.Checked = Hardware_Specific.Port_C.D2XX;
                form.chb_FT4232H_PortC_RI.Checked = Hardware_Specific.Port_C.RI_RS485;

                // Port D
                form.rb_FT4232H_PortD_VCP.Checked = Hardware_Specific.Port_D.VCP;
                form.rb_FT4232H_PortD_D2XX.Checked = Hardware_Specific.Port_D.D2XX;
                form.chb_FT4232H_PortD_RI.Checked = Hardware_Specific.Port_D.RI_RS485;

                // Group A
                form.chb_FT4232H_PortA_Slew.Checked = Hardware_Specific.IO_Pins.Group_A.SlowSlew;
                form.chb_FT4232H_PortA_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_A.Schmitt;
                // Drive is stored as a string, so the combo box is set by its text rather than by
                // an index.
                form.cb_FT4232H_PortA_Drive.Text = Hardware_Specific.IO_Pins.Group_A.Drive;
                
                // Group B
                form.chb_FT4232H_PortB_Slew.Checked = Hardware_Specific.IO_Pins.Group_B.SlowSlew;
                form.chb_FT4232H_PortB_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_B.Schmitt;
                form.cb_FT4232H_PortB_Drive.Text = Hardware_Specific.IO_Pins.Group_B.Drive;
                
                // Group C
                form.chb_FT4232H_PortC_Slew.Checked = Hardware_Specific.IO_Pins.Group_C.SlowSlew;
                form.chb_FT4232H_PortC_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_C.Schmitt;
                form.cb_FT4232H_PortC_Drive.Text = Hardware_Specific.IO_Pins.Group_C.Drive;
                
                // Group D
                form.chb_FT4232H_PortD_Slew.Checked = Hardware_Specific.IO_Pins.Group_D.SlowSlew;
                form.chb_FT4232H_PortD_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_D.Schmitt;
                form.cb_FT4232H_PortD_Drive.Text = Hardware_Specific.IO_Pins.Group_D.Drive;
            } catch { }
        }

        #region Help Panels

        /// <summary>
        /// Gives a tree node built from the serialized XML a Panels tag that pairs a form panel
        /// with help text, chosen by the node's element name. Child settings such as VCP or Drive
        /// appear under every port or group, so the parent element's name picks which port or group
        /// panel is shown; any parent other than A, B or C falls through to the D panel. Names that
        /// are not listed leave tn.Tag unchanged.
        /// </summary>
        private void ParseFT4232H(XmlNode xmlNode, ref TreeNode tn, FTDIreprogrammer f)
        {
            switch (xmlNode.Name) {
                case "Hardware_Specific":
                    tn.Tag = new Panels(f.p4232H_hardspec, "Hardware Specific Settings\r\r" +
                        "Hardware specific settings for this device type.");
                    break;
                case "Port_A":
                    tn.Tag = new Panels(f.p4232H_A, "Port A\r\r" +
                        "This device has 4 independently configurable ports available.  Expand for options.");
                    break;
                case "Port_B":
                    tn.Tag = new Panels(f.p4232H_B, "Port B\r\r" +
                        "This device has 4 independently configurable ports available.  Expand for options.");
                    break;
                case "Port_C":
                    tn.Tag = new Panels(f.p4232H_C, "Port C\r\r" +
                        "This device has 4 independently configurable ports available.  Expand for options.");
                    break;
                case "Port_D":
                    tn.Tag = new Panels(f.p4232H_D, "Port D\r\r" +
                        "This device has 4 independently configurable ports available.  Expand for options.");
                    break;
                // TPRDRV sits directly under Hardware_Specific, so it shares that element's panel.
                case "TPRDRV":
                    tn.Tag = new Panels(f.p4232H_hardspec, 
                        "TPRDRV\r\r" +
                        "This function allows for fine tuning modification to " +
                        "the rise and fall times of the USB signal lines.  The rise and fall times of the " +
                        "USB signals can be system dependant.  This function allows some minor change of " +
                        "these times without the need to modify any hardware.  Please refer to the device " +
                        "data sheet for further information.");
                    break;
                case "VCP":
                    // The node must have a parent element, because the parent's name decides which
                    // port panel is used.
                    if (xmlNode.ParentNode.Name == "Port_A") {
                        tn.Tag = new Panels(f.p4232H_A,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else if (xmlNode.ParentNode.Name == "Port_B") {
                        tn.Tag = new Panels(f.p4232H_B,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else if (xmlNode.ParentNode.Name == "Port_C") {
                        tn.Tag = new Panels(f.p4232H_C,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else {
                        tn.Tag = new Panels(f.p4232H_D,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    }
                    break;
                case "D2XX":
                    if (xmlNode.ParentNode.Name == "Port_A") {
                        tn.Tag = new Panels(f.p4232H_A,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else if (xmlNode.ParentNode.Name == "Port_B") {
                        tn.Tag = new Panels(f.p4232H_B,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else if (xmlNode.ParentNode.Name == "Port_C") {
                        tn.Tag = new Panels(f.p4232H_C,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else {
                        tn.Tag = new Panels(f.p4232H_D,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    }
                    break;
                // RI_RS485 picks its port panel the same way as VCP and D2XX and shows the same
                // driver help text.
                case "RI_RS485":
                    if (xmlNode.ParentNode.Name == "Port_A") {
                        tn.Tag = new Panels(f.p4232H_A,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else if (xmlNode.ParentNode.Name == "Port_B") {
                        tn.Tag = new Panels(f.p4232H_B,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else if (xmlNode.ParentNode.Name == "Port_C") {
                        tn.Tag = new Panels(f.p4232H_C,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    } else {
                        tn.Tag = new Panels(f.p4232H_D,
                            "Virtual COM Port / D2XX\r\r" +
                            "The driver that is installed and used by each channel can be set " +
                            "by selecting Virtual COM Port or D2XX Direct option.");
                    }
                    break;
                // The IO_Pins node gets help text but no panel of its own; each group below it has
                // one.
                case "IO_Pins":
                    tn.Tag = new Panels(null, "IO Pins\r\r" +
                        "The device has 4 independently configurable IO pins.  Expand the " +
                        "tree for further options.");
                    break;
                case "Group_A":
                    tn.Tag = new Panels(f.p4232H_IO_A, "IO Pins\r\r" +
                        "The device has 4 independently configurable IO pins.  Expand the " +
                        "tree for further options.");
                    break;
                case "Group_B":
                    tn.Tag = new Panels(f.p4232H_IO_B, "IO Pins\r\r" +
                        "The device has 4 independently configurable IO pins.  Expand the " +
                        "tree for further options.");
                    break;
                case "Group_C":
                    tn.Tag = new Panels(f.p4232H_IO_C, "IO Pins\r\r" +
                        "The device has 4 independently configurable IO pins.  Expand the " +
                        "tree for further options.");
                    break;
                case "Group_D":
                    tn.Tag = new Panels(f.p4232H_IO_D, "IO Pins\r\r" +
                        "The device has 4 independently configurable IO pins.  Expand the " +
                        "tree for further options.");
                    break;
                // Slew, Schmitt and Drive nodes choose among the four group panels by parent name,
                // with D taking any parent other than A, B or C.
                case "SlowSlew":
                    if (xmlNode.ParentNode.Name == "Group_A") {
                        tn.Tag = new Panels(f.p4232H_IO_A,
                            "Slow Slew\r\r" +
                            "The slow slew function can be selected for slower output driver.");
                    } else if (xmlNode.ParentNode.Name == "Group_B") {
                        tn.Tag = new Panels(f.p4232H_IO_B,
                            "Slow Slew\r\r" +
                            "The slow slew function can be selected for slower output driver.");
                    } else if (xmlNode.ParentNode.Name == "Group_C") {
                        tn.Tag = new Panels(f.p4232H_IO_C,
                            "Slow Slew\r\r" +
                            "The slow slew function can be selected for slower output driver.");
                    } else {
                        tn.Tag = new Panels(f.p4232H_IO_D,
                            "Slow Slew\r\r" +
                            "The slow slew function can be selected for slower output driver.");
                    }
                    break;
                case "Schmitt":
                    if (xmlNode.ParentNode.Name == "Group_A") {
                        tn.Tag = new Panels(f.p4232H_IO_A,
                            "Schmitt Input\r\r" +
                            "Used to implement Schmitt trigger function to input pins.");
                    } else if (xmlNode.ParentNode.Name == "Group_B") {
                        tn.Tag = new Panels(f.p4232H_IO_B,
                            "Schmitt Input\r\r" +
                            "Used to implement Schmitt trigger function to input pins.");
                    } else if (xmlNode.ParentNode.Name == "Group_C") {
                        tn.Tag = new Panels(f.p4232H_IO_C,
                            "Schmitt Input\r\r" +
                            "Used to implement Schmitt trigger function to input pins.");
                    } else {
                        tn.Tag = new Panels(f.p4232H_IO_D,
                            "Schmitt Input\r\r" +
                            "Used to implement Schmitt trigger function to input pins.");
                    }
                    break;
                case "Drive":
                    if (xmlNode.ParentNode.Name == "Group_A") {
                        tn.Tag = new Panels(f.p4232H_IO_A,
                            "Drive Current\r\r" +
                            "The IO pin driving capability can be set: 4mA, 8mA, 12mA or 16mA.");
                    } else if (xmlNode.ParentNode.Name == "Group_B") {
                        tn.Tag = new Panels(f.p4232H_IO_B,
                            "Drive Current\r\r" +
                            "The IO pin driving capability can be set: 4mA, 8mA, 12mA or 16mA.");
                    } else if (xmlNode.ParentNode.Name == "Group_C") {
                        tn.Tag = new Panels(f.p4232H_IO_C,
                            "Drive Current\r\r" +
                            "The IO pin driving capability can be set: 4mA, 8mA, 12mA or 16mA.");
                    } else {
                        tn.Tag = new Panels(f.p4232H_IO_D,
                            "Drive Current\r\r" +
                            "The IO pin driving capability can be set: 4mA, 8mA, 12mA or 16mA.");
                    }
                    break;
            }
        }
        #endregion


        #endregion

        #region Parse EEPROM for Init values

        /// <summary>
        /// Decodes words read from the chip into the device's properties and always returns true. A
        /// blank EEPROM takes the defaults instead, and nothing in dataRead is read. Words 0x00 to
        /// 0x09, 0x0B and the string area are indexed with no length check, so dataRead must reach
        /// every index used, including wherever the string pointers lead.
        /// </summary>
        public override bool ParseEEPROM(ushort[] dataRead)
        {
            if (EEPROMBlank) {
                DefaultFT4232H();
                return true;
            }

            // Word 0 holds one VCP bit per port
            ushort vcpA = (ushort)((dataRead[0] & 0x0008) >> 3);
            // Example: word 0 = 0x0808 has bits 3 and 11 set, so ports A and B go to VCP, while
            // bits 7 and 15 are clear, so ports C and D go to D2XX. Going up from bit 3, the bit
            // order is A, C, B, D.
            if (vcpA == 0x01) {
                Hardware_Specific.Port_A.VCP = true;
                Hardware_Specific.Port_A.D2XX = false;
            } else {
                Hardware_Specific.Port_A.VCP = false;
                Hardware_Specific.Port_A.D2XX = true;
            }
            ushort vcpC = (ushort)((dataRead[0] & 0x0080) >> 7);
            if (vcpC == 0x01) {
                Hardware_Specific.Port_C.VCP = true;
                Hardware_Specific.Port_C.D2XX = false;
            } else {
                Hardware_Specific.Port_C.VCP = false;
                Hardware_Specific.Port_C.D2XX = true;
            }
            ushort vcpB = (ushort)((dataRead[0] & 0x0800) >> 11);
            if (vcpB == 0x01) {
                Hardware_Specific.Port_B.VCP = true;
                Hardware_Specific.Port_B.D2XX = false;
            } else {
                Hardware_Specific.Port_B.VCP = false;
                Hardware_Specific.Port_B.D2XX = true;
            }
            ushort vcpD = (ushort)((dataRead[0] & 0x8000) >> 15);
            if (vcpD == 0x01) {
                Hardware_Specific.Port_D.VCP = true;
                Hardware_Specific.Port_D.D2XX = false;
            } else {
                Hardware_Specific.Port_D.VCP = false;
                Hardware_Specific.Port_D.D2XX = true;
            }

            // VID and PID are kept as four uppercase hex digits; for example, a word of 0x6011
            // becomes "6011". This is the form the comparisons below and DataEEPROM's parse
            // expect.
            USB_Device_Descriptor.idVendor = dataRead[0x01].ToString("X4");
            USB_Device_Descriptor.idProduct = dataRead[0x02].ToString("X4");

            // VID_PID is 0 when both values match the defaults, 1 when only the VID matches, and 2
            // otherwise. It starts at 2 so the checks below only need to lower it.
            USB_Device_Descriptor.VID_PID = 2;
            if (USB_Device_Descriptor.idVendor == FTDI_Default_VID && USB_Device_Descriptor.idProduct == DEFAULT_PID) {
                USB_Device_Descriptor.VID_PID = 0;
            } else if (USB_Device_Descriptor.idVendor == FTDI_Default_VID) {
                USB_Device_Descriptor.VID_PID = 1;
            }

            // Words 0x04 and 0x05 are decoded by the shared helpers. Word 0x05 is then read again
            // here for the TXDEN bits in its top four bits.
            GetUSBConfig(dataRead[0x04]);
            GetDeviceControl(dataRead[0x05]);

            /* Interpret the Device Control */
            if ((dataRead[0x05] & A_TXDEN) == A_TXDEN) {
                // A set bit turns RI_RS485 on. A clear bit assigns nothing, so the flag keeps
                // whatever value it had before the call.
                Hardware_Specific.Port_A.RI_RS485 = true;
            }
            if ((dataRead[0x05] & B_TXDEN) == B_TXDEN) {
                Hardware_Specific.Port_B.RI_RS485 = true;
            }
            if ((dataRead[0x05] & C_TXDEN) == C_TXDEN) {
                Hardware_Specific.Port_C.RI_RS485 = true;
            }
            if ((dataRead[0x05] & D_TXDEN) == D_TXDEN) {
                Hardware_Specific.Port_D.RI_RS485 = true;
            }

            // Interpret the Driver Control
            ushort driveCurrentA = (ushort)(dataRead[0x06] & A_DRIVE_CURRENT);
            // Word 0x06 holds one four-bit field per group, from A in bits 0 to 3 up to D in bits
            // 12 to 15. In each field, the low two bits are the drive code, bit 2 is the slew bit
            // and bit 3 is Schmitt. Example: 0x0E25 gives A = 0x5 (8mA, slew set), B = 0x2 (12mA),
            // C = 0xE (12mA, slew and Schmitt set) and D = 0x0 (4mA). The masked code can only be
            // 0 to 3, so one case always matches.
            switch (driveCurrentA) {
                case 0x00:
                    Hardware_Specific.IO_Pins.Group_A.Drive = "4mA";
                    break;
                case 0x01:
                    Hardware_Specific.IO_Pins.Group_A.Drive = "8mA";
                    break;
                case 0x02:
                    Hardware_Specific.IO_Pins.Group_A.Drive = "12mA";
                    break;
                case 0x03:
                    Hardware_Specific.IO_Pins.Group_A.Drive = "16mA";
                    break;
            }

            ushort fastSlewA = (ushort)(dataRead[0x06] & A_FAST_SLEW);
            // The bit named FAST_SLEW is read into SlowSlew, and a set bit gives SlowSlew true.
            // This matches DataEEPROM, which sets the same bit when SlowSlew is on.
            if (fastSlewA != A_FAST_SLEW) {
                Hardware_Specific.IO_Pins.Group_A.SlowSlew = false;
            } else {
                Hardware_Specific.IO_Pins.Group_A.SlowSlew = true;
            }

            ushort schmittInputA = (ushort)(dataRead[0x06] & A_SCHMITT_INPUT);
            if (schmittInputA != A_SCHMITT_INPUT) {
                Hardware_Specific.IO_Pins.Group_A.Schmitt = false;
            } else {
                Hardware_Specific.IO_Pins.Group_A.Schmitt = true;
            }

            // B's field is shifted down by 4 so that the same 0 to 3 codes apply; C and D shift by
            // 8 and 12.
            ushort driveCurrentB = (ushort)((dataRead[0x06] & B_DRIVE_CURRENT) >> 4);
            switch (driveCurrentB) {
                case 0x00:
                    Hardware_Specific.IO_Pins.Group_B.Drive = "4mA";
                    break;
                case 0x01:
                    Hardware_Specific.IO_Pins.Group_B.Drive = "8mA";
                    break;
                case 0x02:
                    Hardware_Specific.IO_Pins.Group_B.Drive = "12mA";
                    break;
                case 0x03:
                    Hardware_Specific.IO_Pins.Group_B.Drive = "16mA";
                    break;
            }

            // The slew and Schmitt bits are tested in place against their masks, so no shift is
            // needed.
            ushort fastSlewB = (ushort)(dataRead[0x06] & B_FAST_SLEW);
            if (fastSlewB != B_FAST_SLEW) {
                Hardware_Specific.IO_Pins.Group_B.SlowSlew = false;
            } else {
                Hardware_Specific.IO_Pins.Group_B.SlowSlew = true;
            }

            ushort schmittInputB = (ushort)(dataRead[0x06] & B_SCHMITT_INPUT);
            if (schmittInputB != B_SCHMITT_INPUT) {
                Hardware_Specific.IO_Pins.Group_B.Schmitt = false;
            } else {
                Hardware_Specific.IO_Pins.Group_B.Schmitt = true;
            }

            ushort driveCurrentC = (ushort)((dataRead[0x06] & C_DRIVE_CURRENT) >> 8);
            switch (driveCurrentC) {
                case 0x00:
                    Hardware_Specific.IO_Pins.Group_C.Drive = "4mA";
                    break;
                case 0x01:
                    Hardware_Specific.IO_Pins.Group_C.Drive = "8mA";
                    break;
                case 0x02:
                    Hardware_Specific.IO_Pins.Group_C.Drive = "12mA";
                    break;
                case 0x03:
                    Hardware_Specific.IO_Pins.Group_C.Drive = "16mA";
                    break;
            }

            ushort fastSlewC = (ushort)(dataRead[0x06] & C_FAST_SLEW);
            if (fastSlewC != C_FAST_SLEW) {
                Hardware_Specific.IO_Pins.Group_C.SlowSlew = false;
            } else {
                Hardware_Specific.IO_Pins.Group_C.SlowSlew = true;
            }

            ushort schmittInputC = (ushort)(dataRead[0x06] & C_SCHMITT_INPUT);
            if (schmittInputC != C_SCHMITT_INPUT) {
                Hardware_Specific.IO_Pins.Group_C.Schmitt = false;
            } else {
                Hardware_Specific.IO_Pins.Group_C.Schmitt = true;
            }

            // D's field is the top nibble, so masking with 0x3000 and shifting by 12 leaves just
            // the two drive bits.
            ushort driveCurrentD = (ushort)((dataRead[0x06] & D_DRIVE_CURRENT) >> 12);
            switch (driveCurrentD) {
                case 0x00:
                    Hardware_Specific.IO_Pins.Group_D.Drive = "4mA";
                    break;
                case 0x01:
                    Hardware_Specific.IO_Pins.Group_D.Drive = "8mA";
                    break;
                case 0x02:
                    Hardware_Specific.IO_Pins.Group_D.Drive = "12mA";
                    break;
                case 0x03:
                    Hardware_Specific.IO_Pins.Group_D.Drive = "16mA";
                    break;
            }

            ushort fastSlewD = (ushort)(dataRead[0x06] & D_FAST_SLEW);
            if (fastSlewD != D_FAST_SLEW) {
                Hardware_Specific.IO_Pins.Group_D.SlowSlew = false;
            } else {
                Hardware_Specific.IO_Pins.Group_D.SlowSlew = true;
            }

            ushort schmittInputD = (ushort)(dataRead[0x06] & D_SCHMITT_INPUT);
            if (schmittInputD != D_SCHMITT_INPUT) {
                Hardware_Specific.IO_Pins.Group_D.Schmitt = false;
            } else {
                Hardware_Specific.IO_Pins.Group_D.Schmitt = true;
            }

            // Bits 4 and 3 of word 0x0B are shifted down to a value of 0 to 3; for example, 0x0010
            // gives 2. The mask limits the result to that range.
            ushort tprdrv = (ushort)((dataRead[0x0B] & TPRDRV) >> 3);
            if (tprdrv < 4) {
                Hardware_Specific.TPRDRV = tprdrv;
            } else {
                Hardware_Specific.TPRDRV = 0;
            }

            /* Parse the Device String Descriptors to get the Serial Number etc. */
            int stringEnd = 0;

            int manuPointer = 0;
            int prodDescPointer = 0;
            int serialPointer = 0;
            // For a TYPE_46 EEPROM, the low byte of each of words 0x07 to 0x09 is reduced to a
            // word index by subtracting 0x80 and halving. For example, 0x9A gives (0x9A - 0x80) /
            // 2 = 13 = 0x0D, which is the first string word DataEEPROM uses for this type. Other
            // types use the base class's GetStringPointer.
            if (EEPROMType == FTDevice.EEPROM.TYPE_46) {
                manuPointer = ((dataRead[0x07] & 0x00FF) - 0x80) / 2;
                prodDescPointer = ((dataRead[0x08] & 0x00FF) - 0x80) / 2;
                serialPointer = ((dataRead[0x09] & 0x00FF) - 0x80) / 2;
            } else {
                manuPointer = GetStringPointer(dataRead[0x07]);
                prodDescPointer = GetStringPointer(dataRead[0x08]);
                serialPointer = GetStringPointer(dataRead[0x09]);
            }

            // stringEnd is passed by reference through all three reads, so they share one running
            // end position. The serial number prefix is taken only after all three strings have
            // been set.
            USB_String_Descriptors.Manufacturer = GetStringDescriptor(manuPointer, dataRead, ref stringEnd);
            USB_String_Descriptors.Product_Description = GetStringDescriptor(prodDescPointer, dataRead, ref stringEnd);
            USB_String_Descriptors.SerialNumber = GetStringDescriptor(serialPointer, dataRead, ref stringEnd);
            USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

            return true;
        }
        #endregion

        #region Data for EEPROM

        /// <summary>
        /// Packs Hardware_Specific and the USB settings into a new array of EEPROMSize words. C#
        /// starts the array at zero, so any word not written here stays 0. Word 0x0C and the
        /// checksum are written last, after every other word is in place.
        /// </summary>
        public override ushort[] DataEEPROM()
        {
            ushort[] data = new ushort[EEPROMSize];

            data[0x00] = 0x0000;
            // Uses the same bit layout that ParseEEPROM reads: A bit 3, C bit 7, B bit 11, D bit
            // 15. Only VCP is consulted, so D2XX has no effect on the written data; all four ports
            // on VCP give 0x8888.
            if (Hardware_Specific.Port_A.VCP) {
                data[0x00] |= 0x0008;
            }
            if (Hardware_Specific.Port_C.VCP) {
                data[0x00] |= 0x0080;
            }
            if (Hardware_Specific.Port_B.VCP) {
                data[0x00] |= 0x0800;
            }
            if (Hardware_Specific.Port_D.VCP) {
                data[0x00] |= 0x8000;
            }

            // Int32.Parse with HexNumber throws FormatException for text that is not hex, and the
            // ushort cast keeps only the low 16 bits of a larger value. For example, "6011" gives
            // 0x6011.
            data[0x01] = (ushort)Int32.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber);
            data[0x02] = (ushort)Int32.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber);

            data[0x03] = 0x0800;

            // SetDeviceControl fills word 0x05 first. The TXDEN bits are ORed in afterwards, so
            // its write cannot clear them.
            SetUSBConfig(ref data[0x04]);
            SetDeviceControl(ref data[0x05]);

            if (Hardware_Specific.Port_A.RI_RS485) {
                data[0x05] = (ushort)(data[0x05] | A_TXDEN);
            }
            if (Hardware_Specific.Port_B.RI_RS485) {
                data[0x05] = (ushort)(data[0x05] | B_TXDEN);
            }
            if (Hardware_Specific.Port_C.RI_RS485) {
                data[0x05] = (ushort)(data[0x05] | C_TXDEN);
            }
            if (Hardware_Specific.Port_D.RI_RS485) {
                data[0x05] = (ushort)(data[0x05] | D_TXDEN);
            }

            data[0x06] = 0x0000;
            // A drive string not found in DRIVE_STRENGTH gives -1, which is replaced with 0, so
            // unknown or null text is written as 4mA.
            short group_A = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_A.Drive);
            if (group_A == -1) {
                group_A = 0;
            }
            // Group A sits in bits 0 to 3, so its code needs no shift.
            data[0x06] |= (ushort)group_A;
            if (Hardware_Specific.IO_Pins.Group_A.SlowSlew) {
                data[0x06] |= A_FAST_SLEW;
            }
            if (Hardware_Specific.IO_Pins.Group_A.Schmitt) {
                data[0x06] |= A_SCHMITT_INPUT;
            }

            short group_B = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_B.Drive);
            if (group_B == -1) {
                group_B = 0;
            }
            // Each group's code is shifted into its own four-bit field: B by 4, C by 8 and D by
            // 12. For example, C at "12mA" is index 2, and 2 << 8 = 0x0200; with SlowSlew on,
            // 0x0400 is added for 0x0600. The largest value, 3 << 12 = 0x3000, still fits in a
            // short.
            group_B <<= 4;
            data[0x06] |= (ushort)group_B;
            if (Hardware_Specific.IO_Pins.Group_B.SlowSlew) {
                data[0x06] |= B_FAST_SLEW;
            }
            if (Hardware_Specific.IO_Pins.Group_B.Schmitt) {
                data[0x06] |= B_SCHMITT_INPUT;
            }

            short group_C = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_C.Drive);
            if (group_C == -1) {
                group_C = 0;
            }
            group_C <<= 8;
            data[0x06] |= (ushort)group_C;
            if (Hardware_Specific.IO_Pins.Group_C.SlowSlew) {
                data[0x06] |= C_FAST_SLEW;
            }
            if (Hardware_Specific.IO_Pins.Group_C.Schmitt) {
                data[0x06] |= C_SCHMITT_INPUT;
            }

            short group_D = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_D.Drive);
            if (group_D == -1) {
                group_D = 0;
            }
            group_D <<= 12;
            data[0x06] |= (ushort)group_D;
            if (Hardware_Specific.IO_Pins.Group_D.SlowSlew) {
                data[0x06] |= D_FAST_SLEW;
            }
            if (Hardware_Specific.IO_Pins.Group_D.Schmitt) {
                data[0x06] |= D_SCHMITT_INPUT;
            }

            // Strings start at word 0x4D, or at 0x0D for a TYPE_46 EEPROM. stringAddress is passed
            // by reference so each string lands after the previous one, and pointer words 0x07,
            // 0x08 and 0x09 record where each one begins.
            bool EEPROM_46 = false;
            int stringAddress = 0x4D;
            if (EEPROMType == FTDevice.EEPROM.TYPE_46) {
                stringAddress = 0x0D;
                EEPROM_46 = true;
            }
            // The manufacturer is placed first, then the product description, then the serial
            // number, so changing the call order changes where each string lands.
            SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref data, ref stringAddress, 0x07, EEPROM_46);
            SetStringDescriptor(USB_String_Descriptors.Product_Description, ref data, ref stringAddress, 0x08, EEPROM_46);
            // With the serial number disabled, SetStringDescriptor is not called for pointer word
            // 0x09.
            if (USB_String_Descriptors.SerialNumber_Enabled) {
                SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref data, ref stringAddress, 0x09, EEPROM_46);
            }

            // Reverses ParseEEPROM's decode: a TPRDRV of n goes to bits 4 and 3 as n << 3, and any
            // value above 3 writes 0. The whole of word 0x0B is assigned, so any earlier content
            // in it is replaced.
            switch (Hardware_Specific.TPRDRV) {
                case 0: data[0x0B] = 0x0000;
                    break;
                case 1: data[0x0B] = 0x0008;
                    break;
                case 2: data[0x0B] = 0x0010;
                    break;
                case 3: data[0x0B] = 0x0018;
                    break;
                default: data[0x0B] = 0x0000;
                    break;
            }

            // The enum value of the EEPROM type goes into word 0x0C, the index that
            // EEPROM_SIZE_LOCATION names.
            data[0x0C] = (ushort)EEPROMType;
            // The checksum goes in the last word, which is 127 for 128 words. It is computed only
            // after all other words are written, so it covers their final values.
            ChecksumLocation = EEPROMSize - 1;
            CalculateChecksum(data);
            return data;
        }

        /// <summary>
        /// Builds the word array and writes it starting at address 0. Returns 0 when ProgramEEPROM
        /// reports success and 5 otherwise.
        /// </summary>
        public override byte ProgramDevice(FTDI d2xx)
        {
            ushort[] data = DataEEPROM();
            bool status = ProgramEEPROM(d2xx, data, 0);
            if (status) {
                return 0;
            }
            return 5;
        }
        #endregion

        #region FT4232H Hardware Specific Type Class

        /// <summary>
        /// Hardware-specific settings of the chip, serialized as nested XML elements whose names
        /// are the ones ParseFT4232H handles. Every child object is created together with its
        /// field, so a new instance never has a null port or group.
        /// </summary>
        public class FT_Hardware_Specific
        {
            /// <summary>
            /// Holds a value of 0 to 3 for bits 4 and 3 of word 0x0B; DataEEPROM writes any value
            /// above 3 as 0.
            /// </summary>
            public ushort TPRDRV { get; set; }

            FT_Port_A portA = new FT_Port_A();
            public FT_Port_A Port_A {
                get { return portA; }
                set { portA = value; }
            }

            FT_Port_B portB = new FT_Port_B();
            public FT_Port_B Port_B {
                get { return portB; }
                set { portB = value; }
            }

            FT_Port_C portC = new FT_Port_C();
            public FT_Port_C Port_C {
                get { return portC; }
                set { portC = value; }
            }

            FT_Port_D portD = new FT_Port_D();
            public FT_Port_D Port_D {
                get { return portD; }
                set { portD = value; }
            }

            FT_IO_Pins io_pins = new FT_IO_Pins();
            public FT_IO_Pins IO_Pins {
                get { return io_pins; }
                set { io_pins = value; }
            }

            /// <summary>
            /// The four port classes have the same members. VCP and D2XX are separate flags that
            /// ParseEEPROM and DefaultFT4232H keep opposite, while DataEEPROM writes only VCP.
            /// RI_RS485 maps to the port's TXDEN bit in word 0x05.
            /// </summary>
            public class FT_Port_A
            {
                public bool VCP { get; set; }
                public bool D2XX { get; set; }
                public bool RI_RS485 { get; set; }
            }

            public class FT_Port_B
            {
                public bool VCP { get; set; }
                public bool D2XX { get; set; }
                public bool RI_RS485 { get; set; }
            }

            public class FT_Port_C
            {
                public bool VCP { get; set; }
                public bool D2XX { get; set; }
                public bool RI_RS485 { get; set; }
            }

            public class FT_Port_D
            {
                public bool VCP { get; set; }
                public bool D2XX { get; set; }
                public bool RI_RS485 { get; set; }
            }

            /// <summary>
            /// Holds the four IO groups, each of which maps to one four-bit field of word 0x06.
            /// </summary>
            public class FT_IO_Pins
            {
                /// <summary>
                /// Each group object is created together with its field, so DeviceConstructor can
                /// write Drive without a null check.
                /// </summary>
                FT_Group_A group_a = new FT_Group_A();
                public FT_Group_A Group_A {
                    get { return group_a; }
                    set { group_a = value; }
                }

                FT_Group_B group_b = new FT_Group_B();
                public FT_Group_B Group_B {
                    get { return group_b; }
                    set { group_b = value; }
                }

                FT_Group_C group_c = new FT_Group_C();
                public FT_Group_C Group_C {
                    get { return group_c; }
                    set { group_c = value; }
                }

                FT_Group_D group_d = new FT_Group_D();
                public FT_Group_D Group_D {
                    get { return group_d; }
                    set { group_d = value; }
                }

                /// <summary>
                /// Drive holds one of the DRIVE_STRENGTH strings, and SlowSlew and Schmitt map to
                /// bits 2 and 3 of the group's field. Groups B to D repeat the same members.
                /// </summary>
                public class FT_Group_A
                {
                    public bool SlowSlew { get; set; }
                    public bool Schmitt { get; set; }
                    public string Drive { get; set; }
                }

                public class FT_Group_B
                {
                    public bool SlowSlew { get; set; }
                    public bool Schmitt { get; set; }
                    public string Drive { get; set; }
                }

                public class FT_Group_C
                {
                    public bool SlowSlew { get; set; }
                    public bool Schmitt { get; set; }
                    public string Drive { get; set; }
                }

                public class FT_Group_D
                {
                    public bool SlowSlew { get; set; }
                    public bool Schmitt { get; set; }
                    public string Drive { get; set; }
                }
            }
        }
        #endregion
    }
}
