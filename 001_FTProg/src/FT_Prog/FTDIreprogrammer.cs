using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;

namespace FT_Prog
{
    /// <summary>
    /// Main window: a tree of the scanned devices and opened templates on the left, the panel of
    /// the chosen setting with its help text on the right. The device classes fill the controls
    /// (LoadDevice) and name the panels (ParseXML); the window writes every change back into the
    /// device object, which save and program then use.
    /// </summary>
    public partial class FTDIreprogrammer : Form
    {
        public delegate void UpdateReadProgressDelegate(uint done, uint total);

        /// <summary>
        /// Devices and templates, in the order of the tree's top nodes.
        /// </summary>
        internal List<FTDevice> deviceList = new List<FTDevice>();
        internal ScanDevice scanDevice = new ScanDevice();

        /// <summary>
        /// The device or template of the chosen tree node.
        /// </summary>
        private FTDevice current;

        /// <summary>
        /// Set while LoadDevice fills the controls, so their change events store nothing.
        /// </summary>
        private bool loading;

        public FTDIreprogrammer()
        {
            InitializeComponent();
        }

        #region Templates

        /// <summary>
        /// The chip type named in a template file, or null when the file cannot be read.
        /// </summary>
        public string GetDeviceType(string path)
        {
            try
            {
                XmlDocument doc = new XmlDocument();
                // Through a reader: SaveXMLtoFile writes UTF-8 under a "utf-16" declaration.
                using (StreamReader reader = new StreamReader(path))
                    doc.Load(reader);
                XmlNode type = doc.SelectSingleNode("/FT_EEPROM/Chip_Details/Type");
                return type == null ? null : type.InnerText;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Reads a template file as the device class of the given chip type; null on failure.
        /// </summary>
        public FTDevice XMLtoDeviceDeserialize(string type, string path)
        {
            Type deviceClass = DeviceClass(type);
            if (deviceClass == null)
                return null;
            try
            {
                using (StreamReader reader = new StreamReader(path))
                {
                    FTDevice ft = (FTDevice)new XmlSerializer(deviceClass).Deserialize(reader);
                    ft.isTemplate = true;
                    return ft;
                }
            }
            catch
            {
                return null;
            }
        }

        private static Type DeviceClass(string type)
        {
            switch (type)
            {
                case "FT232/245AM": return typeof(FT232A);
                case "FT232/245BM": return typeof(FT232B);
                case "FT232R": return typeof(FT232R);
                case "FT245R": return typeof(FT245R);
                case "FT2232D": return typeof(FT2232D);
                case "FT2232H": return typeof(FT2232H);
                case "FT232H": return typeof(FT232H);
                case "FT4232H": return typeof(FT4232H);
                case "FT4222H": return typeof(FT4222H);
                case "FT232X": return typeof(FT232X);
            }
            return null;
        }

        /// <summary>
        /// A template of another chip type, made by that type's copy constructor.
        /// </summary>
        private static FTDevice ChangeType(string type, FTDevice ft)
        {
            switch (type)
            {
                case "FT232/245AM": return new FT232A(ft);
                case "FT232/245BM": return new FT232B(ft);
                case "FT232R": return new FT232R(ft);
                case "FT245R": return new FT245R(ft);
                case "FT2232D": return new FT2232D(ft);
                case "FT2232H": return new FT2232H(ft);
                case "FT232H": return new FT232H(ft);
                case "FT4232H": return new FT4232H(ft);
                case "FT4222H": return new FT4222H(ft);
                case "FT232X": return new FT232X(ft);
            }
            return null;
        }

        internal bool openTemplate(string path)
        {
            FTDevice ft = XMLtoDeviceDeserialize(GetDeviceType(path), path);
            if (ft == null)
            {
                MessageBox.Show("Failed to load a valid xml file.", "Open Template", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            ft.DeviceTitle = "Template: " + Path.GetFileName(path);
            lblStatus.Text = "Opened " + path;
            deviceList.Add(ft);
            treeView.Nodes.Add(deviceNode(ft));
            treeView.SelectedNode = treeView.Nodes[treeView.Nodes.Count - 1];
            return true;
        }

        internal bool saveTemplate(FTDevice ft, string path)
        {
            if (!ft.GenerateXML() || !ft.SaveXMLtoFile(path))
                return false;
            ft.isEdited = false;
            treeView.Nodes[deviceList.IndexOf(ft)].Text = ft.DeviceTitle;
            lblStatus.Text = "Saved " + path;
            return true;
        }

        private void openTemplateToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using (OpenFileDialog dlg = new OpenFileDialog())
            {
                dlg.Filter = "Templates (*.xml)|*.xml|All files (*.*)|*.*";
                if (dlg.ShowDialog(this) == DialogResult.OK)
                    openTemplate(dlg.FileName);
            }
        }

        private void saveAsTemplateToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (current == null)
                return;
            using (SaveFileDialog dlg = new SaveFileDialog())
            {
                dlg.Filter = "Templates (*.xml)|*.xml";
                if (dlg.ShowDialog(this) == DialogResult.OK)
                    saveTemplate(current, dlg.FileName);
            }
        }

        /// <summary>
        /// Lists the opened templates of the chosen device's chip type.
        /// </summary>
        private void applyTemplateToolStripMenuItem_DropDownOpening(object sender, EventArgs e)
        {
            applyTemplateToolStripMenuItem.DropDownItems.Clear();
            foreach (FTDevice ft in deviceList)
            {
                if (ft.isTemplate && current != null && !current.isTemplate && ft.Chip_Details.Type == current.Chip_Details.Type)
                {
                    ToolStripItem item = applyTemplateToolStripMenuItem.DropDownItems.Add(ft.DeviceTitle, null, applyTemplateItem_Click);
                    item.Tag = ft;
                }
            }
            if (applyTemplateToolStripMenuItem.DropDownItems.Count == 0)
                applyTemplateToolStripMenuItem.DropDownItems.Add(noTemplateToolStripMenuItem);
        }

        private void applyTemplateItem_Click(object sender, EventArgs e)
        {
            FTDevice template = (FTDevice)((ToolStripItem)sender).Tag;
            if (current == null || !current.ApplyTemplate(template))
            {
                MessageBox.Show("The template's chip type does not match the device.", "Apply Template", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            markEdited();
            reloadCurrent();
        }

        /// <summary>
        /// On a template, the chip type box makes a copy of the template as the chosen type.
        /// </summary>
        private void cbType_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (loading || current == null || !current.isTemplate || cbType.Text == current.Chip_Details.Type)
                return;
            int index = deviceList.IndexOf(current);
            FTDevice ft = ChangeType(cbType.Text, current);
            ft.isEdited = true;
            deviceList[index] = ft;
            current = ft;
            treeView.Nodes.RemoveAt(index);
            treeView.Nodes.Insert(index, deviceNode(ft));
            treeView.SelectedNode = treeView.Nodes[index];
        }

        #endregion

        #region Devices

        private void scanToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lblStatus.Text = "Scanning for devices...";
            statusStrip1.Refresh();
            deviceList.RemoveAll(ft => !ft.isTemplate);
            List<FTDevice> found = new List<FTDevice>();
            scanDevice.ScanForDevices(ref found, new UpdateReadProgressDelegate(UpdateReadProgress));
            for (int i = 0; i < found.Count; i++)
                found[i].SetDeviceTitle((uint)i);
            deviceList.InsertRange(0, found);
            fillTree();
            lblStatus.Text = found.Count + " device(s) found";
        }

        private void UpdateReadProgress(uint done, uint total)
        {
            progressBar.Maximum = (int)Math.Max(total, 1);
            progressBar.Value = (int)Math.Min(done, total);
            statusStrip1.Refresh();
        }

        /// <summary>
        /// Reads every device again; the Program Devices dialog calls it after an erase.
        /// </summary>
        public void reScanDevice()
        {
            foreach (FTDevice ft in deviceList)
            {
                if (!ft.isTemplate)
                    scanDevice.ReadandParseDevice(ft, new UpdateReadProgressDelegate(UpdateReadProgress));
            }
            fillTree();
        }

        private void programDevicesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using (programForm pf = new programForm())
            {
                pf.setup(deviceList, this, scanDevice);
                pf.ShowDialog(this);
            }
            reloadCurrent();
        }

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        #endregion

        #region Tree and panels

        private void fillTree()
        {
            treeView.BeginUpdate();
            treeView.Nodes.Clear();
            foreach (FTDevice ft in deviceList)
                treeView.Nodes.Add(deviceNode(ft));
            treeView.EndUpdate();
            if (treeView.Nodes.Count > 0)
                treeView.SelectedNode = treeView.Nodes[0];
            else
            {
                current = null;
                showPanel(null, "");
            }
        }

        /// <summary>
        /// The settings tree of one device, one node per XML element, each with the panel and
        /// help text that ParseXML gives it.
        /// </summary>
        private TreeNode deviceNode(FTDevice ft)
        {
            TreeNode tn = new TreeNode(ft.DeviceTitle + (ft.isEdited ? " *" : ""));
            if (ft.GenerateXML())
                addNodes(ft, ft.XMLDocument.DocumentElement, tn);
            return tn;
        }

        private void addNodes(FTDevice ft, XmlNode xmlNode, TreeNode tn)
        {
            ft.ParseXML(xmlNode, ref tn, this);
            foreach (XmlNode child in xmlNode.ChildNodes)
            {
                if (child.NodeType == XmlNodeType.Element)
                    addNodes(ft, child, tn.Nodes.Add(child.Name));
            }
        }

        private void treeView_AfterSelect(object sender, TreeViewEventArgs e)
        {
            TreeNode root = e.Node;
            while (root.Parent != null)
                root = root.Parent;
            current = deviceList[root.Index];
            reloadCurrent();
            Panels p = e.Node.Tag as Panels;
            if (p == null)
                showPanel(null, "");
            else
                showPanel(p.panel, p.text);
        }

        private void reloadCurrent()
        {
            if (current == null)
                return;
            loading = true;
            chbiSerialNumber.Enabled = true;
            chbAutoGenerate.Enabled = true;
            lblBlankDevice.Text = current.EEPROMBlank ? "BLANK DEVICE" : "";
            current.LoadDevice(this);
            // LoadDevice shows the default strings when the device's are too long for the chip;
            // the device then takes what the boxes show.
            storeSetting(tbManuf);
            storeSetting(tbProDesc);
            loading = false;
        }

        private void showPanel(Control panel, string help)
        {
            foreach (Control c in pnlSettings.Controls)
                c.Visible = (c == panel);
            tbHelp.Text = (help ?? "").Replace("\r\n", "\n").Replace('\r', '\n').Replace("\n", "\r\n");
        }

        private void markEdited()
        {
            current.isEdited = true;
            treeView.Nodes[deviceList.IndexOf(current)].Text = current.DeviceTitle + " *";
        }

        #endregion

        #region Settings

        /// <summary>
        /// Every setting control's change event: the new value goes into the device object.
        /// </summary>
        private void setting_Changed(object sender, EventArgs e)
        {
            if (loading || current == null)
                return;
            storeSetting((Control)sender);
            markEdited();
        }

        private static bool on(Control c)
        {
            return c is CheckBox ? ((CheckBox)c).Checked : ((RadioButton)c).Checked;
        }

        private void storeSetting(Control c)
        {
            FTDevice.FT_USB_Device_Descriptor dd = current.USB_Device_Descriptor;
            FTDevice.FT_USB_Config_Descriptor cd = current.USB_Config_Descriptor;
            FTDevice.FT_USB_String_Descriptors sd = current.USB_String_Descriptors;
            uint maxPower;
            ushort id;

            if (c == cbCustomVIDPID)
            {
                dd.VID_PID = (byte)cbCustomVIDPID.SelectedIndex;
                if (cbCustomVIDPID.SelectedIndex == 0)
                    tbProductID.Text = current.DefaultPID();
                if (cbCustomVIDPID.SelectedIndex < 2)
                    tbVendorID.Text = FTDevice.FTDI_Default_VID;
            }
            else if (c == tbVendorID && ushort.TryParse(c.Text, NumberStyles.HexNumber, null, out id)) dd.idVendor = c.Text;
            else if (c == tbProductID && ushort.TryParse(c.Text, NumberStyles.HexNumber, null, out id)) dd.idProduct = c.Text;
            else if (c == cbUSBVerNo) dd.bcdUSB = c.Text;
            else if (c == rbBusPower) cd.bmAttributes.BusPowered = on(c);
            else if (c == rbSelfPower) cd.bmAttributes.SelfPowered = on(c);
            else if (c == chbRemoteWakeUp) cd.bmAttributes.RemoteWakeupEnabled = on(c);
            else if (c == chbIOPullDown) cd.IOpullDown = on(c);
            else if (c == tbMaxPower && uint.TryParse(c.Text, out maxPower)) cd.MaxPower = maxPower;
            else if (c == tbManuf) sd.Manufacturer = c.Text;
            else if (c == tbProDesc) sd.Product_Description = c.Text;
            else if (c == tbSerialNumber) sd.SerialNumber = c.Text;
            else if (c == tbSerialPrefix) sd.SerialNumberPrefix = c.Text;
            else if (c == chbiSerialNumber || c == chbAutoGenerate)
            {
                sd.SerialNumber_Enabled = chbiSerialNumber.Checked;
                sd.SerialNumber_AutoGenerate = chbAutoGenerate.Checked;
                chbAutoGenerate.Enabled = chbiSerialNumber.Checked;
                tbSerialNumber.Enabled = chbiSerialNumber.Checked && !chbAutoGenerate.Checked;
                tbSerialPrefix.Enabled = chbiSerialNumber.Checked && chbAutoGenerate.Checked;
            }

            if (current is FT232R)
            {
                FT232R d = (FT232R)current;
                if (c == chb_FT232R_HighIO) d.Hardware_Specific.HighIO = on(c);
                else if (c == chb_FT232R_D2XX) d.Hardware_Specific.D2XX = on(c);
                else if (c == chb_FT232R_ExtOsc) d.Hardware_Specific.ExternalOscillator = on(c);
                else if (c == chb_FT232R_TXD) d.Hardware_Specific.Invert_RS232_Signals.TXD = on(c);
                else if (c == chb_FT232R_RXD) d.Hardware_Specific.Invert_RS232_Signals.RXD = on(c);
                else if (c == chb_FT232R_RTS) d.Hardware_Specific.Invert_RS232_Signals.RTS = on(c);
                else if (c == chb_FT232R_CTS) d.Hardware_Specific.Invert_RS232_Signals.CTS = on(c);
                else if (c == chb_FT232R_DTR) d.Hardware_Specific.Invert_RS232_Signals.DTR = on(c);
                else if (c == chb_FT232R_DSR) d.Hardware_Specific.Invert_RS232_Signals.DSR = on(c);
                else if (c == chb_FT232R_DCD) d.Hardware_Specific.Invert_RS232_Signals.DCD = on(c);
                else if (c == chb_FT232R_RI) d.Hardware_Specific.Invert_RS232_Signals.RI = on(c);
                else if (c == cb_FT232R_C0) d.Hardware_Specific.IO_Controls.C0 = c.Text;
                else if (c == cb_FT232R_C1) d.Hardware_Specific.IO_Controls.C1 = c.Text;
                else if (c == cb_FT232R_C2) d.Hardware_Specific.IO_Controls.C2 = c.Text;
                else if (c == cb_FT232R_C3) d.Hardware_Specific.IO_Controls.C3 = c.Text;
                else if (c == cb_FT232R_C4) d.Hardware_Specific.IO_Controls.C4 = c.Text;
            }
            if (current is FT245R)
            {
                FT245R d = (FT245R)current;
                if (c == chb_FT245R_HighIO) d.Hardware_Specific.HighIO = on(c);
                else if (c == chb_FT245R_D2XX) d.Hardware_Specific.D2XX = on(c);
                else if (c == chb_FT245R_ExtOsc) d.Hardware_Specific.ExternalOscillator = on(c);
            }
            if (current is FT2232D)
            {
                FT2232D d = (FT2232D)current;
                if (c == rb_FT2232D_PortA_UART) d.Hardware_Specific.Port_A.Hardware_A.UART = on(c);
                else if (c == rb_FT2232D_PortA_FIFO245) d.Hardware_Specific.Port_A.Hardware_A._245FIFO = on(c);
                else if (c == rb_FT2232D_PortA_FIFOCPU) d.Hardware_Specific.Port_A.Hardware_A.CPUFIFO = on(c);
                else if (c == rb_FT2232D_PortA_OPTO) d.Hardware_Specific.Port_A.Hardware_A.OPTO = on(c);
                else if (c == chb_FT2232D_PortA_HighIO) d.Hardware_Specific.Port_A.Hardware_A.HighIO = on(c);
                else if (c == rb_FT2232D_PortA_VCP) d.Hardware_Specific.Port_A.Driver_A.VCP = on(c);
                else if (c == rb_FT2232D_PortA_D2XX) d.Hardware_Specific.Port_A.Driver_A.D2XX = on(c);
                else if (c == rb_FT2232D_PortB_UART) d.Hardware_Specific.Port_B.Hardware_B.UART = on(c);
                else if (c == rb_FT2232D_PortB_FIFO245) d.Hardware_Specific.Port_B.Hardware_B._245FIFO = on(c);
                else if (c == rb_FT2232D_PortB_FIFOCPU) d.Hardware_Specific.Port_B.Hardware_B.CPUFIFO = on(c);
                else if (c == rb_FT2232D_PortB_OPTO) d.Hardware_Specific.Port_B.Hardware_B.OPTO = on(c);
                else if (c == chb_FT2232D_PortB_HighIO) d.Hardware_Specific.Port_B.Hardware_B.HighIO = on(c);
                else if (c == rb_FT2232D_PortB_VCP) d.Hardware_Specific.Port_B.Driver_B.VCP = on(c);
                else if (c == rb_FT2232D_PortB_D2XX) d.Hardware_Specific.Port_B.Driver_B.D2XX = on(c);
            }
            if (current is FT2232H)
            {
                FT2232H d = (FT2232H)current;
                if (c == chb_FT2232H_BusSuspend) d.Hardware_Specific.Suspend_DBUS7 = on(c);
                else if (c == nud_FT2232H_TPRDRV) d.Hardware_Specific.TPRDRV = (ushort)nud_FT2232H_TPRDRV.Value;
                else if (c == rb_FT2232H_PortA_UART) d.Hardware_Specific.Port_A.Hardware_A.UART = on(c);
                else if (c == rb_FT2232H_PortA_FIFO245) d.Hardware_Specific.Port_A.Hardware_A._245FIFO = on(c);
                else if (c == rb_FT2232H_PortA_FIFOCPU) d.Hardware_Specific.Port_A.Hardware_A.CPUFIFO = on(c);
                else if (c == rb_FT2232H_PortA_OPTO) d.Hardware_Specific.Port_A.Hardware_A.OPTO = on(c);
                else if (c == rb_FT2232H_PortA_VCP) d.Hardware_Specific.Port_A.Driver_A.VCP = on(c);
                else if (c == rb_FT2232H_PortA_D2XX) d.Hardware_Specific.Port_A.Driver_A.D2XX = on(c);
                else if (c == rb_FT2232H_PortB_UART) d.Hardware_Specific.Port_B.Hardware_B.UART = on(c);
                else if (c == rb_FT2232H_PortB_FIFO245) d.Hardware_Specific.Port_B.Hardware_B._245FIFO = on(c);
                else if (c == rb_FT2232H_PortB_FIFOCPU) d.Hardware_Specific.Port_B.Hardware_B.CPUFIFO = on(c);
                else if (c == rb_FT2232H_PortB_OPTO) d.Hardware_Specific.Port_B.Hardware_B.OPTO = on(c);
                else if (c == rb_FT2232H_PortB_VCP) d.Hardware_Specific.Port_B.Driver_B.VCP = on(c);
                else if (c == rb_FT2232H_PortB_D2XX) d.Hardware_Specific.Port_B.Driver_B.D2XX = on(c);
                else if (c == chb_FT2232H_PortA_Slew) d.Hardware_Specific.IO_Pins.Group_AL.SlowSlew = on(c);
                else if (c == chb_FT2232H_PortA_Schmitt) d.Hardware_Specific.IO_Pins.Group_AL.Schmitt = on(c);
                else if (c == cb_FT2232H_PortA_Drive) d.Hardware_Specific.IO_Pins.Group_AL.Drive = c.Text;
                else if (c == chb_FT2232H_PortB_Slew) d.Hardware_Specific.IO_Pins.Group_AH.SlowSlew = on(c);
                else if (c == chb_FT2232H_PortB_Schmitt) d.Hardware_Specific.IO_Pins.Group_AH.Schmitt = on(c);
                else if (c == cb_FT2232H_PortB_Drive) d.Hardware_Specific.IO_Pins.Group_AH.Drive = c.Text;
                else if (c == chb_FT2232H_PortC_Slew) d.Hardware_Specific.IO_Pins.Group_BL.SlowSlew = on(c);
                else if (c == chb_FT2232H_PortC_Schmitt) d.Hardware_Specific.IO_Pins.Group_BL.Schmitt = on(c);
                else if (c == cb_FT2232H_PortC_Drive) d.Hardware_Specific.IO_Pins.Group_BL.Drive = c.Text;
                else if (c == chb_FT2232H_PortD_Slew) d.Hardware_Specific.IO_Pins.Group_BH.SlowSlew = on(c);
                else if (c == chb_FT2232H_PortD_Schmitt) d.Hardware_Specific.IO_Pins.Group_BH.Schmitt = on(c);
                else if (c == cb_FT2232H_PortD_Drive) d.Hardware_Specific.IO_Pins.Group_BH.Drive = c.Text;
            }
            if (current is FT232H)
            {
                FT232H d = (FT232H)current;
                if (c == chb_FT232H_Suspend) d.Hardware_Specific.Suspend_ACBus7 = on(c);
                else if (c == rb_FT232H_1248) d.Hardware_Specific.Port_A.Hardware.FT1248 = on(c);
                else if (c == rb_FT232H_FIFO245) d.Hardware_Specific.Port_A.Hardware._245FIFO = on(c);
                else if (c == rb_FT232H_CPU) d.Hardware_Specific.Port_A.Hardware.CPUFIFO = on(c);
                else if (c == rb_FT232H_UART) d.Hardware_Specific.Port_A.Hardware.UART = on(c);
                else if (c == rb_FT232H_OPTO) d.Hardware_Specific.Port_A.Hardware.OPTO = on(c);
                else if (c == rb_FT232H_D2XX) d.Hardware_Specific.Port_A.Driver.D2XX = on(c);
                else if (c == rb_FT232H_VCP) d.Hardware_Specific.Port_A.Driver.VCP = on(c);
                else if (c == chb_FT232H_BOrd) d.Hardware_Specific.FT1248_Settings.Bit_Order = on(c);
                else if (c == chb_FT232H_CPol) d.Hardware_Specific.FT1248_Settings.Clock_Polarity = on(c);
                else if (c == chb_FT232H_FCtrl) d.Hardware_Specific.FT1248_Settings.Flow_Control = on(c);
                else if (c == chb_FT232H_Slew_A) d.Hardware_Specific.IO_Pins.Group_AD.SlowSlew = on(c);
                else if (c == chb_FT232H_Slew_C) d.Hardware_Specific.IO_Pins.Group_AC.SlowSlew = on(c);
                else if (c == chb_FT232H_Schmitt_A) d.Hardware_Specific.IO_Pins.Group_AD.Schmitt = on(c);
                else if (c == chb_FT232H_Schmitt_C) d.Hardware_Specific.IO_Pins.Group_AC.Schmitt = on(c);
                else if (c == cb_FT232H_Drive_A) d.Hardware_Specific.IO_Pins.Group_AD.Drive = c.Text;
                else if (c == cb_FT232H_Drive_C) d.Hardware_Specific.IO_Pins.Group_AC.Drive = c.Text;
                else if (c == cb_FT232H_C0) d.Hardware_Specific.IO_Controls.C0 = c.Text;
                else if (c == cb_FT232H_C1) d.Hardware_Specific.IO_Controls.C1 = c.Text;
                else if (c == cb_FT232H_C2) d.Hardware_Specific.IO_Controls.C2 = c.Text;
                else if (c == cb_FT232H_C3) d.Hardware_Specific.IO_Controls.C3 = c.Text;
                else if (c == cb_FT232H_C4) d.Hardware_Specific.IO_Controls.C4 = c.Text;
                else if (c == cb_FT232H_C5) d.Hardware_Specific.IO_Controls.C5 = c.Text;
                else if (c == cb_FT232H_C6) d.Hardware_Specific.IO_Controls.C6 = c.Text;
                else if (c == cb_FT232H_C7) d.Hardware_Specific.IO_Controls.C7 = c.Text;
                else if (c == cb_FT232H_C8) d.Hardware_Specific.IO_Controls.C8 = c.Text;
                else if (c == cb_FT232H_C9) d.Hardware_Specific.IO_Controls.C9 = c.Text;
            }
            if (current is FT4232H)
            {
                FT4232H d = (FT4232H)current;
                if (c == nud_FT4232H_TPRDRV) d.Hardware_Specific.TPRDRV = (ushort)nud_FT4232H_TPRDRV.Value;
                else if (c == rb_FT4232H_PortA_VCP) d.Hardware_Specific.Port_A.VCP = on(c);
                else if (c == rb_FT4232H_PortA_D2XX) d.Hardware_Specific.Port_A.D2XX = on(c);
                else if (c == chb_FT4232H_PortA_RI) d.Hardware_Specific.Port_A.RI_RS485 = on(c);
                else if (c == rb_FT4232H_PortB_VCP) d.Hardware_Specific.Port_B.VCP = on(c);
                else if (c == rb_FT4232H_PortB_D2XX) d.Hardware_Specific.Port_B.D2XX = on(c);
                else if (c == chb_FT4232H_PortB_RI) d.Hardware_Specific.Port_B.RI_RS485 = on(c);
                else if (c == rb_FT4232H_PortC_VCP) d.Hardware_Specific.Port_C.VCP = on(c);
                else if (c == rb_FT4232H_PortC_D2XX) d.Hardware_Specific.Port_C.D2XX = on(c);
                else if (c == chb_FT4232H_PortC_RI) d.Hardware_Specific.Port_C.RI_RS485 = on(c);
                else if (c == rb_FT4232H_PortD_VCP) d.Hardware_Specific.Port_D.VCP = on(c);
                else if (c == rb_FT4232H_PortD_D2XX) d.Hardware_Specific.Port_D.D2XX = on(c);
                else if (c == chb_FT4232H_PortD_RI) d.Hardware_Specific.Port_D.RI_RS485 = on(c);
                else if (c == chb_FT4232H_PortA_Slew) d.Hardware_Specific.IO_Pins.Group_A.SlowSlew = on(c);
                else if (c == chb_FT4232H_PortA_Schmitt) d.Hardware_Specific.IO_Pins.Group_A.Schmitt = on(c);
                else if (c == cb_FT4232H_PortA_Drive) d.Hardware_Specific.IO_Pins.Group_A.Drive = c.Text;
                else if (c == chb_FT4232H_PortB_Slew) d.Hardware_Specific.IO_Pins.Group_B.SlowSlew = on(c);
                else if (c == chb_FT4232H_PortB_Schmitt) d.Hardware_Specific.IO_Pins.Group_B.Schmitt = on(c);
                else if (c == cb_FT4232H_PortB_Drive) d.Hardware_Specific.IO_Pins.Group_B.Drive = c.Text;
                else if (c == chb_FT4232H_PortC_Slew) d.Hardware_Specific.IO_Pins.Group_C.SlowSlew = on(c);
                else if (c == chb_FT4232H_PortC_Schmitt) d.Hardware_Specific.IO_Pins.Group_C.Schmitt = on(c);
                else if (c == cb_FT4232H_PortC_Drive) d.Hardware_Specific.IO_Pins.Group_C.Drive = c.Text;
                else if (c == chb_FT4232H_PortD_Slew) d.Hardware_Specific.IO_Pins.Group_D.SlowSlew = on(c);
                else if (c == chb_FT4232H_PortD_Schmitt) d.Hardware_Specific.IO_Pins.Group_D.Schmitt = on(c);
                else if (c == cb_FT4232H_PortD_Drive) d.Hardware_Specific.IO_Pins.Group_D.Drive = c.Text;
            }
            if (current is FT4222H)
            {
                FT4222H d = (FT4222H)current;
                if (c == chb_FT4222_EnSuspend) d.Hardware_Specific.EnableSuspendOut = on(c);
                else if (c == nud_FT4222H_I2C_Slave_Addr) d.Hardware_Specific.I2C.I2C_Slave_Address = (ushort)nud_FT4222H_I2C_Slave_Addr.Value;
                else if (c == chb_FT4222_ClockSlew) d.Hardware_Specific.QSPI.Clock_SlowSlew = on(c);
                else if (c == cb_FT4222_ClockDrive) d.Hardware_Specific.QSPI.Clock_Drive = c.Text;
                else if (c == chb_FT4222_IO0Slew) d.Hardware_Specific.QSPI.IO0_SlowSlew = on(c);
                else if (c == chb_FT4222_IO1Slew) d.Hardware_Specific.QSPI.IO1_SlowSlew = on(c);
                else if (c == chb_FT4222_IO2Slew) d.Hardware_Specific.QSPI.IO2_SlowSlew = on(c);
                else if (c == chb_FT4222_IO3Slew) d.Hardware_Specific.QSPI.IO3_SlowSlew = on(c);
                else if (c == cb_FT4222_IODrive) d.Hardware_Specific.QSPI.IO_Drive = c.Text;
                else if (c == chb_FT4222_SSPullUp) d.Hardware_Specific.QSPI.SlaveSelect_PullUp = on(c);
                else if (c == chb_FT4222_SSPullDown) d.Hardware_Specific.QSPI.SlaveSelect_PullDown = on(c);
                else if (c == chb_FT4222_SSSlew) d.Hardware_Specific.QSPI.SlaveSelect_SlowSlew = on(c);
                else if (c == cb_FT4222_SSDrive) d.Hardware_Specific.QSPI.SlaveSelect_Drive = c.Text;
                else if (c == cb_FT4222_MISOSuspend) d.Hardware_Specific.QSPI.MISO_Suspend = c.Text;
                else if (c == cb_FT4222_SIMOSuspend) d.Hardware_Specific.QSPI.SIMO_Suspend = c.Text;
                else if (c == cb_FT4222_IO2IO3Suspend) d.Hardware_Specific.QSPI.IO2_IO3_Suspend = c.Text;
                else if (c == cb_FT4222_SlaveSelectSuspend) d.Hardware_Specific.QSPI.SlaveSelect_Suspend = c.Text;
                else if (c == cb_FT4222_Pin0Drive) d.Hardware_Specific.GPIO.GPIO0_Drive = c.Text;
                else if (c == cb_FT4222_Pin1Drive) d.Hardware_Specific.GPIO.GPIO1_Drive = c.Text;
                else if (c == cb_FT4222_Pin2Drive) d.Hardware_Specific.GPIO.GPIO2_Drive = c.Text;
                else if (c == cb_FT4222_Pin3Drive) d.Hardware_Specific.GPIO.GPIO3_Drive = c.Text;
                else if (c == chb_FT4222_Pin0Slew) d.Hardware_Specific.GPIO.GPIO0_SlowSlew = on(c);
                else if (c == chb_FT4222_Pin1Slew) d.Hardware_Specific.GPIO.GPIO1_SlowSlew = on(c);
                else if (c == chb_FT4222_Pin2Slew) d.Hardware_Specific.GPIO.GPIO2_SlowSlew = on(c);
                else if (c == chb_FT4222_Pin3Slew) d.Hardware_Specific.GPIO.GPIO3_SlowSlew = on(c);
                else if (c == chb_FT4222_FallingEdge) d.Hardware_Specific.GPIO.FallingEdge = on(c);
                else if (c == chb_FT4222_Pin0PD) d.Hardware_Specific.GPIO.GPIO0_PullDown = on(c);
                else if (c == chb_FT4222_Pin1PD) d.Hardware_Specific.GPIO.GPIO1_PullDown = on(c);
                else if (c == chb_FT4222_Pin2PD) d.Hardware_Specific.GPIO.GPIO2_PullDown = on(c);
                else if (c == chb_FT4222_Pin3PD) d.Hardware_Specific.GPIO.GPIO3_PullDown = on(c);
                else if (c == chb_FT4222_Pin0PU) d.Hardware_Specific.GPIO.GPIO0_PullUp = on(c);
                else if (c == chb_FT4222_Pin1PU) d.Hardware_Specific.GPIO.GPIO1_PullUp = on(c);
                else if (c == chb_FT4222_Pin2PU) d.Hardware_Specific.GPIO.GPIO2_PullUp = on(c);
                else if (c == chb_FT4222_Pin3PU) d.Hardware_Specific.GPIO.GPIO3_PullUp = on(c);
                else if (c == chb_FT4222_Pin0OD) d.Hardware_Specific.GPIO.GPIO0_OpenDrain = on(c);
                else if (c == chb_FT4222_Pin1OD) d.Hardware_Specific.GPIO.GPIO1_OpenDrain = on(c);
                else if (c == chb_FT4222_Pin2OD) d.Hardware_Specific.GPIO.GPIO2_OpenDrain = on(c);
                else if (c == chb_FT4222_Pin3OD) d.Hardware_Specific.GPIO.GPIO3_OpenDrain = on(c);
                else if (c == cb_FT4222_Pin0Suspend) d.Hardware_Specific.GPIO.GPIO0_Suspend = c.Text;
                else if (c == cb_FT4222_Pin1Suspend) d.Hardware_Specific.GPIO.GPIO1_Suspend = c.Text;
                else if (c == cb_FT4222_Pin2Suspend) d.Hardware_Specific.GPIO.GPIO2_Suspend = c.Text;
                else if (c == cb_FT4222_Pin3Suspend) d.Hardware_Specific.GPIO.GPIO3_Suspend = c.Text;
                else if (c == cb_FT4222_BCDDrive) d.Hardware_Specific.Battery_Charge_Detect.BCD_Drive = c.Text;
                else if (c == chb_FT4222_BCDDisable) d.Hardware_Specific.Battery_Charge_Detect.BCD_Disable = on(c);
                else if (c == chb_FT4222_BCDActiveLow) d.Hardware_Specific.Battery_Charge_Detect.BCD_OutputActiveLow = on(c);
            }

        }

        #endregion
    }
}
