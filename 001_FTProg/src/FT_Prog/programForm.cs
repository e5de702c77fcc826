/*
 * A Windows Forms dialog that lists scanned devices, shows one device's descriptor details, and
 * programs, erases or re-enumerates the checked devices. setup fills deviceList and the tree in
 * the same order, so tree node index i always refers to deviceList[i], and every handler relies on
 * that pairing. Each action loops over the checked nodes and passes the matching device to a fresh
 * ScanDevice. After a batch finishes, timerProgram puts "Ready" back in the status bar two seconds
 * later.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace FT_Prog
{
    class programForm : Form
    {
        /// <summary>
        /// Owner form; reScanDevice calls it after an erase, so setup must run before Erase is
        /// used.
        /// </summary>
        private FTDIreprogrammer form;
        private IContainer components;
        private Button btProgram;
        private Button btCancel;
        private TreeView treeView;
        private Panel panel1;
        private CheckBox chbblankDevices;
        private Button btDeselectall;
        private Button btSelectAll;
        private Label lblProDesc;
        private Label lblMan;
        private Label lblPID;
        private Label lblVID;
        private Label lblChipType;
        private Label label5;
        private Label label4;
        private Label label3;
        private Label label2;
        private Label label1;
        private Label lblSerNo;
        private Label label11;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel lblStatus;
        private Label lblDevice;
        private Button btErase;
        private Label lblBlankDevice;
        private ListView listView1;
        private ColumnHeader columnHeader;
        private ListView listView2;
        private ColumnHeader columnHeader1;
        private Button b_cycleport;
        private ToolStripStatusLabel lbl_status;
        private Timer timerProgram;
        /// <summary>
        /// Kept parallel to treeView.Nodes; node indices are used directly as list indices.
        /// </summary>
        private List<FTDevice> deviceList = new List<FTDevice>();
        public programForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Template devices are skipped in both the list and the tree so the indices stay aligned;
        /// every added node starts checked and the first device's details are shown.
        /// </summary>
        public void setup(List<FTDevice> da, FTDIreprogrammer f, ScanDevice pd)
        {
            this.form = f;
            foreach (FTDevice ft in da)
            {
                if (!ft.isTemplate)
                {
                    deviceList.Add(ft);
                    TreeNode treeNode = treeView.Nodes.Add(ft.DeviceTitle);
                    treeNode.Checked = true;
                }
            }
            if (treeView.Nodes.Count > 0)
            {
                treeView.SelectedNode = treeView.Nodes[0];
                fillPanel(0);
            }
            panel1.BringToFront();
        }

        private void btProgram_Click(object sender, EventArgs e)
        {
            ScanDevice sd = new ScanDevice();
            bool programmed = false;

            lblStatus.Text = "Programming Started";
            // Lets the status label repaint before the loop blocks the UI thread with device I/O.
            System.Windows.Forms.Application.DoEvents();
            
            for (int i = 0; i < treeView.Nodes.Count; i++)
            {
                if (treeView.Nodes[i].Checked)
                {
                    programmed = true;
                    lblStatus.Text = "Programming " + deviceList[i].DeviceTitle;
                    System.Windows.Forms.Application.DoEvents();
                    if (deviceList[i].USB_String_Descriptors.SerialNumber_AutoGenerate == true)
                        deviceList[i].USB_String_Descriptors.SerialNumber = deviceList[i].generateSerialNumber();

                    // A return of 0 continues and leaves programmed true; 2 exits the switch
                    // silently; any other value shows an error. Both non-zero paths then fall
                    // through and clear programmed.
                    switch (sd.ProgramDevice(deviceList[i]))
                    {
                        case 0:
                            continue;
                        case 2:
                            break;
                        default:
                            MessageBox.Show("Programming Failed\r\n\r\nHas the device been removed?", "Programming Failed", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            break;
                    }
                    programmed = false;
                }
            }

            // programmed is reset to true for each checked node, so it reflects only the last
            // checked device. For example, if the first device returns 1 and the second returns 0,
            // the finish message still shows.
            if (programmed)
            {
                lblStatus.Text = "Finished Programming";
                timerProgram.Enabled = true;
                timerProgram.Start();
            }
        }

        private void btCancel_Click(object sender, EventArgs e) { this.Close(); }

        private void btDeselectall_Click(object sender, EventArgs e)
        {
            // Each Checked change raises AfterCheck, which also moves the selection.
            for (int i = 0; i < treeView.Nodes.Count; i++) { treeView.Nodes[i].Checked = false; }
            chbblankDevices.Checked = false;
        }

        private void btSelectAll_Click(object sender, EventArgs e)
        {
            // Cleared first; otherwise AfterCheck would clear it while checking any non-blank
            // device.
            chbblankDevices.Checked = false;
            for (int i = 0; i < treeView.Nodes.Count; i++) { treeView.Nodes[i].Checked = true; }
        }

        private void b_cycleport_Click(object sender, EventArgs e)
        {
            bool atLeastOneDevice = false;
            ScanDevice sd = new ScanDevice();

            for (int i = 0; i < treeView.Nodes.Count; i++)
            {
                if (treeView.Nodes[i].Checked)
                {
                    // Uses the second status label, lbl_status, rather than lblStatus.
                    lbl_status.Text = "Re-enumerating the device, please wait....";
                    atLeastOneDevice = true;
                    sd.CycleDevice(deviceList[i]);
                }
            }
            if (!atLeastOneDevice) { MessageBox.Show("You must select at least one device from the Device List prior to cycling a port.", "No Devices Selected", MessageBoxButtons.OK, MessageBoxIcon.Information); }
            else
            {
                lbl_status.Text = "Finished Cycle Port";
                timerProgram.Enabled = true;
                timerProgram.Start();
            }
            this.Enabled = true;
        }

        private void btErase_Click(object sender, EventArgs e)
        {
            bool atLeastOneDevice = false;
            ScanDevice sd = new ScanDevice();

            for (int i = 0; i < treeView.Nodes.Count; i++)
            {
                if (treeView.Nodes[i].Checked)
                {
                    // A false result means the chip type cannot be erased; the message appears
                    // once for each such device, and the loop continues.
                    if (sd.EraseDevice(deviceList[i]))
                    {
                        atLeastOneDevice = true;

                        lblStatus.Text = "Erasing " + deviceList[i];
                        System.Windows.Forms.Application.DoEvents();

                        // Asks the owner form to rescan after each successful erase.
                        reScanDevice(deviceList[i]);
                    }
                    else { MessageBox.Show("The " + deviceList[i].Chip_Details.Type + " chip cannot be erased.", "Erase Failed", MessageBoxButtons.OK, MessageBoxIcon.Information); }
                }
            }

            // Only erasable checked devices count, so if every checked chip refuses the erase,
            // both the per-device messages and the "no devices" message appear.
            if (atLeastOneDevice)
            {
                lblStatus.Text = "Finished Erasing";
                timerProgram.Enabled = true;
                timerProgram.Start();
            }
            else { MessageBox.Show("You must select at least one erasable device from the treeview on the left before erasing.", "No Devices Selected", MessageBoxButtons.OK, MessageBoxIcon.Information); }
        }

        /// <summary>
        /// Only the checked state acts; unchecking the box leaves the node checks as they are. Each
        /// node change raises AfterCheck, which moves the selection, so the first node is selected
        /// again and shown afterwards.
        /// </summary>
        private void chbBlankDevices_CheckedChanged(object sender, EventArgs e)
        {
            if (chbblankDevices.Checked == true)
            {
                for (int i = 0; i < treeView.Nodes.Count; i++)
                {
                    if (deviceList[i].EEPROMBlank) { treeView.Nodes[i].Checked = true; }
                    else { treeView.Nodes[i].Checked = false; }
                }
                if (treeView.Nodes.Count > 0)
                {
                    treeView.SelectedNode = treeView.Nodes[0];
                    fillPanel(0);
                }
            }
        }

        private void reScanDevice(FTDevice ft)
        {
            form.reScanDevice();
        }

        /// <summary>
        /// Any failure, such as an index outside deviceList, is swallowed. Labels already set
        /// before the failing line keep their new text, and the rest keep the previous device's
        /// values.
        /// </summary>
        private void fillPanel(int index)
        {
            FTDevice ft;
            String sernotype = "";
            try
            {
                ft = deviceList[index];

                lblDevice.Text = ft.DeviceTitle;
                lblChipType.Text = "'" + ft.Chip_Details.Type + "'";
                // "0x" is prepended to the descriptor value as it is, without any formatting.
                lblVID.Text = "0x" + ft.USB_Device_Descriptor.idVendor;
                lblPID.Text = "0x" + ft.USB_Device_Descriptor.idProduct;
                lblMan.Text = "'" + ft.USB_String_Descriptors.Manufacturer + "'";
                lblProDesc.Text = ft.USB_String_Descriptors.Product_Description;
                if (ft.USB_String_Descriptors.SerialNumber_AutoGenerate) { sernotype = " Auto-Generate"; }
                else { sernotype = " - Fixed"; }
                lblSerNo.Text = ft.USB_String_Descriptors.SerialNumber + sernotype;
                if (ft.EEPROMBlank) { lblBlankDevice.Text = "BLANK DEVICE"; }
                else { lblBlankDevice.Text = ""; }
            }
            catch { }
        }

        /// <summary>
        /// Toggling Checked here raises AfterCheck like a checkbox click. GetNodeAt returns null
        /// when the click lands on empty space, and then nothing changes.
        /// </summary>
        private void treeView_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            Point p = new Point(e.X, e.Y);
            treeView.SelectedNode = treeView.GetNodeAt(p);
            if (treeView.SelectedNode != null)
            {
                if (treeView.SelectedNode.Checked)
                    treeView.SelectedNode.Checked = false;
                else
                    treeView.SelectedNode.Checked = true;
            }
        }

        private void treeView_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            // The node's index selects the matching device in deviceList.
            fillPanel(e.Node.Index);
            this.panel1.BringToFront();
        }

        private void treeView_AfterCheck(object sender, TreeViewEventArgs e)
        {
            // Checking a non-blank device turns off the blank-only filter. That raises
            // CheckedChanged, which does nothing when the box is unchecked.
            treeView.SelectedNode = e.Node;
            FTDevice ft = deviceList[treeView.SelectedNode.Index];
            if ((treeView.SelectedNode.Checked == true) && (ft.EEPROMBlank == false))
                chbblankDevices.Checked = false;
        }

        /// <summary>
        /// Disabling the timer makes each Start a single two-second delay.
        /// </summary>
        private void timerProgram_Tick(object sender, EventArgs e)
        {
            lblStatus.Text = ("Ready");
            timerProgram.Enabled = false;
        }

        /// <summary>
        /// Disposes the designer container, which owns timerProgram.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. timerProgram's 2000 ms interval sets the delay before the status text
        /// resets.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(programForm));
            this.btProgram = new Button();
            this.btCancel = new Button();
            this.treeView = new TreeView();
            this.panel1 = new Panel();
            this.lblBlankDevice = new Label();
            this.lblDevice = new Label();
            this.lblSerNo = new Label();
            this.label11 = new Label();
            this.lblProDesc = new Label();
            this.lblMan = new Label();
            this.lblPID = new Label();
            this.lblVID = new Label();
            this.lblChipType = new Label();
            this.label5 = new Label();
            this.label4 = new Label();
            this.label3 = new Label();
            this.label2 = new Label();
            this.label1 = new Label();
            this.chbblankDevices = new CheckBox();
            this.btDeselectall = new Button();
            this.btSelectAll = new Button();
            this.statusStrip1 = new StatusStrip();
            this.lblStatus = new ToolStripStatusLabel();
            this.lbl_status = new ToolStripStatusLabel();
            this.btErase = new Button();
            this.listView1 = new ListView();
            this.columnHeader = new ColumnHeader();
            this.listView2 = new ListView();
            this.columnHeader1 = new ColumnHeader();
            this.b_cycleport = new Button();
            this.timerProgram = new Timer(this.components);
            this.panel1.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // btProgram
            // 
            this.btProgram.ImageAlign = ContentAlignment.MiddleLeft;
            this.btProgram.Location = new Point(302, 293);
            this.btProgram.Name = "btProgram";
            this.btProgram.Size = new Size(80, 23);
            this.btProgram.TabIndex = 0;
            this.btProgram.Text = "Program";
            this.btProgram.UseVisualStyleBackColor = true;
            this.btProgram.Click += new EventHandler(this.btProgram_Click);
            // 
            // btCancel
            // 
            this.btCancel.Location = new Point(472, 293);
            this.btCancel.Name = "btCancel";
            this.btCancel.Size = new Size(80, 23);
            this.btCancel.TabIndex = 1;
            this.btCancel.Text = "Close";
            this.btCancel.UseVisualStyleBackColor = true;
            this.btCancel.Click += new EventHandler(this.btCancel_Click);
            // 
            // treeView
            // 
            this.treeView.BorderStyle = BorderStyle.FixedSingle;
            this.treeView.CheckBoxes = true;
            this.treeView.HideSelection = false;
            this.treeView.Indent = 15;
            this.treeView.Location = new Point(7, 33);
            this.treeView.Margin = new Padding(3, 10, 3, 3);
            this.treeView.Name = "treeView";
            this.treeView.ShowLines = false;
            this.treeView.ShowPlusMinus = false;
            this.treeView.ShowRootLines = false;
            this.treeView.Size = new Size(187, 209);
            this.treeView.TabIndex = 2;
            this.treeView.AfterCheck += new TreeViewEventHandler(this.treeView_AfterCheck);
            this.treeView.NodeMouseClick += new TreeNodeMouseClickEventHandler(this.treeView_NodeMouseClick);
            this.treeView.MouseDoubleClick += new MouseEventHandler(this.treeView_MouseDoubleClick);
            // 
            // panel1
            // 
            this.panel1.BackColor = SystemColors.Window;
            this.panel1.BorderStyle = BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.lblBlankDevice);
            this.panel1.Controls.Add(this.lblDevice);
            this.panel1.Controls.Add(this.lblSerNo);
            this.panel1.Controls.Add(this.label11);
            this.panel1.Controls.Add(this.lblProDesc);
            this.panel1.Controls.Add(this.lblMan);
            this.panel1.Controls.Add(this.lblPID);
            this.panel1.Controls.Add(this.lblVID);
            this.panel1.Controls.Add(this.lblChipType);
            this.panel1.Controls.Add(this.label5);
            this.panel1.Controls.Add(this.label4);
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Location = new Point(200, 33);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(352, 209);
            this.panel1.TabIndex = 3;
            // 
            // lblBlankDevice
            // 
            this.lblBlankDevice.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblBlankDevice.ForeColor = Color.Red;
            this.lblBlankDevice.ImeMode = ImeMode.NoControl;
            this.lblBlankDevice.Location = new Point(210, 42);
            this.lblBlankDevice.Name = "lblBlankDevice";
            this.lblBlankDevice.Size = new Size(129, 13);
            this.lblBlankDevice.TabIndex = 13;
            // 
            // lblDevice
            // 
            this.lblDevice.Font = new Font("Microsoft Sans Serif", 10F, FontStyle.Bold | FontStyle.Underline);
            this.lblDevice.Location = new Point(13, 9);
            this.lblDevice.Name = "lblDevice";
            this.lblDevice.Size = new Size(326, 33);
            this.lblDevice.TabIndex = 12;
            this.lblDevice.TextAlign = ContentAlignment.TopCenter;
            // 
            // lblSerNo
            // 
            this.lblSerNo.AutoSize = true;
            this.lblSerNo.Location = new Point(118, 177);
            this.lblSerNo.Name = "lblSerNo";
            this.lblSerNo.Size = new Size(0, 13);
            this.lblSerNo.TabIndex = 11;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new Point(10, 177);
            this.label11.Name = "label11";
            this.label11.Size = new Size(76, 13);
            this.label11.TabIndex = 10;
            this.label11.Text = "Serial Number:";
            // 
            // lblProDesc
            // 
            this.lblProDesc.AutoSize = true;
            this.lblProDesc.Location = new Point(118, 150);
            this.lblProDesc.Name = "lblProDesc";
            this.lblProDesc.Size = new Size(0, 13);
            this.lblProDesc.TabIndex = 9;
            // 
            // lblMan
            // 
            this.lblMan.AutoSize = true;
            this.lblMan.Location = new Point(118, 123);
            this.lblMan.Name = "lblMan";
            this.lblMan.Size = new Size(0, 13);
            this.lblMan.TabIndex = 8;
            // 
            // lblPID
            // 
            this.lblPID.AutoSize = true;
            this.lblPID.Location = new Point(118, 96);
            this.lblPID.Name = "lblPID";
            this.lblPID.Size = new Size(0, 13);
            this.lblPID.TabIndex = 7;
            // 
            // lblVID
            // 
            this.lblVID.AutoSize = true;
            this.lblVID.Location = new Point(118, 69);
            this.lblVID.Name = "lblVID";
            this.lblVID.Size = new Size(0, 13);
            this.lblVID.TabIndex = 6;
            // 
            // lblChipType
            // 
            this.lblChipType.AutoSize = true;
            this.lblChipType.Location = new Point(118, 42);
            this.lblChipType.Name = "lblChipType";
            this.lblChipType.Size = new Size(0, 13);
            this.lblChipType.TabIndex = 5;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(10, 150);
            this.label5.Name = "label5";
            this.label5.Size = new Size(103, 13);
            this.label5.TabIndex = 4;
            this.label5.Text = "Product Description:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new Point(10, 123);
            this.label4.Name = "label4";
            this.label4.Size = new Size(73, 13);
            this.label4.TabIndex = 3;
            this.label4.Text = "Manufacturer:";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(10, 96);
            this.label3.Name = "label3";
            this.label3.Size = new Size(61, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "Product ID:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(10, 69);
            this.label2.Name = "label2";
            this.label2.Size = new Size(58, 13);
            this.label2.TabIndex = 1;
            this.label2.Text = "Vendor ID:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(10, 42);
            this.label1.Name = "label1";
            this.label1.Size = new Size(58, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Chip Type:";
            // 
            // chbblankDevices
            // 
            this.chbblankDevices.AutoSize = true;
            this.chbblankDevices.Location = new Point(388, 254);
            this.chbblankDevices.Name = "chbblankDevices";
            this.chbblankDevices.Size = new Size(161, 17);
            this.chbblankDevices.TabIndex = 4;
            this.chbblankDevices.Text = "Only Program Blank Devices";
            this.chbblankDevices.UseVisualStyleBackColor = true;
            this.chbblankDevices.CheckedChanged += new EventHandler(this.chbBlankDevices_CheckedChanged);
            // 
            // btDeselectall
            // 
            this.btDeselectall.Location = new Point(88, 250);
            this.btDeselectall.Name = "btDeselectall";
            this.btDeselectall.Size = new Size(75, 23);
            this.btDeselectall.TabIndex = 6;
            this.btDeselectall.Text = "Deselect All";
            this.btDeselectall.UseVisualStyleBackColor = true;
            this.btDeselectall.Click += new EventHandler(this.btDeselectall_Click);
            // 
            // btSelectAll
            // 
            this.btSelectAll.ImageAlign = ContentAlignment.MiddleLeft;
            this.btSelectAll.Location = new Point(7, 250);
            this.btSelectAll.Name = "btSelectAll";
            this.btSelectAll.Size = new Size(75, 23);
            this.btSelectAll.TabIndex = 5;
            this.btSelectAll.Text = "Select All";
            this.btSelectAll.UseVisualStyleBackColor = true;
            this.btSelectAll.Click += new EventHandler(this.btSelectAll_Click);
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new ToolStripItem[] {
            this.lblStatus,
            this.lbl_status});
            this.statusStrip1.Location = new Point(0, 328);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new Size(560, 22);
            this.statusStrip1.TabIndex = 13;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // lblStatus
            // 
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new Size(0, 17);
            // 
            // lbl_status
            // 
            this.lbl_status.Name = "lbl_status";
            this.lbl_status.Size = new Size(0, 17);
            // 
            // btErase
            // 
            this.btErase.ImageAlign = ContentAlignment.MiddleLeft;
            this.btErase.Location = new Point(388, 293);
            this.btErase.Name = "btErase";
            this.btErase.Size = new Size(80, 23);
            this.btErase.TabIndex = 14;
            this.btErase.Text = "Erase";
            this.btErase.UseVisualStyleBackColor = true;
            this.btErase.Click += new EventHandler(this.btErase_Click);
            // 
            // listView1
            // 
            this.listView1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.listView1.Columns.AddRange(new ColumnHeader[] {
            this.columnHeader});
            this.listView1.FullRowSelect = true;
            this.listView1.GridLines = true;
            this.listView1.HeaderStyle = ColumnHeaderStyle.Nonclickable;
            this.listView1.Location = new Point(7, 11);
            this.listView1.Name = "listView1";
            this.listView1.Scrollable = false;
            this.listView1.Size = new Size(187, 24);
            this.listView1.TabIndex = 23;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = View.Details;
            // 
            // columnHeader
            // 
            this.columnHeader.Text = "Device List";
            this.columnHeader.Width = 400;
            // 
            // listView2
            // 
            this.listView2.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.listView2.Columns.AddRange(new ColumnHeader[] {
            this.columnHeader1});
            this.listView2.FullRowSelect = true;
            this.listView2.GridLines = true;
            this.listView2.HeaderStyle = ColumnHeaderStyle.Nonclickable;
            this.listView2.Location = new Point(200, 11);
            this.listView2.Name = "listView2";
            this.listView2.Scrollable = false;
            this.listView2.Size = new Size(352, 24);
            this.listView2.TabIndex = 24;
            this.listView2.UseCompatibleStateImageBehavior = false;
            this.listView2.View = View.Details;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Device Overview";
            this.columnHeader1.Width = 400;
            // 
            // b_cycleport
            // 
            this.b_cycleport.ImageAlign = ContentAlignment.MiddleLeft;
            this.b_cycleport.Location = new Point(7, 279);
            this.b_cycleport.Name = "b_cycleport";
            this.b_cycleport.Size = new Size(75, 23);
            this.b_cycleport.TabIndex = 25;
            this.b_cycleport.Text = "Cycle Ports";
            this.b_cycleport.UseVisualStyleBackColor = true;
            this.b_cycleport.Click += new EventHandler(this.b_cycleport_Click);
            // 
            // timerProgram
            // 
            this.timerProgram.Interval = 2000;
            this.timerProgram.Tick += new EventHandler(this.timerProgram_Tick);
            // 
            // programForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoScroll = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.ClientSize = new Size(560, 350);
            this.Controls.Add(this.b_cycleport);
            this.Controls.Add(this.treeView);
            this.Controls.Add(this.btErase);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.btDeselectall);
            this.Controls.Add(this.btSelectAll);
            this.Controls.Add(this.chbblankDevices);
            this.Controls.Add(this.btCancel);
            this.Controls.Add(this.btProgram);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.listView1);
            this.Controls.Add(this.listView2);
            this.ForeColor = SystemColors.ControlText;
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.Name = "programForm";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Program Devices";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
