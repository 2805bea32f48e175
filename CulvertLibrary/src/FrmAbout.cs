using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

using CulvertLibrary.Properties;

namespace CulvertLibrary
{
    public class FrmAbout : Form
    {
        private Label lblCopyright;
        private Button btnClose;
        private Label lblBuildDate;
        private Label lblProductName;
        private Label lblVersion;
        private PictureBox pictureBox1;
        private RichTextBox rtbEULA;
        private System.ComponentModel.IContainer components = null;

        public FrmAbout()
        {
            InitializeComponent();
        }

        private void FrmAbout_Load(object sender, EventArgs e)
        {
            Text = @"About " + Application.ProductName;
            lblProductName.Text = Application.ProductName;
            lblCopyright.Text = GetAssemblyCopyright();
            lblVersion.Text = string.Format(@"Version: {0}", Application.ProductVersion);
            // The build date is the executable file's last write time on disk, not a value stored
            // in the assembly.
            lblBuildDate.Text = string.Format(@"Build Date: {0}",
                File.GetLastWriteTime(Application.ExecutablePath).ToShortDateString());
            rtbEULA.Rtf = Resources.EULA;
        }

        private static String GetAssemblyCopyright()
        {
            // GetExecutingAssembly is the assembly holding this class, which may differ from the
            // application's entry assembly.
            object[] attributes = Assembly.GetExecutingAssembly().GetCustomAttributes(typeof (AssemblyCopyrightAttribute),
                false);
            if (attributes.Length == 0)
            {
                return "";
            }
            return ((AssemblyCopyrightAttribute)attributes[0]).Copyright;
        }

        private void rtbEULA_LinkClicked(object sender, LinkClickedEventArgs e)
        {
            // Process.Start opens the link text with its default shell handler.
            Process.Start(e.LinkText);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FrmAbout));
            this.lblCopyright = new Label();
            this.btnClose = new Button();
            this.lblBuildDate = new Label();
            this.lblProductName = new Label();
            this.lblVersion = new Label();
            this.rtbEULA = new RichTextBox();
            this.pictureBox1 = new PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // lblCopyright
            // 
            this.lblCopyright.ForeColor = SystemColors.WindowText;
            this.lblCopyright.ImageAlign = ContentAlignment.MiddleLeft;
            this.lblCopyright.Location = new Point(8, 118);
            this.lblCopyright.Name = "lblCopyright";
            this.lblCopyright.Size = new Size(412, 20);
            this.lblCopyright.TabIndex = 0;
            this.lblCopyright.Text = "< Copyright © Statement from AssemblyInfo >";
            this.lblCopyright.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.btnClose.DialogResult = DialogResult.Cancel;
            this.btnClose.Location = new Point(351, 93);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Visible = false;
            // 
            // lblBuildDate
            // 
            this.lblBuildDate.FlatStyle = FlatStyle.System;
            this.lblBuildDate.Location = new Point(137, 100);
            this.lblBuildDate.Name = "lblBuildDate";
            this.lblBuildDate.Size = new Size(195, 16);
            this.lblBuildDate.TabIndex = 19;
            this.lblBuildDate.Text = "< Build date >";
            this.lblBuildDate.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // lblProductName
            // 
            this.lblProductName.Font = new Font("Arial", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((Byte)(0)));
            this.lblProductName.Location = new Point(8, 77);
            this.lblProductName.Name = "lblProductName";
            this.lblProductName.Size = new Size(224, 23);
            this.lblProductName.TabIndex = 17;
            this.lblProductName.Text = "< ProductName >";
            this.lblProductName.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // lblVersion
            // 
            this.lblVersion.FlatStyle = FlatStyle.System;
            this.lblVersion.Location = new Point(8, 100);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new Size(123, 16);
            this.lblVersion.TabIndex = 16;
            this.lblVersion.Text = "< Version >";
            this.lblVersion.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // rtbEULA
            // 
            this.rtbEULA.BackColor = SystemColors.Window;
            this.rtbEULA.BulletIndent = 5;
            this.rtbEULA.Location = new Point(5, 141);
            this.rtbEULA.Name = "rtbEULA";
            this.rtbEULA.ReadOnly = true;
            this.rtbEULA.ShortcutsEnabled = false;
            this.rtbEULA.Size = new Size(421, 170);
            this.rtbEULA.TabIndex = 22;
            this.rtbEULA.Text = "< Properties.Resources.EULA >";
            this.rtbEULA.LinkClicked += new LinkClickedEventHandler(this.rtbEULA_LinkClicked);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = Color.White;
            this.pictureBox1.BackgroundImageLayout = ImageLayout.None;
            this.pictureBox1.BorderStyle = BorderStyle.FixedSingle;
            this.pictureBox1.Image = ((Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new Point(5, 6);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(421, 65);
            this.pictureBox1.SizeMode = PictureBoxSizeMode.CenterImage;
            this.pictureBox1.TabIndex = 20;
            this.pictureBox1.TabStop = false;
            // 
            // FrmAbout
            // 
            this.AcceptButton = this.btnClose;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = SystemColors.Control;
            this.CancelButton = this.btnClose;
            this.ClientSize = new Size(432, 318);
            this.Controls.Add(this.rtbEULA);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.lblBuildDate);
            this.Controls.Add(this.lblProductName);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.lblCopyright);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Name = "FrmAbout";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "About";
            this.Load += new EventHandler(this.FrmAbout_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
