namespace XPS_Printer
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    
    [DesignerGenerated]
    public partial class frmMain : Form
    {
        private System.ComponentModel.IContainer components;

        //Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        
        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.Label1 = new Label();
            this.lblDocument = new Label();
            this.Label2 = new Label();
            this.lblStartTime = new Label();
            this.SuspendLayout();
            // 
            // Label1
            // 
            this.Label1.Location = new Point(10, 10);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(61, 22);
            this.Label1.TabIndex = 1;
            this.Label1.Text = "Document:";
            this.Label1.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // lblDocument
            // 
            this.lblDocument.Location = new Point(92, 10);
            this.lblDocument.Name = "lblDocument";
            this.lblDocument.Size = new Size(188, 22);
            this.lblDocument.TabIndex = 2;
            this.lblDocument.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // Label2
            // 
            this.Label2.Location = new Point(10, 35);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(61, 22);
            this.Label2.TabIndex = 4;
            this.Label2.Text = "Start Time:";
            this.Label2.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // lblStartTime
            // 
            this.lblStartTime.Location = new Point(89, 35);
            this.lblStartTime.Name = "lblStartTime";
            this.lblStartTime.Size = new Size(98, 22);
            this.lblStartTime.TabIndex = 5;
            this.lblStartTime.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // frmMain
            // 
            this.AutoScaleMode = AutoScaleMode.None;
            this.ClientSize = new Size(284, 59);
            this.Controls.Add(this.lblStartTime);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.lblDocument);
            this.Controls.Add(this.Label1);
            this.Font = new Font("Arial", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            this.MaximumSize = new Size(300, 95);
            this.MinimumSize = new Size(300, 95);
            this.Name = "frmMain";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "IXRORIO Printer";
            this.ResumeLayout(false);
        }
        
        internal virtual Label Label1 { get; set; }

        internal virtual Label lblDocument { get; set; }

        internal virtual Label Label2 { get; set; }

        internal virtual Label lblStartTime { get; set; }
    }
}
