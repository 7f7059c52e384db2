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
    public partial class frmExceptionDetails : Form
    {
        private System.ComponentModel.IContainer components;

        [DebuggerNonUserCode]
        public frmExceptionDetails()
        {
            this.InitializeComponent();
        }
        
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmExceptionDetails));
            this.txtDetails = new TextBox();
            this.SuspendLayout();
            // 
            // txtDetails
            // 
            this.txtDetails.Dock = DockStyle.Fill;
            this.txtDetails.Location = new Point(0, 0);
            this.txtDetails.Multiline = true;
            this.txtDetails.Name = "txtDetails";
            this.txtDetails.ScrollBars = ScrollBars.Both;
            this.txtDetails.Size = new Size(460, 495);
            this.txtDetails.TabIndex = 0;
            this.txtDetails.WordWrap = false;
            // 
            // frmExceptionDetails
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(460, 495);
            this.Controls.Add(this.txtDetails);
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            this.Name = "frmExceptionDetails";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Printing Error Has Occured";
            TopMost = true;
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        
        internal virtual TextBox txtDetails { get; set; }
    }
}
