using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using FT_Prog;
using Xunit;

namespace FT_Prog.Tests
{
    /// <summary>
    /// The window program's jobs, driven through FTDIreprogrammer's own menu items, tree and
    /// controls on a folder of simulated chips (FT232R, FT2232H, FT4232H).
    /// </summary>
    [Collection("sim")]
    public class WindowTests
    {
        static T Field<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(o);
        }

        static TreeView Tree(FTDIreprogrammer w) { return Field<TreeView>(w, "treeView"); }

        static void Click(FTDIreprogrammer w, string item) { Field<ToolStripMenuItem>(w, item).PerformClick(); }

        static FTDIreprogrammer ScannedWindow()
        {
            FTDIreprogrammer w = new FTDIreprogrammer();
            w.Show();
            Click(w, "scanToolStripMenuItem");
            return w;
        }

        /// <summary>Chooses the first node of that name under the device's (or template's) top node.</summary>
        static TreeNode Choose(FTDIreprogrammer w, int device, string name)
        {
            TreeNode node = Find(Tree(w).Nodes[device], name);
            Tree(w).SelectedNode = node;
            return node;
        }

        static TreeNode Find(TreeNode n, string name)
        {
            if (n.Text == name)
                return n;
            return n.Nodes.Cast<TreeNode>().Select(c => Find(c, name)).FirstOrDefault(c => c != null);
        }

        [Fact]
        public void Scan_lists_the_devices_in_the_tree_with_read_progress()
        {
            using (SimFolder.ThreeChips())
            using (FTDIreprogrammer w = ScannedWindow())
            {
                Assert.Equal(new[] { "Device: 0 [Loc ID:0x11]", "Device: 1 [Loc ID:0x21]", "Device: 2 [Loc ID:0x31]" },
                    Tree(w).Nodes.Cast<TreeNode>().Select(n => n.Text));
                Assert.Equal(new[] { "FT232R", "FT2232H", "FT4232H" }, w.deviceList.Select(d => d.Chip_Details.Type));
                ToolStripProgressBar bar = Field<ToolStripProgressBar>(w, "progressBar");
                Assert.True(bar.Maximum > 1);
                Assert.Equal(bar.Maximum, bar.Value);
            }
        }

        [Fact]
        public void Choosing_a_node_shows_its_panel_its_help_and_the_devices_values()
        {
            using (SimFolder.ThreeChips())
            using (FTDIreprogrammer w = ScannedWindow())
            {
                Choose(w, 0, "C0");
                Assert.True(w.p232R_IO.Visible);
                Assert.False(w.pUSBStringDescriptors.Visible);
                Assert.StartsWith("CBUS Pins\r\n\r\n", Field<TextBox>(w, "tbHelp").Text);
                Assert.Equal(((FT232R)w.deviceList[0]).Hardware_Specific.IO_Controls.C0, w.cb_FT232R_C0.Text);

                Choose(w, 1, "Product_Description");
                Assert.True(w.pUSBStringDescriptors.Visible);
                Assert.False(w.p232R_IO.Visible);
                Assert.Equal("FT2232H", w.cbType.Text);
                Assert.Equal(w.deviceList[1].USB_String_Descriptors.Product_Description, w.tbProDesc.Text);
            }
        }

        [Fact]
        public void An_edit_is_kept_in_the_device_and_saved_as_a_template()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            using (FTDIreprogrammer w = ScannedWindow())
            {
                FTDevice ft = w.deviceList[1];
                Choose(w, 1, "Product_Description");
                w.tbProDesc.Text = "Widget";
                Choose(w, 1, "Suspend_DBUS7");
                w.chb_FT2232H_BusSuspend.Checked = true;
                Choose(w, 1, "Hardware");
                w.rb_FT2232H_PortA_FIFO245.Checked = true;
                Assert.True(ft.isEdited);
                Assert.Equal("Device: 1 [Loc ID:0x21] *", Tree(w).Nodes[1].Text);

                // Choosing another node loads the device again without losing the edits.
                Choose(w, 0, "Manufacturer");
                Choose(w, 1, "Manufacturer");
                Assert.Equal("Widget", w.tbProDesc.Text);

                // A vendor ID that is not hex is not stored.
                w.tbVendorID.Text = "ZZZZ";
                Assert.Equal("0403", ft.USB_Device_Descriptor.idVendor);

                string path = Path.Combine(sim.Dir, "t.xml");
                Assert.True(w.saveTemplate(ft, path));
                Assert.False(ft.isEdited);
                FT2232H t = (FT2232H)w.XMLtoDeviceDeserialize(w.GetDeviceType(path), path);
                Assert.Equal("Widget", t.USB_String_Descriptors.Product_Description);
                Assert.True(t.Hardware_Specific.Suspend_DBUS7);
                Assert.True(t.Hardware_Specific.Port_A.Hardware_A._245FIFO);
                Assert.False(t.Hardware_Specific.Port_A.Hardware_A.UART);

                // Strings too long for the chip come back as the defaults, in the boxes and the device.
                w.tbProDesc.Text = new string('x', 55);
                Choose(w, 1, "Product_Description");
                Assert.Equal("USB <-> Serial Converter", w.tbProDesc.Text);
                Assert.Equal(w.tbProDesc.Text, ft.USB_String_Descriptors.Product_Description);
            }
        }

        [Fact]
        public void Open_template_change_its_chip_type_and_apply_it_to_a_device()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            using (FTDIreprogrammer w = ScannedWindow())
            {
                FT232R r = new FT232R();
                r.USB_Config_Descriptor.MaxPower = 90;
                string path = sim.Template(r, "Widget");
                Assert.True(w.openTemplate(path));
                Assert.Equal("Template: FT232R.xml", Tree(w).Nodes[3].Text);
                Assert.Same(Tree(w).Nodes[3], Tree(w).SelectedNode);
                Assert.True(w.cbType.Enabled);

                // A template of another chip type is offered to no device.
                Choose(w, 1, "Manufacturer");
                ToolStripMenuItem apply = Field<ToolStripMenuItem>(w, "applyTemplateToolStripMenuItem");
                apply.ShowDropDown();
                Assert.False(apply.DropDownItems[0].Enabled);
                apply.HideDropDown();

                Choose(w, 3, "Type");
                w.cbType.SelectedItem = "FT2232H";
                FT2232H t = Assert.IsType<FT2232H>(w.deviceList[3]);
                Assert.True(t.isTemplate);
                Assert.Equal("Widget", t.USB_String_Descriptors.Product_Description);
                Assert.Equal("6010", t.USB_Device_Descriptor.idProduct);
                Assert.Equal(90u, t.USB_Config_Descriptor.MaxPower);
                Assert.NotNull(Find(Tree(w).Nodes[3], "Port_A"));
                t.Hardware_Specific.Suspend_DBUS7 = true;

                Choose(w, 1, "Manufacturer");
                apply.ShowDropDown();
                ToolStripItem item = apply.DropDownItems.Cast<ToolStripItem>().Single();
                Assert.Equal("Template: FT232R.xml", item.Text);
                item.PerformClick();
                apply.HideDropDown();
                FT2232H d = (FT2232H)w.deviceList[1];
                Assert.Equal("Widget", d.USB_String_Descriptors.Product_Description);
                Assert.True(d.Hardware_Specific.Suspend_DBUS7);
                Assert.True(d.isEdited);
                Assert.Equal("Widget", w.tbProDesc.Text);
            }
        }

        /// <summary>
        /// Opens Program Devices from the menu; while the dialog is up, act is run on it.
        /// </summary>
        static void ProgramDevices(FTDIreprogrammer w, Action<Form> act)
        {
            Exception error = null;
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                Form pf = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Name == "programForm");
                if (pf == null)
                    return;
                timer.Stop();
                try { act(pf); }
                catch (Exception ex) { error = ex; }
                pf.Close();
            };
            timer.Start();
            Click(w, "programDevicesToolStripMenuItem");
            timer.Dispose();
            if (error != null)
                throw error;
        }

        static void Press(Form pf, string button) { Field<Button>(pf, button).PerformClick(); }

        static TreeNodeCollection Devices(Form pf) { return Field<TreeView>(pf, "treeView").Nodes; }

        [Fact]
        public void Program_Devices_programs_the_edited_settings_and_cycles_the_chosen_devices()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            using (FTDIreprogrammer w = ScannedWindow())
            {
                Choose(w, 1, "Product_Description");
                w.tbProDesc.Text = "Widget";
                Choose(w, 1, "TPRDRV");
                w.nud_FT2232H_TPRDRV.Value = 2;

                string status = null;
                ProgramDevices(w, pf =>
                {
                    Assert.Equal(3, Devices(pf).Count);
                    Press(pf, "btDeselectall");
                    Assert.All(Devices(pf).Cast<TreeNode>(), n => Assert.False(n.Checked));
                    Devices(pf)[1].Checked = true;
                    Press(pf, "btProgram");
                    Press(pf, "b_cycleport");
                    status = Field<ToolStripStatusLabel>(pf, "lbl_status").Text;
                });
                Assert.Equal("Finished Cycle Port", status);
                Assert.All(sim.Words("c"), x => Assert.Equal(0xFFFF, x));

                Click(w, "scanToolStripMenuItem");
                FT2232H d = (FT2232H)w.deviceList[1];
                Assert.Equal("Widget", d.USB_String_Descriptors.Product_Description);
                Assert.Equal(2, d.Hardware_Specific.TPRDRV);
                Assert.False(d.EEPROMBlank);
            }
        }

        [Fact]
        public void Program_Devices_chooses_blank_devices_and_erase_rescans()
        {
            using (SimFolder sim = SimFolder.ThreeChips())
            using (FTDIreprogrammer w = ScannedWindow())
            {
                string t = sim.Template(new FT4232H(), "Quad");
                string output;
                Assert.Equal(0, SimFolder.Run(out output, "scan", "prog", "2", t));
                Click(w, "scanToolStripMenuItem");
                Assert.Equal("Quad", w.deviceList[2].USB_String_Descriptors.Product_Description);
                Choose(w, 2, "TPRDRV");
                w.nud_FT4232H_TPRDRV.Value = 3;

                ProgramDevices(w, pf =>
                {
                    Field<CheckBox>(pf, "chbblankDevices").Checked = true;
                    Assert.Equal(new[] { false, true, false }, Devices(pf).Cast<TreeNode>().Select(n => n.Checked));
                    Press(pf, "btSelectAll");
                    Devices(pf)[0].Checked = false;
                    Devices(pf)[1].Checked = false;
                    Press(pf, "btErase");
                });
                Assert.All(sim.Words("c"), x => Assert.Equal(0xFFFF, x));
                Assert.True(w.deviceList[2].EEPROMBlank);
                // reScanDevice read the blank chip again, which gives the chip's defaults.
                Assert.Equal(0, ((FT4232H)w.deviceList[2]).Hardware_Specific.TPRDRV);
                Choose(w, 2, "Manufacturer");
                Assert.Equal("BLANK DEVICE", w.lblBlankDevice.Text);
            }
        }
    }
}
