namespace FT_Prog
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    partial class FTDIreprogrammer
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FTDIreprogrammer));
            this.menuStrip1 = new MenuStrip();
            this.fileToolStripMenuItem = new ToolStripMenuItem();
            this.openTemplateToolStripMenuItem = new ToolStripMenuItem();
            this.saveAsTemplateToolStripMenuItem = new ToolStripMenuItem();
            this.toolStripSeparator1 = new ToolStripSeparator();
            this.exitToolStripMenuItem = new ToolStripMenuItem();
            this.devicesToolStripMenuItem = new ToolStripMenuItem();
            this.scanToolStripMenuItem = new ToolStripMenuItem();
            this.applyTemplateToolStripMenuItem = new ToolStripMenuItem();
            this.programDevicesToolStripMenuItem = new ToolStripMenuItem();
            this.noTemplateToolStripMenuItem = new ToolStripMenuItem();
            this.statusStrip1 = new StatusStrip();
            this.lblStatus = new ToolStripStatusLabel();
            this.progressBar = new ToolStripProgressBar();
            this.treeView = new TreeView();
            this.lblBlankDevice = new Label();
            this.pnlSettings = new Panel();
            this.tbHelp = new TextBox();
            this.pDeviceOverview = new Panel();
            this.label1 = new Label();
            this.label2 = new Label();
            this.label3 = new Label();
            this.pChipDetails = new Panel();
            this.label4 = new Label();
            this.cbType = new ComboBox();
            this.label5 = new Label();
            this.pDeviceDescriptors = new Panel();
            this.label6 = new Label();
            this.cbCustomVIDPID = new ComboBox();
            this.label7 = new Label();
            this.tbVendorID = new TextBox();
            this.label8 = new Label();
            this.tbProductID = new TextBox();
            this.label9 = new Label();
            this.cbUSBVerNo = new ComboBox();
            this.label10 = new Label();
            this.pConfigDescriptors = new Panel();
            this.label11 = new Label();
            this.rbBusPower = new RadioButton();
            this.rbSelfPower = new RadioButton();
            this.chbRemoteWakeUp = new CheckBox();
            this.chbIOPullDown = new CheckBox();
            this.tbMaxPower = new TextBox();
            this.label12 = new Label();
            this.pUSBStringDescriptors = new Panel();
            this.label13 = new Label();
            this.tbManuf = new TextBox();
            this.label14 = new Label();
            this.tbProDesc = new TextBox();
            this.label15 = new Label();
            this.chbiSerialNumber = new CheckBox();
            this.chbAutoGenerate = new CheckBox();
            this.tbSerialNumber = new TextBox();
            this.label16 = new Label();
            this.tbSerialPrefix = new TextBox();
            this.label17 = new Label();
            this.p232R = new Panel();
            this.label18 = new Label();
            this.chb_FT232R_HighIO = new CheckBox();
            this.chb_FT232R_D2XX = new CheckBox();
            this.chb_FT232R_ExtOsc = new CheckBox();
            this.p232R_RS232 = new Panel();
            this.label19 = new Label();
            this.chb_FT232R_TXD = new CheckBox();
            this.chb_FT232R_RXD = new CheckBox();
            this.chb_FT232R_RTS = new CheckBox();
            this.chb_FT232R_CTS = new CheckBox();
            this.chb_FT232R_DTR = new CheckBox();
            this.chb_FT232R_DSR = new CheckBox();
            this.chb_FT232R_DCD = new CheckBox();
            this.chb_FT232R_RI = new CheckBox();
            this.p232R_IO = new Panel();
            this.label20 = new Label();
            this.cb_FT232R_C0 = new ComboBox();
            this.label21 = new Label();
            this.cb_FT232R_C1 = new ComboBox();
            this.label22 = new Label();
            this.cb_FT232R_C2 = new ComboBox();
            this.label23 = new Label();
            this.cb_FT232R_C3 = new ComboBox();
            this.label24 = new Label();
            this.cb_FT232R_C4 = new ComboBox();
            this.label25 = new Label();
            this.p245R = new Panel();
            this.label26 = new Label();
            this.chb_FT245R_HighIO = new CheckBox();
            this.chb_FT245R_D2XX = new CheckBox();
            this.chb_FT245R_ExtOsc = new CheckBox();
            this.p2232D_Hardware_A = new Panel();
            this.label27 = new Label();
            this.rb_FT2232D_PortA_UART = new RadioButton();
            this.rb_FT2232D_PortA_FIFO245 = new RadioButton();
            this.rb_FT2232D_PortA_FIFOCPU = new RadioButton();
            this.rb_FT2232D_PortA_OPTO = new RadioButton();
            this.chb_FT2232D_PortA_HighIO = new CheckBox();
            this.p2232D_Driver_A = new Panel();
            this.label28 = new Label();
            this.rb_FT2232D_PortA_VCP = new RadioButton();
            this.rb_FT2232D_PortA_D2XX = new RadioButton();
            this.p2232D_Hardware_B = new Panel();
            this.label29 = new Label();
            this.rb_FT2232D_PortB_UART = new RadioButton();
            this.rb_FT2232D_PortB_FIFO245 = new RadioButton();
            this.rb_FT2232D_PortB_FIFOCPU = new RadioButton();
            this.rb_FT2232D_PortB_OPTO = new RadioButton();
            this.chb_FT2232D_PortB_HighIO = new CheckBox();
            this.p2232D_Driver_B = new Panel();
            this.label30 = new Label();
            this.rb_FT2232D_PortB_VCP = new RadioButton();
            this.rb_FT2232D_PortB_D2XX = new RadioButton();
            this.p2232H = new Panel();
            this.label31 = new Label();
            this.chb_FT2232H_BusSuspend = new CheckBox();
            this.nud_FT2232H_TPRDRV = new NumericUpDown();
            this.label32 = new Label();
            this.p2232H_Hardware_A = new Panel();
            this.label33 = new Label();
            this.rb_FT2232H_PortA_UART = new RadioButton();
            this.rb_FT2232H_PortA_FIFO245 = new RadioButton();
            this.rb_FT2232H_PortA_FIFOCPU = new RadioButton();
            this.rb_FT2232H_PortA_OPTO = new RadioButton();
            this.p2232H_Driver_A = new Panel();
            this.label34 = new Label();
            this.rb_FT2232H_PortA_VCP = new RadioButton();
            this.rb_FT2232H_PortA_D2XX = new RadioButton();
            this.p2232H_Hardware_B = new Panel();
            this.label35 = new Label();
            this.rb_FT2232H_PortB_UART = new RadioButton();
            this.rb_FT2232H_PortB_FIFO245 = new RadioButton();
            this.rb_FT2232H_PortB_FIFOCPU = new RadioButton();
            this.rb_FT2232H_PortB_OPTO = new RadioButton();
            this.p2232H_Driver_B = new Panel();
            this.label36 = new Label();
            this.rb_FT2232H_PortB_VCP = new RadioButton();
            this.rb_FT2232H_PortB_D2XX = new RadioButton();
            this.p2232H_IO_AL = new Panel();
            this.label37 = new Label();
            this.chb_FT2232H_PortA_Slew = new CheckBox();
            this.chb_FT2232H_PortA_Schmitt = new CheckBox();
            this.cb_FT2232H_PortA_Drive = new ComboBox();
            this.label38 = new Label();
            this.p2232H_IO_AH = new Panel();
            this.label39 = new Label();
            this.chb_FT2232H_PortB_Slew = new CheckBox();
            this.chb_FT2232H_PortB_Schmitt = new CheckBox();
            this.cb_FT2232H_PortB_Drive = new ComboBox();
            this.label40 = new Label();
            this.p2232H_IO_BL = new Panel();
            this.label41 = new Label();
            this.chb_FT2232H_PortC_Slew = new CheckBox();
            this.chb_FT2232H_PortC_Schmitt = new CheckBox();
            this.cb_FT2232H_PortC_Drive = new ComboBox();
            this.label42 = new Label();
            this.p2232H_IO_BH = new Panel();
            this.label43 = new Label();
            this.chb_FT2232H_PortD_Slew = new CheckBox();
            this.chb_FT2232H_PortD_Schmitt = new CheckBox();
            this.cb_FT2232H_PortD_Drive = new ComboBox();
            this.label44 = new Label();
            this.p232H = new Panel();
            this.label45 = new Label();
            this.chb_FT232H_Suspend = new CheckBox();
            this.p232H_Hardware_A = new Panel();
            this.label46 = new Label();
            this.rb_FT232H_UART = new RadioButton();
            this.rb_FT232H_FIFO245 = new RadioButton();
            this.rb_FT232H_CPU = new RadioButton();
            this.rb_FT232H_OPTO = new RadioButton();
            this.rb_FT232H_1248 = new RadioButton();
            this.p232H_Driver_A = new Panel();
            this.label47 = new Label();
            this.rb_FT232H_VCP = new RadioButton();
            this.rb_FT232H_D2XX = new RadioButton();
            this.p232H_1248 = new Panel();
            this.label48 = new Label();
            this.chb_FT232H_CPol = new CheckBox();
            this.chb_FT232H_BOrd = new CheckBox();
            this.chb_FT232H_FCtrl = new CheckBox();
            this.p232H_IO_A = new Panel();
            this.label49 = new Label();
            this.chb_FT232H_Slew_A = new CheckBox();
            this.chb_FT232H_Schmitt_A = new CheckBox();
            this.cb_FT232H_Drive_A = new ComboBox();
            this.label50 = new Label();
            this.p232H_IO_C = new Panel();
            this.label51 = new Label();
            this.chb_FT232H_Slew_C = new CheckBox();
            this.chb_FT232H_Schmitt_C = new CheckBox();
            this.cb_FT232H_Drive_C = new ComboBox();
            this.label52 = new Label();
            this.p232H_IO_0_4 = new Panel();
            this.label53 = new Label();
            this.cb_FT232H_C0 = new ComboBox();
            this.label54 = new Label();
            this.cb_FT232H_C1 = new ComboBox();
            this.label55 = new Label();
            this.cb_FT232H_C2 = new ComboBox();
            this.label56 = new Label();
            this.cb_FT232H_C3 = new ComboBox();
            this.label57 = new Label();
            this.cb_FT232H_C4 = new ComboBox();
            this.label58 = new Label();
            this.p232H_IO_5_9 = new Panel();
            this.label59 = new Label();
            this.cb_FT232H_C5 = new ComboBox();
            this.label60 = new Label();
            this.cb_FT232H_C6 = new ComboBox();
            this.label61 = new Label();
            this.cb_FT232H_C7 = new ComboBox();
            this.label62 = new Label();
            this.cb_FT232H_C8 = new ComboBox();
            this.label63 = new Label();
            this.cb_FT232H_C9 = new ComboBox();
            this.label64 = new Label();
            this.p4232H_hardspec = new Panel();
            this.label65 = new Label();
            this.nud_FT4232H_TPRDRV = new NumericUpDown();
            this.label66 = new Label();
            this.p4232H_A = new Panel();
            this.label67 = new Label();
            this.rb_FT4232H_PortA_VCP = new RadioButton();
            this.rb_FT4232H_PortA_D2XX = new RadioButton();
            this.chb_FT4232H_PortA_RI = new CheckBox();
            this.p4232H_B = new Panel();
            this.label68 = new Label();
            this.rb_FT4232H_PortB_VCP = new RadioButton();
            this.rb_FT4232H_PortB_D2XX = new RadioButton();
            this.chb_FT4232H_PortB_RI = new CheckBox();
            this.p4232H_C = new Panel();
            this.label69 = new Label();
            this.rb_FT4232H_PortC_VCP = new RadioButton();
            this.rb_FT4232H_PortC_D2XX = new RadioButton();
            this.chb_FT4232H_PortC_RI = new CheckBox();
            this.p4232H_D = new Panel();
            this.label70 = new Label();
            this.rb_FT4232H_PortD_VCP = new RadioButton();
            this.rb_FT4232H_PortD_D2XX = new RadioButton();
            this.chb_FT4232H_PortD_RI = new CheckBox();
            this.p4232H_IO_A = new Panel();
            this.label71 = new Label();
            this.chb_FT4232H_PortA_Slew = new CheckBox();
            this.chb_FT4232H_PortA_Schmitt = new CheckBox();
            this.cb_FT4232H_PortA_Drive = new ComboBox();
            this.label72 = new Label();
            this.p4232H_IO_B = new Panel();
            this.label73 = new Label();
            this.chb_FT4232H_PortB_Slew = new CheckBox();
            this.chb_FT4232H_PortB_Schmitt = new CheckBox();
            this.cb_FT4232H_PortB_Drive = new ComboBox();
            this.label74 = new Label();
            this.p4232H_IO_C = new Panel();
            this.label75 = new Label();
            this.chb_FT4232H_PortC_Slew = new CheckBox();
            this.chb_FT4232H_PortC_Schmitt = new CheckBox();
            this.cb_FT4232H_PortC_Drive = new ComboBox();
            this.label76 = new Label();
            this.p4232H_IO_D = new Panel();
            this.label77 = new Label();
            this.chb_FT4232H_PortD_Slew = new CheckBox();
            this.chb_FT4232H_PortD_Schmitt = new CheckBox();
            this.cb_FT4232H_PortD_Drive = new ComboBox();
            this.label78 = new Label();
            this.p_FT4222H_HardwareSpecific = new Panel();
            this.label79 = new Label();
            this.chb_FT4222_EnSuspend = new CheckBox();
            this.p_FT4222H_I2C = new Panel();
            this.label80 = new Label();
            this.nud_FT4222H_I2C_Slave_Addr = new NumericUpDown();
            this.label81 = new Label();
            this.p_FT4222H_QSPI = new Panel();
            this.label82 = new Label();
            this.cb_FT4222_ClockDrive = new ComboBox();
            this.label83 = new Label();
            this.chb_FT4222_ClockSlew = new CheckBox();
            this.cb_FT4222_IODrive = new ComboBox();
            this.label84 = new Label();
            this.chb_FT4222_IO0Slew = new CheckBox();
            this.cb_FT4222_SSDrive = new ComboBox();
            this.label85 = new Label();
            this.chb_FT4222_IO1Slew = new CheckBox();
            this.cb_FT4222_MISOSuspend = new ComboBox();
            this.label86 = new Label();
            this.chb_FT4222_IO2Slew = new CheckBox();
            this.cb_FT4222_SIMOSuspend = new ComboBox();
            this.label87 = new Label();
            this.chb_FT4222_IO3Slew = new CheckBox();
            this.cb_FT4222_IO2IO3Suspend = new ComboBox();
            this.label88 = new Label();
            this.chb_FT4222_SSPullUp = new CheckBox();
            this.cb_FT4222_SlaveSelectSuspend = new ComboBox();
            this.label89 = new Label();
            this.chb_FT4222_SSPullDown = new CheckBox();
            this.chb_FT4222_SSSlew = new CheckBox();
            this.p_FT4222H_GPIO = new Panel();
            this.label91 = new Label();
            this.cb_FT4222_Pin0Drive = new ComboBox();
            this.label92 = new Label();
            this.cb_FT4222_Pin0Suspend = new ComboBox();
            this.label93 = new Label();
            this.chb_FT4222_Pin0Slew = new CheckBox();
            this.chb_FT4222_Pin0PD = new CheckBox();
            this.chb_FT4222_Pin0PU = new CheckBox();
            this.chb_FT4222_Pin0OD = new CheckBox();
            this.cb_FT4222_Pin1Drive = new ComboBox();
            this.label94 = new Label();
            this.cb_FT4222_Pin1Suspend = new ComboBox();
            this.label95 = new Label();
            this.chb_FT4222_Pin1Slew = new CheckBox();
            this.chb_FT4222_Pin1PD = new CheckBox();
            this.chb_FT4222_Pin1PU = new CheckBox();
            this.chb_FT4222_Pin1OD = new CheckBox();
            this.cb_FT4222_Pin2Drive = new ComboBox();
            this.label96 = new Label();
            this.cb_FT4222_Pin2Suspend = new ComboBox();
            this.label97 = new Label();
            this.chb_FT4222_Pin2Slew = new CheckBox();
            this.chb_FT4222_Pin2PD = new CheckBox();
            this.chb_FT4222_Pin2PU = new CheckBox();
            this.chb_FT4222_Pin2OD = new CheckBox();
            this.cb_FT4222_Pin3Drive = new ComboBox();
            this.label98 = new Label();
            this.cb_FT4222_Pin3Suspend = new ComboBox();
            this.label99 = new Label();
            this.chb_FT4222_Pin3Slew = new CheckBox();
            this.chb_FT4222_Pin3PD = new CheckBox();
            this.chb_FT4222_Pin3PU = new CheckBox();
            this.chb_FT4222_Pin3OD = new CheckBox();
            this.chb_FT4222_FallingEdge = new CheckBox();
            this.p_FT4222_BCD = new Panel();
            this.label100 = new Label();
            this.cb_FT4222_BCDDrive = new ComboBox();
            this.label101 = new Label();
            this.chb_FT4222_BCDDisable = new CheckBox();
            this.chb_FT4222_BCDActiveLow = new CheckBox();
            this.menuStrip1.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.pnlSettings.SuspendLayout();
            this.pDeviceOverview.SuspendLayout();
            this.pChipDetails.SuspendLayout();
            this.pDeviceDescriptors.SuspendLayout();
            this.pConfigDescriptors.SuspendLayout();
            this.pUSBStringDescriptors.SuspendLayout();
            this.p232R.SuspendLayout();
            this.p232R_RS232.SuspendLayout();
            this.p232R_IO.SuspendLayout();
            this.p245R.SuspendLayout();
            this.p2232D_Hardware_A.SuspendLayout();
            this.p2232D_Driver_A.SuspendLayout();
            this.p2232D_Hardware_B.SuspendLayout();
            this.p2232D_Driver_B.SuspendLayout();
            this.p2232H.SuspendLayout();
            this.p2232H_Hardware_A.SuspendLayout();
            this.p2232H_Driver_A.SuspendLayout();
            this.p2232H_Hardware_B.SuspendLayout();
            this.p2232H_Driver_B.SuspendLayout();
            this.p2232H_IO_AL.SuspendLayout();
            this.p2232H_IO_AH.SuspendLayout();
            this.p2232H_IO_BL.SuspendLayout();
            this.p2232H_IO_BH.SuspendLayout();
            this.p232H.SuspendLayout();
            this.p232H_Hardware_A.SuspendLayout();
            this.p232H_Driver_A.SuspendLayout();
            this.p232H_1248.SuspendLayout();
            this.p232H_IO_A.SuspendLayout();
            this.p232H_IO_C.SuspendLayout();
            this.p232H_IO_0_4.SuspendLayout();
            this.p232H_IO_5_9.SuspendLayout();
            this.p4232H_hardspec.SuspendLayout();
            this.p4232H_A.SuspendLayout();
            this.p4232H_B.SuspendLayout();
            this.p4232H_C.SuspendLayout();
            this.p4232H_D.SuspendLayout();
            this.p4232H_IO_A.SuspendLayout();
            this.p4232H_IO_B.SuspendLayout();
            this.p4232H_IO_C.SuspendLayout();
            this.p4232H_IO_D.SuspendLayout();
            this.p_FT4222H_HardwareSpecific.SuspendLayout();
            this.p_FT4222H_I2C.SuspendLayout();
            this.p_FT4222H_QSPI.SuspendLayout();
            this.p_FT4222H_GPIO.SuspendLayout();
            this.p_FT4222_BCD.SuspendLayout();
            ((ISupportInitialize)(this.nud_FT2232H_TPRDRV)).BeginInit();
            ((ISupportInitialize)(this.nud_FT4232H_TPRDRV)).BeginInit();
            ((ISupportInitialize)(this.nud_FT4222H_I2C_Slave_Addr)).BeginInit();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.devicesToolStripMenuItem});
            this.menuStrip1.Location = new Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new Size(904, 24);
            this.menuStrip1.TabIndex = 0;
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            this.openTemplateToolStripMenuItem,
            this.saveAsTemplateToolStripMenuItem,
            this.toolStripSeparator1,
            this.exitToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Text = "&File";
            // 
            // openTemplateToolStripMenuItem
            // 
            this.openTemplateToolStripMenuItem.Name = "openTemplateToolStripMenuItem";
            this.openTemplateToolStripMenuItem.ShortcutKeys = ((Keys)((Keys.Control | Keys.O)));
            this.openTemplateToolStripMenuItem.Text = "&Open Template...";
            this.openTemplateToolStripMenuItem.Click += new EventHandler(this.openTemplateToolStripMenuItem_Click);
            // 
            // saveAsTemplateToolStripMenuItem
            // 
            this.saveAsTemplateToolStripMenuItem.Name = "saveAsTemplateToolStripMenuItem";
            this.saveAsTemplateToolStripMenuItem.ShortcutKeys = ((Keys)((Keys.Control | Keys.S)));
            this.saveAsTemplateToolStripMenuItem.Text = "&Save As Template...";
            this.saveAsTemplateToolStripMenuItem.Click += new EventHandler(this.saveAsTemplateToolStripMenuItem_Click);
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Text = "E&xit";
            this.exitToolStripMenuItem.Click += new EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // scanToolStripMenuItem
            // 
            this.scanToolStripMenuItem.Name = "scanToolStripMenuItem";
            this.scanToolStripMenuItem.ShortcutKeys = Keys.F5;
            this.scanToolStripMenuItem.Text = "Scan and &Parse";
            this.scanToolStripMenuItem.Click += new EventHandler(this.scanToolStripMenuItem_Click);
            // 
            // applyTemplateToolStripMenuItem
            // 
            this.applyTemplateToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            this.noTemplateToolStripMenuItem});
            this.applyTemplateToolStripMenuItem.Name = "applyTemplateToolStripMenuItem";
            this.applyTemplateToolStripMenuItem.Text = "&Apply Template";
            this.applyTemplateToolStripMenuItem.DropDownOpening += new EventHandler(this.applyTemplateToolStripMenuItem_DropDownOpening);
            // 
            // programDevicesToolStripMenuItem
            // 
            this.programDevicesToolStripMenuItem.Name = "programDevicesToolStripMenuItem";
            this.programDevicesToolStripMenuItem.ShortcutKeys = ((Keys)((Keys.Control | Keys.P)));
            this.programDevicesToolStripMenuItem.Text = "P&rogram Devices...";
            this.programDevicesToolStripMenuItem.Click += new EventHandler(this.programDevicesToolStripMenuItem_Click);
            // 
            // noTemplateToolStripMenuItem
            // 
            this.noTemplateToolStripMenuItem.Enabled = false;
            this.noTemplateToolStripMenuItem.Name = "noTemplateToolStripMenuItem";
            this.noTemplateToolStripMenuItem.Text = "(no template of this chip type)";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // devicesToolStripMenuItem
            // 
            this.devicesToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            this.scanToolStripMenuItem,
            this.applyTemplateToolStripMenuItem,
            this.programDevicesToolStripMenuItem});
            this.devicesToolStripMenuItem.Name = "devicesToolStripMenuItem";
            this.devicesToolStripMenuItem.Text = "&Devices";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new ToolStripItem[] {
            this.lblStatus,
            this.progressBar});
            this.statusStrip1.Location = new Point(0, 598);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new Size(904, 22);
            this.statusStrip1.TabIndex = 4;
            // 
            // lblStatus
            // 
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new Size(300, 17);
            this.lblStatus.Text = "Ready";
            this.lblStatus.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // progressBar
            // 
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new Size(200, 16);
            // 
            // treeView
            // 
            this.treeView.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Bottom) 
            | AnchorStyles.Left)));
            this.treeView.HideSelection = false;
            this.treeView.Location = new Point(8, 32);
            this.treeView.Name = "treeView";
            this.treeView.Size = new Size(300, 560);
            this.treeView.TabIndex = 1;
            this.treeView.AfterSelect += new TreeViewEventHandler(this.treeView_AfterSelect);
            // 
            // lblBlankDevice
            // 
            this.lblBlankDevice.AutoSize = true;
            this.lblBlankDevice.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblBlankDevice.ForeColor = Color.Red;
            this.lblBlankDevice.Location = new Point(316, 32);
            this.lblBlankDevice.Name = "lblBlankDevice";
            // 
            // pnlSettings
            // 
            this.pnlSettings.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) 
            | AnchorStyles.Right)));
            this.pnlSettings.BorderStyle = BorderStyle.FixedSingle;
            this.pnlSettings.Controls.Add(this.pDeviceOverview);
            this.pnlSettings.Controls.Add(this.pChipDetails);
            this.pnlSettings.Controls.Add(this.pDeviceDescriptors);
            this.pnlSettings.Controls.Add(this.pConfigDescriptors);
            this.pnlSettings.Controls.Add(this.pUSBStringDescriptors);
            this.pnlSettings.Controls.Add(this.p232R);
            this.pnlSettings.Controls.Add(this.p232R_RS232);
            this.pnlSettings.Controls.Add(this.p232R_IO);
            this.pnlSettings.Controls.Add(this.p245R);
            this.pnlSettings.Controls.Add(this.p2232D_Hardware_A);
            this.pnlSettings.Controls.Add(this.p2232D_Driver_A);
            this.pnlSettings.Controls.Add(this.p2232D_Hardware_B);
            this.pnlSettings.Controls.Add(this.p2232D_Driver_B);
            this.pnlSettings.Controls.Add(this.p2232H);
            this.pnlSettings.Controls.Add(this.p2232H_Hardware_A);
            this.pnlSettings.Controls.Add(this.p2232H_Driver_A);
            this.pnlSettings.Controls.Add(this.p2232H_Hardware_B);
            this.pnlSettings.Controls.Add(this.p2232H_Driver_B);
            this.pnlSettings.Controls.Add(this.p2232H_IO_AL);
            this.pnlSettings.Controls.Add(this.p2232H_IO_AH);
            this.pnlSettings.Controls.Add(this.p2232H_IO_BL);
            this.pnlSettings.Controls.Add(this.p2232H_IO_BH);
            this.pnlSettings.Controls.Add(this.p232H);
            this.pnlSettings.Controls.Add(this.p232H_Hardware_A);
            this.pnlSettings.Controls.Add(this.p232H_Driver_A);
            this.pnlSettings.Controls.Add(this.p232H_1248);
            this.pnlSettings.Controls.Add(this.p232H_IO_A);
            this.pnlSettings.Controls.Add(this.p232H_IO_C);
            this.pnlSettings.Controls.Add(this.p232H_IO_0_4);
            this.pnlSettings.Controls.Add(this.p232H_IO_5_9);
            this.pnlSettings.Controls.Add(this.p4232H_hardspec);
            this.pnlSettings.Controls.Add(this.p4232H_A);
            this.pnlSettings.Controls.Add(this.p4232H_B);
            this.pnlSettings.Controls.Add(this.p4232H_C);
            this.pnlSettings.Controls.Add(this.p4232H_D);
            this.pnlSettings.Controls.Add(this.p4232H_IO_A);
            this.pnlSettings.Controls.Add(this.p4232H_IO_B);
            this.pnlSettings.Controls.Add(this.p4232H_IO_C);
            this.pnlSettings.Controls.Add(this.p4232H_IO_D);
            this.pnlSettings.Controls.Add(this.p_FT4222H_HardwareSpecific);
            this.pnlSettings.Controls.Add(this.p_FT4222H_I2C);
            this.pnlSettings.Controls.Add(this.p_FT4222H_QSPI);
            this.pnlSettings.Controls.Add(this.p_FT4222H_GPIO);
            this.pnlSettings.Controls.Add(this.p_FT4222_BCD);
            this.pnlSettings.Location = new Point(316, 52);
            this.pnlSettings.Name = "pnlSettings";
            this.pnlSettings.Size = new Size(580, 330);
            this.pnlSettings.TabIndex = 2;
            // 
            // tbHelp
            // 
            this.tbHelp.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) 
            | AnchorStyles.Left) 
            | AnchorStyles.Right)));
            this.tbHelp.BackColor = SystemColors.Window;
            this.tbHelp.Location = new Point(316, 390);
            this.tbHelp.Multiline = true;
            this.tbHelp.Name = "tbHelp";
            this.tbHelp.ReadOnly = true;
            this.tbHelp.ScrollBars = ScrollBars.Vertical;
            this.tbHelp.Size = new Size(580, 202);
            this.tbHelp.TabIndex = 3;
            // 
            // pDeviceOverview
            // 
            this.pDeviceOverview.Controls.Add(this.label1);
            this.pDeviceOverview.Controls.Add(this.label2);
            this.pDeviceOverview.Controls.Add(this.label3);
            this.pDeviceOverview.Dock = DockStyle.Fill;
            this.pDeviceOverview.Location = new Point(0, 0);
            this.pDeviceOverview.Name = "pDeviceOverview";
            this.pDeviceOverview.Size = new Size(578, 328);
            this.pDeviceOverview.Visible = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new Point(10, 10);
            this.label1.Name = "label1";
            this.label1.Text = "Device Overview";
            // 
            // label2
            // 
            this.label2.Location = new Point(14, 47);
            this.label2.Name = "label2";
            this.label2.Size = new Size(540, 17);
            this.label2.Text = "The tree shows the settings held in the EEPROM of the chosen device or template.";
            // 
            // label3
            // 
            this.label3.Location = new Point(14, 77);
            this.label3.Name = "label3";
            this.label3.Size = new Size(540, 17);
            this.label3.Text = "Choose a setting in the tree to view or change it; changes are kept until saved or programmed.";
            // 
            // pChipDetails
            // 
            this.pChipDetails.Controls.Add(this.label4);
            this.pChipDetails.Controls.Add(this.label5);
            this.pChipDetails.Controls.Add(this.cbType);
            this.pChipDetails.Dock = DockStyle.Fill;
            this.pChipDetails.Location = new Point(0, 0);
            this.pChipDetails.Name = "pChipDetails";
            this.pChipDetails.Size = new Size(578, 328);
            this.pChipDetails.Visible = false;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new Point(10, 10);
            this.label4.Name = "label4";
            this.label4.Text = "Chip Details";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(14, 47);
            this.label5.Name = "label5";
            this.label5.Text = "Chip Type";
            // 
            // cbType
            // 
            this.cbType.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbType.FormattingEnabled = true;
            this.cbType.Location = new Point(129, 44);
            this.cbType.Name = "cbType";
            this.cbType.Items.AddRange(new object[] {
            "FT232/245AM",
            "FT232/245BM",
            "FT232R",
            "FT245R",
            "FT2232D",
            "FT2232H",
            "FT232H",
            "FT4232H",
            "FT4222H",
            "FT232X"});
            this.cbType.Size = new Size(150, 21);
            this.cbType.TabIndex = 1;
            this.cbType.SelectedIndexChanged += new EventHandler(this.cbType_SelectedIndexChanged);
            // 
            // pDeviceDescriptors
            // 
            this.pDeviceDescriptors.Controls.Add(this.label6);
            this.pDeviceDescriptors.Controls.Add(this.label7);
            this.pDeviceDescriptors.Controls.Add(this.cbCustomVIDPID);
            this.pDeviceDescriptors.Controls.Add(this.label8);
            this.pDeviceDescriptors.Controls.Add(this.tbVendorID);
            this.pDeviceDescriptors.Controls.Add(this.label9);
            this.pDeviceDescriptors.Controls.Add(this.tbProductID);
            this.pDeviceDescriptors.Controls.Add(this.label10);
            this.pDeviceDescriptors.Controls.Add(this.cbUSBVerNo);
            this.pDeviceDescriptors.Dock = DockStyle.Fill;
            this.pDeviceDescriptors.Location = new Point(0, 0);
            this.pDeviceDescriptors.Name = "pDeviceDescriptors";
            this.pDeviceDescriptors.Size = new Size(578, 328);
            this.pDeviceDescriptors.Visible = false;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label6.Location = new Point(10, 10);
            this.label6.Name = "label6";
            this.label6.Text = "USB Device Descriptor";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new Point(14, 47);
            this.label7.Name = "label7";
            this.label7.Text = "VID / PID";
            // 
            // cbCustomVIDPID
            // 
            this.cbCustomVIDPID.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbCustomVIDPID.FormattingEnabled = true;
            this.cbCustomVIDPID.Location = new Point(129, 44);
            this.cbCustomVIDPID.Name = "cbCustomVIDPID";
            this.cbCustomVIDPID.Items.AddRange(new object[] {
            "FTDI Default",
            "FTDI VID, Custom PID",
            "Custom VID and PID"});
            this.cbCustomVIDPID.Size = new Size(150, 21);
            this.cbCustomVIDPID.TabIndex = 2;
            this.cbCustomVIDPID.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new Point(14, 77);
            this.label8.Name = "label8";
            this.label8.Text = "Vendor ID (hex)";
            // 
            // tbVendorID
            // 
            this.tbVendorID.Location = new Point(129, 74);
            this.tbVendorID.Name = "tbVendorID";
            this.tbVendorID.Size = new Size(150, 20);
            this.tbVendorID.TabIndex = 3;
            this.tbVendorID.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new Point(14, 107);
            this.label9.Name = "label9";
            this.label9.Text = "Product ID (hex)";
            // 
            // tbProductID
            // 
            this.tbProductID.Location = new Point(129, 104);
            this.tbProductID.Name = "tbProductID";
            this.tbProductID.Size = new Size(150, 20);
            this.tbProductID.TabIndex = 4;
            this.tbProductID.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new Point(14, 137);
            this.label10.Name = "label10";
            this.label10.Text = "USB Version";
            // 
            // cbUSBVerNo
            // 
            this.cbUSBVerNo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbUSBVerNo.FormattingEnabled = true;
            this.cbUSBVerNo.Location = new Point(129, 134);
            this.cbUSBVerNo.Name = "cbUSBVerNo";
            this.cbUSBVerNo.Items.AddRange(new object[] {
            "USB 1.1",
            "USB 2.0"});
            this.cbUSBVerNo.Size = new Size(150, 21);
            this.cbUSBVerNo.TabIndex = 5;
            this.cbUSBVerNo.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // pConfigDescriptors
            // 
            this.pConfigDescriptors.Controls.Add(this.label11);
            this.pConfigDescriptors.Controls.Add(this.rbBusPower);
            this.pConfigDescriptors.Controls.Add(this.rbSelfPower);
            this.pConfigDescriptors.Controls.Add(this.chbRemoteWakeUp);
            this.pConfigDescriptors.Controls.Add(this.chbIOPullDown);
            this.pConfigDescriptors.Controls.Add(this.label12);
            this.pConfigDescriptors.Controls.Add(this.tbMaxPower);
            this.pConfigDescriptors.Dock = DockStyle.Fill;
            this.pConfigDescriptors.Location = new Point(0, 0);
            this.pConfigDescriptors.Name = "pConfigDescriptors";
            this.pConfigDescriptors.Size = new Size(578, 328);
            this.pConfigDescriptors.Visible = false;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label11.Location = new Point(10, 10);
            this.label11.Name = "label11";
            this.label11.Text = "USB Config Descriptor";
            // 
            // rbBusPower
            // 
            this.rbBusPower.AutoSize = true;
            this.rbBusPower.Location = new Point(14, 46);
            this.rbBusPower.Name = "rbBusPower";
            this.rbBusPower.TabIndex = 6;
            this.rbBusPower.Text = "Bus Powered";
            this.rbBusPower.UseVisualStyleBackColor = true;
            this.rbBusPower.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rbSelfPower
            // 
            this.rbSelfPower.AutoSize = true;
            this.rbSelfPower.Location = new Point(14, 76);
            this.rbSelfPower.Name = "rbSelfPower";
            this.rbSelfPower.TabIndex = 7;
            this.rbSelfPower.Text = "Self Powered";
            this.rbSelfPower.UseVisualStyleBackColor = true;
            this.rbSelfPower.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chbRemoteWakeUp
            // 
            this.chbRemoteWakeUp.AutoSize = true;
            this.chbRemoteWakeUp.Location = new Point(14, 106);
            this.chbRemoteWakeUp.Name = "chbRemoteWakeUp";
            this.chbRemoteWakeUp.TabIndex = 8;
            this.chbRemoteWakeUp.Text = "Remote Wakeup";
            this.chbRemoteWakeUp.UseVisualStyleBackColor = true;
            this.chbRemoteWakeUp.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chbIOPullDown
            // 
            this.chbIOPullDown.AutoSize = true;
            this.chbIOPullDown.Location = new Point(14, 136);
            this.chbIOPullDown.Name = "chbIOPullDown";
            this.chbIOPullDown.TabIndex = 9;
            this.chbIOPullDown.Text = "Pull down IO pins in USB suspend";
            this.chbIOPullDown.UseVisualStyleBackColor = true;
            this.chbIOPullDown.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new Point(14, 167);
            this.label12.Name = "label12";
            this.label12.Text = "Max Power (mA)";
            // 
            // tbMaxPower
            // 
            this.tbMaxPower.Location = new Point(129, 164);
            this.tbMaxPower.Name = "tbMaxPower";
            this.tbMaxPower.Size = new Size(150, 20);
            this.tbMaxPower.TabIndex = 10;
            this.tbMaxPower.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // pUSBStringDescriptors
            // 
            this.pUSBStringDescriptors.Controls.Add(this.label13);
            this.pUSBStringDescriptors.Controls.Add(this.label14);
            this.pUSBStringDescriptors.Controls.Add(this.tbManuf);
            this.pUSBStringDescriptors.Controls.Add(this.label15);
            this.pUSBStringDescriptors.Controls.Add(this.tbProDesc);
            this.pUSBStringDescriptors.Controls.Add(this.chbiSerialNumber);
            this.pUSBStringDescriptors.Controls.Add(this.chbAutoGenerate);
            this.pUSBStringDescriptors.Controls.Add(this.label16);
            this.pUSBStringDescriptors.Controls.Add(this.tbSerialNumber);
            this.pUSBStringDescriptors.Controls.Add(this.label17);
            this.pUSBStringDescriptors.Controls.Add(this.tbSerialPrefix);
            this.pUSBStringDescriptors.Dock = DockStyle.Fill;
            this.pUSBStringDescriptors.Location = new Point(0, 0);
            this.pUSBStringDescriptors.Name = "pUSBStringDescriptors";
            this.pUSBStringDescriptors.Size = new Size(578, 328);
            this.pUSBStringDescriptors.Visible = false;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label13.Location = new Point(10, 10);
            this.label13.Name = "label13";
            this.label13.Text = "USB String Descriptors";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new Point(14, 47);
            this.label14.Name = "label14";
            this.label14.Text = "Manufacturer";
            // 
            // tbManuf
            // 
            this.tbManuf.Location = new Point(129, 44);
            this.tbManuf.Name = "tbManuf";
            this.tbManuf.Size = new Size(300, 20);
            this.tbManuf.TabIndex = 11;
            this.tbManuf.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new Point(14, 77);
            this.label15.Name = "label15";
            this.label15.Text = "Product Description";
            // 
            // tbProDesc
            // 
            this.tbProDesc.Location = new Point(129, 74);
            this.tbProDesc.Name = "tbProDesc";
            this.tbProDesc.Size = new Size(300, 20);
            this.tbProDesc.TabIndex = 12;
            this.tbProDesc.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // chbiSerialNumber
            // 
            this.chbiSerialNumber.AutoSize = true;
            this.chbiSerialNumber.Location = new Point(14, 106);
            this.chbiSerialNumber.Name = "chbiSerialNumber";
            this.chbiSerialNumber.TabIndex = 13;
            this.chbiSerialNumber.Text = "Serial Number Enabled";
            this.chbiSerialNumber.UseVisualStyleBackColor = true;
            this.chbiSerialNumber.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chbAutoGenerate
            // 
            this.chbAutoGenerate.AutoSize = true;
            this.chbAutoGenerate.Location = new Point(14, 136);
            this.chbAutoGenerate.Name = "chbAutoGenerate";
            this.chbAutoGenerate.TabIndex = 14;
            this.chbAutoGenerate.Text = "Auto Generate Serial No";
            this.chbAutoGenerate.UseVisualStyleBackColor = true;
            this.chbAutoGenerate.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new Point(14, 167);
            this.label16.Name = "label16";
            this.label16.Text = "Serial Number";
            // 
            // tbSerialNumber
            // 
            this.tbSerialNumber.Location = new Point(129, 164);
            this.tbSerialNumber.Name = "tbSerialNumber";
            this.tbSerialNumber.Size = new Size(300, 20);
            this.tbSerialNumber.TabIndex = 15;
            this.tbSerialNumber.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new Point(14, 197);
            this.label17.Name = "label17";
            this.label17.Text = "Serial Number Prefix";
            // 
            // tbSerialPrefix
            // 
            this.tbSerialPrefix.Location = new Point(129, 194);
            this.tbSerialPrefix.Name = "tbSerialPrefix";
            this.tbSerialPrefix.Size = new Size(150, 20);
            this.tbSerialPrefix.TabIndex = 16;
            this.tbSerialPrefix.TextChanged += new EventHandler(this.setting_Changed);
            // 
            // p232R
            // 
            this.p232R.Controls.Add(this.label18);
            this.p232R.Controls.Add(this.chb_FT232R_HighIO);
            this.p232R.Controls.Add(this.chb_FT232R_D2XX);
            this.p232R.Controls.Add(this.chb_FT232R_ExtOsc);
            this.p232R.Dock = DockStyle.Fill;
            this.p232R.Location = new Point(0, 0);
            this.p232R.Name = "p232R";
            this.p232R.Size = new Size(578, 328);
            this.p232R.Visible = false;
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label18.Location = new Point(10, 10);
            this.label18.Name = "label18";
            this.label18.Text = "FT232R Hardware Specific";
            // 
            // chb_FT232R_HighIO
            // 
            this.chb_FT232R_HighIO.AutoSize = true;
            this.chb_FT232R_HighIO.Location = new Point(14, 46);
            this.chb_FT232R_HighIO.Name = "chb_FT232R_HighIO";
            this.chb_FT232R_HighIO.TabIndex = 17;
            this.chb_FT232R_HighIO.Text = "High Current I/Os";
            this.chb_FT232R_HighIO.UseVisualStyleBackColor = true;
            this.chb_FT232R_HighIO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_D2XX
            // 
            this.chb_FT232R_D2XX.AutoSize = true;
            this.chb_FT232R_D2XX.Location = new Point(14, 76);
            this.chb_FT232R_D2XX.Name = "chb_FT232R_D2XX";
            this.chb_FT232R_D2XX.TabIndex = 18;
            this.chb_FT232R_D2XX.Text = "Load D2XX Driver";
            this.chb_FT232R_D2XX.UseVisualStyleBackColor = true;
            this.chb_FT232R_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_ExtOsc
            // 
            this.chb_FT232R_ExtOsc.AutoSize = true;
            this.chb_FT232R_ExtOsc.Location = new Point(14, 106);
            this.chb_FT232R_ExtOsc.Name = "chb_FT232R_ExtOsc";
            this.chb_FT232R_ExtOsc.TabIndex = 19;
            this.chb_FT232R_ExtOsc.Text = "Use External Oscillator";
            this.chb_FT232R_ExtOsc.UseVisualStyleBackColor = true;
            this.chb_FT232R_ExtOsc.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p232R_RS232
            // 
            this.p232R_RS232.Controls.Add(this.label19);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_TXD);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_RXD);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_RTS);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_CTS);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_DTR);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_DSR);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_DCD);
            this.p232R_RS232.Controls.Add(this.chb_FT232R_RI);
            this.p232R_RS232.Dock = DockStyle.Fill;
            this.p232R_RS232.Location = new Point(0, 0);
            this.p232R_RS232.Name = "p232R_RS232";
            this.p232R_RS232.Size = new Size(578, 328);
            this.p232R_RS232.Visible = false;
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label19.Location = new Point(10, 10);
            this.label19.Name = "label19";
            this.label19.Text = "FT232R Invert RS232 Signals";
            // 
            // chb_FT232R_TXD
            // 
            this.chb_FT232R_TXD.AutoSize = true;
            this.chb_FT232R_TXD.Location = new Point(14, 46);
            this.chb_FT232R_TXD.Name = "chb_FT232R_TXD";
            this.chb_FT232R_TXD.TabIndex = 20;
            this.chb_FT232R_TXD.Text = "Invert TXD";
            this.chb_FT232R_TXD.UseVisualStyleBackColor = true;
            this.chb_FT232R_TXD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_RXD
            // 
            this.chb_FT232R_RXD.AutoSize = true;
            this.chb_FT232R_RXD.Location = new Point(294, 46);
            this.chb_FT232R_RXD.Name = "chb_FT232R_RXD";
            this.chb_FT232R_RXD.TabIndex = 21;
            this.chb_FT232R_RXD.Text = "Invert RXD";
            this.chb_FT232R_RXD.UseVisualStyleBackColor = true;
            this.chb_FT232R_RXD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_RTS
            // 
            this.chb_FT232R_RTS.AutoSize = true;
            this.chb_FT232R_RTS.Location = new Point(14, 76);
            this.chb_FT232R_RTS.Name = "chb_FT232R_RTS";
            this.chb_FT232R_RTS.TabIndex = 22;
            this.chb_FT232R_RTS.Text = "Invert RTS";
            this.chb_FT232R_RTS.UseVisualStyleBackColor = true;
            this.chb_FT232R_RTS.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_CTS
            // 
            this.chb_FT232R_CTS.AutoSize = true;
            this.chb_FT232R_CTS.Location = new Point(294, 76);
            this.chb_FT232R_CTS.Name = "chb_FT232R_CTS";
            this.chb_FT232R_CTS.TabIndex = 23;
            this.chb_FT232R_CTS.Text = "Invert CTS";
            this.chb_FT232R_CTS.UseVisualStyleBackColor = true;
            this.chb_FT232R_CTS.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_DTR
            // 
            this.chb_FT232R_DTR.AutoSize = true;
            this.chb_FT232R_DTR.Location = new Point(14, 106);
            this.chb_FT232R_DTR.Name = "chb_FT232R_DTR";
            this.chb_FT232R_DTR.TabIndex = 24;
            this.chb_FT232R_DTR.Text = "Invert DTR";
            this.chb_FT232R_DTR.UseVisualStyleBackColor = true;
            this.chb_FT232R_DTR.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_DSR
            // 
            this.chb_FT232R_DSR.AutoSize = true;
            this.chb_FT232R_DSR.Location = new Point(294, 106);
            this.chb_FT232R_DSR.Name = "chb_FT232R_DSR";
            this.chb_FT232R_DSR.TabIndex = 25;
            this.chb_FT232R_DSR.Text = "Invert DSR";
            this.chb_FT232R_DSR.UseVisualStyleBackColor = true;
            this.chb_FT232R_DSR.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_DCD
            // 
            this.chb_FT232R_DCD.AutoSize = true;
            this.chb_FT232R_DCD.Location = new Point(14, 136);
            this.chb_FT232R_DCD.Name = "chb_FT232R_DCD";
            this.chb_FT232R_DCD.TabIndex = 26;
            this.chb_FT232R_DCD.Text = "Invert DCD";
            this.chb_FT232R_DCD.UseVisualStyleBackColor = true;
            this.chb_FT232R_DCD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232R_RI
            // 
            this.chb_FT232R_RI.AutoSize = true;
            this.chb_FT232R_RI.Location = new Point(294, 136);
            this.chb_FT232R_RI.Name = "chb_FT232R_RI";
            this.chb_FT232R_RI.TabIndex = 27;
            this.chb_FT232R_RI.Text = "Invert RI";
            this.chb_FT232R_RI.UseVisualStyleBackColor = true;
            this.chb_FT232R_RI.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p232R_IO
            // 
            this.p232R_IO.Controls.Add(this.label20);
            this.p232R_IO.Controls.Add(this.label21);
            this.p232R_IO.Controls.Add(this.cb_FT232R_C0);
            this.p232R_IO.Controls.Add(this.label22);
            this.p232R_IO.Controls.Add(this.cb_FT232R_C1);
            this.p232R_IO.Controls.Add(this.label23);
            this.p232R_IO.Controls.Add(this.cb_FT232R_C2);
            this.p232R_IO.Controls.Add(this.label24);
            this.p232R_IO.Controls.Add(this.cb_FT232R_C3);
            this.p232R_IO.Controls.Add(this.label25);
            this.p232R_IO.Controls.Add(this.cb_FT232R_C4);
            this.p232R_IO.Dock = DockStyle.Fill;
            this.p232R_IO.Location = new Point(0, 0);
            this.p232R_IO.Name = "p232R_IO";
            this.p232R_IO.Size = new Size(578, 328);
            this.p232R_IO.Visible = false;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label20.Location = new Point(10, 10);
            this.label20.Name = "label20";
            this.label20.Text = "FT232R IO Controls";
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.Location = new Point(14, 47);
            this.label21.Name = "label21";
            this.label21.Text = "C0";
            // 
            // cb_FT232R_C0
            // 
            this.cb_FT232R_C0.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232R_C0.FormattingEnabled = true;
            this.cb_FT232R_C0.Location = new Point(129, 44);
            this.cb_FT232R_C0.Name = "cb_FT232R_C0";
            this.cb_FT232R_C0.Items.AddRange(new object[] {
            "TXDEN",
            "PWRON#",
            "RXLED#",
            "TXLED#",
            "TX&RXLED#",
            "SLEEP#",
            "CLK48",
            "CLK24",
            "CLK12",
            "CLK6",
            "I/O MODE",
            "BitBang WRn",
            "BitBang RDn",
            "RXF#"});
            this.cb_FT232R_C0.Size = new Size(150, 21);
            this.cb_FT232R_C0.TabIndex = 28;
            this.cb_FT232R_C0.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.Location = new Point(14, 77);
            this.label22.Name = "label22";
            this.label22.Text = "C1";
            // 
            // cb_FT232R_C1
            // 
            this.cb_FT232R_C1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232R_C1.FormattingEnabled = true;
            this.cb_FT232R_C1.Location = new Point(129, 74);
            this.cb_FT232R_C1.Name = "cb_FT232R_C1";
            this.cb_FT232R_C1.Items.AddRange(new object[] {
            "TXDEN",
            "PWRON#",
            "RXLED#",
            "TXLED#",
            "TX&RXLED#",
            "SLEEP#",
            "CLK48",
            "CLK24",
            "CLK12",
            "CLK6",
            "I/O MODE",
            "BitBang WRn",
            "BitBang RDn",
            "TXE#"});
            this.cb_FT232R_C1.Size = new Size(150, 21);
            this.cb_FT232R_C1.TabIndex = 29;
            this.cb_FT232R_C1.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label23
            // 
            this.label23.AutoSize = true;
            this.label23.Location = new Point(14, 107);
            this.label23.Name = "label23";
            this.label23.Text = "C2";
            // 
            // cb_FT232R_C2
            // 
            this.cb_FT232R_C2.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232R_C2.FormattingEnabled = true;
            this.cb_FT232R_C2.Location = new Point(129, 104);
            this.cb_FT232R_C2.Name = "cb_FT232R_C2";
            this.cb_FT232R_C2.Items.AddRange(new object[] {
            "TXDEN",
            "PWRON#",
            "RXLED#",
            "TXLED#",
            "TX&RXLED#",
            "SLEEP#",
            "CLK48",
            "CLK24",
            "CLK12",
            "CLK6",
            "I/O MODE",
            "BitBang WRn",
            "BitBang RDn",
            "RD#"});
            this.cb_FT232R_C2.Size = new Size(150, 21);
            this.cb_FT232R_C2.TabIndex = 30;
            this.cb_FT232R_C2.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label24
            // 
            this.label24.AutoSize = true;
            this.label24.Location = new Point(14, 137);
            this.label24.Name = "label24";
            this.label24.Text = "C3";
            // 
            // cb_FT232R_C3
            // 
            this.cb_FT232R_C3.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232R_C3.FormattingEnabled = true;
            this.cb_FT232R_C3.Location = new Point(129, 134);
            this.cb_FT232R_C3.Name = "cb_FT232R_C3";
            this.cb_FT232R_C3.Items.AddRange(new object[] {
            "TXDEN",
            "PWRON#",
            "RXLED#",
            "TXLED#",
            "TX&RXLED#",
            "SLEEP#",
            "CLK48",
            "CLK24",
            "CLK12",
            "CLK6",
            "I/O MODE",
            "BitBang WRn",
            "BitBang RDn",
            "WR#"});
            this.cb_FT232R_C3.Size = new Size(150, 21);
            this.cb_FT232R_C3.TabIndex = 31;
            this.cb_FT232R_C3.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label25
            // 
            this.label25.AutoSize = true;
            this.label25.Location = new Point(14, 167);
            this.label25.Name = "label25";
            this.label25.Text = "C4";
            // 
            // cb_FT232R_C4
            // 
            this.cb_FT232R_C4.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232R_C4.FormattingEnabled = true;
            this.cb_FT232R_C4.Location = new Point(129, 164);
            this.cb_FT232R_C4.Name = "cb_FT232R_C4";
            this.cb_FT232R_C4.Items.AddRange(new object[] {
            "TXDEN",
            "PWRON#",
            "RXLED#",
            "TXLED#",
            "TX&RXLED#",
            "SLEEP#",
            "CLK48",
            "CLK24",
            "CLK12",
            "CLK6"});
            this.cb_FT232R_C4.Size = new Size(150, 21);
            this.cb_FT232R_C4.TabIndex = 32;
            this.cb_FT232R_C4.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p245R
            // 
            this.p245R.Controls.Add(this.label26);
            this.p245R.Controls.Add(this.chb_FT245R_HighIO);
            this.p245R.Controls.Add(this.chb_FT245R_D2XX);
            this.p245R.Controls.Add(this.chb_FT245R_ExtOsc);
            this.p245R.Dock = DockStyle.Fill;
            this.p245R.Location = new Point(0, 0);
            this.p245R.Name = "p245R";
            this.p245R.Size = new Size(578, 328);
            this.p245R.Visible = false;
            // 
            // label26
            // 
            this.label26.AutoSize = true;
            this.label26.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label26.Location = new Point(10, 10);
            this.label26.Name = "label26";
            this.label26.Text = "FT245R Hardware Specific";
            // 
            // chb_FT245R_HighIO
            // 
            this.chb_FT245R_HighIO.AutoSize = true;
            this.chb_FT245R_HighIO.Location = new Point(14, 46);
            this.chb_FT245R_HighIO.Name = "chb_FT245R_HighIO";
            this.chb_FT245R_HighIO.TabIndex = 33;
            this.chb_FT245R_HighIO.Text = "High Current I/Os";
            this.chb_FT245R_HighIO.UseVisualStyleBackColor = true;
            this.chb_FT245R_HighIO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT245R_D2XX
            // 
            this.chb_FT245R_D2XX.AutoSize = true;
            this.chb_FT245R_D2XX.Location = new Point(14, 76);
            this.chb_FT245R_D2XX.Name = "chb_FT245R_D2XX";
            this.chb_FT245R_D2XX.TabIndex = 34;
            this.chb_FT245R_D2XX.Text = "Load D2XX Driver";
            this.chb_FT245R_D2XX.UseVisualStyleBackColor = true;
            this.chb_FT245R_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT245R_ExtOsc
            // 
            this.chb_FT245R_ExtOsc.AutoSize = true;
            this.chb_FT245R_ExtOsc.Location = new Point(14, 106);
            this.chb_FT245R_ExtOsc.Name = "chb_FT245R_ExtOsc";
            this.chb_FT245R_ExtOsc.TabIndex = 35;
            this.chb_FT245R_ExtOsc.Text = "Use External Oscillator";
            this.chb_FT245R_ExtOsc.UseVisualStyleBackColor = true;
            this.chb_FT245R_ExtOsc.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232D_Hardware_A
            // 
            this.p2232D_Hardware_A.Controls.Add(this.label27);
            this.p2232D_Hardware_A.Controls.Add(this.rb_FT2232D_PortA_UART);
            this.p2232D_Hardware_A.Controls.Add(this.rb_FT2232D_PortA_FIFO245);
            this.p2232D_Hardware_A.Controls.Add(this.rb_FT2232D_PortA_FIFOCPU);
            this.p2232D_Hardware_A.Controls.Add(this.rb_FT2232D_PortA_OPTO);
            this.p2232D_Hardware_A.Controls.Add(this.chb_FT2232D_PortA_HighIO);
            this.p2232D_Hardware_A.Dock = DockStyle.Fill;
            this.p2232D_Hardware_A.Location = new Point(0, 0);
            this.p2232D_Hardware_A.Name = "p2232D_Hardware_A";
            this.p2232D_Hardware_A.Size = new Size(578, 328);
            this.p2232D_Hardware_A.Visible = false;
            // 
            // label27
            // 
            this.label27.AutoSize = true;
            this.label27.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label27.Location = new Point(10, 10);
            this.label27.Name = "label27";
            this.label27.Text = "FT2232D Port A Hardware";
            // 
            // rb_FT2232D_PortA_UART
            // 
            this.rb_FT2232D_PortA_UART.AutoSize = true;
            this.rb_FT2232D_PortA_UART.Location = new Point(14, 46);
            this.rb_FT2232D_PortA_UART.Name = "rb_FT2232D_PortA_UART";
            this.rb_FT2232D_PortA_UART.TabIndex = 36;
            this.rb_FT2232D_PortA_UART.Text = "RS232 UART";
            this.rb_FT2232D_PortA_UART.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortA_UART.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortA_FIFO245
            // 
            this.rb_FT2232D_PortA_FIFO245.AutoSize = true;
            this.rb_FT2232D_PortA_FIFO245.Location = new Point(14, 76);
            this.rb_FT2232D_PortA_FIFO245.Name = "rb_FT2232D_PortA_FIFO245";
            this.rb_FT2232D_PortA_FIFO245.TabIndex = 37;
            this.rb_FT2232D_PortA_FIFO245.Text = "245 FIFO";
            this.rb_FT2232D_PortA_FIFO245.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortA_FIFO245.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortA_FIFOCPU
            // 
            this.rb_FT2232D_PortA_FIFOCPU.AutoSize = true;
            this.rb_FT2232D_PortA_FIFOCPU.Location = new Point(14, 106);
            this.rb_FT2232D_PortA_FIFOCPU.Name = "rb_FT2232D_PortA_FIFOCPU";
            this.rb_FT2232D_PortA_FIFOCPU.TabIndex = 38;
            this.rb_FT2232D_PortA_FIFOCPU.Text = "CPU FIFO";
            this.rb_FT2232D_PortA_FIFOCPU.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortA_FIFOCPU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortA_OPTO
            // 
            this.rb_FT2232D_PortA_OPTO.AutoSize = true;
            this.rb_FT2232D_PortA_OPTO.Location = new Point(14, 136);
            this.rb_FT2232D_PortA_OPTO.Name = "rb_FT2232D_PortA_OPTO";
            this.rb_FT2232D_PortA_OPTO.TabIndex = 39;
            this.rb_FT2232D_PortA_OPTO.Text = "OPTO Isolate";
            this.rb_FT2232D_PortA_OPTO.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortA_OPTO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT2232D_PortA_HighIO
            // 
            this.chb_FT2232D_PortA_HighIO.AutoSize = true;
            this.chb_FT2232D_PortA_HighIO.Location = new Point(14, 166);
            this.chb_FT2232D_PortA_HighIO.Name = "chb_FT2232D_PortA_HighIO";
            this.chb_FT2232D_PortA_HighIO.TabIndex = 40;
            this.chb_FT2232D_PortA_HighIO.Text = "High Current I/Os";
            this.chb_FT2232D_PortA_HighIO.UseVisualStyleBackColor = true;
            this.chb_FT2232D_PortA_HighIO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232D_Driver_A
            // 
            this.p2232D_Driver_A.Controls.Add(this.label28);
            this.p2232D_Driver_A.Controls.Add(this.rb_FT2232D_PortA_VCP);
            this.p2232D_Driver_A.Controls.Add(this.rb_FT2232D_PortA_D2XX);
            this.p2232D_Driver_A.Dock = DockStyle.Fill;
            this.p2232D_Driver_A.Location = new Point(0, 0);
            this.p2232D_Driver_A.Name = "p2232D_Driver_A";
            this.p2232D_Driver_A.Size = new Size(578, 328);
            this.p2232D_Driver_A.Visible = false;
            // 
            // label28
            // 
            this.label28.AutoSize = true;
            this.label28.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label28.Location = new Point(10, 10);
            this.label28.Name = "label28";
            this.label28.Text = "FT2232D Port A Driver";
            // 
            // rb_FT2232D_PortA_VCP
            // 
            this.rb_FT2232D_PortA_VCP.AutoSize = true;
            this.rb_FT2232D_PortA_VCP.Location = new Point(14, 46);
            this.rb_FT2232D_PortA_VCP.Name = "rb_FT2232D_PortA_VCP";
            this.rb_FT2232D_PortA_VCP.TabIndex = 41;
            this.rb_FT2232D_PortA_VCP.Text = "Virtual COM Port";
            this.rb_FT2232D_PortA_VCP.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortA_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortA_D2XX
            // 
            this.rb_FT2232D_PortA_D2XX.AutoSize = true;
            this.rb_FT2232D_PortA_D2XX.Location = new Point(14, 76);
            this.rb_FT2232D_PortA_D2XX.Name = "rb_FT2232D_PortA_D2XX";
            this.rb_FT2232D_PortA_D2XX.TabIndex = 42;
            this.rb_FT2232D_PortA_D2XX.Text = "D2XX Direct";
            this.rb_FT2232D_PortA_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortA_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232D_Hardware_B
            // 
            this.p2232D_Hardware_B.Controls.Add(this.label29);
            this.p2232D_Hardware_B.Controls.Add(this.rb_FT2232D_PortB_UART);
            this.p2232D_Hardware_B.Controls.Add(this.rb_FT2232D_PortB_FIFO245);
            this.p2232D_Hardware_B.Controls.Add(this.rb_FT2232D_PortB_FIFOCPU);
            this.p2232D_Hardware_B.Controls.Add(this.rb_FT2232D_PortB_OPTO);
            this.p2232D_Hardware_B.Controls.Add(this.chb_FT2232D_PortB_HighIO);
            this.p2232D_Hardware_B.Dock = DockStyle.Fill;
            this.p2232D_Hardware_B.Location = new Point(0, 0);
            this.p2232D_Hardware_B.Name = "p2232D_Hardware_B";
            this.p2232D_Hardware_B.Size = new Size(578, 328);
            this.p2232D_Hardware_B.Visible = false;
            // 
            // label29
            // 
            this.label29.AutoSize = true;
            this.label29.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label29.Location = new Point(10, 10);
            this.label29.Name = "label29";
            this.label29.Text = "FT2232D Port B Hardware";
            // 
            // rb_FT2232D_PortB_UART
            // 
            this.rb_FT2232D_PortB_UART.AutoSize = true;
            this.rb_FT2232D_PortB_UART.Location = new Point(14, 46);
            this.rb_FT2232D_PortB_UART.Name = "rb_FT2232D_PortB_UART";
            this.rb_FT2232D_PortB_UART.TabIndex = 43;
            this.rb_FT2232D_PortB_UART.Text = "RS232 UART";
            this.rb_FT2232D_PortB_UART.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortB_UART.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortB_FIFO245
            // 
            this.rb_FT2232D_PortB_FIFO245.AutoSize = true;
            this.rb_FT2232D_PortB_FIFO245.Location = new Point(14, 76);
            this.rb_FT2232D_PortB_FIFO245.Name = "rb_FT2232D_PortB_FIFO245";
            this.rb_FT2232D_PortB_FIFO245.TabIndex = 44;
            this.rb_FT2232D_PortB_FIFO245.Text = "245 FIFO";
            this.rb_FT2232D_PortB_FIFO245.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortB_FIFO245.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortB_FIFOCPU
            // 
            this.rb_FT2232D_PortB_FIFOCPU.AutoSize = true;
            this.rb_FT2232D_PortB_FIFOCPU.Location = new Point(14, 106);
            this.rb_FT2232D_PortB_FIFOCPU.Name = "rb_FT2232D_PortB_FIFOCPU";
            this.rb_FT2232D_PortB_FIFOCPU.TabIndex = 45;
            this.rb_FT2232D_PortB_FIFOCPU.Text = "CPU FIFO";
            this.rb_FT2232D_PortB_FIFOCPU.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortB_FIFOCPU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortB_OPTO
            // 
            this.rb_FT2232D_PortB_OPTO.AutoSize = true;
            this.rb_FT2232D_PortB_OPTO.Location = new Point(14, 136);
            this.rb_FT2232D_PortB_OPTO.Name = "rb_FT2232D_PortB_OPTO";
            this.rb_FT2232D_PortB_OPTO.TabIndex = 46;
            this.rb_FT2232D_PortB_OPTO.Text = "OPTO Isolate";
            this.rb_FT2232D_PortB_OPTO.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortB_OPTO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT2232D_PortB_HighIO
            // 
            this.chb_FT2232D_PortB_HighIO.AutoSize = true;
            this.chb_FT2232D_PortB_HighIO.Location = new Point(14, 166);
            this.chb_FT2232D_PortB_HighIO.Name = "chb_FT2232D_PortB_HighIO";
            this.chb_FT2232D_PortB_HighIO.TabIndex = 47;
            this.chb_FT2232D_PortB_HighIO.Text = "High Current I/Os";
            this.chb_FT2232D_PortB_HighIO.UseVisualStyleBackColor = true;
            this.chb_FT2232D_PortB_HighIO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232D_Driver_B
            // 
            this.p2232D_Driver_B.Controls.Add(this.label30);
            this.p2232D_Driver_B.Controls.Add(this.rb_FT2232D_PortB_VCP);
            this.p2232D_Driver_B.Controls.Add(this.rb_FT2232D_PortB_D2XX);
            this.p2232D_Driver_B.Dock = DockStyle.Fill;
            this.p2232D_Driver_B.Location = new Point(0, 0);
            this.p2232D_Driver_B.Name = "p2232D_Driver_B";
            this.p2232D_Driver_B.Size = new Size(578, 328);
            this.p2232D_Driver_B.Visible = false;
            // 
            // label30
            // 
            this.label30.AutoSize = true;
            this.label30.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label30.Location = new Point(10, 10);
            this.label30.Name = "label30";
            this.label30.Text = "FT2232D Port B Driver";
            // 
            // rb_FT2232D_PortB_VCP
            // 
            this.rb_FT2232D_PortB_VCP.AutoSize = true;
            this.rb_FT2232D_PortB_VCP.Location = new Point(14, 46);
            this.rb_FT2232D_PortB_VCP.Name = "rb_FT2232D_PortB_VCP";
            this.rb_FT2232D_PortB_VCP.TabIndex = 48;
            this.rb_FT2232D_PortB_VCP.Text = "Virtual COM Port";
            this.rb_FT2232D_PortB_VCP.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortB_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232D_PortB_D2XX
            // 
            this.rb_FT2232D_PortB_D2XX.AutoSize = true;
            this.rb_FT2232D_PortB_D2XX.Location = new Point(14, 76);
            this.rb_FT2232D_PortB_D2XX.Name = "rb_FT2232D_PortB_D2XX";
            this.rb_FT2232D_PortB_D2XX.TabIndex = 49;
            this.rb_FT2232D_PortB_D2XX.Text = "D2XX Direct";
            this.rb_FT2232D_PortB_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT2232D_PortB_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H
            // 
            this.p2232H.Controls.Add(this.label31);
            this.p2232H.Controls.Add(this.chb_FT2232H_BusSuspend);
            this.p2232H.Controls.Add(this.label32);
            this.p2232H.Controls.Add(this.nud_FT2232H_TPRDRV);
            this.p2232H.Dock = DockStyle.Fill;
            this.p2232H.Location = new Point(0, 0);
            this.p2232H.Name = "p2232H";
            this.p2232H.Size = new Size(578, 328);
            this.p2232H.Visible = false;
            // 
            // label31
            // 
            this.label31.AutoSize = true;
            this.label31.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label31.Location = new Point(10, 10);
            this.label31.Name = "label31";
            this.label31.Text = "FT2232H Hardware Specific";
            // 
            // chb_FT2232H_BusSuspend
            // 
            this.chb_FT2232H_BusSuspend.AutoSize = true;
            this.chb_FT2232H_BusSuspend.Location = new Point(14, 46);
            this.chb_FT2232H_BusSuspend.Name = "chb_FT2232H_BusSuspend";
            this.chb_FT2232H_BusSuspend.TabIndex = 50;
            this.chb_FT2232H_BusSuspend.Text = "Suspend on DBUS7 Low";
            this.chb_FT2232H_BusSuspend.UseVisualStyleBackColor = true;
            this.chb_FT2232H_BusSuspend.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label32
            // 
            this.label32.AutoSize = true;
            this.label32.Location = new Point(14, 77);
            this.label32.Name = "label32";
            this.label32.Text = "TPRDRV";
            // 
            // nud_FT2232H_TPRDRV
            // 
            this.nud_FT2232H_TPRDRV.Location = new Point(129, 74);
            this.nud_FT2232H_TPRDRV.Name = "nud_FT2232H_TPRDRV";
            this.nud_FT2232H_TPRDRV.Maximum = new decimal(new int[] {
            3,
            0,
            0,
            0});
            this.nud_FT2232H_TPRDRV.Size = new Size(60, 20);
            this.nud_FT2232H_TPRDRV.TabIndex = 51;
            this.nud_FT2232H_TPRDRV.ValueChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_Hardware_A
            // 
            this.p2232H_Hardware_A.Controls.Add(this.label33);
            this.p2232H_Hardware_A.Controls.Add(this.rb_FT2232H_PortA_UART);
            this.p2232H_Hardware_A.Controls.Add(this.rb_FT2232H_PortA_FIFO245);
            this.p2232H_Hardware_A.Controls.Add(this.rb_FT2232H_PortA_FIFOCPU);
            this.p2232H_Hardware_A.Controls.Add(this.rb_FT2232H_PortA_OPTO);
            this.p2232H_Hardware_A.Dock = DockStyle.Fill;
            this.p2232H_Hardware_A.Location = new Point(0, 0);
            this.p2232H_Hardware_A.Name = "p2232H_Hardware_A";
            this.p2232H_Hardware_A.Size = new Size(578, 328);
            this.p2232H_Hardware_A.Visible = false;
            // 
            // label33
            // 
            this.label33.AutoSize = true;
            this.label33.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label33.Location = new Point(10, 10);
            this.label33.Name = "label33";
            this.label33.Text = "FT2232H Port A Hardware";
            // 
            // rb_FT2232H_PortA_UART
            // 
            this.rb_FT2232H_PortA_UART.AutoSize = true;
            this.rb_FT2232H_PortA_UART.Location = new Point(14, 46);
            this.rb_FT2232H_PortA_UART.Name = "rb_FT2232H_PortA_UART";
            this.rb_FT2232H_PortA_UART.TabIndex = 52;
            this.rb_FT2232H_PortA_UART.Text = "RS232 UART";
            this.rb_FT2232H_PortA_UART.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortA_UART.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortA_FIFO245
            // 
            this.rb_FT2232H_PortA_FIFO245.AutoSize = true;
            this.rb_FT2232H_PortA_FIFO245.Location = new Point(14, 76);
            this.rb_FT2232H_PortA_FIFO245.Name = "rb_FT2232H_PortA_FIFO245";
            this.rb_FT2232H_PortA_FIFO245.TabIndex = 53;
            this.rb_FT2232H_PortA_FIFO245.Text = "245 FIFO";
            this.rb_FT2232H_PortA_FIFO245.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortA_FIFO245.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortA_FIFOCPU
            // 
            this.rb_FT2232H_PortA_FIFOCPU.AutoSize = true;
            this.rb_FT2232H_PortA_FIFOCPU.Location = new Point(14, 106);
            this.rb_FT2232H_PortA_FIFOCPU.Name = "rb_FT2232H_PortA_FIFOCPU";
            this.rb_FT2232H_PortA_FIFOCPU.TabIndex = 54;
            this.rb_FT2232H_PortA_FIFOCPU.Text = "CPU FIFO";
            this.rb_FT2232H_PortA_FIFOCPU.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortA_FIFOCPU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortA_OPTO
            // 
            this.rb_FT2232H_PortA_OPTO.AutoSize = true;
            this.rb_FT2232H_PortA_OPTO.Location = new Point(14, 136);
            this.rb_FT2232H_PortA_OPTO.Name = "rb_FT2232H_PortA_OPTO";
            this.rb_FT2232H_PortA_OPTO.TabIndex = 55;
            this.rb_FT2232H_PortA_OPTO.Text = "OPTO Isolate";
            this.rb_FT2232H_PortA_OPTO.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortA_OPTO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_Driver_A
            // 
            this.p2232H_Driver_A.Controls.Add(this.label34);
            this.p2232H_Driver_A.Controls.Add(this.rb_FT2232H_PortA_VCP);
            this.p2232H_Driver_A.Controls.Add(this.rb_FT2232H_PortA_D2XX);
            this.p2232H_Driver_A.Dock = DockStyle.Fill;
            this.p2232H_Driver_A.Location = new Point(0, 0);
            this.p2232H_Driver_A.Name = "p2232H_Driver_A";
            this.p2232H_Driver_A.Size = new Size(578, 328);
            this.p2232H_Driver_A.Visible = false;
            // 
            // label34
            // 
            this.label34.AutoSize = true;
            this.label34.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label34.Location = new Point(10, 10);
            this.label34.Name = "label34";
            this.label34.Text = "FT2232H Port A Driver";
            // 
            // rb_FT2232H_PortA_VCP
            // 
            this.rb_FT2232H_PortA_VCP.AutoSize = true;
            this.rb_FT2232H_PortA_VCP.Location = new Point(14, 46);
            this.rb_FT2232H_PortA_VCP.Name = "rb_FT2232H_PortA_VCP";
            this.rb_FT2232H_PortA_VCP.TabIndex = 56;
            this.rb_FT2232H_PortA_VCP.Text = "Virtual COM Port";
            this.rb_FT2232H_PortA_VCP.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortA_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortA_D2XX
            // 
            this.rb_FT2232H_PortA_D2XX.AutoSize = true;
            this.rb_FT2232H_PortA_D2XX.Location = new Point(14, 76);
            this.rb_FT2232H_PortA_D2XX.Name = "rb_FT2232H_PortA_D2XX";
            this.rb_FT2232H_PortA_D2XX.TabIndex = 57;
            this.rb_FT2232H_PortA_D2XX.Text = "D2XX Direct";
            this.rb_FT2232H_PortA_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortA_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_Hardware_B
            // 
            this.p2232H_Hardware_B.Controls.Add(this.label35);
            this.p2232H_Hardware_B.Controls.Add(this.rb_FT2232H_PortB_UART);
            this.p2232H_Hardware_B.Controls.Add(this.rb_FT2232H_PortB_FIFO245);
            this.p2232H_Hardware_B.Controls.Add(this.rb_FT2232H_PortB_FIFOCPU);
            this.p2232H_Hardware_B.Controls.Add(this.rb_FT2232H_PortB_OPTO);
            this.p2232H_Hardware_B.Dock = DockStyle.Fill;
            this.p2232H_Hardware_B.Location = new Point(0, 0);
            this.p2232H_Hardware_B.Name = "p2232H_Hardware_B";
            this.p2232H_Hardware_B.Size = new Size(578, 328);
            this.p2232H_Hardware_B.Visible = false;
            // 
            // label35
            // 
            this.label35.AutoSize = true;
            this.label35.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label35.Location = new Point(10, 10);
            this.label35.Name = "label35";
            this.label35.Text = "FT2232H Port B Hardware";
            // 
            // rb_FT2232H_PortB_UART
            // 
            this.rb_FT2232H_PortB_UART.AutoSize = true;
            this.rb_FT2232H_PortB_UART.Location = new Point(14, 46);
            this.rb_FT2232H_PortB_UART.Name = "rb_FT2232H_PortB_UART";
            this.rb_FT2232H_PortB_UART.TabIndex = 58;
            this.rb_FT2232H_PortB_UART.Text = "RS232 UART";
            this.rb_FT2232H_PortB_UART.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortB_UART.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortB_FIFO245
            // 
            this.rb_FT2232H_PortB_FIFO245.AutoSize = true;
            this.rb_FT2232H_PortB_FIFO245.Location = new Point(14, 76);
            this.rb_FT2232H_PortB_FIFO245.Name = "rb_FT2232H_PortB_FIFO245";
            this.rb_FT2232H_PortB_FIFO245.TabIndex = 59;
            this.rb_FT2232H_PortB_FIFO245.Text = "245 FIFO";
            this.rb_FT2232H_PortB_FIFO245.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortB_FIFO245.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortB_FIFOCPU
            // 
            this.rb_FT2232H_PortB_FIFOCPU.AutoSize = true;
            this.rb_FT2232H_PortB_FIFOCPU.Location = new Point(14, 106);
            this.rb_FT2232H_PortB_FIFOCPU.Name = "rb_FT2232H_PortB_FIFOCPU";
            this.rb_FT2232H_PortB_FIFOCPU.TabIndex = 60;
            this.rb_FT2232H_PortB_FIFOCPU.Text = "CPU FIFO";
            this.rb_FT2232H_PortB_FIFOCPU.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortB_FIFOCPU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortB_OPTO
            // 
            this.rb_FT2232H_PortB_OPTO.AutoSize = true;
            this.rb_FT2232H_PortB_OPTO.Location = new Point(14, 136);
            this.rb_FT2232H_PortB_OPTO.Name = "rb_FT2232H_PortB_OPTO";
            this.rb_FT2232H_PortB_OPTO.TabIndex = 61;
            this.rb_FT2232H_PortB_OPTO.Text = "OPTO Isolate";
            this.rb_FT2232H_PortB_OPTO.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortB_OPTO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_Driver_B
            // 
            this.p2232H_Driver_B.Controls.Add(this.label36);
            this.p2232H_Driver_B.Controls.Add(this.rb_FT2232H_PortB_VCP);
            this.p2232H_Driver_B.Controls.Add(this.rb_FT2232H_PortB_D2XX);
            this.p2232H_Driver_B.Dock = DockStyle.Fill;
            this.p2232H_Driver_B.Location = new Point(0, 0);
            this.p2232H_Driver_B.Name = "p2232H_Driver_B";
            this.p2232H_Driver_B.Size = new Size(578, 328);
            this.p2232H_Driver_B.Visible = false;
            // 
            // label36
            // 
            this.label36.AutoSize = true;
            this.label36.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label36.Location = new Point(10, 10);
            this.label36.Name = "label36";
            this.label36.Text = "FT2232H Port B Driver";
            // 
            // rb_FT2232H_PortB_VCP
            // 
            this.rb_FT2232H_PortB_VCP.AutoSize = true;
            this.rb_FT2232H_PortB_VCP.Location = new Point(14, 46);
            this.rb_FT2232H_PortB_VCP.Name = "rb_FT2232H_PortB_VCP";
            this.rb_FT2232H_PortB_VCP.TabIndex = 62;
            this.rb_FT2232H_PortB_VCP.Text = "Virtual COM Port";
            this.rb_FT2232H_PortB_VCP.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortB_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT2232H_PortB_D2XX
            // 
            this.rb_FT2232H_PortB_D2XX.AutoSize = true;
            this.rb_FT2232H_PortB_D2XX.Location = new Point(14, 76);
            this.rb_FT2232H_PortB_D2XX.Name = "rb_FT2232H_PortB_D2XX";
            this.rb_FT2232H_PortB_D2XX.TabIndex = 63;
            this.rb_FT2232H_PortB_D2XX.Text = "D2XX Direct";
            this.rb_FT2232H_PortB_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT2232H_PortB_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_IO_AL
            // 
            this.p2232H_IO_AL.Controls.Add(this.label37);
            this.p2232H_IO_AL.Controls.Add(this.chb_FT2232H_PortA_Slew);
            this.p2232H_IO_AL.Controls.Add(this.chb_FT2232H_PortA_Schmitt);
            this.p2232H_IO_AL.Controls.Add(this.label38);
            this.p2232H_IO_AL.Controls.Add(this.cb_FT2232H_PortA_Drive);
            this.p2232H_IO_AL.Dock = DockStyle.Fill;
            this.p2232H_IO_AL.Location = new Point(0, 0);
            this.p2232H_IO_AL.Name = "p2232H_IO_AL";
            this.p2232H_IO_AL.Size = new Size(578, 328);
            this.p2232H_IO_AL.Visible = false;
            // 
            // label37
            // 
            this.label37.AutoSize = true;
            this.label37.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label37.Location = new Point(10, 10);
            this.label37.Name = "label37";
            this.label37.Text = "FT2232H IO Pins Group AL";
            // 
            // chb_FT2232H_PortA_Slew
            // 
            this.chb_FT2232H_PortA_Slew.AutoSize = true;
            this.chb_FT2232H_PortA_Slew.Location = new Point(14, 46);
            this.chb_FT2232H_PortA_Slew.Name = "chb_FT2232H_PortA_Slew";
            this.chb_FT2232H_PortA_Slew.TabIndex = 64;
            this.chb_FT2232H_PortA_Slew.Text = "Slow Slew";
            this.chb_FT2232H_PortA_Slew.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortA_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT2232H_PortA_Schmitt
            // 
            this.chb_FT2232H_PortA_Schmitt.AutoSize = true;
            this.chb_FT2232H_PortA_Schmitt.Location = new Point(14, 76);
            this.chb_FT2232H_PortA_Schmitt.Name = "chb_FT2232H_PortA_Schmitt";
            this.chb_FT2232H_PortA_Schmitt.TabIndex = 65;
            this.chb_FT2232H_PortA_Schmitt.Text = "Schmitt Input";
            this.chb_FT2232H_PortA_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortA_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label38
            // 
            this.label38.AutoSize = true;
            this.label38.Location = new Point(14, 107);
            this.label38.Name = "label38";
            this.label38.Text = "Drive";
            // 
            // cb_FT2232H_PortA_Drive
            // 
            this.cb_FT2232H_PortA_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT2232H_PortA_Drive.FormattingEnabled = true;
            this.cb_FT2232H_PortA_Drive.Location = new Point(129, 104);
            this.cb_FT2232H_PortA_Drive.Name = "cb_FT2232H_PortA_Drive";
            this.cb_FT2232H_PortA_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT2232H_PortA_Drive.Size = new Size(150, 21);
            this.cb_FT2232H_PortA_Drive.TabIndex = 66;
            this.cb_FT2232H_PortA_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_IO_AH
            // 
            this.p2232H_IO_AH.Controls.Add(this.label39);
            this.p2232H_IO_AH.Controls.Add(this.chb_FT2232H_PortB_Slew);
            this.p2232H_IO_AH.Controls.Add(this.chb_FT2232H_PortB_Schmitt);
            this.p2232H_IO_AH.Controls.Add(this.label40);
            this.p2232H_IO_AH.Controls.Add(this.cb_FT2232H_PortB_Drive);
            this.p2232H_IO_AH.Dock = DockStyle.Fill;
            this.p2232H_IO_AH.Location = new Point(0, 0);
            this.p2232H_IO_AH.Name = "p2232H_IO_AH";
            this.p2232H_IO_AH.Size = new Size(578, 328);
            this.p2232H_IO_AH.Visible = false;
            // 
            // label39
            // 
            this.label39.AutoSize = true;
            this.label39.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label39.Location = new Point(10, 10);
            this.label39.Name = "label39";
            this.label39.Text = "FT2232H IO Pins Group AH";
            // 
            // chb_FT2232H_PortB_Slew
            // 
            this.chb_FT2232H_PortB_Slew.AutoSize = true;
            this.chb_FT2232H_PortB_Slew.Location = new Point(14, 46);
            this.chb_FT2232H_PortB_Slew.Name = "chb_FT2232H_PortB_Slew";
            this.chb_FT2232H_PortB_Slew.TabIndex = 67;
            this.chb_FT2232H_PortB_Slew.Text = "Slow Slew";
            this.chb_FT2232H_PortB_Slew.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortB_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT2232H_PortB_Schmitt
            // 
            this.chb_FT2232H_PortB_Schmitt.AutoSize = true;
            this.chb_FT2232H_PortB_Schmitt.Location = new Point(14, 76);
            this.chb_FT2232H_PortB_Schmitt.Name = "chb_FT2232H_PortB_Schmitt";
            this.chb_FT2232H_PortB_Schmitt.TabIndex = 68;
            this.chb_FT2232H_PortB_Schmitt.Text = "Schmitt Input";
            this.chb_FT2232H_PortB_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortB_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label40
            // 
            this.label40.AutoSize = true;
            this.label40.Location = new Point(14, 107);
            this.label40.Name = "label40";
            this.label40.Text = "Drive";
            // 
            // cb_FT2232H_PortB_Drive
            // 
            this.cb_FT2232H_PortB_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT2232H_PortB_Drive.FormattingEnabled = true;
            this.cb_FT2232H_PortB_Drive.Location = new Point(129, 104);
            this.cb_FT2232H_PortB_Drive.Name = "cb_FT2232H_PortB_Drive";
            this.cb_FT2232H_PortB_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT2232H_PortB_Drive.Size = new Size(150, 21);
            this.cb_FT2232H_PortB_Drive.TabIndex = 69;
            this.cb_FT2232H_PortB_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_IO_BL
            // 
            this.p2232H_IO_BL.Controls.Add(this.label41);
            this.p2232H_IO_BL.Controls.Add(this.chb_FT2232H_PortC_Slew);
            this.p2232H_IO_BL.Controls.Add(this.chb_FT2232H_PortC_Schmitt);
            this.p2232H_IO_BL.Controls.Add(this.label42);
            this.p2232H_IO_BL.Controls.Add(this.cb_FT2232H_PortC_Drive);
            this.p2232H_IO_BL.Dock = DockStyle.Fill;
            this.p2232H_IO_BL.Location = new Point(0, 0);
            this.p2232H_IO_BL.Name = "p2232H_IO_BL";
            this.p2232H_IO_BL.Size = new Size(578, 328);
            this.p2232H_IO_BL.Visible = false;
            // 
            // label41
            // 
            this.label41.AutoSize = true;
            this.label41.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label41.Location = new Point(10, 10);
            this.label41.Name = "label41";
            this.label41.Text = "FT2232H IO Pins Group BL";
            // 
            // chb_FT2232H_PortC_Slew
            // 
            this.chb_FT2232H_PortC_Slew.AutoSize = true;
            this.chb_FT2232H_PortC_Slew.Location = new Point(14, 46);
            this.chb_FT2232H_PortC_Slew.Name = "chb_FT2232H_PortC_Slew";
            this.chb_FT2232H_PortC_Slew.TabIndex = 70;
            this.chb_FT2232H_PortC_Slew.Text = "Slow Slew";
            this.chb_FT2232H_PortC_Slew.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortC_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT2232H_PortC_Schmitt
            // 
            this.chb_FT2232H_PortC_Schmitt.AutoSize = true;
            this.chb_FT2232H_PortC_Schmitt.Location = new Point(14, 76);
            this.chb_FT2232H_PortC_Schmitt.Name = "chb_FT2232H_PortC_Schmitt";
            this.chb_FT2232H_PortC_Schmitt.TabIndex = 71;
            this.chb_FT2232H_PortC_Schmitt.Text = "Schmitt Input";
            this.chb_FT2232H_PortC_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortC_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label42
            // 
            this.label42.AutoSize = true;
            this.label42.Location = new Point(14, 107);
            this.label42.Name = "label42";
            this.label42.Text = "Drive";
            // 
            // cb_FT2232H_PortC_Drive
            // 
            this.cb_FT2232H_PortC_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT2232H_PortC_Drive.FormattingEnabled = true;
            this.cb_FT2232H_PortC_Drive.Location = new Point(129, 104);
            this.cb_FT2232H_PortC_Drive.Name = "cb_FT2232H_PortC_Drive";
            this.cb_FT2232H_PortC_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT2232H_PortC_Drive.Size = new Size(150, 21);
            this.cb_FT2232H_PortC_Drive.TabIndex = 72;
            this.cb_FT2232H_PortC_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p2232H_IO_BH
            // 
            this.p2232H_IO_BH.Controls.Add(this.label43);
            this.p2232H_IO_BH.Controls.Add(this.chb_FT2232H_PortD_Slew);
            this.p2232H_IO_BH.Controls.Add(this.chb_FT2232H_PortD_Schmitt);
            this.p2232H_IO_BH.Controls.Add(this.label44);
            this.p2232H_IO_BH.Controls.Add(this.cb_FT2232H_PortD_Drive);
            this.p2232H_IO_BH.Dock = DockStyle.Fill;
            this.p2232H_IO_BH.Location = new Point(0, 0);
            this.p2232H_IO_BH.Name = "p2232H_IO_BH";
            this.p2232H_IO_BH.Size = new Size(578, 328);
            this.p2232H_IO_BH.Visible = false;
            // 
            // label43
            // 
            this.label43.AutoSize = true;
            this.label43.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label43.Location = new Point(10, 10);
            this.label43.Name = "label43";
            this.label43.Text = "FT2232H IO Pins Group BH";
            // 
            // chb_FT2232H_PortD_Slew
            // 
            this.chb_FT2232H_PortD_Slew.AutoSize = true;
            this.chb_FT2232H_PortD_Slew.Location = new Point(14, 46);
            this.chb_FT2232H_PortD_Slew.Name = "chb_FT2232H_PortD_Slew";
            this.chb_FT2232H_PortD_Slew.TabIndex = 73;
            this.chb_FT2232H_PortD_Slew.Text = "Slow Slew";
            this.chb_FT2232H_PortD_Slew.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortD_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT2232H_PortD_Schmitt
            // 
            this.chb_FT2232H_PortD_Schmitt.AutoSize = true;
            this.chb_FT2232H_PortD_Schmitt.Location = new Point(14, 76);
            this.chb_FT2232H_PortD_Schmitt.Name = "chb_FT2232H_PortD_Schmitt";
            this.chb_FT2232H_PortD_Schmitt.TabIndex = 74;
            this.chb_FT2232H_PortD_Schmitt.Text = "Schmitt Input";
            this.chb_FT2232H_PortD_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT2232H_PortD_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label44
            // 
            this.label44.AutoSize = true;
            this.label44.Location = new Point(14, 107);
            this.label44.Name = "label44";
            this.label44.Text = "Drive";
            // 
            // cb_FT2232H_PortD_Drive
            // 
            this.cb_FT2232H_PortD_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT2232H_PortD_Drive.FormattingEnabled = true;
            this.cb_FT2232H_PortD_Drive.Location = new Point(129, 104);
            this.cb_FT2232H_PortD_Drive.Name = "cb_FT2232H_PortD_Drive";
            this.cb_FT2232H_PortD_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT2232H_PortD_Drive.Size = new Size(150, 21);
            this.cb_FT2232H_PortD_Drive.TabIndex = 75;
            this.cb_FT2232H_PortD_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H
            // 
            this.p232H.Controls.Add(this.label45);
            this.p232H.Controls.Add(this.chb_FT232H_Suspend);
            this.p232H.Dock = DockStyle.Fill;
            this.p232H.Location = new Point(0, 0);
            this.p232H.Name = "p232H";
            this.p232H.Size = new Size(578, 328);
            this.p232H.Visible = false;
            // 
            // label45
            // 
            this.label45.AutoSize = true;
            this.label45.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label45.Location = new Point(10, 10);
            this.label45.Name = "label45";
            this.label45.Text = "FT232H Hardware Specific";
            // 
            // chb_FT232H_Suspend
            // 
            this.chb_FT232H_Suspend.AutoSize = true;
            this.chb_FT232H_Suspend.Location = new Point(14, 46);
            this.chb_FT232H_Suspend.Name = "chb_FT232H_Suspend";
            this.chb_FT232H_Suspend.TabIndex = 76;
            this.chb_FT232H_Suspend.Text = "Suspend on ACBus7 Low";
            this.chb_FT232H_Suspend.UseVisualStyleBackColor = true;
            this.chb_FT232H_Suspend.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_Hardware_A
            // 
            this.p232H_Hardware_A.Controls.Add(this.label46);
            this.p232H_Hardware_A.Controls.Add(this.rb_FT232H_UART);
            this.p232H_Hardware_A.Controls.Add(this.rb_FT232H_FIFO245);
            this.p232H_Hardware_A.Controls.Add(this.rb_FT232H_CPU);
            this.p232H_Hardware_A.Controls.Add(this.rb_FT232H_OPTO);
            this.p232H_Hardware_A.Controls.Add(this.rb_FT232H_1248);
            this.p232H_Hardware_A.Dock = DockStyle.Fill;
            this.p232H_Hardware_A.Location = new Point(0, 0);
            this.p232H_Hardware_A.Name = "p232H_Hardware_A";
            this.p232H_Hardware_A.Size = new Size(578, 328);
            this.p232H_Hardware_A.Visible = false;
            // 
            // label46
            // 
            this.label46.AutoSize = true;
            this.label46.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label46.Location = new Point(10, 10);
            this.label46.Name = "label46";
            this.label46.Text = "FT232H Port A Hardware";
            // 
            // rb_FT232H_UART
            // 
            this.rb_FT232H_UART.AutoSize = true;
            this.rb_FT232H_UART.Location = new Point(14, 46);
            this.rb_FT232H_UART.Name = "rb_FT232H_UART";
            this.rb_FT232H_UART.TabIndex = 77;
            this.rb_FT232H_UART.Text = "RS232 UART";
            this.rb_FT232H_UART.UseVisualStyleBackColor = true;
            this.rb_FT232H_UART.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT232H_FIFO245
            // 
            this.rb_FT232H_FIFO245.AutoSize = true;
            this.rb_FT232H_FIFO245.Location = new Point(14, 76);
            this.rb_FT232H_FIFO245.Name = "rb_FT232H_FIFO245";
            this.rb_FT232H_FIFO245.TabIndex = 78;
            this.rb_FT232H_FIFO245.Text = "245 FIFO";
            this.rb_FT232H_FIFO245.UseVisualStyleBackColor = true;
            this.rb_FT232H_FIFO245.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT232H_CPU
            // 
            this.rb_FT232H_CPU.AutoSize = true;
            this.rb_FT232H_CPU.Location = new Point(14, 106);
            this.rb_FT232H_CPU.Name = "rb_FT232H_CPU";
            this.rb_FT232H_CPU.TabIndex = 79;
            this.rb_FT232H_CPU.Text = "CPU FIFO";
            this.rb_FT232H_CPU.UseVisualStyleBackColor = true;
            this.rb_FT232H_CPU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT232H_OPTO
            // 
            this.rb_FT232H_OPTO.AutoSize = true;
            this.rb_FT232H_OPTO.Location = new Point(14, 136);
            this.rb_FT232H_OPTO.Name = "rb_FT232H_OPTO";
            this.rb_FT232H_OPTO.TabIndex = 80;
            this.rb_FT232H_OPTO.Text = "OPTO Isolate";
            this.rb_FT232H_OPTO.UseVisualStyleBackColor = true;
            this.rb_FT232H_OPTO.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT232H_1248
            // 
            this.rb_FT232H_1248.AutoSize = true;
            this.rb_FT232H_1248.Location = new Point(14, 166);
            this.rb_FT232H_1248.Name = "rb_FT232H_1248";
            this.rb_FT232H_1248.TabIndex = 81;
            this.rb_FT232H_1248.Text = "FT1248";
            this.rb_FT232H_1248.UseVisualStyleBackColor = true;
            this.rb_FT232H_1248.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_Driver_A
            // 
            this.p232H_Driver_A.Controls.Add(this.label47);
            this.p232H_Driver_A.Controls.Add(this.rb_FT232H_VCP);
            this.p232H_Driver_A.Controls.Add(this.rb_FT232H_D2XX);
            this.p232H_Driver_A.Dock = DockStyle.Fill;
            this.p232H_Driver_A.Location = new Point(0, 0);
            this.p232H_Driver_A.Name = "p232H_Driver_A";
            this.p232H_Driver_A.Size = new Size(578, 328);
            this.p232H_Driver_A.Visible = false;
            // 
            // label47
            // 
            this.label47.AutoSize = true;
            this.label47.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label47.Location = new Point(10, 10);
            this.label47.Name = "label47";
            this.label47.Text = "FT232H Port A Driver";
            // 
            // rb_FT232H_VCP
            // 
            this.rb_FT232H_VCP.AutoSize = true;
            this.rb_FT232H_VCP.Location = new Point(14, 46);
            this.rb_FT232H_VCP.Name = "rb_FT232H_VCP";
            this.rb_FT232H_VCP.TabIndex = 82;
            this.rb_FT232H_VCP.Text = "Virtual COM Port";
            this.rb_FT232H_VCP.UseVisualStyleBackColor = true;
            this.rb_FT232H_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT232H_D2XX
            // 
            this.rb_FT232H_D2XX.AutoSize = true;
            this.rb_FT232H_D2XX.Location = new Point(14, 76);
            this.rb_FT232H_D2XX.Name = "rb_FT232H_D2XX";
            this.rb_FT232H_D2XX.TabIndex = 83;
            this.rb_FT232H_D2XX.Text = "D2XX Direct";
            this.rb_FT232H_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT232H_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_1248
            // 
            this.p232H_1248.Controls.Add(this.label48);
            this.p232H_1248.Controls.Add(this.chb_FT232H_CPol);
            this.p232H_1248.Controls.Add(this.chb_FT232H_BOrd);
            this.p232H_1248.Controls.Add(this.chb_FT232H_FCtrl);
            this.p232H_1248.Dock = DockStyle.Fill;
            this.p232H_1248.Location = new Point(0, 0);
            this.p232H_1248.Name = "p232H_1248";
            this.p232H_1248.Size = new Size(578, 328);
            this.p232H_1248.Visible = false;
            // 
            // label48
            // 
            this.label48.AutoSize = true;
            this.label48.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label48.Location = new Point(10, 10);
            this.label48.Name = "label48";
            this.label48.Text = "FT232H FT1248 Settings";
            // 
            // chb_FT232H_CPol
            // 
            this.chb_FT232H_CPol.AutoSize = true;
            this.chb_FT232H_CPol.Location = new Point(14, 46);
            this.chb_FT232H_CPol.Name = "chb_FT232H_CPol";
            this.chb_FT232H_CPol.TabIndex = 84;
            this.chb_FT232H_CPol.Text = "Clock Polarity High";
            this.chb_FT232H_CPol.UseVisualStyleBackColor = true;
            this.chb_FT232H_CPol.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232H_BOrd
            // 
            this.chb_FT232H_BOrd.AutoSize = true;
            this.chb_FT232H_BOrd.Location = new Point(14, 76);
            this.chb_FT232H_BOrd.Name = "chb_FT232H_BOrd";
            this.chb_FT232H_BOrd.TabIndex = 85;
            this.chb_FT232H_BOrd.Text = "Bit Order LSB";
            this.chb_FT232H_BOrd.UseVisualStyleBackColor = true;
            this.chb_FT232H_BOrd.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232H_FCtrl
            // 
            this.chb_FT232H_FCtrl.AutoSize = true;
            this.chb_FT232H_FCtrl.Location = new Point(14, 106);
            this.chb_FT232H_FCtrl.Name = "chb_FT232H_FCtrl";
            this.chb_FT232H_FCtrl.TabIndex = 86;
            this.chb_FT232H_FCtrl.Text = "Flow Control not selected";
            this.chb_FT232H_FCtrl.UseVisualStyleBackColor = true;
            this.chb_FT232H_FCtrl.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_IO_A
            // 
            this.p232H_IO_A.Controls.Add(this.label49);
            this.p232H_IO_A.Controls.Add(this.chb_FT232H_Slew_A);
            this.p232H_IO_A.Controls.Add(this.chb_FT232H_Schmitt_A);
            this.p232H_IO_A.Controls.Add(this.label50);
            this.p232H_IO_A.Controls.Add(this.cb_FT232H_Drive_A);
            this.p232H_IO_A.Dock = DockStyle.Fill;
            this.p232H_IO_A.Location = new Point(0, 0);
            this.p232H_IO_A.Name = "p232H_IO_A";
            this.p232H_IO_A.Size = new Size(578, 328);
            this.p232H_IO_A.Visible = false;
            // 
            // label49
            // 
            this.label49.AutoSize = true;
            this.label49.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label49.Location = new Point(10, 10);
            this.label49.Name = "label49";
            this.label49.Text = "FT232H IO Pins Group AD";
            // 
            // chb_FT232H_Slew_A
            // 
            this.chb_FT232H_Slew_A.AutoSize = true;
            this.chb_FT232H_Slew_A.Location = new Point(14, 46);
            this.chb_FT232H_Slew_A.Name = "chb_FT232H_Slew_A";
            this.chb_FT232H_Slew_A.TabIndex = 87;
            this.chb_FT232H_Slew_A.Text = "Slow Slew";
            this.chb_FT232H_Slew_A.UseVisualStyleBackColor = true;
            this.chb_FT232H_Slew_A.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232H_Schmitt_A
            // 
            this.chb_FT232H_Schmitt_A.AutoSize = true;
            this.chb_FT232H_Schmitt_A.Location = new Point(14, 76);
            this.chb_FT232H_Schmitt_A.Name = "chb_FT232H_Schmitt_A";
            this.chb_FT232H_Schmitt_A.TabIndex = 88;
            this.chb_FT232H_Schmitt_A.Text = "Schmitt Input";
            this.chb_FT232H_Schmitt_A.UseVisualStyleBackColor = true;
            this.chb_FT232H_Schmitt_A.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label50
            // 
            this.label50.AutoSize = true;
            this.label50.Location = new Point(14, 107);
            this.label50.Name = "label50";
            this.label50.Text = "Drive";
            // 
            // cb_FT232H_Drive_A
            // 
            this.cb_FT232H_Drive_A.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_Drive_A.FormattingEnabled = true;
            this.cb_FT232H_Drive_A.Location = new Point(129, 104);
            this.cb_FT232H_Drive_A.Name = "cb_FT232H_Drive_A";
            this.cb_FT232H_Drive_A.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT232H_Drive_A.Size = new Size(150, 21);
            this.cb_FT232H_Drive_A.TabIndex = 89;
            this.cb_FT232H_Drive_A.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_IO_C
            // 
            this.p232H_IO_C.Controls.Add(this.label51);
            this.p232H_IO_C.Controls.Add(this.chb_FT232H_Slew_C);
            this.p232H_IO_C.Controls.Add(this.chb_FT232H_Schmitt_C);
            this.p232H_IO_C.Controls.Add(this.label52);
            this.p232H_IO_C.Controls.Add(this.cb_FT232H_Drive_C);
            this.p232H_IO_C.Dock = DockStyle.Fill;
            this.p232H_IO_C.Location = new Point(0, 0);
            this.p232H_IO_C.Name = "p232H_IO_C";
            this.p232H_IO_C.Size = new Size(578, 328);
            this.p232H_IO_C.Visible = false;
            // 
            // label51
            // 
            this.label51.AutoSize = true;
            this.label51.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label51.Location = new Point(10, 10);
            this.label51.Name = "label51";
            this.label51.Text = "FT232H IO Pins Group AC";
            // 
            // chb_FT232H_Slew_C
            // 
            this.chb_FT232H_Slew_C.AutoSize = true;
            this.chb_FT232H_Slew_C.Location = new Point(14, 46);
            this.chb_FT232H_Slew_C.Name = "chb_FT232H_Slew_C";
            this.chb_FT232H_Slew_C.TabIndex = 90;
            this.chb_FT232H_Slew_C.Text = "Slow Slew";
            this.chb_FT232H_Slew_C.UseVisualStyleBackColor = true;
            this.chb_FT232H_Slew_C.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT232H_Schmitt_C
            // 
            this.chb_FT232H_Schmitt_C.AutoSize = true;
            this.chb_FT232H_Schmitt_C.Location = new Point(14, 76);
            this.chb_FT232H_Schmitt_C.Name = "chb_FT232H_Schmitt_C";
            this.chb_FT232H_Schmitt_C.TabIndex = 91;
            this.chb_FT232H_Schmitt_C.Text = "Schmitt Input";
            this.chb_FT232H_Schmitt_C.UseVisualStyleBackColor = true;
            this.chb_FT232H_Schmitt_C.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label52
            // 
            this.label52.AutoSize = true;
            this.label52.Location = new Point(14, 107);
            this.label52.Name = "label52";
            this.label52.Text = "Drive";
            // 
            // cb_FT232H_Drive_C
            // 
            this.cb_FT232H_Drive_C.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_Drive_C.FormattingEnabled = true;
            this.cb_FT232H_Drive_C.Location = new Point(129, 104);
            this.cb_FT232H_Drive_C.Name = "cb_FT232H_Drive_C";
            this.cb_FT232H_Drive_C.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT232H_Drive_C.Size = new Size(150, 21);
            this.cb_FT232H_Drive_C.TabIndex = 92;
            this.cb_FT232H_Drive_C.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_IO_0_4
            // 
            this.p232H_IO_0_4.Controls.Add(this.label53);
            this.p232H_IO_0_4.Controls.Add(this.label54);
            this.p232H_IO_0_4.Controls.Add(this.cb_FT232H_C0);
            this.p232H_IO_0_4.Controls.Add(this.label55);
            this.p232H_IO_0_4.Controls.Add(this.cb_FT232H_C1);
            this.p232H_IO_0_4.Controls.Add(this.label56);
            this.p232H_IO_0_4.Controls.Add(this.cb_FT232H_C2);
            this.p232H_IO_0_4.Controls.Add(this.label57);
            this.p232H_IO_0_4.Controls.Add(this.cb_FT232H_C3);
            this.p232H_IO_0_4.Controls.Add(this.label58);
            this.p232H_IO_0_4.Controls.Add(this.cb_FT232H_C4);
            this.p232H_IO_0_4.Dock = DockStyle.Fill;
            this.p232H_IO_0_4.Location = new Point(0, 0);
            this.p232H_IO_0_4.Name = "p232H_IO_0_4";
            this.p232H_IO_0_4.Size = new Size(578, 328);
            this.p232H_IO_0_4.Visible = false;
            // 
            // label53
            // 
            this.label53.AutoSize = true;
            this.label53.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label53.Location = new Point(10, 10);
            this.label53.Name = "label53";
            this.label53.Text = "FT232H IO Controls C0-C4";
            // 
            // label54
            // 
            this.label54.AutoSize = true;
            this.label54.Location = new Point(14, 47);
            this.label54.Name = "label54";
            this.label54.Text = "C0";
            // 
            // cb_FT232H_C0
            // 
            this.cb_FT232H_C0.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C0.FormattingEnabled = true;
            this.cb_FT232H_C0.Location = new Point(129, 44);
            this.cb_FT232H_C0.Name = "cb_FT232H_C0";
            this.cb_FT232H_C0.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C0.Size = new Size(150, 21);
            this.cb_FT232H_C0.TabIndex = 93;
            this.cb_FT232H_C0.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label55
            // 
            this.label55.AutoSize = true;
            this.label55.Location = new Point(14, 77);
            this.label55.Name = "label55";
            this.label55.Text = "C1";
            // 
            // cb_FT232H_C1
            // 
            this.cb_FT232H_C1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C1.FormattingEnabled = true;
            this.cb_FT232H_C1.Location = new Point(129, 74);
            this.cb_FT232H_C1.Name = "cb_FT232H_C1";
            this.cb_FT232H_C1.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C1.Size = new Size(150, 21);
            this.cb_FT232H_C1.TabIndex = 94;
            this.cb_FT232H_C1.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label56
            // 
            this.label56.AutoSize = true;
            this.label56.Location = new Point(14, 107);
            this.label56.Name = "label56";
            this.label56.Text = "C2";
            // 
            // cb_FT232H_C2
            // 
            this.cb_FT232H_C2.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C2.FormattingEnabled = true;
            this.cb_FT232H_C2.Location = new Point(129, 104);
            this.cb_FT232H_C2.Name = "cb_FT232H_C2";
            this.cb_FT232H_C2.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C2.Size = new Size(150, 21);
            this.cb_FT232H_C2.TabIndex = 95;
            this.cb_FT232H_C2.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label57
            // 
            this.label57.AutoSize = true;
            this.label57.Location = new Point(14, 137);
            this.label57.Name = "label57";
            this.label57.Text = "C3";
            // 
            // cb_FT232H_C3
            // 
            this.cb_FT232H_C3.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C3.FormattingEnabled = true;
            this.cb_FT232H_C3.Location = new Point(129, 134);
            this.cb_FT232H_C3.Name = "cb_FT232H_C3";
            this.cb_FT232H_C3.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C3.Size = new Size(150, 21);
            this.cb_FT232H_C3.TabIndex = 96;
            this.cb_FT232H_C3.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label58
            // 
            this.label58.AutoSize = true;
            this.label58.Location = new Point(14, 167);
            this.label58.Name = "label58";
            this.label58.Text = "C4";
            // 
            // cb_FT232H_C4
            // 
            this.cb_FT232H_C4.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C4.FormattingEnabled = true;
            this.cb_FT232H_C4.Location = new Point(129, 164);
            this.cb_FT232H_C4.Name = "cb_FT232H_C4";
            this.cb_FT232H_C4.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C4.Size = new Size(150, 21);
            this.cb_FT232H_C4.TabIndex = 97;
            this.cb_FT232H_C4.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p232H_IO_5_9
            // 
            this.p232H_IO_5_9.Controls.Add(this.label59);
            this.p232H_IO_5_9.Controls.Add(this.label60);
            this.p232H_IO_5_9.Controls.Add(this.cb_FT232H_C5);
            this.p232H_IO_5_9.Controls.Add(this.label61);
            this.p232H_IO_5_9.Controls.Add(this.cb_FT232H_C6);
            this.p232H_IO_5_9.Controls.Add(this.label62);
            this.p232H_IO_5_9.Controls.Add(this.cb_FT232H_C7);
            this.p232H_IO_5_9.Controls.Add(this.label63);
            this.p232H_IO_5_9.Controls.Add(this.cb_FT232H_C8);
            this.p232H_IO_5_9.Controls.Add(this.label64);
            this.p232H_IO_5_9.Controls.Add(this.cb_FT232H_C9);
            this.p232H_IO_5_9.Dock = DockStyle.Fill;
            this.p232H_IO_5_9.Location = new Point(0, 0);
            this.p232H_IO_5_9.Name = "p232H_IO_5_9";
            this.p232H_IO_5_9.Size = new Size(578, 328);
            this.p232H_IO_5_9.Visible = false;
            // 
            // label59
            // 
            this.label59.AutoSize = true;
            this.label59.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label59.Location = new Point(10, 10);
            this.label59.Name = "label59";
            this.label59.Text = "FT232H IO Controls C5-C9";
            // 
            // label60
            // 
            this.label60.AutoSize = true;
            this.label60.Location = new Point(14, 47);
            this.label60.Name = "label60";
            this.label60.Text = "C5";
            // 
            // cb_FT232H_C5
            // 
            this.cb_FT232H_C5.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C5.FormattingEnabled = true;
            this.cb_FT232H_C5.Location = new Point(129, 44);
            this.cb_FT232H_C5.Name = "cb_FT232H_C5";
            this.cb_FT232H_C5.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C5.Size = new Size(150, 21);
            this.cb_FT232H_C5.TabIndex = 98;
            this.cb_FT232H_C5.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label61
            // 
            this.label61.AutoSize = true;
            this.label61.Location = new Point(14, 77);
            this.label61.Name = "label61";
            this.label61.Text = "C6";
            // 
            // cb_FT232H_C6
            // 
            this.cb_FT232H_C6.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C6.FormattingEnabled = true;
            this.cb_FT232H_C6.Location = new Point(129, 74);
            this.cb_FT232H_C6.Name = "cb_FT232H_C6";
            this.cb_FT232H_C6.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C6.Size = new Size(150, 21);
            this.cb_FT232H_C6.TabIndex = 99;
            this.cb_FT232H_C6.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label62
            // 
            this.label62.AutoSize = true;
            this.label62.Location = new Point(14, 107);
            this.label62.Name = "label62";
            this.label62.Text = "C7";
            // 
            // cb_FT232H_C7
            // 
            this.cb_FT232H_C7.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C7.FormattingEnabled = true;
            this.cb_FT232H_C7.Location = new Point(129, 104);
            this.cb_FT232H_C7.Name = "cb_FT232H_C7";
            this.cb_FT232H_C7.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C7.Size = new Size(150, 21);
            this.cb_FT232H_C7.TabIndex = 100;
            this.cb_FT232H_C7.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label63
            // 
            this.label63.AutoSize = true;
            this.label63.Location = new Point(14, 137);
            this.label63.Name = "label63";
            this.label63.Text = "C8";
            // 
            // cb_FT232H_C8
            // 
            this.cb_FT232H_C8.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C8.FormattingEnabled = true;
            this.cb_FT232H_C8.Location = new Point(129, 134);
            this.cb_FT232H_C8.Name = "cb_FT232H_C8";
            this.cb_FT232H_C8.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C8.Size = new Size(150, 21);
            this.cb_FT232H_C8.TabIndex = 101;
            this.cb_FT232H_C8.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label64
            // 
            this.label64.AutoSize = true;
            this.label64.Location = new Point(14, 167);
            this.label64.Name = "label64";
            this.label64.Text = "C9";
            // 
            // cb_FT232H_C9
            // 
            this.cb_FT232H_C9.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT232H_C9.FormattingEnabled = true;
            this.cb_FT232H_C9.Location = new Point(129, 164);
            this.cb_FT232H_C9.Name = "cb_FT232H_C9";
            this.cb_FT232H_C9.Items.AddRange(new object[] {
            "Tristate",
            "TXLED#",
            "RXLED#",
            "TX&RXLED#",
            "PWREN#",
            "SLEEP#",
            "Drive_0",
            "Drive_1",
            "I/O Mode",
            "TXDEN",
            "CLK30MHz",
            "CLK15MHz",
            "CLK7.5MHz"});
            this.cb_FT232H_C9.Size = new Size(150, 21);
            this.cb_FT232H_C9.TabIndex = 102;
            this.cb_FT232H_C9.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_hardspec
            // 
            this.p4232H_hardspec.Controls.Add(this.label65);
            this.p4232H_hardspec.Controls.Add(this.label66);
            this.p4232H_hardspec.Controls.Add(this.nud_FT4232H_TPRDRV);
            this.p4232H_hardspec.Dock = DockStyle.Fill;
            this.p4232H_hardspec.Location = new Point(0, 0);
            this.p4232H_hardspec.Name = "p4232H_hardspec";
            this.p4232H_hardspec.Size = new Size(578, 328);
            this.p4232H_hardspec.Visible = false;
            // 
            // label65
            // 
            this.label65.AutoSize = true;
            this.label65.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label65.Location = new Point(10, 10);
            this.label65.Name = "label65";
            this.label65.Text = "FT4232H Hardware Specific";
            // 
            // label66
            // 
            this.label66.AutoSize = true;
            this.label66.Location = new Point(14, 47);
            this.label66.Name = "label66";
            this.label66.Text = "TPRDRV";
            // 
            // nud_FT4232H_TPRDRV
            // 
            this.nud_FT4232H_TPRDRV.Location = new Point(129, 44);
            this.nud_FT4232H_TPRDRV.Name = "nud_FT4232H_TPRDRV";
            this.nud_FT4232H_TPRDRV.Maximum = new decimal(new int[] {
            3,
            0,
            0,
            0});
            this.nud_FT4232H_TPRDRV.Size = new Size(60, 20);
            this.nud_FT4232H_TPRDRV.TabIndex = 103;
            this.nud_FT4232H_TPRDRV.ValueChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_A
            // 
            this.p4232H_A.Controls.Add(this.label67);
            this.p4232H_A.Controls.Add(this.rb_FT4232H_PortA_VCP);
            this.p4232H_A.Controls.Add(this.rb_FT4232H_PortA_D2XX);
            this.p4232H_A.Controls.Add(this.chb_FT4232H_PortA_RI);
            this.p4232H_A.Dock = DockStyle.Fill;
            this.p4232H_A.Location = new Point(0, 0);
            this.p4232H_A.Name = "p4232H_A";
            this.p4232H_A.Size = new Size(578, 328);
            this.p4232H_A.Visible = false;
            // 
            // label67
            // 
            this.label67.AutoSize = true;
            this.label67.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label67.Location = new Point(10, 10);
            this.label67.Name = "label67";
            this.label67.Text = "FT4232H Port A";
            // 
            // rb_FT4232H_PortA_VCP
            // 
            this.rb_FT4232H_PortA_VCP.AutoSize = true;
            this.rb_FT4232H_PortA_VCP.Location = new Point(14, 46);
            this.rb_FT4232H_PortA_VCP.Name = "rb_FT4232H_PortA_VCP";
            this.rb_FT4232H_PortA_VCP.TabIndex = 104;
            this.rb_FT4232H_PortA_VCP.Text = "Virtual COM Port";
            this.rb_FT4232H_PortA_VCP.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortA_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT4232H_PortA_D2XX
            // 
            this.rb_FT4232H_PortA_D2XX.AutoSize = true;
            this.rb_FT4232H_PortA_D2XX.Location = new Point(14, 76);
            this.rb_FT4232H_PortA_D2XX.Name = "rb_FT4232H_PortA_D2XX";
            this.rb_FT4232H_PortA_D2XX.TabIndex = 105;
            this.rb_FT4232H_PortA_D2XX.Text = "D2XX Direct";
            this.rb_FT4232H_PortA_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortA_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortA_RI
            // 
            this.chb_FT4232H_PortA_RI.AutoSize = true;
            this.chb_FT4232H_PortA_RI.Location = new Point(14, 106);
            this.chb_FT4232H_PortA_RI.Name = "chb_FT4232H_PortA_RI";
            this.chb_FT4232H_PortA_RI.TabIndex = 106;
            this.chb_FT4232H_PortA_RI.Text = "RI as RS485 Enable";
            this.chb_FT4232H_PortA_RI.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortA_RI.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_B
            // 
            this.p4232H_B.Controls.Add(this.label68);
            this.p4232H_B.Controls.Add(this.rb_FT4232H_PortB_VCP);
            this.p4232H_B.Controls.Add(this.rb_FT4232H_PortB_D2XX);
            this.p4232H_B.Controls.Add(this.chb_FT4232H_PortB_RI);
            this.p4232H_B.Dock = DockStyle.Fill;
            this.p4232H_B.Location = new Point(0, 0);
            this.p4232H_B.Name = "p4232H_B";
            this.p4232H_B.Size = new Size(578, 328);
            this.p4232H_B.Visible = false;
            // 
            // label68
            // 
            this.label68.AutoSize = true;
            this.label68.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label68.Location = new Point(10, 10);
            this.label68.Name = "label68";
            this.label68.Text = "FT4232H Port B";
            // 
            // rb_FT4232H_PortB_VCP
            // 
            this.rb_FT4232H_PortB_VCP.AutoSize = true;
            this.rb_FT4232H_PortB_VCP.Location = new Point(14, 46);
            this.rb_FT4232H_PortB_VCP.Name = "rb_FT4232H_PortB_VCP";
            this.rb_FT4232H_PortB_VCP.TabIndex = 107;
            this.rb_FT4232H_PortB_VCP.Text = "Virtual COM Port";
            this.rb_FT4232H_PortB_VCP.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortB_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT4232H_PortB_D2XX
            // 
            this.rb_FT4232H_PortB_D2XX.AutoSize = true;
            this.rb_FT4232H_PortB_D2XX.Location = new Point(14, 76);
            this.rb_FT4232H_PortB_D2XX.Name = "rb_FT4232H_PortB_D2XX";
            this.rb_FT4232H_PortB_D2XX.TabIndex = 108;
            this.rb_FT4232H_PortB_D2XX.Text = "D2XX Direct";
            this.rb_FT4232H_PortB_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortB_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortB_RI
            // 
            this.chb_FT4232H_PortB_RI.AutoSize = true;
            this.chb_FT4232H_PortB_RI.Location = new Point(14, 106);
            this.chb_FT4232H_PortB_RI.Name = "chb_FT4232H_PortB_RI";
            this.chb_FT4232H_PortB_RI.TabIndex = 109;
            this.chb_FT4232H_PortB_RI.Text = "RI as RS485 Enable";
            this.chb_FT4232H_PortB_RI.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortB_RI.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_C
            // 
            this.p4232H_C.Controls.Add(this.label69);
            this.p4232H_C.Controls.Add(this.rb_FT4232H_PortC_VCP);
            this.p4232H_C.Controls.Add(this.rb_FT4232H_PortC_D2XX);
            this.p4232H_C.Controls.Add(this.chb_FT4232H_PortC_RI);
            this.p4232H_C.Dock = DockStyle.Fill;
            this.p4232H_C.Location = new Point(0, 0);
            this.p4232H_C.Name = "p4232H_C";
            this.p4232H_C.Size = new Size(578, 328);
            this.p4232H_C.Visible = false;
            // 
            // label69
            // 
            this.label69.AutoSize = true;
            this.label69.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label69.Location = new Point(10, 10);
            this.label69.Name = "label69";
            this.label69.Text = "FT4232H Port C";
            // 
            // rb_FT4232H_PortC_VCP
            // 
            this.rb_FT4232H_PortC_VCP.AutoSize = true;
            this.rb_FT4232H_PortC_VCP.Location = new Point(14, 46);
            this.rb_FT4232H_PortC_VCP.Name = "rb_FT4232H_PortC_VCP";
            this.rb_FT4232H_PortC_VCP.TabIndex = 110;
            this.rb_FT4232H_PortC_VCP.Text = "Virtual COM Port";
            this.rb_FT4232H_PortC_VCP.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortC_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT4232H_PortC_D2XX
            // 
            this.rb_FT4232H_PortC_D2XX.AutoSize = true;
            this.rb_FT4232H_PortC_D2XX.Location = new Point(14, 76);
            this.rb_FT4232H_PortC_D2XX.Name = "rb_FT4232H_PortC_D2XX";
            this.rb_FT4232H_PortC_D2XX.TabIndex = 111;
            this.rb_FT4232H_PortC_D2XX.Text = "D2XX Direct";
            this.rb_FT4232H_PortC_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortC_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortC_RI
            // 
            this.chb_FT4232H_PortC_RI.AutoSize = true;
            this.chb_FT4232H_PortC_RI.Location = new Point(14, 106);
            this.chb_FT4232H_PortC_RI.Name = "chb_FT4232H_PortC_RI";
            this.chb_FT4232H_PortC_RI.TabIndex = 112;
            this.chb_FT4232H_PortC_RI.Text = "RI as RS485 Enable";
            this.chb_FT4232H_PortC_RI.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortC_RI.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_D
            // 
            this.p4232H_D.Controls.Add(this.label70);
            this.p4232H_D.Controls.Add(this.rb_FT4232H_PortD_VCP);
            this.p4232H_D.Controls.Add(this.rb_FT4232H_PortD_D2XX);
            this.p4232H_D.Controls.Add(this.chb_FT4232H_PortD_RI);
            this.p4232H_D.Dock = DockStyle.Fill;
            this.p4232H_D.Location = new Point(0, 0);
            this.p4232H_D.Name = "p4232H_D";
            this.p4232H_D.Size = new Size(578, 328);
            this.p4232H_D.Visible = false;
            // 
            // label70
            // 
            this.label70.AutoSize = true;
            this.label70.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label70.Location = new Point(10, 10);
            this.label70.Name = "label70";
            this.label70.Text = "FT4232H Port D";
            // 
            // rb_FT4232H_PortD_VCP
            // 
            this.rb_FT4232H_PortD_VCP.AutoSize = true;
            this.rb_FT4232H_PortD_VCP.Location = new Point(14, 46);
            this.rb_FT4232H_PortD_VCP.Name = "rb_FT4232H_PortD_VCP";
            this.rb_FT4232H_PortD_VCP.TabIndex = 113;
            this.rb_FT4232H_PortD_VCP.Text = "Virtual COM Port";
            this.rb_FT4232H_PortD_VCP.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortD_VCP.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // rb_FT4232H_PortD_D2XX
            // 
            this.rb_FT4232H_PortD_D2XX.AutoSize = true;
            this.rb_FT4232H_PortD_D2XX.Location = new Point(14, 76);
            this.rb_FT4232H_PortD_D2XX.Name = "rb_FT4232H_PortD_D2XX";
            this.rb_FT4232H_PortD_D2XX.TabIndex = 114;
            this.rb_FT4232H_PortD_D2XX.Text = "D2XX Direct";
            this.rb_FT4232H_PortD_D2XX.UseVisualStyleBackColor = true;
            this.rb_FT4232H_PortD_D2XX.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortD_RI
            // 
            this.chb_FT4232H_PortD_RI.AutoSize = true;
            this.chb_FT4232H_PortD_RI.Location = new Point(14, 106);
            this.chb_FT4232H_PortD_RI.Name = "chb_FT4232H_PortD_RI";
            this.chb_FT4232H_PortD_RI.TabIndex = 115;
            this.chb_FT4232H_PortD_RI.Text = "RI as RS485 Enable";
            this.chb_FT4232H_PortD_RI.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortD_RI.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_IO_A
            // 
            this.p4232H_IO_A.Controls.Add(this.label71);
            this.p4232H_IO_A.Controls.Add(this.chb_FT4232H_PortA_Slew);
            this.p4232H_IO_A.Controls.Add(this.chb_FT4232H_PortA_Schmitt);
            this.p4232H_IO_A.Controls.Add(this.label72);
            this.p4232H_IO_A.Controls.Add(this.cb_FT4232H_PortA_Drive);
            this.p4232H_IO_A.Dock = DockStyle.Fill;
            this.p4232H_IO_A.Location = new Point(0, 0);
            this.p4232H_IO_A.Name = "p4232H_IO_A";
            this.p4232H_IO_A.Size = new Size(578, 328);
            this.p4232H_IO_A.Visible = false;
            // 
            // label71
            // 
            this.label71.AutoSize = true;
            this.label71.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label71.Location = new Point(10, 10);
            this.label71.Name = "label71";
            this.label71.Text = "FT4232H IO Pins Group A";
            // 
            // chb_FT4232H_PortA_Slew
            // 
            this.chb_FT4232H_PortA_Slew.AutoSize = true;
            this.chb_FT4232H_PortA_Slew.Location = new Point(14, 46);
            this.chb_FT4232H_PortA_Slew.Name = "chb_FT4232H_PortA_Slew";
            this.chb_FT4232H_PortA_Slew.TabIndex = 116;
            this.chb_FT4232H_PortA_Slew.Text = "Slow Slew";
            this.chb_FT4232H_PortA_Slew.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortA_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortA_Schmitt
            // 
            this.chb_FT4232H_PortA_Schmitt.AutoSize = true;
            this.chb_FT4232H_PortA_Schmitt.Location = new Point(14, 76);
            this.chb_FT4232H_PortA_Schmitt.Name = "chb_FT4232H_PortA_Schmitt";
            this.chb_FT4232H_PortA_Schmitt.TabIndex = 117;
            this.chb_FT4232H_PortA_Schmitt.Text = "Schmitt Input";
            this.chb_FT4232H_PortA_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortA_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label72
            // 
            this.label72.AutoSize = true;
            this.label72.Location = new Point(14, 107);
            this.label72.Name = "label72";
            this.label72.Text = "Drive";
            // 
            // cb_FT4232H_PortA_Drive
            // 
            this.cb_FT4232H_PortA_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4232H_PortA_Drive.FormattingEnabled = true;
            this.cb_FT4232H_PortA_Drive.Location = new Point(129, 104);
            this.cb_FT4232H_PortA_Drive.Name = "cb_FT4232H_PortA_Drive";
            this.cb_FT4232H_PortA_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4232H_PortA_Drive.Size = new Size(150, 21);
            this.cb_FT4232H_PortA_Drive.TabIndex = 118;
            this.cb_FT4232H_PortA_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_IO_B
            // 
            this.p4232H_IO_B.Controls.Add(this.label73);
            this.p4232H_IO_B.Controls.Add(this.chb_FT4232H_PortB_Slew);
            this.p4232H_IO_B.Controls.Add(this.chb_FT4232H_PortB_Schmitt);
            this.p4232H_IO_B.Controls.Add(this.label74);
            this.p4232H_IO_B.Controls.Add(this.cb_FT4232H_PortB_Drive);
            this.p4232H_IO_B.Dock = DockStyle.Fill;
            this.p4232H_IO_B.Location = new Point(0, 0);
            this.p4232H_IO_B.Name = "p4232H_IO_B";
            this.p4232H_IO_B.Size = new Size(578, 328);
            this.p4232H_IO_B.Visible = false;
            // 
            // label73
            // 
            this.label73.AutoSize = true;
            this.label73.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label73.Location = new Point(10, 10);
            this.label73.Name = "label73";
            this.label73.Text = "FT4232H IO Pins Group B";
            // 
            // chb_FT4232H_PortB_Slew
            // 
            this.chb_FT4232H_PortB_Slew.AutoSize = true;
            this.chb_FT4232H_PortB_Slew.Location = new Point(14, 46);
            this.chb_FT4232H_PortB_Slew.Name = "chb_FT4232H_PortB_Slew";
            this.chb_FT4232H_PortB_Slew.TabIndex = 119;
            this.chb_FT4232H_PortB_Slew.Text = "Slow Slew";
            this.chb_FT4232H_PortB_Slew.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortB_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortB_Schmitt
            // 
            this.chb_FT4232H_PortB_Schmitt.AutoSize = true;
            this.chb_FT4232H_PortB_Schmitt.Location = new Point(14, 76);
            this.chb_FT4232H_PortB_Schmitt.Name = "chb_FT4232H_PortB_Schmitt";
            this.chb_FT4232H_PortB_Schmitt.TabIndex = 120;
            this.chb_FT4232H_PortB_Schmitt.Text = "Schmitt Input";
            this.chb_FT4232H_PortB_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortB_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label74
            // 
            this.label74.AutoSize = true;
            this.label74.Location = new Point(14, 107);
            this.label74.Name = "label74";
            this.label74.Text = "Drive";
            // 
            // cb_FT4232H_PortB_Drive
            // 
            this.cb_FT4232H_PortB_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4232H_PortB_Drive.FormattingEnabled = true;
            this.cb_FT4232H_PortB_Drive.Location = new Point(129, 104);
            this.cb_FT4232H_PortB_Drive.Name = "cb_FT4232H_PortB_Drive";
            this.cb_FT4232H_PortB_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4232H_PortB_Drive.Size = new Size(150, 21);
            this.cb_FT4232H_PortB_Drive.TabIndex = 121;
            this.cb_FT4232H_PortB_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_IO_C
            // 
            this.p4232H_IO_C.Controls.Add(this.label75);
            this.p4232H_IO_C.Controls.Add(this.chb_FT4232H_PortC_Slew);
            this.p4232H_IO_C.Controls.Add(this.chb_FT4232H_PortC_Schmitt);
            this.p4232H_IO_C.Controls.Add(this.label76);
            this.p4232H_IO_C.Controls.Add(this.cb_FT4232H_PortC_Drive);
            this.p4232H_IO_C.Dock = DockStyle.Fill;
            this.p4232H_IO_C.Location = new Point(0, 0);
            this.p4232H_IO_C.Name = "p4232H_IO_C";
            this.p4232H_IO_C.Size = new Size(578, 328);
            this.p4232H_IO_C.Visible = false;
            // 
            // label75
            // 
            this.label75.AutoSize = true;
            this.label75.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label75.Location = new Point(10, 10);
            this.label75.Name = "label75";
            this.label75.Text = "FT4232H IO Pins Group C";
            // 
            // chb_FT4232H_PortC_Slew
            // 
            this.chb_FT4232H_PortC_Slew.AutoSize = true;
            this.chb_FT4232H_PortC_Slew.Location = new Point(14, 46);
            this.chb_FT4232H_PortC_Slew.Name = "chb_FT4232H_PortC_Slew";
            this.chb_FT4232H_PortC_Slew.TabIndex = 122;
            this.chb_FT4232H_PortC_Slew.Text = "Slow Slew";
            this.chb_FT4232H_PortC_Slew.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortC_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortC_Schmitt
            // 
            this.chb_FT4232H_PortC_Schmitt.AutoSize = true;
            this.chb_FT4232H_PortC_Schmitt.Location = new Point(14, 76);
            this.chb_FT4232H_PortC_Schmitt.Name = "chb_FT4232H_PortC_Schmitt";
            this.chb_FT4232H_PortC_Schmitt.TabIndex = 123;
            this.chb_FT4232H_PortC_Schmitt.Text = "Schmitt Input";
            this.chb_FT4232H_PortC_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortC_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label76
            // 
            this.label76.AutoSize = true;
            this.label76.Location = new Point(14, 107);
            this.label76.Name = "label76";
            this.label76.Text = "Drive";
            // 
            // cb_FT4232H_PortC_Drive
            // 
            this.cb_FT4232H_PortC_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4232H_PortC_Drive.FormattingEnabled = true;
            this.cb_FT4232H_PortC_Drive.Location = new Point(129, 104);
            this.cb_FT4232H_PortC_Drive.Name = "cb_FT4232H_PortC_Drive";
            this.cb_FT4232H_PortC_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4232H_PortC_Drive.Size = new Size(150, 21);
            this.cb_FT4232H_PortC_Drive.TabIndex = 124;
            this.cb_FT4232H_PortC_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p4232H_IO_D
            // 
            this.p4232H_IO_D.Controls.Add(this.label77);
            this.p4232H_IO_D.Controls.Add(this.chb_FT4232H_PortD_Slew);
            this.p4232H_IO_D.Controls.Add(this.chb_FT4232H_PortD_Schmitt);
            this.p4232H_IO_D.Controls.Add(this.label78);
            this.p4232H_IO_D.Controls.Add(this.cb_FT4232H_PortD_Drive);
            this.p4232H_IO_D.Dock = DockStyle.Fill;
            this.p4232H_IO_D.Location = new Point(0, 0);
            this.p4232H_IO_D.Name = "p4232H_IO_D";
            this.p4232H_IO_D.Size = new Size(578, 328);
            this.p4232H_IO_D.Visible = false;
            // 
            // label77
            // 
            this.label77.AutoSize = true;
            this.label77.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label77.Location = new Point(10, 10);
            this.label77.Name = "label77";
            this.label77.Text = "FT4232H IO Pins Group D";
            // 
            // chb_FT4232H_PortD_Slew
            // 
            this.chb_FT4232H_PortD_Slew.AutoSize = true;
            this.chb_FT4232H_PortD_Slew.Location = new Point(14, 46);
            this.chb_FT4232H_PortD_Slew.Name = "chb_FT4232H_PortD_Slew";
            this.chb_FT4232H_PortD_Slew.TabIndex = 125;
            this.chb_FT4232H_PortD_Slew.Text = "Slow Slew";
            this.chb_FT4232H_PortD_Slew.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortD_Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4232H_PortD_Schmitt
            // 
            this.chb_FT4232H_PortD_Schmitt.AutoSize = true;
            this.chb_FT4232H_PortD_Schmitt.Location = new Point(14, 76);
            this.chb_FT4232H_PortD_Schmitt.Name = "chb_FT4232H_PortD_Schmitt";
            this.chb_FT4232H_PortD_Schmitt.TabIndex = 126;
            this.chb_FT4232H_PortD_Schmitt.Text = "Schmitt Input";
            this.chb_FT4232H_PortD_Schmitt.UseVisualStyleBackColor = true;
            this.chb_FT4232H_PortD_Schmitt.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label78
            // 
            this.label78.AutoSize = true;
            this.label78.Location = new Point(14, 107);
            this.label78.Name = "label78";
            this.label78.Text = "Drive";
            // 
            // cb_FT4232H_PortD_Drive
            // 
            this.cb_FT4232H_PortD_Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4232H_PortD_Drive.FormattingEnabled = true;
            this.cb_FT4232H_PortD_Drive.Location = new Point(129, 104);
            this.cb_FT4232H_PortD_Drive.Name = "cb_FT4232H_PortD_Drive";
            this.cb_FT4232H_PortD_Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4232H_PortD_Drive.Size = new Size(150, 21);
            this.cb_FT4232H_PortD_Drive.TabIndex = 127;
            this.cb_FT4232H_PortD_Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // p_FT4222H_HardwareSpecific
            // 
            this.p_FT4222H_HardwareSpecific.Controls.Add(this.label79);
            this.p_FT4222H_HardwareSpecific.Controls.Add(this.chb_FT4222_EnSuspend);
            this.p_FT4222H_HardwareSpecific.Dock = DockStyle.Fill;
            this.p_FT4222H_HardwareSpecific.Location = new Point(0, 0);
            this.p_FT4222H_HardwareSpecific.Name = "p_FT4222H_HardwareSpecific";
            this.p_FT4222H_HardwareSpecific.Size = new Size(578, 328);
            this.p_FT4222H_HardwareSpecific.Visible = false;
            // 
            // label79
            // 
            this.label79.AutoSize = true;
            this.label79.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label79.Location = new Point(10, 10);
            this.label79.Name = "label79";
            this.label79.Text = "FT4222H Hardware Specific";
            // 
            // chb_FT4222_EnSuspend
            // 
            this.chb_FT4222_EnSuspend.AutoSize = true;
            this.chb_FT4222_EnSuspend.Location = new Point(14, 46);
            this.chb_FT4222_EnSuspend.Name = "chb_FT4222_EnSuspend";
            this.chb_FT4222_EnSuspend.TabIndex = 128;
            this.chb_FT4222_EnSuspend.Text = "Enable Suspend Out";
            this.chb_FT4222_EnSuspend.UseVisualStyleBackColor = true;
            this.chb_FT4222_EnSuspend.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p_FT4222H_I2C
            // 
            this.p_FT4222H_I2C.Controls.Add(this.label80);
            this.p_FT4222H_I2C.Controls.Add(this.label81);
            this.p_FT4222H_I2C.Controls.Add(this.nud_FT4222H_I2C_Slave_Addr);
            this.p_FT4222H_I2C.Dock = DockStyle.Fill;
            this.p_FT4222H_I2C.Location = new Point(0, 0);
            this.p_FT4222H_I2C.Name = "p_FT4222H_I2C";
            this.p_FT4222H_I2C.Size = new Size(578, 328);
            this.p_FT4222H_I2C.Visible = false;
            // 
            // label80
            // 
            this.label80.AutoSize = true;
            this.label80.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label80.Location = new Point(10, 10);
            this.label80.Name = "label80";
            this.label80.Text = "FT4222H I2C";
            // 
            // label81
            // 
            this.label81.AutoSize = true;
            this.label81.Location = new Point(14, 47);
            this.label81.Name = "label81";
            this.label81.Text = "I2C Slave Address";
            // 
            // nud_FT4222H_I2C_Slave_Addr
            // 
            this.nud_FT4222H_I2C_Slave_Addr.Location = new Point(129, 44);
            this.nud_FT4222H_I2C_Slave_Addr.Name = "nud_FT4222H_I2C_Slave_Addr";
            this.nud_FT4222H_I2C_Slave_Addr.Maximum = new decimal(new int[] {
            127,
            0,
            0,
            0});
            this.nud_FT4222H_I2C_Slave_Addr.Size = new Size(60, 20);
            this.nud_FT4222H_I2C_Slave_Addr.TabIndex = 129;
            this.nud_FT4222H_I2C_Slave_Addr.ValueChanged += new EventHandler(this.setting_Changed);
            // 
            // p_FT4222H_QSPI
            // 
            this.p_FT4222H_QSPI.Controls.Add(this.label82);
            this.p_FT4222H_QSPI.Controls.Add(this.label83);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_ClockDrive);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_ClockSlew);
            this.p_FT4222H_QSPI.Controls.Add(this.label84);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_IODrive);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_IO0Slew);
            this.p_FT4222H_QSPI.Controls.Add(this.label85);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_SSDrive);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_IO1Slew);
            this.p_FT4222H_QSPI.Controls.Add(this.label86);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_MISOSuspend);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_IO2Slew);
            this.p_FT4222H_QSPI.Controls.Add(this.label87);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_SIMOSuspend);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_IO3Slew);
            this.p_FT4222H_QSPI.Controls.Add(this.label88);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_IO2IO3Suspend);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_SSPullUp);
            this.p_FT4222H_QSPI.Controls.Add(this.label89);
            this.p_FT4222H_QSPI.Controls.Add(this.cb_FT4222_SlaveSelectSuspend);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_SSPullDown);
            this.p_FT4222H_QSPI.Controls.Add(this.chb_FT4222_SSSlew);
            this.p_FT4222H_QSPI.Dock = DockStyle.Fill;
            this.p_FT4222H_QSPI.Location = new Point(0, 0);
            this.p_FT4222H_QSPI.Name = "p_FT4222H_QSPI";
            this.p_FT4222H_QSPI.Size = new Size(578, 328);
            this.p_FT4222H_QSPI.Visible = false;
            // 
            // label82
            // 
            this.label82.AutoSize = true;
            this.label82.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label82.Location = new Point(10, 10);
            this.label82.Name = "label82";
            this.label82.Text = "FT4222H QSPI";
            // 
            // label83
            // 
            this.label83.AutoSize = true;
            this.label83.Location = new Point(14, 47);
            this.label83.Name = "label83";
            this.label83.Text = "Clock Drive";
            // 
            // cb_FT4222_ClockDrive
            // 
            this.cb_FT4222_ClockDrive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_ClockDrive.FormattingEnabled = true;
            this.cb_FT4222_ClockDrive.Location = new Point(129, 44);
            this.cb_FT4222_ClockDrive.Name = "cb_FT4222_ClockDrive";
            this.cb_FT4222_ClockDrive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_ClockDrive.Size = new Size(150, 21);
            this.cb_FT4222_ClockDrive.TabIndex = 130;
            this.cb_FT4222_ClockDrive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_ClockSlew
            // 
            this.chb_FT4222_ClockSlew.AutoSize = true;
            this.chb_FT4222_ClockSlew.Location = new Point(294, 46);
            this.chb_FT4222_ClockSlew.Name = "chb_FT4222_ClockSlew";
            this.chb_FT4222_ClockSlew.TabIndex = 131;
            this.chb_FT4222_ClockSlew.Text = "Clock Slow Slew";
            this.chb_FT4222_ClockSlew.UseVisualStyleBackColor = true;
            this.chb_FT4222_ClockSlew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label84
            // 
            this.label84.AutoSize = true;
            this.label84.Location = new Point(14, 77);
            this.label84.Name = "label84";
            this.label84.Text = "IO Drive";
            // 
            // cb_FT4222_IODrive
            // 
            this.cb_FT4222_IODrive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_IODrive.FormattingEnabled = true;
            this.cb_FT4222_IODrive.Location = new Point(129, 74);
            this.cb_FT4222_IODrive.Name = "cb_FT4222_IODrive";
            this.cb_FT4222_IODrive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_IODrive.Size = new Size(150, 21);
            this.cb_FT4222_IODrive.TabIndex = 132;
            this.cb_FT4222_IODrive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_IO0Slew
            // 
            this.chb_FT4222_IO0Slew.AutoSize = true;
            this.chb_FT4222_IO0Slew.Location = new Point(294, 76);
            this.chb_FT4222_IO0Slew.Name = "chb_FT4222_IO0Slew";
            this.chb_FT4222_IO0Slew.TabIndex = 133;
            this.chb_FT4222_IO0Slew.Text = "IO0 Slow Slew";
            this.chb_FT4222_IO0Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_IO0Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label85
            // 
            this.label85.AutoSize = true;
            this.label85.Location = new Point(14, 107);
            this.label85.Name = "label85";
            this.label85.Text = "SS Drive";
            // 
            // cb_FT4222_SSDrive
            // 
            this.cb_FT4222_SSDrive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_SSDrive.FormattingEnabled = true;
            this.cb_FT4222_SSDrive.Location = new Point(129, 104);
            this.cb_FT4222_SSDrive.Name = "cb_FT4222_SSDrive";
            this.cb_FT4222_SSDrive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_SSDrive.Size = new Size(150, 21);
            this.cb_FT4222_SSDrive.TabIndex = 134;
            this.cb_FT4222_SSDrive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_IO1Slew
            // 
            this.chb_FT4222_IO1Slew.AutoSize = true;
            this.chb_FT4222_IO1Slew.Location = new Point(294, 106);
            this.chb_FT4222_IO1Slew.Name = "chb_FT4222_IO1Slew";
            this.chb_FT4222_IO1Slew.TabIndex = 135;
            this.chb_FT4222_IO1Slew.Text = "IO1 Slow Slew";
            this.chb_FT4222_IO1Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_IO1Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label86
            // 
            this.label86.AutoSize = true;
            this.label86.Location = new Point(14, 137);
            this.label86.Name = "label86";
            this.label86.Text = "MISO Suspend";
            // 
            // cb_FT4222_MISOSuspend
            // 
            this.cb_FT4222_MISOSuspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_MISOSuspend.FormattingEnabled = true;
            this.cb_FT4222_MISOSuspend.Location = new Point(129, 134);
            this.cb_FT4222_MISOSuspend.Name = "cb_FT4222_MISOSuspend";
            this.cb_FT4222_MISOSuspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_MISOSuspend.Size = new Size(150, 21);
            this.cb_FT4222_MISOSuspend.TabIndex = 136;
            this.cb_FT4222_MISOSuspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_IO2Slew
            // 
            this.chb_FT4222_IO2Slew.AutoSize = true;
            this.chb_FT4222_IO2Slew.Location = new Point(294, 136);
            this.chb_FT4222_IO2Slew.Name = "chb_FT4222_IO2Slew";
            this.chb_FT4222_IO2Slew.TabIndex = 137;
            this.chb_FT4222_IO2Slew.Text = "IO2 Slow Slew";
            this.chb_FT4222_IO2Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_IO2Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label87
            // 
            this.label87.AutoSize = true;
            this.label87.Location = new Point(14, 167);
            this.label87.Name = "label87";
            this.label87.Text = "SIMO Suspend";
            // 
            // cb_FT4222_SIMOSuspend
            // 
            this.cb_FT4222_SIMOSuspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_SIMOSuspend.FormattingEnabled = true;
            this.cb_FT4222_SIMOSuspend.Location = new Point(129, 164);
            this.cb_FT4222_SIMOSuspend.Name = "cb_FT4222_SIMOSuspend";
            this.cb_FT4222_SIMOSuspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_SIMOSuspend.Size = new Size(150, 21);
            this.cb_FT4222_SIMOSuspend.TabIndex = 138;
            this.cb_FT4222_SIMOSuspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_IO3Slew
            // 
            this.chb_FT4222_IO3Slew.AutoSize = true;
            this.chb_FT4222_IO3Slew.Location = new Point(294, 166);
            this.chb_FT4222_IO3Slew.Name = "chb_FT4222_IO3Slew";
            this.chb_FT4222_IO3Slew.TabIndex = 139;
            this.chb_FT4222_IO3Slew.Text = "IO3 Slow Slew";
            this.chb_FT4222_IO3Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_IO3Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label88
            // 
            this.label88.AutoSize = true;
            this.label88.Location = new Point(14, 197);
            this.label88.Name = "label88";
            this.label88.Text = "IO2/IO3 Suspend";
            // 
            // cb_FT4222_IO2IO3Suspend
            // 
            this.cb_FT4222_IO2IO3Suspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_IO2IO3Suspend.FormattingEnabled = true;
            this.cb_FT4222_IO2IO3Suspend.Location = new Point(129, 194);
            this.cb_FT4222_IO2IO3Suspend.Name = "cb_FT4222_IO2IO3Suspend";
            this.cb_FT4222_IO2IO3Suspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_IO2IO3Suspend.Size = new Size(150, 21);
            this.cb_FT4222_IO2IO3Suspend.TabIndex = 140;
            this.cb_FT4222_IO2IO3Suspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_SSPullUp
            // 
            this.chb_FT4222_SSPullUp.AutoSize = true;
            this.chb_FT4222_SSPullUp.Location = new Point(294, 196);
            this.chb_FT4222_SSPullUp.Name = "chb_FT4222_SSPullUp";
            this.chb_FT4222_SSPullUp.TabIndex = 141;
            this.chb_FT4222_SSPullUp.Text = "SS Pull Up";
            this.chb_FT4222_SSPullUp.UseVisualStyleBackColor = true;
            this.chb_FT4222_SSPullUp.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label89
            // 
            this.label89.AutoSize = true;
            this.label89.Location = new Point(14, 227);
            this.label89.Name = "label89";
            this.label89.Text = "SS Suspend";
            // 
            // cb_FT4222_SlaveSelectSuspend
            // 
            this.cb_FT4222_SlaveSelectSuspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_SlaveSelectSuspend.FormattingEnabled = true;
            this.cb_FT4222_SlaveSelectSuspend.Location = new Point(129, 224);
            this.cb_FT4222_SlaveSelectSuspend.Name = "cb_FT4222_SlaveSelectSuspend";
            this.cb_FT4222_SlaveSelectSuspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_SlaveSelectSuspend.Size = new Size(150, 21);
            this.cb_FT4222_SlaveSelectSuspend.TabIndex = 142;
            this.cb_FT4222_SlaveSelectSuspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_SSPullDown
            // 
            this.chb_FT4222_SSPullDown.AutoSize = true;
            this.chb_FT4222_SSPullDown.Location = new Point(294, 226);
            this.chb_FT4222_SSPullDown.Name = "chb_FT4222_SSPullDown";
            this.chb_FT4222_SSPullDown.TabIndex = 143;
            this.chb_FT4222_SSPullDown.Text = "SS Pull Down";
            this.chb_FT4222_SSPullDown.UseVisualStyleBackColor = true;
            this.chb_FT4222_SSPullDown.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_SSSlew
            // 
            this.chb_FT4222_SSSlew.AutoSize = true;
            this.chb_FT4222_SSSlew.Location = new Point(294, 256);
            this.chb_FT4222_SSSlew.Name = "chb_FT4222_SSSlew";
            this.chb_FT4222_SSSlew.TabIndex = 144;
            this.chb_FT4222_SSSlew.Text = "SS Slow Slew";
            this.chb_FT4222_SSSlew.UseVisualStyleBackColor = true;
            this.chb_FT4222_SSSlew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p_FT4222H_GPIO
            // 
            this.p_FT4222H_GPIO.Controls.Add(this.label91);
            this.p_FT4222H_GPIO.Controls.Add(this.label92);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin0Drive);
            this.p_FT4222H_GPIO.Controls.Add(this.label93);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin0Suspend);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin0Slew);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin0PD);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin0PU);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin0OD);
            this.p_FT4222H_GPIO.Controls.Add(this.label94);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin1Drive);
            this.p_FT4222H_GPIO.Controls.Add(this.label95);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin1Suspend);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin1Slew);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin1PD);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin1PU);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin1OD);
            this.p_FT4222H_GPIO.Controls.Add(this.label96);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin2Drive);
            this.p_FT4222H_GPIO.Controls.Add(this.label97);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin2Suspend);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin2Slew);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin2PD);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin2PU);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin2OD);
            this.p_FT4222H_GPIO.Controls.Add(this.label98);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin3Drive);
            this.p_FT4222H_GPIO.Controls.Add(this.label99);
            this.p_FT4222H_GPIO.Controls.Add(this.cb_FT4222_Pin3Suspend);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin3Slew);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin3PD);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin3PU);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_Pin3OD);
            this.p_FT4222H_GPIO.Controls.Add(this.chb_FT4222_FallingEdge);
            this.p_FT4222H_GPIO.Dock = DockStyle.Fill;
            this.p_FT4222H_GPIO.Location = new Point(0, 0);
            this.p_FT4222H_GPIO.Name = "p_FT4222H_GPIO";
            this.p_FT4222H_GPIO.Size = new Size(578, 328);
            this.p_FT4222H_GPIO.Visible = false;
            // 
            // label91
            // 
            this.label91.AutoSize = true;
            this.label91.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label91.Location = new Point(10, 10);
            this.label91.Name = "label91";
            this.label91.Text = "FT4222H GPIO";
            // 
            // label92
            // 
            this.label92.AutoSize = true;
            this.label92.Location = new Point(14, 47);
            this.label92.Name = "label92";
            this.label92.Text = "GPIO0 Drive";
            // 
            // cb_FT4222_Pin0Drive
            // 
            this.cb_FT4222_Pin0Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin0Drive.FormattingEnabled = true;
            this.cb_FT4222_Pin0Drive.Location = new Point(129, 44);
            this.cb_FT4222_Pin0Drive.Name = "cb_FT4222_Pin0Drive";
            this.cb_FT4222_Pin0Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_Pin0Drive.Size = new Size(150, 21);
            this.cb_FT4222_Pin0Drive.TabIndex = 145;
            this.cb_FT4222_Pin0Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label93
            // 
            this.label93.AutoSize = true;
            this.label93.Location = new Point(294, 47);
            this.label93.Name = "label93";
            this.label93.Text = "GPIO0 Suspend";
            // 
            // cb_FT4222_Pin0Suspend
            // 
            this.cb_FT4222_Pin0Suspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin0Suspend.FormattingEnabled = true;
            this.cb_FT4222_Pin0Suspend.Location = new Point(409, 44);
            this.cb_FT4222_Pin0Suspend.Name = "cb_FT4222_Pin0Suspend";
            this.cb_FT4222_Pin0Suspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_Pin0Suspend.Size = new Size(150, 21);
            this.cb_FT4222_Pin0Suspend.TabIndex = 146;
            this.cb_FT4222_Pin0Suspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin0Slew
            // 
            this.chb_FT4222_Pin0Slew.AutoSize = true;
            this.chb_FT4222_Pin0Slew.Location = new Point(14, 76);
            this.chb_FT4222_Pin0Slew.Name = "chb_FT4222_Pin0Slew";
            this.chb_FT4222_Pin0Slew.TabIndex = 147;
            this.chb_FT4222_Pin0Slew.Text = "Slow Slew";
            this.chb_FT4222_Pin0Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin0Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin0PD
            // 
            this.chb_FT4222_Pin0PD.AutoSize = true;
            this.chb_FT4222_Pin0PD.Location = new Point(149, 76);
            this.chb_FT4222_Pin0PD.Name = "chb_FT4222_Pin0PD";
            this.chb_FT4222_Pin0PD.TabIndex = 148;
            this.chb_FT4222_Pin0PD.Text = "Pull Down";
            this.chb_FT4222_Pin0PD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin0PD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin0PU
            // 
            this.chb_FT4222_Pin0PU.AutoSize = true;
            this.chb_FT4222_Pin0PU.Location = new Point(284, 76);
            this.chb_FT4222_Pin0PU.Name = "chb_FT4222_Pin0PU";
            this.chb_FT4222_Pin0PU.TabIndex = 149;
            this.chb_FT4222_Pin0PU.Text = "Pull Up";
            this.chb_FT4222_Pin0PU.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin0PU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin0OD
            // 
            this.chb_FT4222_Pin0OD.AutoSize = true;
            this.chb_FT4222_Pin0OD.Location = new Point(419, 76);
            this.chb_FT4222_Pin0OD.Name = "chb_FT4222_Pin0OD";
            this.chb_FT4222_Pin0OD.TabIndex = 150;
            this.chb_FT4222_Pin0OD.Text = "Open Drain";
            this.chb_FT4222_Pin0OD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin0OD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label94
            // 
            this.label94.AutoSize = true;
            this.label94.Location = new Point(14, 107);
            this.label94.Name = "label94";
            this.label94.Text = "GPIO1 Drive";
            // 
            // cb_FT4222_Pin1Drive
            // 
            this.cb_FT4222_Pin1Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin1Drive.FormattingEnabled = true;
            this.cb_FT4222_Pin1Drive.Location = new Point(129, 104);
            this.cb_FT4222_Pin1Drive.Name = "cb_FT4222_Pin1Drive";
            this.cb_FT4222_Pin1Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_Pin1Drive.Size = new Size(150, 21);
            this.cb_FT4222_Pin1Drive.TabIndex = 151;
            this.cb_FT4222_Pin1Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label95
            // 
            this.label95.AutoSize = true;
            this.label95.Location = new Point(294, 107);
            this.label95.Name = "label95";
            this.label95.Text = "GPIO1 Suspend";
            // 
            // cb_FT4222_Pin1Suspend
            // 
            this.cb_FT4222_Pin1Suspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin1Suspend.FormattingEnabled = true;
            this.cb_FT4222_Pin1Suspend.Location = new Point(409, 104);
            this.cb_FT4222_Pin1Suspend.Name = "cb_FT4222_Pin1Suspend";
            this.cb_FT4222_Pin1Suspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_Pin1Suspend.Size = new Size(150, 21);
            this.cb_FT4222_Pin1Suspend.TabIndex = 152;
            this.cb_FT4222_Pin1Suspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin1Slew
            // 
            this.chb_FT4222_Pin1Slew.AutoSize = true;
            this.chb_FT4222_Pin1Slew.Location = new Point(14, 136);
            this.chb_FT4222_Pin1Slew.Name = "chb_FT4222_Pin1Slew";
            this.chb_FT4222_Pin1Slew.TabIndex = 153;
            this.chb_FT4222_Pin1Slew.Text = "Slow Slew";
            this.chb_FT4222_Pin1Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin1Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin1PD
            // 
            this.chb_FT4222_Pin1PD.AutoSize = true;
            this.chb_FT4222_Pin1PD.Location = new Point(149, 136);
            this.chb_FT4222_Pin1PD.Name = "chb_FT4222_Pin1PD";
            this.chb_FT4222_Pin1PD.TabIndex = 154;
            this.chb_FT4222_Pin1PD.Text = "Pull Down";
            this.chb_FT4222_Pin1PD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin1PD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin1PU
            // 
            this.chb_FT4222_Pin1PU.AutoSize = true;
            this.chb_FT4222_Pin1PU.Location = new Point(284, 136);
            this.chb_FT4222_Pin1PU.Name = "chb_FT4222_Pin1PU";
            this.chb_FT4222_Pin1PU.TabIndex = 155;
            this.chb_FT4222_Pin1PU.Text = "Pull Up";
            this.chb_FT4222_Pin1PU.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin1PU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin1OD
            // 
            this.chb_FT4222_Pin1OD.AutoSize = true;
            this.chb_FT4222_Pin1OD.Location = new Point(419, 136);
            this.chb_FT4222_Pin1OD.Name = "chb_FT4222_Pin1OD";
            this.chb_FT4222_Pin1OD.TabIndex = 156;
            this.chb_FT4222_Pin1OD.Text = "Open Drain";
            this.chb_FT4222_Pin1OD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin1OD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label96
            // 
            this.label96.AutoSize = true;
            this.label96.Location = new Point(14, 167);
            this.label96.Name = "label96";
            this.label96.Text = "GPIO2 Drive";
            // 
            // cb_FT4222_Pin2Drive
            // 
            this.cb_FT4222_Pin2Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin2Drive.FormattingEnabled = true;
            this.cb_FT4222_Pin2Drive.Location = new Point(129, 164);
            this.cb_FT4222_Pin2Drive.Name = "cb_FT4222_Pin2Drive";
            this.cb_FT4222_Pin2Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_Pin2Drive.Size = new Size(150, 21);
            this.cb_FT4222_Pin2Drive.TabIndex = 157;
            this.cb_FT4222_Pin2Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label97
            // 
            this.label97.AutoSize = true;
            this.label97.Location = new Point(294, 167);
            this.label97.Name = "label97";
            this.label97.Text = "GPIO2 Suspend";
            // 
            // cb_FT4222_Pin2Suspend
            // 
            this.cb_FT4222_Pin2Suspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin2Suspend.FormattingEnabled = true;
            this.cb_FT4222_Pin2Suspend.Location = new Point(409, 164);
            this.cb_FT4222_Pin2Suspend.Name = "cb_FT4222_Pin2Suspend";
            this.cb_FT4222_Pin2Suspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_Pin2Suspend.Size = new Size(150, 21);
            this.cb_FT4222_Pin2Suspend.TabIndex = 158;
            this.cb_FT4222_Pin2Suspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin2Slew
            // 
            this.chb_FT4222_Pin2Slew.AutoSize = true;
            this.chb_FT4222_Pin2Slew.Location = new Point(14, 196);
            this.chb_FT4222_Pin2Slew.Name = "chb_FT4222_Pin2Slew";
            this.chb_FT4222_Pin2Slew.TabIndex = 159;
            this.chb_FT4222_Pin2Slew.Text = "Slow Slew";
            this.chb_FT4222_Pin2Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin2Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin2PD
            // 
            this.chb_FT4222_Pin2PD.AutoSize = true;
            this.chb_FT4222_Pin2PD.Location = new Point(149, 196);
            this.chb_FT4222_Pin2PD.Name = "chb_FT4222_Pin2PD";
            this.chb_FT4222_Pin2PD.TabIndex = 160;
            this.chb_FT4222_Pin2PD.Text = "Pull Down";
            this.chb_FT4222_Pin2PD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin2PD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin2PU
            // 
            this.chb_FT4222_Pin2PU.AutoSize = true;
            this.chb_FT4222_Pin2PU.Location = new Point(284, 196);
            this.chb_FT4222_Pin2PU.Name = "chb_FT4222_Pin2PU";
            this.chb_FT4222_Pin2PU.TabIndex = 161;
            this.chb_FT4222_Pin2PU.Text = "Pull Up";
            this.chb_FT4222_Pin2PU.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin2PU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin2OD
            // 
            this.chb_FT4222_Pin2OD.AutoSize = true;
            this.chb_FT4222_Pin2OD.Location = new Point(419, 196);
            this.chb_FT4222_Pin2OD.Name = "chb_FT4222_Pin2OD";
            this.chb_FT4222_Pin2OD.TabIndex = 162;
            this.chb_FT4222_Pin2OD.Text = "Open Drain";
            this.chb_FT4222_Pin2OD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin2OD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // label98
            // 
            this.label98.AutoSize = true;
            this.label98.Location = new Point(14, 227);
            this.label98.Name = "label98";
            this.label98.Text = "GPIO3 Drive";
            // 
            // cb_FT4222_Pin3Drive
            // 
            this.cb_FT4222_Pin3Drive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin3Drive.FormattingEnabled = true;
            this.cb_FT4222_Pin3Drive.Location = new Point(129, 224);
            this.cb_FT4222_Pin3Drive.Name = "cb_FT4222_Pin3Drive";
            this.cb_FT4222_Pin3Drive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_Pin3Drive.Size = new Size(150, 21);
            this.cb_FT4222_Pin3Drive.TabIndex = 163;
            this.cb_FT4222_Pin3Drive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // label99
            // 
            this.label99.AutoSize = true;
            this.label99.Location = new Point(294, 227);
            this.label99.Name = "label99";
            this.label99.Text = "GPIO3 Suspend";
            // 
            // cb_FT4222_Pin3Suspend
            // 
            this.cb_FT4222_Pin3Suspend.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_Pin3Suspend.FormattingEnabled = true;
            this.cb_FT4222_Pin3Suspend.Location = new Point(409, 224);
            this.cb_FT4222_Pin3Suspend.Name = "cb_FT4222_Pin3Suspend";
            this.cb_FT4222_Pin3Suspend.Items.AddRange(new object[] {
            "No Change",
            "Pull Low",
            "Pull High"});
            this.cb_FT4222_Pin3Suspend.Size = new Size(150, 21);
            this.cb_FT4222_Pin3Suspend.TabIndex = 164;
            this.cb_FT4222_Pin3Suspend.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin3Slew
            // 
            this.chb_FT4222_Pin3Slew.AutoSize = true;
            this.chb_FT4222_Pin3Slew.Location = new Point(14, 256);
            this.chb_FT4222_Pin3Slew.Name = "chb_FT4222_Pin3Slew";
            this.chb_FT4222_Pin3Slew.TabIndex = 165;
            this.chb_FT4222_Pin3Slew.Text = "Slow Slew";
            this.chb_FT4222_Pin3Slew.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin3Slew.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin3PD
            // 
            this.chb_FT4222_Pin3PD.AutoSize = true;
            this.chb_FT4222_Pin3PD.Location = new Point(149, 256);
            this.chb_FT4222_Pin3PD.Name = "chb_FT4222_Pin3PD";
            this.chb_FT4222_Pin3PD.TabIndex = 166;
            this.chb_FT4222_Pin3PD.Text = "Pull Down";
            this.chb_FT4222_Pin3PD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin3PD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin3PU
            // 
            this.chb_FT4222_Pin3PU.AutoSize = true;
            this.chb_FT4222_Pin3PU.Location = new Point(284, 256);
            this.chb_FT4222_Pin3PU.Name = "chb_FT4222_Pin3PU";
            this.chb_FT4222_Pin3PU.TabIndex = 167;
            this.chb_FT4222_Pin3PU.Text = "Pull Up";
            this.chb_FT4222_Pin3PU.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin3PU.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_Pin3OD
            // 
            this.chb_FT4222_Pin3OD.AutoSize = true;
            this.chb_FT4222_Pin3OD.Location = new Point(419, 256);
            this.chb_FT4222_Pin3OD.Name = "chb_FT4222_Pin3OD";
            this.chb_FT4222_Pin3OD.TabIndex = 168;
            this.chb_FT4222_Pin3OD.Text = "Open Drain";
            this.chb_FT4222_Pin3OD.UseVisualStyleBackColor = true;
            this.chb_FT4222_Pin3OD.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_FallingEdge
            // 
            this.chb_FT4222_FallingEdge.AutoSize = true;
            this.chb_FT4222_FallingEdge.Location = new Point(14, 286);
            this.chb_FT4222_FallingEdge.Name = "chb_FT4222_FallingEdge";
            this.chb_FT4222_FallingEdge.TabIndex = 169;
            this.chb_FT4222_FallingEdge.Text = "Falling Edge";
            this.chb_FT4222_FallingEdge.UseVisualStyleBackColor = true;
            this.chb_FT4222_FallingEdge.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // p_FT4222_BCD
            // 
            this.p_FT4222_BCD.Controls.Add(this.label100);
            this.p_FT4222_BCD.Controls.Add(this.label101);
            this.p_FT4222_BCD.Controls.Add(this.cb_FT4222_BCDDrive);
            this.p_FT4222_BCD.Controls.Add(this.chb_FT4222_BCDDisable);
            this.p_FT4222_BCD.Controls.Add(this.chb_FT4222_BCDActiveLow);
            this.p_FT4222_BCD.Dock = DockStyle.Fill;
            this.p_FT4222_BCD.Location = new Point(0, 0);
            this.p_FT4222_BCD.Name = "p_FT4222_BCD";
            this.p_FT4222_BCD.Size = new Size(578, 328);
            this.p_FT4222_BCD.Visible = false;
            // 
            // label100
            // 
            this.label100.AutoSize = true;
            this.label100.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.label100.Location = new Point(10, 10);
            this.label100.Name = "label100";
            this.label100.Text = "FT4222H Battery Charge Detect";
            // 
            // label101
            // 
            this.label101.AutoSize = true;
            this.label101.Location = new Point(14, 47);
            this.label101.Name = "label101";
            this.label101.Text = "BCD Drive";
            // 
            // cb_FT4222_BCDDrive
            // 
            this.cb_FT4222_BCDDrive.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_FT4222_BCDDrive.FormattingEnabled = true;
            this.cb_FT4222_BCDDrive.Location = new Point(129, 44);
            this.cb_FT4222_BCDDrive.Name = "cb_FT4222_BCDDrive";
            this.cb_FT4222_BCDDrive.Items.AddRange(new object[] {
            "4mA",
            "8mA",
            "12mA",
            "16mA"});
            this.cb_FT4222_BCDDrive.Size = new Size(150, 21);
            this.cb_FT4222_BCDDrive.TabIndex = 170;
            this.cb_FT4222_BCDDrive.SelectedIndexChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_BCDDisable
            // 
            this.chb_FT4222_BCDDisable.AutoSize = true;
            this.chb_FT4222_BCDDisable.Location = new Point(14, 76);
            this.chb_FT4222_BCDDisable.Name = "chb_FT4222_BCDDisable";
            this.chb_FT4222_BCDDisable.TabIndex = 171;
            this.chb_FT4222_BCDDisable.Text = "BCD Disable";
            this.chb_FT4222_BCDDisable.UseVisualStyleBackColor = true;
            this.chb_FT4222_BCDDisable.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // chb_FT4222_BCDActiveLow
            // 
            this.chb_FT4222_BCDActiveLow.AutoSize = true;
            this.chb_FT4222_BCDActiveLow.Location = new Point(14, 106);
            this.chb_FT4222_BCDActiveLow.Name = "chb_FT4222_BCDActiveLow";
            this.chb_FT4222_BCDActiveLow.TabIndex = 172;
            this.chb_FT4222_BCDActiveLow.Text = "BCD Output Active Low";
            this.chb_FT4222_BCDActiveLow.UseVisualStyleBackColor = true;
            this.chb_FT4222_BCDActiveLow.CheckedChanged += new EventHandler(this.setting_Changed);
            // 
            // FTDIreprogrammer
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(904, 620);
            this.Controls.Add(this.tbHelp);
            this.Controls.Add(this.pnlSettings);
            this.Controls.Add(this.lblBlankDevice);
            this.Controls.Add(this.treeView);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.menuStrip1);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.menuStrip1;
            this.MinimumSize = new Size(920, 500);
            this.Name = "FTDIreprogrammer";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "FTDI - FT Prog";
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.pnlSettings.ResumeLayout(false);
            ((ISupportInitialize)(this.nud_FT2232H_TPRDRV)).EndInit();
            ((ISupportInitialize)(this.nud_FT4232H_TPRDRV)).EndInit();
            ((ISupportInitialize)(this.nud_FT4222H_I2C_Slave_Addr)).EndInit();
            this.pDeviceOverview.ResumeLayout(false);
            this.pDeviceOverview.PerformLayout();
            this.pChipDetails.ResumeLayout(false);
            this.pChipDetails.PerformLayout();
            this.pDeviceDescriptors.ResumeLayout(false);
            this.pDeviceDescriptors.PerformLayout();
            this.pConfigDescriptors.ResumeLayout(false);
            this.pConfigDescriptors.PerformLayout();
            this.pUSBStringDescriptors.ResumeLayout(false);
            this.pUSBStringDescriptors.PerformLayout();
            this.p232R.ResumeLayout(false);
            this.p232R.PerformLayout();
            this.p232R_RS232.ResumeLayout(false);
            this.p232R_RS232.PerformLayout();
            this.p232R_IO.ResumeLayout(false);
            this.p232R_IO.PerformLayout();
            this.p245R.ResumeLayout(false);
            this.p245R.PerformLayout();
            this.p2232D_Hardware_A.ResumeLayout(false);
            this.p2232D_Hardware_A.PerformLayout();
            this.p2232D_Driver_A.ResumeLayout(false);
            this.p2232D_Driver_A.PerformLayout();
            this.p2232D_Hardware_B.ResumeLayout(false);
            this.p2232D_Hardware_B.PerformLayout();
            this.p2232D_Driver_B.ResumeLayout(false);
            this.p2232D_Driver_B.PerformLayout();
            this.p2232H.ResumeLayout(false);
            this.p2232H.PerformLayout();
            this.p2232H_Hardware_A.ResumeLayout(false);
            this.p2232H_Hardware_A.PerformLayout();
            this.p2232H_Driver_A.ResumeLayout(false);
            this.p2232H_Driver_A.PerformLayout();
            this.p2232H_Hardware_B.ResumeLayout(false);
            this.p2232H_Hardware_B.PerformLayout();
            this.p2232H_Driver_B.ResumeLayout(false);
            this.p2232H_Driver_B.PerformLayout();
            this.p2232H_IO_AL.ResumeLayout(false);
            this.p2232H_IO_AL.PerformLayout();
            this.p2232H_IO_AH.ResumeLayout(false);
            this.p2232H_IO_AH.PerformLayout();
            this.p2232H_IO_BL.ResumeLayout(false);
            this.p2232H_IO_BL.PerformLayout();
            this.p2232H_IO_BH.ResumeLayout(false);
            this.p2232H_IO_BH.PerformLayout();
            this.p232H.ResumeLayout(false);
            this.p232H.PerformLayout();
            this.p232H_Hardware_A.ResumeLayout(false);
            this.p232H_Hardware_A.PerformLayout();
            this.p232H_Driver_A.ResumeLayout(false);
            this.p232H_Driver_A.PerformLayout();
            this.p232H_1248.ResumeLayout(false);
            this.p232H_1248.PerformLayout();
            this.p232H_IO_A.ResumeLayout(false);
            this.p232H_IO_A.PerformLayout();
            this.p232H_IO_C.ResumeLayout(false);
            this.p232H_IO_C.PerformLayout();
            this.p232H_IO_0_4.ResumeLayout(false);
            this.p232H_IO_0_4.PerformLayout();
            this.p232H_IO_5_9.ResumeLayout(false);
            this.p232H_IO_5_9.PerformLayout();
            this.p4232H_hardspec.ResumeLayout(false);
            this.p4232H_hardspec.PerformLayout();
            this.p4232H_A.ResumeLayout(false);
            this.p4232H_A.PerformLayout();
            this.p4232H_B.ResumeLayout(false);
            this.p4232H_B.PerformLayout();
            this.p4232H_C.ResumeLayout(false);
            this.p4232H_C.PerformLayout();
            this.p4232H_D.ResumeLayout(false);
            this.p4232H_D.PerformLayout();
            this.p4232H_IO_A.ResumeLayout(false);
            this.p4232H_IO_A.PerformLayout();
            this.p4232H_IO_B.ResumeLayout(false);
            this.p4232H_IO_B.PerformLayout();
            this.p4232H_IO_C.ResumeLayout(false);
            this.p4232H_IO_C.PerformLayout();
            this.p4232H_IO_D.ResumeLayout(false);
            this.p4232H_IO_D.PerformLayout();
            this.p_FT4222H_HardwareSpecific.ResumeLayout(false);
            this.p_FT4222H_HardwareSpecific.PerformLayout();
            this.p_FT4222H_I2C.ResumeLayout(false);
            this.p_FT4222H_I2C.PerformLayout();
            this.p_FT4222H_QSPI.ResumeLayout(false);
            this.p_FT4222H_QSPI.PerformLayout();
            this.p_FT4222H_GPIO.ResumeLayout(false);
            this.p_FT4222H_GPIO.PerformLayout();
            this.p_FT4222_BCD.ResumeLayout(false);
            this.p_FT4222_BCD.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private MenuStrip menuStrip1;
        private ToolStripMenuItem fileToolStripMenuItem;
        private ToolStripMenuItem openTemplateToolStripMenuItem;
        private ToolStripMenuItem saveAsTemplateToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem exitToolStripMenuItem;
        private ToolStripMenuItem devicesToolStripMenuItem;
        private ToolStripMenuItem scanToolStripMenuItem;
        private ToolStripMenuItem applyTemplateToolStripMenuItem;
        private ToolStripMenuItem programDevicesToolStripMenuItem;
        private ToolStripMenuItem noTemplateToolStripMenuItem;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel lblStatus;
        private ToolStripProgressBar progressBar;
        private TreeView treeView;
        internal Label lblBlankDevice;
        private Panel pnlSettings;
        private TextBox tbHelp;
        internal Panel pDeviceOverview;
        private Label label1;
        private Label label2;
        private Label label3;
        internal Panel pChipDetails;
        private Label label4;
        internal ComboBox cbType;
        private Label label5;
        internal Panel pDeviceDescriptors;
        private Label label6;
        internal ComboBox cbCustomVIDPID;
        private Label label7;
        internal TextBox tbVendorID;
        private Label label8;
        internal TextBox tbProductID;
        private Label label9;
        internal ComboBox cbUSBVerNo;
        private Label label10;
        internal Panel pConfigDescriptors;
        private Label label11;
        internal RadioButton rbBusPower;
        internal RadioButton rbSelfPower;
        internal CheckBox chbRemoteWakeUp;
        internal CheckBox chbIOPullDown;
        internal TextBox tbMaxPower;
        private Label label12;
        internal Panel pUSBStringDescriptors;
        private Label label13;
        internal TextBox tbManuf;
        private Label label14;
        internal TextBox tbProDesc;
        private Label label15;
        internal CheckBox chbiSerialNumber;
        internal CheckBox chbAutoGenerate;
        internal TextBox tbSerialNumber;
        private Label label16;
        internal TextBox tbSerialPrefix;
        private Label label17;
        internal Panel p232R;
        private Label label18;
        internal CheckBox chb_FT232R_HighIO;
        internal CheckBox chb_FT232R_D2XX;
        internal CheckBox chb_FT232R_ExtOsc;
        internal Panel p232R_RS232;
        private Label label19;
        internal CheckBox chb_FT232R_TXD;
        internal CheckBox chb_FT232R_RXD;
        internal CheckBox chb_FT232R_RTS;
        internal CheckBox chb_FT232R_CTS;
        internal CheckBox chb_FT232R_DTR;
        internal CheckBox chb_FT232R_DSR;
        internal CheckBox chb_FT232R_DCD;
        internal CheckBox chb_FT232R_RI;
        internal Panel p232R_IO;
        private Label label20;
        internal ComboBox cb_FT232R_C0;
        private Label label21;
        internal ComboBox cb_FT232R_C1;
        private Label label22;
        internal ComboBox cb_FT232R_C2;
        private Label label23;
        internal ComboBox cb_FT232R_C3;
        private Label label24;
        internal ComboBox cb_FT232R_C4;
        private Label label25;
        internal Panel p245R;
        private Label label26;
        internal CheckBox chb_FT245R_HighIO;
        internal CheckBox chb_FT245R_D2XX;
        internal CheckBox chb_FT245R_ExtOsc;
        internal Panel p2232D_Hardware_A;
        private Label label27;
        internal RadioButton rb_FT2232D_PortA_UART;
        internal RadioButton rb_FT2232D_PortA_FIFO245;
        internal RadioButton rb_FT2232D_PortA_FIFOCPU;
        internal RadioButton rb_FT2232D_PortA_OPTO;
        internal CheckBox chb_FT2232D_PortA_HighIO;
        internal Panel p2232D_Driver_A;
        private Label label28;
        internal RadioButton rb_FT2232D_PortA_VCP;
        internal RadioButton rb_FT2232D_PortA_D2XX;
        internal Panel p2232D_Hardware_B;
        private Label label29;
        internal RadioButton rb_FT2232D_PortB_UART;
        internal RadioButton rb_FT2232D_PortB_FIFO245;
        internal RadioButton rb_FT2232D_PortB_FIFOCPU;
        internal RadioButton rb_FT2232D_PortB_OPTO;
        internal CheckBox chb_FT2232D_PortB_HighIO;
        internal Panel p2232D_Driver_B;
        private Label label30;
        internal RadioButton rb_FT2232D_PortB_VCP;
        internal RadioButton rb_FT2232D_PortB_D2XX;
        internal Panel p2232H;
        private Label label31;
        internal CheckBox chb_FT2232H_BusSuspend;
        internal NumericUpDown nud_FT2232H_TPRDRV;
        private Label label32;
        internal Panel p2232H_Hardware_A;
        private Label label33;
        internal RadioButton rb_FT2232H_PortA_UART;
        internal RadioButton rb_FT2232H_PortA_FIFO245;
        internal RadioButton rb_FT2232H_PortA_FIFOCPU;
        internal RadioButton rb_FT2232H_PortA_OPTO;
        internal Panel p2232H_Driver_A;
        private Label label34;
        internal RadioButton rb_FT2232H_PortA_VCP;
        internal RadioButton rb_FT2232H_PortA_D2XX;
        internal Panel p2232H_Hardware_B;
        private Label label35;
        internal RadioButton rb_FT2232H_PortB_UART;
        internal RadioButton rb_FT2232H_PortB_FIFO245;
        internal RadioButton rb_FT2232H_PortB_FIFOCPU;
        internal RadioButton rb_FT2232H_PortB_OPTO;
        internal Panel p2232H_Driver_B;
        private Label label36;
        internal RadioButton rb_FT2232H_PortB_VCP;
        internal RadioButton rb_FT2232H_PortB_D2XX;
        internal Panel p2232H_IO_AL;
        private Label label37;
        internal CheckBox chb_FT2232H_PortA_Slew;
        internal CheckBox chb_FT2232H_PortA_Schmitt;
        internal ComboBox cb_FT2232H_PortA_Drive;
        private Label label38;
        internal Panel p2232H_IO_AH;
        private Label label39;
        internal CheckBox chb_FT2232H_PortB_Slew;
        internal CheckBox chb_FT2232H_PortB_Schmitt;
        internal ComboBox cb_FT2232H_PortB_Drive;
        private Label label40;
        internal Panel p2232H_IO_BL;
        private Label label41;
        internal CheckBox chb_FT2232H_PortC_Slew;
        internal CheckBox chb_FT2232H_PortC_Schmitt;
        internal ComboBox cb_FT2232H_PortC_Drive;
        private Label label42;
        internal Panel p2232H_IO_BH;
        private Label label43;
        internal CheckBox chb_FT2232H_PortD_Slew;
        internal CheckBox chb_FT2232H_PortD_Schmitt;
        internal ComboBox cb_FT2232H_PortD_Drive;
        private Label label44;
        internal Panel p232H;
        private Label label45;
        internal CheckBox chb_FT232H_Suspend;
        internal Panel p232H_Hardware_A;
        private Label label46;
        internal RadioButton rb_FT232H_UART;
        internal RadioButton rb_FT232H_FIFO245;
        internal RadioButton rb_FT232H_CPU;
        internal RadioButton rb_FT232H_OPTO;
        internal RadioButton rb_FT232H_1248;
        internal Panel p232H_Driver_A;
        private Label label47;
        internal RadioButton rb_FT232H_VCP;
        internal RadioButton rb_FT232H_D2XX;
        internal Panel p232H_1248;
        private Label label48;
        internal CheckBox chb_FT232H_CPol;
        internal CheckBox chb_FT232H_BOrd;
        internal CheckBox chb_FT232H_FCtrl;
        internal Panel p232H_IO_A;
        private Label label49;
        internal CheckBox chb_FT232H_Slew_A;
        internal CheckBox chb_FT232H_Schmitt_A;
        internal ComboBox cb_FT232H_Drive_A;
        private Label label50;
        internal Panel p232H_IO_C;
        private Label label51;
        internal CheckBox chb_FT232H_Slew_C;
        internal CheckBox chb_FT232H_Schmitt_C;
        internal ComboBox cb_FT232H_Drive_C;
        private Label label52;
        internal Panel p232H_IO_0_4;
        private Label label53;
        internal ComboBox cb_FT232H_C0;
        private Label label54;
        internal ComboBox cb_FT232H_C1;
        private Label label55;
        internal ComboBox cb_FT232H_C2;
        private Label label56;
        internal ComboBox cb_FT232H_C3;
        private Label label57;
        internal ComboBox cb_FT232H_C4;
        private Label label58;
        internal Panel p232H_IO_5_9;
        private Label label59;
        internal ComboBox cb_FT232H_C5;
        private Label label60;
        internal ComboBox cb_FT232H_C6;
        private Label label61;
        internal ComboBox cb_FT232H_C7;
        private Label label62;
        internal ComboBox cb_FT232H_C8;
        private Label label63;
        internal ComboBox cb_FT232H_C9;
        private Label label64;
        internal Panel p4232H_hardspec;
        private Label label65;
        internal NumericUpDown nud_FT4232H_TPRDRV;
        private Label label66;
        internal Panel p4232H_A;
        private Label label67;
        internal RadioButton rb_FT4232H_PortA_VCP;
        internal RadioButton rb_FT4232H_PortA_D2XX;
        internal CheckBox chb_FT4232H_PortA_RI;
        internal Panel p4232H_B;
        private Label label68;
        internal RadioButton rb_FT4232H_PortB_VCP;
        internal RadioButton rb_FT4232H_PortB_D2XX;
        internal CheckBox chb_FT4232H_PortB_RI;
        internal Panel p4232H_C;
        private Label label69;
        internal RadioButton rb_FT4232H_PortC_VCP;
        internal RadioButton rb_FT4232H_PortC_D2XX;
        internal CheckBox chb_FT4232H_PortC_RI;
        internal Panel p4232H_D;
        private Label label70;
        internal RadioButton rb_FT4232H_PortD_VCP;
        internal RadioButton rb_FT4232H_PortD_D2XX;
        internal CheckBox chb_FT4232H_PortD_RI;
        internal Panel p4232H_IO_A;
        private Label label71;
        internal CheckBox chb_FT4232H_PortA_Slew;
        internal CheckBox chb_FT4232H_PortA_Schmitt;
        internal ComboBox cb_FT4232H_PortA_Drive;
        private Label label72;
        internal Panel p4232H_IO_B;
        private Label label73;
        internal CheckBox chb_FT4232H_PortB_Slew;
        internal CheckBox chb_FT4232H_PortB_Schmitt;
        internal ComboBox cb_FT4232H_PortB_Drive;
        private Label label74;
        internal Panel p4232H_IO_C;
        private Label label75;
        internal CheckBox chb_FT4232H_PortC_Slew;
        internal CheckBox chb_FT4232H_PortC_Schmitt;
        internal ComboBox cb_FT4232H_PortC_Drive;
        private Label label76;
        internal Panel p4232H_IO_D;
        private Label label77;
        internal CheckBox chb_FT4232H_PortD_Slew;
        internal CheckBox chb_FT4232H_PortD_Schmitt;
        internal ComboBox cb_FT4232H_PortD_Drive;
        private Label label78;
        internal Panel p_FT4222H_HardwareSpecific;
        private Label label79;
        internal CheckBox chb_FT4222_EnSuspend;
        internal Panel p_FT4222H_I2C;
        private Label label80;
        internal NumericUpDown nud_FT4222H_I2C_Slave_Addr;
        private Label label81;
        internal Panel p_FT4222H_QSPI;
        private Label label82;
        internal ComboBox cb_FT4222_ClockDrive;
        private Label label83;
        internal CheckBox chb_FT4222_ClockSlew;
        internal ComboBox cb_FT4222_IODrive;
        private Label label84;
        internal CheckBox chb_FT4222_IO0Slew;
        internal ComboBox cb_FT4222_SSDrive;
        private Label label85;
        internal CheckBox chb_FT4222_IO1Slew;
        internal ComboBox cb_FT4222_MISOSuspend;
        private Label label86;
        internal CheckBox chb_FT4222_IO2Slew;
        internal ComboBox cb_FT4222_SIMOSuspend;
        private Label label87;
        internal CheckBox chb_FT4222_IO3Slew;
        internal ComboBox cb_FT4222_IO2IO3Suspend;
        private Label label88;
        internal CheckBox chb_FT4222_SSPullUp;
        internal ComboBox cb_FT4222_SlaveSelectSuspend;
        private Label label89;
        internal CheckBox chb_FT4222_SSPullDown;
        internal CheckBox chb_FT4222_SSSlew;
        internal Panel p_FT4222H_GPIO;
        private Label label91;
        internal ComboBox cb_FT4222_Pin0Drive;
        private Label label92;
        internal ComboBox cb_FT4222_Pin0Suspend;
        private Label label93;
        internal CheckBox chb_FT4222_Pin0Slew;
        internal CheckBox chb_FT4222_Pin0PD;
        internal CheckBox chb_FT4222_Pin0PU;
        internal CheckBox chb_FT4222_Pin0OD;
        internal ComboBox cb_FT4222_Pin1Drive;
        private Label label94;
        internal ComboBox cb_FT4222_Pin1Suspend;
        private Label label95;
        internal CheckBox chb_FT4222_Pin1Slew;
        internal CheckBox chb_FT4222_Pin1PD;
        internal CheckBox chb_FT4222_Pin1PU;
        internal CheckBox chb_FT4222_Pin1OD;
        internal ComboBox cb_FT4222_Pin2Drive;
        private Label label96;
        internal ComboBox cb_FT4222_Pin2Suspend;
        private Label label97;
        internal CheckBox chb_FT4222_Pin2Slew;
        internal CheckBox chb_FT4222_Pin2PD;
        internal CheckBox chb_FT4222_Pin2PU;
        internal CheckBox chb_FT4222_Pin2OD;
        internal ComboBox cb_FT4222_Pin3Drive;
        private Label label98;
        internal ComboBox cb_FT4222_Pin3Suspend;
        private Label label99;
        internal CheckBox chb_FT4222_Pin3Slew;
        internal CheckBox chb_FT4222_Pin3PD;
        internal CheckBox chb_FT4222_Pin3PU;
        internal CheckBox chb_FT4222_Pin3OD;
        internal CheckBox chb_FT4222_FallingEdge;
        internal Panel p_FT4222_BCD;
        private Label label100;
        internal ComboBox cb_FT4222_BCDDrive;
        private Label label101;
        internal CheckBox chb_FT4222_BCDDisable;
        internal CheckBox chb_FT4222_BCDActiveLow;
    }
}
