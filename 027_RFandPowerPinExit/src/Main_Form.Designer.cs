namespace RF_and_Power_Pin_Exit {
    public partial class Main_Form : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label label1;
        public System.Windows.Forms.FolderBrowserDialog dlg_folder;
        public System.Windows.Forms.OpenFileDialog dlg_open;
        public System.Windows.Forms.SaveFileDialog dlg_save;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                if (components != null)
                    components.Dispose();
            base.Dispose(disposing);
        }

        void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Main_Form));
            dlg_save = new System.Windows.Forms.SaveFileDialog();
            dlg_open = new System.Windows.Forms.OpenFileDialog();
            dlg_folder = new System.Windows.Forms.FolderBrowserDialog();
            label1 = new System.Windows.Forms.Label();
            SuspendLayout();
            dlg_open.RestoreDirectory = true;
            label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            label1.Location = new System.Drawing.Point(12, 9);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(268, 47);
            label1.TabIndex = 0;
            label1.Text = "If this window is open, just close it. ";
            label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(359, 77);
            Controls.Add(label1);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            KeyPreview = true;
            Name = "Main_Form";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            Text = "RF & Power Pin Exit v1.01";
            ResumeLayout(false);
        }
    }
}
