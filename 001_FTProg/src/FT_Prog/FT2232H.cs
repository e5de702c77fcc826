/*
 * Models an FT2232H chip's settings and converts them between three forms: an XML tree rooted at
 * FT_EEPROM, the 16-bit EEPROM word array, and the controls of the FTDIreprogrammer form.
 * ParseEEPROM decodes a word array into the nested Hardware_Specific objects, and DataEEPROM
 * encodes them back using the same bit layout. ProgramDevice then hands DataEEPROM's output to
 * ProgramEEPROM. Every constructor sets the chip type, then copies or builds the common data, then
 * applies DeviceConstructor defaults, and finally installs ParseFT2232H as the XML_Parse hook.
 * DRIVE_STRENGTH is shared state: its list index is the 2-bit drive-current code.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.Windows.Forms;
using System.Collections.Generic;

using FTD2XX_NET;

namespace FT_Prog {
  /// <summary>
  /// Methods and subclasses to interface with an FT2232H USB Full-Speed Hi-Speed
  /// Dual UART/FIFO IC.
  /// </summary>
  [XmlRoot("FT_EEPROM")]
  public class FT2232H : FTDevice {

    #region Constants

    /// <summary>
    /// Passed to NewFTDevice by the constructor that takes an FTDI handle and a location ID.
    /// </summary>
    private const byte EEPROM_SIZE_LOCATION = 0x0C;
    /// <summary>
    /// Compared as a string with the idProduct that ParseEEPROM formats with "X4", so it must stay
    /// four uppercase hex digits to match. It is also returned by DefaultPID, and Copy fills it in
    /// when VID_PID is 0.
    /// </summary>
    private const string DEFAULT_PID = "6010";

    /// <summary>
    /// Bit masks for IO-pin word 6. Each group takes one nibble: two drive-current bits, then slow
    /// slew, then Schmitt. AH, BL and BH repeat AL's layout shifted left by 4, 8 and 12.
    /// ParseEEPROM and DataEEPROM write these same masks as literals.
    /// </summary>
    private const ushort AL_DRIVE_CURRENT = 0x0003;
    private const ushort AL_FAST_SLEW = 0x0004;
    private const ushort AL_SCHMITT_INPUT = 0x0008;
    private const ushort AH_DRIVE_CURRENT = 0x0030;
    private const ushort AH_FAST_SLEW = 0x0040;
    private const ushort AH_SCHMITT_INPUT = 0x0080;
    private const ushort BL_DRIVE_CURRENT = 0x0300;
    private const ushort BL_FAST_SLEW = 0x0400;
    private const ushort BL_SCHMITT_INPUT = 0x0800;
    private const ushort BH_DRIVE_CURRENT = 0x3000;
    private const ushort BH_FAST_SLEW = 0x4000;
    private const ushort BH_SCHMITT_INPUT = 0x8000;
    /// <summary>
    /// Mask for bits 3 and 4 of word 11. ParseEEPROM masks with it and shifts right by 3 to get a
    /// value of 0 to 3. DataEEPROM writes the value shifted left by 3, so 2 becomes 0x10.
    /// </summary>
    private const ushort TPRDRV = 0x18;

    #endregion

    /// <summary>
    /// The list position is the 2-bit drive code in word 6. DataEEPROM looks up each group's Drive
    /// string with IndexOf, so "12mA" gives 2, and ParseEEPROM stores the same four strings, so
    /// their order must match the codes. XmlIgnore keeps the list out of the saved XML.
    /// </summary>
    [XmlIgnore]
    public List<string> DRIVE_STRENGTH = new List<string>() { "4mA", "8mA", "12mA", "16mA" };

    /// <summary>
    /// The field initializer builds the whole nested settings tree before any constructor body
    /// runs, so DeviceConstructor can assign into the groups and ports directly.
    /// </summary>
    private FT_Hardware_Specific hardware_specific = new FT_Hardware_Specific();

    /// <summary>
    /// The parameterless constructor fixes a 128-word EEPROM of TYPE_56. DataEEPROM allocates
    /// EEPROMSize words, and both the string start index and the TYPE_46 pointer decoding depend on
    /// EEPROMType.
    /// </summary>
    public FT2232H() {
      Chip_Details.Type = "FT2232H";
      EEPROMSize = 128;
      EEPROMType = EEPROM.TYPE_56;

      DeviceConstructor();

      // Each call of this delegate receives one XML node and its TreeNode, and ParseFT2232H
      // attaches the matching FT2232H form panel and help text to that node.
      XML_Parse = ParseFT2232H;
    }


    //
    // FT2232H Constructor
    //
    public FT2232H(FTDevice ft) {
      // With a non-null ft, Copy brings over the common device settings and then resets the
      // FT2232H-specific defaults. With null, only the defaults below apply.
      Chip_Details.Type = "FT2232H";

      // ft is null-checked here, so Copy itself never receives null.
      if (ft != null) {
        this.Copy(ft);
      }

      DeviceConstructor();

      XML_Parse = ParseFT2232H;
    }

    /// <summary>
    /// Builds the object from the device at locID through NewFTDevice, passing
    /// EEPROM_SIZE_LOCATION. DeviceConstructor defaults are then applied on top.
    /// </summary>
    public FT2232H(FTDI d2xx, uint locID) {
      Chip_Details.Type = "FT2232H";

      NewFTDevice(d2xx, locID, EEPROM_SIZE_LOCATION);

      DeviceConstructor();

      XML_Parse = ParseFT2232H;
    }
    /// <summary>
    /// A fixed 47 for this chip. XmlIgnore keeps this computed value out of the serialized
    /// settings.
    /// </summary>
    [XmlIgnore]
    public override ushort stringDescriptorLength { get { return 47; } }

    #region Methods

    /// <summary>
    /// Sets all four IO groups to DRIVE_STRENGTH[0] ("4mA") and marks both ports as UART hardware
    /// with the VCP driver. It only sets these flags to true and never clears the alternatives. On
    /// a freshly built settings object, where every other bool is false, each port therefore ends
    /// with one mode flag and one driver flag set.
    /// </summary>
    private void DeviceConstructor() {
      Hardware_Specific.IO_Pins.Group_AL.Drive = DRIVE_STRENGTH[0];
      Hardware_Specific.IO_Pins.Group_AH.Drive = DRIVE_STRENGTH[0];
      Hardware_Specific.IO_Pins.Group_BL.Drive = DRIVE_STRENGTH[0];
      Hardware_Specific.IO_Pins.Group_BH.Drive = DRIVE_STRENGTH[0];
      Hardware_Specific.Port_A.Driver_A.VCP = true;
      Hardware_Specific.Port_A.Hardware_A.UART = true;
      Hardware_Specific.Port_B.Driver_B.VCP = true;
      Hardware_Specific.Port_B.Hardware_B.UART = true;
    }

    /// <summary>
    /// CopyDevice runs first and DeviceConstructor afterwards, so the FT2232H defaults are laid
    /// over whatever was copied. VID_PID 0 is the state ParseEEPROM assigns for the default vendor
    /// with the default product. A device in that state therefore gets this chip's own default
    /// product ID, "6010".
    /// </summary>
    private void Copy(FTDevice ft) {

      CopyDevice(ft);

      DeviceConstructor();

      if (USB_Device_Descriptor.VID_PID == 0) {
        USB_Device_Descriptor.idProduct = DEFAULT_PID;
      }
    }

    #endregion

    /// <summary>
    /// The public getter and setter let XmlSerializer write and read the nested settings as one
    /// element. All methods in this class reach the settings through this property.
    /// </summary>
    public FT_Hardware_Specific Hardware_Specific {
      get { return this.hardware_specific; }
      set { this.hardware_specific = value; }
    }

    /// <summary>
    /// Returns "6010", the same PID that ParseEEPROM compares against to decide VID_PID.
    /// </summary>
    public override string DefaultPID() {
      return DEFAULT_PID;
    }

    /// <summary>
    /// These are the factory settings ParseEEPROM applies when the EEPROM is blank. Unlike
    /// DeviceConstructor, this method explicitly clears every alternative flag. Whatever state the
    /// object held, both ports end as UART with VCP, bus suspend is off, TPRDRV is 0, and every
    /// group is 4mA with slow slew and Schmitt off.
    /// </summary>
    private void DefaultFT2232H() {
      Hardware_Specific.Suspend_DBUS7 = false;
      Hardware_Specific.TPRDRV = 0;
      Hardware_Specific.Port_A.Hardware_A.UART = true;
      Hardware_Specific.Port_A.Hardware_A._245FIFO = false;
      Hardware_Specific.Port_A.Hardware_A.CPUFIFO = false;
      Hardware_Specific.Port_A.Hardware_A.OPTO = false;
      Hardware_Specific.Port_A.Driver_A.VCP = true;
      Hardware_Specific.Port_A.Driver_A.D2XX = false;
      Hardware_Specific.Port_B.Hardware_B.UART = true;
      Hardware_Specific.Port_B.Hardware_B._245FIFO = false;
      Hardware_Specific.Port_B.Hardware_B.CPUFIFO = false;
      Hardware_Specific.Port_B.Hardware_B.OPTO = false;
      Hardware_Specific.Port_B.Driver_B.VCP = true;
      Hardware_Specific.Port_B.Driver_B.D2XX = false;
      Hardware_Specific.IO_Pins.Group_AL.SlowSlew = false;
      Hardware_Specific.IO_Pins.Group_AL.Schmitt = false;
      Hardware_Specific.IO_Pins.Group_AL.Drive = "4mA";
      Hardware_Specific.IO_Pins.Group_AH.SlowSlew = false;
      Hardware_Specific.IO_Pins.Group_AH.Schmitt = false;
      Hardware_Specific.IO_Pins.Group_AH.Drive = "4mA";
      Hardware_Specific.IO_Pins.Group_BL.SlowSlew = false;
      Hardware_Specific.IO_Pins.Group_BL.Schmitt = false;
      Hardware_Specific.IO_Pins.Group_BL.Drive = "4mA";
      Hardware_Specific.IO_Pins.Group_BH.SlowSlew = false;
      Hardware_Specific.IO_Pins.Group_BH.Schmitt = false;
      Hardware_Specific.IO_Pins.Group_BH.Drive = "4mA";
    }

    /// <summary>
    /// obj is cast with "as", and the base applyTemplate decides whether the template applies. On
    /// true, every FT2232H-specific value is copied field by field and the method returns true.
    /// Because bools, strings and a ushort are copied rather than object references, this device
    /// keeps its own nested objects and does not share them with the template. On false, nothing
    /// here changes and false is returned.
    /// </summary>
    public override bool ApplyTemplate(object obj) {
      FT2232H ft = obj as FT2232H;
      if (applyTemplate(ft)) {
        Hardware_Specific.Suspend_DBUS7 = ft.Hardware_Specific.Suspend_DBUS7;
        Hardware_Specific.TPRDRV = ft.Hardware_Specific.TPRDRV;
        Hardware_Specific.Port_A.Hardware_A.UART = ft.Hardware_Specific.Port_A.Hardware_A.UART;
        Hardware_Specific.Port_A.Hardware_A.CPUFIFO = ft.Hardware_Specific.Port_A.Hardware_A.CPUFIFO;
        Hardware_Specific.Port_A.Hardware_A._245FIFO = ft.Hardware_Specific.Port_A.Hardware_A._245FIFO;
        Hardware_Specific.Port_A.Hardware_A.OPTO = ft.Hardware_Specific.Port_A.Hardware_A.OPTO;
        Hardware_Specific.Port_A.Driver_A.D2XX = ft.Hardware_Specific.Port_A.Driver_A.D2XX;
        Hardware_Specific.Port_A.Driver_A.VCP = ft.Hardware_Specific.Port_A.Driver_A.VCP;
        Hardware_Specific.Port_B.Hardware_B.UART = ft.Hardware_Specific.Port_B.Hardware_B.UART;
        Hardware_Specific.Port_B.Hardware_B.CPUFIFO = ft.Hardware_Specific.Port_B.Hardware_B.CPUFIFO;
        Hardware_Specific.Port_B.Hardware_B._245FIFO = ft.Hardware_Specific.Port_B.Hardware_B._245FIFO;
        Hardware_Specific.Port_B.Hardware_B.OPTO = ft.Hardware_Specific.Port_B.Hardware_B.OPTO;
        Hardware_Specific.Port_B.Driver_B.D2XX = ft.Hardware_Specific.Port_B.Driver_B.D2XX;
        Hardware_Specific.Port_B.Driver_B.VCP = ft.Hardware_Specific.Port_B.Driver_B.VCP;
        Hardware_Specific.IO_Pins.Group_AL.Schmitt = ft.Hardware_Specific.IO_Pins.Group_AL.Schmitt;
        Hardware_Specific.IO_Pins.Group_AL.SlowSlew = ft.Hardware_Specific.IO_Pins.Group_AL.SlowSlew;
        Hardware_Specific.IO_Pins.Group_AL.Drive = ft.Hardware_Specific.IO_Pins.Group_AL.Drive;
        Hardware_Specific.IO_Pins.Group_AH.Schmitt = ft.Hardware_Specific.IO_Pins.Group_AH.Schmitt;
        Hardware_Specific.IO_Pins.Group_AH.SlowSlew = ft.Hardware_Specific.IO_Pins.Group_AH.SlowSlew;
        Hardware_Specific.IO_Pins.Group_AH.Drive = ft.Hardware_Specific.IO_Pins.Group_AH.Drive;
        Hardware_Specific.IO_Pins.Group_BL.Schmitt = ft.Hardware_Specific.IO_Pins.Group_BL.Schmitt;
        Hardware_Specific.IO_Pins.Group_BL.SlowSlew = ft.Hardware_Specific.IO_Pins.Group_BL.SlowSlew;
        Hardware_Specific.IO_Pins.Group_BL.Drive = ft.Hardware_Specific.IO_Pins.Group_BL.Drive;
        Hardware_Specific.IO_Pins.Group_BH.Schmitt = ft.Hardware_Specific.IO_Pins.Group_BH.Schmitt;
        Hardware_Specific.IO_Pins.Group_BH.SlowSlew = ft.Hardware_Specific.IO_Pins.Group_BH.SlowSlew;
        Hardware_Specific.IO_Pins.Group_BH.Drive = ft.Hardware_Specific.IO_Pins.Group_BH.Drive;
        return true;
      }
      return false;
    }

    /// <summary>
    /// LoadCommon fills the controls shared with other chips, then this method fills the FT2232H
    /// page. Drive combo boxes are set through Text, so a Drive value outside DRIVE_STRENGTH simply
    /// shows as that text. The empty catch means any exception stops the remaining assignments
    /// without a message, leaving later controls at their previous values.
    /// </summary>
    public override void LoadDevice(FTDIreprogrammer form) {
      try {
        LoadCommon(form);

        form.chbIOPullDown.Enabled = true;

        // The USB version selector is locked at item 1 for this chip, so the user cannot change it
        // on this page.
        form.cbUSBVerNo.Enabled = false;
        form.cbUSBVerNo.SelectedIndex = 1;

        form.chb_FT2232H_BusSuspend.Checked = Hardware_Specific.Suspend_DBUS7;
        // NumericUpDown.Value throws ArgumentOutOfRangeException when given a value outside the
        // control's Minimum and Maximum. In that case the catch below skips every control after
        // this one.
        form.nud_FT2232H_TPRDRV.Value = Hardware_Specific.TPRDRV;

        form.rb_FT2232H_PortA_UART.Checked = Hardware_Specific.Port_A.Hardware_A.UART;
        form.rb_FT2232H_PortA_FIFO245.Checked = Hardware_Specific.Port_A.Hardware_A._245FIFO;
        form.rb_FT2232H_PortA_FIFOCPU.Checked = Hardware_Specific.Port_A.Hardware_A.CPUFIFO;
        form.rb_FT2232H_PortA_OPTO.Checked = Hardware_Specific.Port_A.Hardware_A.OPTO;
        form.rb_FT2232H_PortA_VCP.Checked = Hardware_Specific.Port_A.Driver_A.VCP;
        form.rb_FT2232H_PortA_D2XX.Checked = Hardware_Specific.Port_A.Driver_A.D2XX;

        form.rb_FT2232H_PortB_UART.Checked = Hardware_Specific.Port_B.Hardware_B.UART;
        form.rb_FT2232H_PortB_FIFO245.Checked = Hardware_Specific.Port_B.Hardware_B._245FIFO;
        form.rb_FT2232H_PortB_FIFOCPU.Checked = Hardware_Specific.Port_B.Hardware_B.CPUFIFO;
        form.rb_FT2232H_PortB_OPTO.Checked = Hardware_Specific.Port_B.Hardware_B.OPTO;
        form.rb_FT2232H_PortB_VCP.Checked = Hardware_Specific.Port_B.Driver_B.VCP;
        form.rb_FT2232H_PortB_D2XX.Checked = Hardware_Specific.Port_B.Driver_B.D2XX;

        // The IO groups map in order onto the control sets named PortA, PortB, PortC and PortD:
        // AL, then AH, then BL, then BH.
        form.chb_FT2232H_PortA_Slew.Checked = Hardware_Specific.IO_Pins.Group_AL.SlowSlew;
        form.chb_FT2232H_PortA_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_AL.Schmitt;
        form.cb_FT2232H_PortA_Drive.Text = Hardware_Specific.IO_Pins.Group_AL.Drive;

        form.chb_FT2232H_PortB_Slew.Checked = Hardware_Specific.IO_Pins.Group_AH.SlowSlew;
        form.chb_FT2232H_PortB_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_AH.Schmitt;
        form.cb_FT2232H_PortB_Drive.Text = Hardware_Specific.IO_Pins.Group_AH.Drive;

        form.chb_FT2232H_PortC_Slew.Checked = Hardware_Specific.IO_Pins.Group_BL.SlowSlew;
        form.chb_FT2232H_PortC_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_BL.Schmitt;
        form.cb_FT2232H_PortC_Drive.Text = Hardware_Specific.IO_Pins.Group_BL.Drive;

        form.chb_FT2232H_PortD_Slew.Checked = Hardware_Specific.IO_Pins.Group_BH.SlowSlew;
        form.chb_FT2232H_PortD_Schmitt.Checked = Hardware_Specific.IO_Pins.Group_BH.Schmitt;
        form.cb_FT2232H_PortD_Drive.Text = Hardware_Specific.IO_Pins.Group_BH.Drive;
      }
      catch { }
    }

    /// <summary>
    /// Switches on the XML element name and stores a Panels object in tn.Tag. The Panels pairs an
    /// FT2232H form panel, or null for pure grouping nodes such as Port_A, Port_B and IO_Pins, with
    /// help text. Names with no case leave the tag untouched. The case labels are the property
    /// names and XmlElement names of FT_Hardware_Specific, so renaming one of those needs the
    /// matching case renamed here.
    /// </summary>
    private void ParseFT2232H(XmlNode xmlNode, ref TreeNode tn, FTDIreprogrammer f) {

      switch (xmlNode.Name) {
        case "Hardware_Specific":
          tn.Tag = new Panels(f.p2232H,
                              "Virtual COM Port / D2XX\r" +
                              "\r" +
                              "The driver that is installed and " +
                              "used by each channel can be set " +
                              "by selecting Virtual COM Port or D2XX " +
                              "Direct option.");
          break;
        case "Suspend_DBUS7":
          tn.Tag = new Panels(f.p2232H,
                              "Virtual COM Port / D2XX\r" +
                              "\r" +
                              "The driver that is installed and " +
                              "used by each channel can be set " +
                              "by selecting Virtual COM Port or D2XX " +
                              "Direct option.");
          break;
        case "TPRDRV":
          tn.Tag = new Panels(f.p2232H,
                               "TPRDRV\r" +
                               "\r" +
                               "This function allows for fine tuning " +
                               "modification to the rise and fall times " +
                               "of the USB signal lines.  The rise and " +
                               "fall times of the USB signals can be " +
                               "system dependant.  This function allows " +
                               "some minor change of these times without " +
                               "the need to modify any hardware.  " +
                               "Please refer to the device data sheet " +
                               "for further information.");
          break;
        // Grouping nodes get a null panel and only show text, because their settings live on the
        // child nodes.
        case "Port_A":
          tn.Tag = new Panels(null,
                              "Port A\r" +
                              "\r" +
                              "This device has 2 independently " +
                              "configurable ports available.  " +
                              "Expand for options.");
          break;
        case "Port_B":
          tn.Tag = new Panels(null,
                              "Port B\r" +
                              "\r" +
                              "This device has 2 independently " +
                              "configurable ports available.  " +
                              "Expand for options.");
          break;

        // Hardware and Driver sit directly under Port_A or Port_B, so the parent name picks the
        // panel. Any parent other than Port_A selects the B panel.
        case "Hardware":
          if (xmlNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Hardware_A,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Hardware_B,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          break;
        case "Driver":
          if (xmlNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Driver_A,
                                "Virtual COM Port / D2XX\r" +
                                "\r" +
                                "The driver that is installed and " +
                                "used by each channel can be set " +
                                "by selecting Virtual COM Port or D2XX " +
                                "Direct option.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Driver_B,
                                "Virtual COM Port / D2XX\r" +
                                "\r" +
                                "The driver that is installed and " +
                                "used by each channel can be set " +
                                "by selecting Virtual COM Port or D2XX " +
                                "Direct option.");
          }
          break;

        // The mode flags are nested as Port_X/Hardware/flag, so the port is read from the
        // grandparent, two levels up. As with Hardware, anything that is not Port_A falls to the B
        // panel.
        case "UART":
          if (xmlNode.ParentNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Hardware_A,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Hardware_B,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          break;
        case "_245FIFO":
          if (xmlNode.ParentNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Hardware_A,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Hardware_B,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          break;
        case "CPUFIFO":
          if (xmlNode.ParentNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Hardware_A,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Hardware_B,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          break;
        case "OPTO":
          if (xmlNode.ParentNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Hardware_A,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Hardware_B,
                                "Hardware\r" +
                                "\r" +
                                "Each channel can be independently " +
                                "configured as RS232 UART/245FIFO/CPU FIFO " +
                                "or OPTO Isolate.  See the Datasheets " +
                                "available from the FTDI website for " +
                                "further details.");
          }
          break;

        // VCP and D2XX are nested as Port_X/Driver/flag, so the same grandparent test chooses
        // between the two driver panels.
        case "VCP":
          if (xmlNode.ParentNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Driver_A,
                                "Virtual COM Port / D2XX\r" +
                                "\r" +
                                "The driver that is installed and " +
                                "used by each channel can be set " +
                                "by selecting Virtual COM Port or D2XX " +
                                "Direct option.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Driver_B,
                                "Virtual COM Port / D2XX\r" +
                                "\r" +
                                "The driver that is installed and " +
                                "used by each channel can be set " +
                                "by selecting Virtual COM Port or D2XX " +
                                "Direct option.");
          }
          break;
        case "D2XX":
          if (xmlNode.ParentNode.ParentNode.Name == "Port_A") {
            tn.Tag = new Panels(f.p2232H_Driver_A,
                                "Virtual COM Port / D2XX\r" +
                                "\r" +
                                "The driver that is installed and " +
                                "used by each channel can be set " +
                                "by selecting Virtual COM Port or D2XX " +
                                "Direct option.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_Driver_B,
                                "Virtual COM Port / D2XX\r" +
                                "\r" +
                                "The driver that is installed and " +
                                "used by each channel can be set " +
                                "by selecting Virtual COM Port or D2XX " +
                                "Direct option.");
          }
          break;

        //
        // IO Pins
        //
        case "IO_Pins":
          tn.Tag = new Panels(null,
                              "IO Pins\r" +
                              "\r" +
                              "The device has 2 independently " +
                              "configurable IO pins.  Expand the " +
                              "tree for further options.");
          break;
        // Each group node opens its own IO panel. The group name alone decides the panel, with no
        // parent check.
        case "Group_AL":
          tn.Tag = new Panels(f.p2232H_IO_AL,
                              "IO Pins\r" +
                              "\r" +
                              "The device has 2 independently " +
                              "configurable IO pins.  Expand the " +
                              "tree for further options.");
           break;
        case "Group_AH":
          tn.Tag = new Panels(f.p2232H_IO_AH,
                              "IO Pins\r" +
                              "\r" +
                              "The device has 2 independently " +
                              "configurable IO pins.  Expand the " +
                              "tree for further options.");
          break;
        //
        // Port B
        //
        case "Group_BL":
          tn.Tag = new Panels(f.p2232H_IO_BL,
                              "IO Pins\r" +
                              "\r" +
                              "The device has 2 independently " +
                              "configurable IO pins.  Expand the " +
                              "tree for further options.");
          break;
        case "Group_BH":
          tn.Tag = new Panels(f.p2232H_IO_BH,
                              "IO Pins\r" +
                              "\r" +
                              "The device has 2 independently " +
                              "configurable IO pins.  Expand the " +
                              "tree for further options.");
          break;

        // SlowSlew, Schmitt and Drive sit directly under a group element, so the parent name is
        // tested against AL, AH and BL in turn. Any other parent falls to the BH panel.
        case "SlowSlew":
          if (xmlNode.ParentNode.Name == "Group_AL") {
            tn.Tag = new Panels(f.p2232H_IO_AL,
                                "Slow Slew\r" +
                                "\r" +
                                "The slow slew function can be selected " +
                                "for slower output driver.");
          }
          else if (xmlNode.ParentNode.Name == "Group_AH") {
            tn.Tag = new Panels(f.p2232H_IO_AH,
                                "Slow Slew\r" +
                                "\r" +
                                "The slow slew function can be selected " +
                                "for slower output driver.");
          }
          else if (xmlNode.ParentNode.Name == "Group_BL") {
            tn.Tag = new Panels(f.p2232H_IO_BL,
                                "Slow Slew\r" +
                                "\r" +
                                "The slow slew function can be selected " +
                                "for slower output driver.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_IO_BH,
                                "Slow Slew\r" +
                                "\r" +
                                "The slow slew function can be selected " +
                                "for slower output driver.");
          }
          break;
        case "Schmitt":
          if (xmlNode.ParentNode.Name == "Group_AL") {
            tn.Tag = new Panels(f.p2232H_IO_AL,
                                "Schmitt Input\r" +
                                "\r" +
                                "Used to implement Schmitt trigger " +
                                "function to input pins.");
          }
          else if (xmlNode.ParentNode.Name == "Group_AH") {
            tn.Tag = new Panels(f.p2232H_IO_AH,
                                "Schmitt Input\r" +
                                "\r" +
                                "Used to implement Schmitt trigger " +
                                "function to input pins.");
          }
          else if (xmlNode.ParentNode.Name == "Group_BL") {
            tn.Tag = new Panels(f.p2232H_IO_BL,
                                "Schmitt Input\r" +
                                "\r" +
                                "Used to implement Schmitt trigger " +
                                "function to input pins.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_IO_BH,
                                "Schmitt Input\r" +
                                "\r" +
                                "Used to implement Schmitt trigger " +
                                "function to input pins.");
          }
          break;
        case "Drive":
          if (xmlNode.ParentNode.Name == "Group_AL") {
            tn.Tag = new Panels(f.p2232H_IO_AL,
                                "Drive Current\r" +
                                "\r" +
                                "The IO pin driving capability can be " +
                                "set: 4mA, 8mA, 12mA or 16mA.");
          }
          else if (xmlNode.ParentNode.Name == "Group_AH") {
            tn.Tag = new Panels(f.p2232H_IO_AH,
                                "Drive Current\r" +
                                "\r" +
                                "The IO pin driving capability can be " +
                                "set: 4mA, 8mA, 12mA or 16mA.");
          }
          else if (xmlNode.ParentNode.Name == "Group_BL") {
            tn.Tag = new Panels(f.p2232H_IO_BL,
                                "Drive Current\r" +
                                "\r" +
                                "The IO pin driving capability can be " +
                                "set: 4mA, 8mA, 12mA or 16mA.");
          }
          else {
            tn.Tag = new Panels(f.p2232H_IO_BH,
                                "Drive Current\r" +
                                "\r" +
                                "The IO pin driving capability can be " +
                                "set: 4mA, 8mA, 12mA or 16mA.");
          }
          break;
      }
    }

  #region Parsing EEPROM

  /// <summary>
  /// Decodes the word array into the settings. Word 0 holds the port modes, drivers and suspend
  /// bit. Word 1 is the VID and word 2 the PID. Word 4 holds USB configuration and word 5 device
  /// control. Word 6 holds the IO groups, words 7 to 9 the string pointers, and word 11 TPRDRV. The
  /// array must reach at least word 11, plus whatever string area the pointers name, or an
  /// IndexOutOfRangeException is thrown. Both the blank path and the full decode return true.
  /// </summary>
  public override bool ParseEEPROM(ushort[] dataRead) {

    // Default to factory EEPROM settings
    if (EEPROMBlank) {
      DefaultFT2232H();
      return true;
    }

    // UART is cleared first so that only the switch below decides it, including through the
    // default case.
    Hardware_Specific.Port_A.Hardware_A.UART = false;

    #region Port A

    // Read AC0 - AC2 Options
    ushort AC0_2 = (ushort)(dataRead[0] & (ushort)7);
    // Bits 0 to 2 choose port A's mode: 1 means 245 FIFO, 2 means CPU FIFO, 4 means OPTO, and 0 or
    // any other pattern means UART. For example, for word 0x0B09, 0x0B09 & 7 = 1, so _245FIFO is
    // set.
    switch (AC0_2) {
      case 0:
        Hardware_Specific.Port_A.Hardware_A.UART = true;
        break;
      case 1:
        Hardware_Specific.Port_A.Hardware_A._245FIFO = true;
        break;
      case 2:
        Hardware_Specific.Port_A.Hardware_A.CPUFIFO = true;
        break;
      case 4:
        Hardware_Specific.Port_A.Hardware_A.OPTO = true;
        break;
      default:
        Hardware_Specific.Port_A.Hardware_A.UART = true;
        break;
    }

    // Read AC3 driver
    ushort AC3 = (ushort)((dataRead[0] & (ushort)8) >> 3);
    // Bit 3 set means VCP and clear means D2XX. Both flags are written, so they always end
    // opposite. For 0x0B09, bit 3 is set, giving VCP.
    if (AC3 == 1) {
      Hardware_Specific.Port_A.Driver_A.VCP = true;
      Hardware_Specific.Port_A.Driver_A.D2XX = false;
    } 
    else { // AC3 = 0
      Hardware_Specific.Port_A.Driver_A.VCP = false;
      Hardware_Specific.Port_A.Driver_A.D2XX = true;
    }
    #endregion

    #region Port B

    // Port B repeats port A's decoding one byte higher, using bits 8 to 11 of word 0.
    Hardware_Specific.Port_B.Hardware_B.UART = false;

    // Read BC8 - BC10 Options
    ushort BC8_10 = (ushort)((dataRead[0] & (ushort)0x700) >> 8);
    // For 0x0B09, (0x0B09 & 0x700) >> 8 = 3. Three is not a listed case, so the default branch
    // selects UART.
    switch (BC8_10) {
      case 0:
        Hardware_Specific.Port_B.Hardware_B.UART = true;
        break;
      case 1:
        Hardware_Specific.Port_B.Hardware_B._245FIFO = true;
        break;
      case 2:
        Hardware_Specific.Port_B.Hardware_B.CPUFIFO = true;
        break;
      case 4:
        Hardware_Specific.Port_B.Hardware_B.OPTO = true;
        break;
      default:
        Hardware_Specific.Port_B.Hardware_B.UART = true;
        break;
    }

    // Read BC11 driver
    ushort BC11 = (ushort)((dataRead[0] & (ushort)0x800) >> 11);
    // For 0x0B09, (0x0B09 & 0x800) >> 11 = 1, giving VCP for port B.
    if (BC11 == 1) {
      Hardware_Specific.Port_B.Driver_B.D2XX = false;
      Hardware_Specific.Port_B.Driver_B.VCP = true;
    }
    else { // BC11 = 0, D2XX
      Hardware_Specific.Port_B.Driver_B.D2XX = true;
      Hardware_Specific.Port_B.Driver_B.VCP = false;
    }

    #endregion

    // Read AC15
    ushort AC15 = (ushort)((dataRead[0] & (ushort)0x8000) >> 15);
    // A set bit 15 turns Suspend_DBUS7 on. A clear bit leaves the current value as it was.
    if (AC15 == 1) {
      Hardware_Specific.Suspend_DBUS7 = true;
    }

    // IDs are formatted as four uppercase hex digits, so 0x1234 becomes "1234" and 0xABC becomes
    // "0ABC". VID_PID is then set to 0 when both the vendor and the product equal the defaults, 1
    // when only the vendor does, and 2 otherwise. The comparisons are string comparisons, so this
    // formatting must match FTDI_Default_VID and DEFAULT_PID exactly.
    USB_Device_Descriptor.idVendor = dataRead[1].ToString("X4");
    USB_Device_Descriptor.idProduct = dataRead[2].ToString("X4");
    USB_Device_Descriptor.VID_PID = 2;
    if (USB_Device_Descriptor.idVendor == FTDI_Default_VID &&
        USB_Device_Descriptor.idProduct == DEFAULT_PID) {
      USB_Device_Descriptor.VID_PID = 0;
    }
    else if (USB_Device_Descriptor.idVendor == FTDI_Default_VID) {
      USB_Device_Descriptor.VID_PID = 1;
    }

    // BM Features: dataRead[3]
    GetUSBConfig(dataRead[4]);
    // Word 4 went to GetUSBConfig just above, and word 5 goes to GetDeviceControl. Word 3 is not
    // read here, whereas DataEEPROM writes a fixed 0x0700 into it.
    GetDeviceControl(dataRead[5]);

    // Hardware options
    //
    // Group AL; data bits 0-3
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits

    // Drive Current    
    ushort ALdc = (ushort)(dataRead[6] & (ushort)0x3);
    // The 2-bit mask gives only 0 to 3, so one case always matches. For word 0x00E6, 0xE6 & 3 = 2,
    // giving "12mA".
    switch (ALdc) {
      case 0:
        Hardware_Specific.IO_Pins.Group_AL.Drive = "4mA";
        break;
      case 1:
        Hardware_Specific.IO_Pins.Group_AL.Drive = "8mA";
        break;
      case 2:
        Hardware_Specific.IO_Pins.Group_AL.Drive = "12mA";
        break;
      case 3:
        Hardware_Specific.IO_Pins.Group_AL.Drive = "16mA";
        break;
    }

    // Slow Slew Rate Control
    ushort ALslew = (ushort)(dataRead[6] & (ushort)0x4);
    // The masked value is compared with the mask itself, 4, not with 1, because it is not shifted.
    // For 0x00E6, 0xE6 & 4 = 4, so SlowSlew is true.
    if (ALslew == 4) {
      Hardware_Specific.IO_Pins.Group_AL.SlowSlew = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_AL.SlowSlew = false;
    }

    // Schmitt Input
    ushort ALsch = (ushort)(dataRead[6] & (ushort)0x8);
    // For 0x00E6, 0xE6 & 8 = 0, so Schmitt is false.
    if (ALsch == 8) {
      Hardware_Specific.IO_Pins.Group_AL.Schmitt = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_AL.Schmitt = false;
    }

    // Group AH; data bits 4-7
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits

    // Drive Current    
    ushort AHdc = (ushort)((dataRead[6] & (ushort)0x30) >> 4);
    // For 0x00E6, (0xE6 & 0x30) >> 4 = 2, giving "12mA" for AH.
    switch (AHdc) {
      case 0:
        Hardware_Specific.IO_Pins.Group_AH.Drive = "4mA";
        break;
      case 1:
        Hardware_Specific.IO_Pins.Group_AH.Drive = "8mA";
        break;
      case 2:
        Hardware_Specific.IO_Pins.Group_AH.Drive = "12mA";
        break;
      case 3:
        Hardware_Specific.IO_Pins.Group_AH.Drive = "16mA";
        break;
    }

    // Slew Rate Control
    ushort AHslew = (ushort)(dataRead[6] & (ushort)0x40);
    // For 0x00E6, both 0x40 and 0x80 are set, so AH gets SlowSlew and Schmitt.
    if (AHslew == 0x40) {
      Hardware_Specific.IO_Pins.Group_AH.SlowSlew = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_AH.SlowSlew = false;
    }

    // Schmitt Input
    ushort AHsch = (ushort)(dataRead[6] & (ushort)0x80);
    if (AHsch == 0x80) {
      Hardware_Specific.IO_Pins.Group_AH.Schmitt = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_AH.Schmitt = false;
    }

    // Group BL; data bits 8-11
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits

    // Drive Current    
    ushort BLdc = (ushort)((dataRead[6] & (ushort)0x300) >> 8);
    // For word 0x9600, (0x9600 & 0x300) >> 8 = 2, giving "12mA" for BL. Its slew bit 0x400 is set
    // and its Schmitt bit 0x800 is clear.
    switch (BLdc) {
      case 0:
        Hardware_Specific.IO_Pins.Group_BL.Drive = "4mA";
        break;
      case 1:
        Hardware_Specific.IO_Pins.Group_BL.Drive = "8mA";
        break;
      case 2:
        Hardware_Specific.IO_Pins.Group_BL.Drive = "12mA";
        break;
      case 3:
        Hardware_Specific.IO_Pins.Group_BL.Drive = "16mA";
        break;
    }

    // Slew Rate Control
    ushort BLslew = (ushort)(dataRead[6] & (ushort)0x400);
    // The comparison is against the unshifted mask, as in the AL group.
    if (BLslew == 0x400) {
      Hardware_Specific.IO_Pins.Group_BL.SlowSlew = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_BL.SlowSlew = false;
    }

    // Schmitt Input
    ushort BLsch = (ushort)(dataRead[6] & (ushort)0x800);
    if (BLsch == 0x800) {
      Hardware_Specific.IO_Pins.Group_BL.Schmitt = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_BL.Schmitt = false;
    }

    // Group BH; data bits 12-15
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits

    // Drive Current    
    ushort BHdc = (ushort)((dataRead[6] & (ushort)0x3000) >> 12);
    // For word 0x9600, (0x9600 & 0x3000) >> 12 = 1, giving "8mA" for BH. Its slew bit 0x4000 is
    // clear and its Schmitt bit 0x8000 is set.
    switch (BHdc) {
      case 0:
        Hardware_Specific.IO_Pins.Group_BH.Drive = "4mA";
        break;
      case 1:
        Hardware_Specific.IO_Pins.Group_BH.Drive = "8mA";
        break;
      case 2:
        Hardware_Specific.IO_Pins.Group_BH.Drive = "12mA";
        break;
      case 3:
        Hardware_Specific.IO_Pins.Group_BH.Drive = "16mA";
        break;
    }

    // Slew Rate Control
    ushort BHslew = (ushort)(dataRead[6] & (ushort)0x4000);
    if (BHslew == 0x4000) {
      Hardware_Specific.IO_Pins.Group_BH.SlowSlew = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_BH.SlowSlew = false;
    }

    // Schmitt Input
    ushort BHsch = (ushort)(dataRead[6] & (ushort)0x8000);
    if (BHsch == 0x8000) {
      Hardware_Specific.IO_Pins.Group_BH.Schmitt = true;
    }
    else {
      Hardware_Specific.IO_Pins.Group_BH.Schmitt = false;
    }

    // BM DEVICE INSTANCE DATA
    // TPRDRV
    ushort tprdrv = (ushort)((dataRead[11] & TPRDRV) >> 3);
    // The mask and the shift by 3 give 0 to 3. For example, word 11 = 0x0010 gives (0x10 & 0x18)
    // >> 3 = 2.
    if (tprdrv < 4) {
      Hardware_Specific.TPRDRV = tprdrv;
    }
    else {
      Hardware_Specific.TPRDRV = 0;
    }
    // index is passed by ref through all three GetStringDescriptor calls, so each call continues
    // from the state the previous one left.
    int index = 0, manSBit = 0, descrSBit = 0, snSBit = 0;
    // For TYPE_46, each pointer is the low byte of its word minus 0x80, then halved. A low byte of
    // 0x9A gives (0x9A - 0x80) / 2 = 13. Other EEPROM types use GetStringPointer.
    if (EEPROMType == EEPROM.TYPE_46) {
      manSBit = ((dataRead[7] & 0xFF) - 0x80) / 2;
      descrSBit = ((dataRead[8] & 0xFF) - 0x80) / 2;
      snSBit = ((dataRead[9] & 0xFF) - 0x80) / 2;
    }
    else {
      manSBit = GetStringPointer(dataRead[7]);
      descrSBit = GetStringPointer(dataRead[8]);
      snSBit = GetStringPointer(dataRead[9]);
    }

    // The strings are read in the order manufacturer, product, serial. The serial prefix is
    // derived only after the serial number has been stored.
    USB_String_Descriptors.Manufacturer = GetStringDescriptor(manSBit, dataRead, ref index);
    USB_String_Descriptors.Product_Description = GetStringDescriptor(descrSBit, dataRead, ref index);
    USB_String_Descriptors.SerialNumber = GetStringDescriptor(snSBit, dataRead, ref index);
    USB_String_Descriptors.SerialNumberPrefix = GetSerialNumberPrefix();

    return true;
  }

  #endregion

  #region Generating EEPROM

  /// <summary>
  /// The inverse of ParseEEPROM, using the same word layout. The array starts all zero, so any word
  /// or bit not written below stays 0.
  /// </summary>
  public override ushort[] DataEEPROM() {

    ushort[] data = new ushort[EEPROMSize];

    // Set Port A data
    if (Hardware_Specific.Port_A.Hardware_A.UART == false) {
      if (Hardware_Specific.Port_A.Hardware_A._245FIFO == true) {
        data[0] |= (ushort)1;
      }
      else if (Hardware_Specific.Port_A.Hardware_A.CPUFIFO == true) {
        data[0] |= (ushort)2;
      }
      else {
        data[0] |= (ushort)4;
      }
    }
    // Only VCP is consulted. When it is false, bit 3 stays clear, which ParseEEPROM reads back as
    // D2XX. The D2XX flag itself is not read here.
    if (Hardware_Specific.Port_A.Driver_A.VCP == true) {
      data[0] |= (ushort)8;
    }
    // Port B uses the same precedence, shifted into bits 8 to 11.
    if (Hardware_Specific.Port_B.Hardware_B.UART == false) {
      if (Hardware_Specific.Port_B.Hardware_B._245FIFO == true) {
        data[0] |= (ushort)0x100;
      }
      else if (Hardware_Specific.Port_B.Hardware_B.CPUFIFO == true) {
        data[0] |= (ushort)0x200;
      }
      else {
        data[0] |= (ushort)0x400;
      }
    }
    if (Hardware_Specific.Port_B.Driver_B.VCP == true) {
      data[0] |= (ushort)0x800;
    }
    // Bit 15 is the same bit ParseEEPROM reads back into Suspend_DBUS7.
    if (Hardware_Specific.Suspend_DBUS7 == true) {
      data[0] |= (ushort)0x8000;
    }

    // int.Parse throws a FormatException for an empty or non-hex string. The cast to ushort keeps
    // only the low 16 bits of larger values.
    data[1] = (ushort)int.Parse(USB_Device_Descriptor.idVendor, System.Globalization.NumberStyles.HexNumber);
    data[2] = (ushort)int.Parse(USB_Device_Descriptor.idProduct, System.Globalization.NumberStyles.HexNumber);
    // Word 3 is always written with this constant.
    data[3] = (ushort)0x0700;

    // Words 4 and 5 are passed by ref so the base helpers write directly into the array.
    SetUSBConfig(ref data[4]);
    SetDeviceControl(ref data[5]);

    //
    // Hardware options
    //
    // Group AL; data bits 0-3
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits
    data[6] = (ushort)0;

    // IndexOf returns -1 for a null string or any text outside DRIVE_STRENGTH, and that case is
    // encoded as 0, meaning "4mA".
    short ALdrive = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_AL.Drive);
    if (ALdrive == -1) {
      ALdrive = 0;
    }
    data[6] |= (ushort)ALdrive;
    if (Hardware_Specific.IO_Pins.Group_AL.SlowSlew) {
      data[6] |= (ushort)4;
    }
    if (Hardware_Specific.IO_Pins.Group_AL.Schmitt) {
      data[6] |= (ushort)8;
    }

    // Group AH; data bits 4-7
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits
    short AHdrive = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_AH.Drive);
    if (AHdrive == -1) {
      AHdrive = 0;
    }
    // Moves the 2-bit code into bits 4 and 5. For example, "16mA" has index 3 and becomes 0x30.
    AHdrive <<= 4;
    data[6] |= (ushort)AHdrive;
    if (Hardware_Specific.IO_Pins.Group_AH.SlowSlew == true) {
      data[6] |= (ushort)0x0040;
    }
    if (Hardware_Specific.IO_Pins.Group_AH.Schmitt == true) {
      data[6] |= (ushort)0x0080;
    }

    // Group BL; data bits 8-11
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits
    short BLdrive = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_BL.Drive);
    if (BLdrive == -1) {
      BLdrive = 0;
    }
    // For example, "12mA" has index 2 and becomes 2 << 8 = 0x200.
    BLdrive <<= 8;
    data[6] |= (ushort)BLdrive;
    if (Hardware_Specific.IO_Pins.Group_BL.SlowSlew) {
      data[6] |= (ushort)0x0400;
    }
    if (Hardware_Specific.IO_Pins.Group_BL.Schmitt) {
      data[6] |= (ushort)0x0800;
    }

    // Group BH; data bits 12-15
    // Slew Rate Control, 1 bit
    // Schmitt Input,     1 bit
    // Drive Current,     2 bits
    short BHdrive = (short)DRIVE_STRENGTH.IndexOf(Hardware_Specific.IO_Pins.Group_BH.Drive);
    if (BHdrive == -1) {
      BHdrive = 0;
    }
    // Index 3 becomes 0x3000, which still fits in a short before the cast to ushort.
    BHdrive <<= 12;
    data[6] |= (ushort)BHdrive;
    if (Hardware_Specific.IO_Pins.Group_BH.SlowSlew) {
      data[6] |= (ushort)0x4000;
    }
    if (Hardware_Specific.IO_Pins.Group_BH.Schmitt) {
      data[6] |= (ushort)0x8000;
    }


    // The string area starts at word 0x4D, or at 0x0D for TYPE_46, where eeprom46 also changes how
    // SetStringDescriptor writes. Pointer words 7, 8 and 9 are the ones ParseEEPROM reads back.
    // index is passed by ref, so each string is placed after the previous one.
    bool eeprom46 = false;
    int index = 0x4D;
    if (EEPROMType == EEPROM.TYPE_46) {
      index = 0x0D;
      eeprom46 = true;
    }
    SetStringDescriptor(USB_String_Descriptors.Manufacturer, ref data, ref index, 7, eeprom46);
    SetStringDescriptor(USB_String_Descriptors.Product_Description, ref data, ref index, 8, eeprom46);
    // When the serial number is disabled, SetStringDescriptor is not called for pointer word 9.
    if (USB_String_Descriptors.SerialNumber_Enabled) {
      SetStringDescriptor(USB_String_Descriptors.SerialNumber, ref data, ref index, 9, eeprom46);
    }

    // BM DEVICE INSTANCE DATA
    if (Hardware_Specific.TPRDRV == 0) {
      data[11] = (ushort)0;
    }
    else if (Hardware_Specific.TPRDRV == 1) {
      data[11] = (ushort)0x8;
    }
    else if (Hardware_Specific.TPRDRV == 2) {
      data[11] = (ushort)0x10;
    }
    else if (Hardware_Specific.TPRDRV == 3) {
      data[11] = (ushort)0x18;
    }
    else {
      data[11] = (ushort)0;
    }

    // Word 12 receives the numeric value of the EEPROMType enum.
    data[12] = (ushort)EEPROMType;

    return data;
  }

  #endregion

  #region Program Device

  /// <summary>
  /// Encodes the current settings with DataEEPROM and writes them through ProgramEEPROM, starting
  /// at 0. A true result maps to EEPROM_PROGRAM_SUCCESS, and false maps to EEPROM_PROGRAM_FACTORY.
  /// </summary>
  public override byte ProgramDevice(FTDI d2xx) {

    // Generate EEPROM Data
    ushort[] buf = DataEEPROM();

    // Program the EEPROM
    bool ok = ProgramEEPROM(d2xx, buf, 0);

    // Return a value depending on the outcome
    if (ok == true) {
      return (byte)EEPROM_StatusCodes.EEPROM_PROGRAM_SUCCESS;
    }
    else {
      return (byte)EEPROM_StatusCodes.EEPROM_PROGRAM_FACTORY;
    }
  }

  #endregion


    #region HW Specific Options Class Definitions

  /// <summary>
  /// Hardware-dependant options for the FT2232H.
  /// </summary>
  public class FT_Hardware_Specific {

    /// <summary>
    /// Encoded as bit 15 of word 0.
    /// </summary>
    public bool Suspend_DBUS7 { get; set; }

    /// <summary>
    /// Meaningful values are 0 to 3. DataEEPROM writes any other value as 0.
    /// </summary>
    public ushort TPRDRV { get; set; }

    /// <summary>
    /// Each nested object is created up front, so code that reaches through Port_A, Port_B or
    /// IO_Pins finds an instance even before XmlSerializer or a constructor fills it.
    /// </summary>
    private FT_Port_A portA = new FT_Port_A();
    private FT_Port_B portB = new FT_Port_B();
    private FT_IO_Pins io_pins = new FT_IO_Pins();

    public FT_Port_A Port_A {
      get { return this.portA; }
      set { this.portA = value; }
    }

    public FT_Port_B Port_B {
      get { return this.portB; }
      set { this.portB = value; }
    }

    public FT_IO_Pins IO_Pins {
      get { return this.io_pins; }
      set { this.io_pins = value; }
    }

    #region FT_Port_A
    /// <summary>
    /// The XmlElement names "Hardware" and "Driver" are the element names ParseFT2232H switches on.
    /// It tells port A from port B by the enclosing Port_A or Port_B element.
    /// </summary>
    public class FT_Port_A {

      private FT_Hardware_A hardware_a = new FT_Hardware_A();

      [XmlElement("Hardware")]
      public FT_Hardware_A Hardware_A {
        get { return this.hardware_a; }
        set { this.hardware_a = value; }
      }

      private FT_Driver_A driver_a = new FT_Driver_A();

      [XmlElement("Driver")]
      public FT_Driver_A Driver_A {
        get { return this.driver_a; }
        set { this.driver_a = value; }
      }

      #region FT_Hardware_A
      /// <summary>
      /// Four mode flags. DataEEPROM checks UART, then _245FIFO, then CPUFIFO, and encodes every
      /// remaining case as OPTO.
      /// </summary>
      public class FT_Hardware_A {
        public bool UART { get; set; }
        public bool _245FIFO { get; set; }                 
        public bool CPUFIFO { get; set; }
        public bool OPTO { get; set; }
      }
      #endregion
      #region FT_Driver_A
      /// <summary>
      /// VCP alone decides bit 3 on write. ParseEEPROM and DefaultFT2232H always set D2XX to the
      /// opposite of VCP.
      /// </summary>
      public class FT_Driver_A {
        public bool VCP { get; set; }  
        public bool D2XX { get; set; }
      }
      #endregion
    }
    #endregion
    #region FT_Port_B
    /// <summary>
    /// Mirrors port A exactly. Its mode and driver are encoded in bits 8 to 11 of word 0.
    /// </summary>
    public class FT_Port_B {
      private FT_Hardware_B hardware_b = new FT_Hardware_B();
      [XmlElement("Hardware")]
      public FT_Hardware_B Hardware_B {
        get { return this.hardware_b; }
        set { this.hardware_b = value; }
      }
      private FT_Driver_B driver_b = new FT_Driver_B();
      [XmlElement("Driver")]
      public FT_Driver_B Driver_B {
        get { return this.driver_b; }
        set { this.driver_b = value; }
      }
      #region FT_Hardware_B
      public class FT_Hardware_B {
        public bool UART { get; set; }
        public bool _245FIFO { get; set; }
        public bool CPUFIFO { get; set; }
        public bool OPTO { get; set; }
      }
      #endregion
      #region FT_Driver_B
      public class FT_Driver_B {
        public bool VCP { get; set; }
        public bool D2XX { get; set; }
      }
      #endregion
    }
    #endregion

    #region FT_IO_Pins
    /// <summary>
    /// Each group is one nibble of word 6: AL is bits 0 to 3, AH bits 4 to 7, BL bits 8 to 11, and
    /// BH bits 12 to 15. The property names are the element names ParseFT2232H switches on.
    /// </summary>
    public class FT_IO_Pins {
      public FT_Group_AL Group_AL {
        get { return this.group_al; }
        set { this.group_al = value; }
      }

      public FT_Group_AH Group_AH {
        get { return this.group_ah; }
        set { this.group_ah = value; }
      }

      public FT_Group_BL Group_BL {
        get { return this.group_bl; }
        set { this.group_bl = value; }
      }

      public FT_Group_BH Group_BH {
        get { return this.group_bh; }
        set { this.group_bh = value; }
      }

      /// <summary>
      /// Initialized here so that DeviceConstructor and ParseEEPROM can assign into every group
      /// without creating it first.
      /// </summary>
      private FT_Group_AL group_al = new FT_Group_AL();

      private FT_Group_AH group_ah = new FT_Group_AH();

      private FT_Group_BL group_bl = new FT_Group_BL();

      private FT_Group_BH group_bh = new FT_Group_BH();

      /// <summary>
      /// Drive should hold one of the DRIVE_STRENGTH strings. It stays null until
      /// DeviceConstructor, DefaultFT2232H, ParseEEPROM or the XML assigns it, and DataEEPROM
      /// encodes null or any unlisted text as "4mA".
      /// </summary>
      public class FT_Group_AL {
        public bool SlowSlew { get; set; }
        public bool Schmitt { get; set; }
        public string Drive { get; set; }
      }
      public class FT_Group_AH {
        public bool SlowSlew { get; set; }
        public bool Schmitt { get; set; }
        public string Drive { get; set; }
      }
      public class FT_Group_BL {
        public bool SlowSlew { get; set; }
        public bool Schmitt { get; set; }
        public string Drive { get; set; }
      }
      public class FT_Group_BH {
        public bool SlowSlew { get; set; }
        public bool Schmitt { get; set; }
        public string Drive { get; set; }
      }
    }
    #endregion
  }
    #endregion
  }
}
