namespace SpectrumAnalyzerInterfaces
{
    partial class GraphConfiguration
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.tlp = new System.Windows.Forms.TableLayoutPanel();
            this.flp = new System.Windows.Forms.FlowLayoutPanel();
            this.lblTraces = new System.Windows.Forms.Label();
            this.chkZone = new System.Windows.Forms.CheckBox();
            this.chkCS = new System.Windows.Forms.CheckBox();
            this.lblFreq1 = new System.Windows.Forms.Label();
            this.lblFreq2 = new System.Windows.Forms.Label();
            this.freqBox1 = new SpectrumAnalyzerInterfaces.FreqBox();
            this.freqBox2 = new SpectrumAnalyzerInterfaces.FreqBox();
            this.tlp.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlp
            // 
            this.tlp.AutoSize = true;
            this.tlp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tlp.BackColor = System.Drawing.Color.Black;
            this.tlp.ColumnCount = 2;
            this.tlp.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tlp.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tlp.Controls.Add(this.flp, 1, 4);
            this.tlp.Controls.Add(this.lblTraces, 0, 4);
            this.tlp.Controls.Add(this.chkZone, 0, 0);
            this.tlp.Controls.Add(this.chkCS, 0, 1);
            this.tlp.Controls.Add(this.lblFreq1, 0, 2);
            this.tlp.Controls.Add(this.lblFreq2, 0, 3);
            this.tlp.Controls.Add(this.freqBox1, 1, 2);
            this.tlp.Controls.Add(this.freqBox2, 1, 3);
            this.tlp.ForeColor = System.Drawing.Color.White;
            this.tlp.Location = new System.Drawing.Point(0, 0);
            this.tlp.Margin = new System.Windows.Forms.Padding(0);
            this.tlp.Name = "tlp";
            this.tlp.RowCount = 5;
            this.tlp.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20F));
            this.tlp.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20F));
            this.tlp.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20F));
            this.tlp.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20F));
            this.tlp.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20F));
            this.tlp.Size = new System.Drawing.Size(202, 135);
            this.tlp.TabIndex = 0;
            // 
            // flp
            // 
            this.flp.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.flp.AutoSize = true;
            this.flp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flp.BackColor = System.Drawing.Color.Black;
            this.flp.ForeColor = System.Drawing.Color.White;
            this.flp.Location = new System.Drawing.Point(46, 121);
            this.flp.Margin = new System.Windows.Forms.Padding(0);
            this.flp.Name = "flp";
            this.flp.Size = new System.Drawing.Size(0, 0);
            this.flp.TabIndex = 7;
            // 
            // lblTraces
            // 
            this.lblTraces.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblTraces.AutoSize = true;
            this.lblTraces.Location = new System.Drawing.Point(3, 115);
            this.lblTraces.Name = "lblTraces";
            this.lblTraces.Size = new System.Drawing.Size(40, 12);
            this.lblTraces.TabIndex = 6;
            this.lblTraces.Text = "Traces";
            // 
            // chkZone
            // 
            this.chkZone.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkZone.AutoSize = true;
            this.tlp.SetColumnSpan(this.chkZone, 2);
            this.chkZone.Location = new System.Drawing.Point(3, 5);
            this.chkZone.Name = "chkZone";
            this.chkZone.Size = new System.Drawing.Size(49, 16);
            this.chkZone.TabIndex = 0;
            this.chkZone.Text = "Zone";
            this.chkZone.UseVisualStyleBackColor = true;
            // 
            // chkCS
            // 
            this.chkCS.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.chkCS.AutoSize = true;
            this.tlp.SetColumnSpan(this.chkCS, 2);
            this.chkCS.Location = new System.Drawing.Point(3, 32);
            this.chkCS.Name = "chkCS";
            this.chkCS.Size = new System.Drawing.Size(89, 16);
            this.chkCS.TabIndex = 1;
            this.chkCS.Text = "Center/Span";
            this.chkCS.UseVisualStyleBackColor = true;
            // 
            // lblFreq1
            // 
            this.lblFreq1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblFreq1.AutoSize = true;
            this.lblFreq1.Location = new System.Drawing.Point(3, 61);
            this.lblFreq1.Name = "lblFreq1";
            this.lblFreq1.Size = new System.Drawing.Size(30, 12);
            this.lblFreq1.TabIndex = 2;
            this.lblFreq1.Text = "Start";
            // 
            // lblFreq2
            // 
            this.lblFreq2.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.lblFreq2.AutoSize = true;
            this.lblFreq2.Location = new System.Drawing.Point(3, 88);
            this.lblFreq2.Name = "lblFreq2";
            this.lblFreq2.Size = new System.Drawing.Size(28, 12);
            this.lblFreq2.TabIndex = 4;
            this.lblFreq2.Text = "Stop";
            // 
            // freqBox1
            // 
            this.freqBox1.AllowDecimal = true;
            this.freqBox1.AllowNegative = false;
            this.freqBox1.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.freqBox1.BackColor = System.Drawing.SystemColors.Window;
            this.freqBox1.Location = new System.Drawing.Point(49, 57);
            this.freqBox1.Maximum = new decimal(new int[] { 0, 0, 0, 0 });
            this.freqBox1.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.freqBox1.Name = "freqBox1";
            this.freqBox1.Size = new System.Drawing.Size(150, 21);
            this.freqBox1.TabIndex = 3;
            this.freqBox1.Text = "freqBox1";
            this.freqBox1.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // freqBox2
            // 
            this.freqBox2.AllowDecimal = true;
            this.freqBox2.AllowNegative = false;
            this.freqBox2.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.freqBox2.BackColor = System.Drawing.SystemColors.Window;
            this.freqBox2.Location = new System.Drawing.Point(49, 84);
            this.freqBox2.Maximum = new decimal(new int[] { 0, 0, 0, 0 });
            this.freqBox2.Minimum = new decimal(new int[] { 0, 0, 0, 0 });
            this.freqBox2.Name = "freqBox2";
            this.freqBox2.Size = new System.Drawing.Size(150, 21);
            this.freqBox2.TabIndex = 5;
            this.freqBox2.Text = "freqBox2";
            this.freqBox2.Value = new decimal(new int[] { 0, 0, 0, 0 });
            // 
            // GraphConfiguration
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.tlp);
            this.Name = "GraphConfiguration";
            this.Size = new System.Drawing.Size(300, 400);
            this.tlp.ResumeLayout(false);
            this.tlp.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tlp;
        private System.Windows.Forms.CheckBox chkZone;
        private System.Windows.Forms.CheckBox chkCS;
        private System.Windows.Forms.Label lblFreq1;
        private System.Windows.Forms.Label lblFreq2;
        private FreqBox freqBox1;
        private FreqBox freqBox2;
        private System.Windows.Forms.FlowLayoutPanel flp;
        private System.Windows.Forms.Label lblTraces;
    }
}
