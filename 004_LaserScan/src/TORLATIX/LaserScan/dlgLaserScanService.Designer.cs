namespace TORLATIX.LaserScan
{
    partial class dlgLaserScanService
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.picFrameColor = new System.Windows.Forms.PictureBox();
            this.picFrameGrey = new System.Windows.Forms.PictureBox();
            this.txtOutput = new System.Windows.Forms.TextBox();
            this.grpTesting = new System.Windows.Forms.GroupBox();
            this.chkLogging = new System.Windows.Forms.CheckBox();
            this.btnLoadTestPic = new System.Windows.Forms.Button();
            this.btnGC = new System.Windows.Forms.Button();
            this.chkUnsorted = new System.Windows.Forms.CheckBox();
            this.btnUnloadPic = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.lblScanTime = new System.Windows.Forms.Label();
            this.lblDrawTime = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblSearchTime = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.lblGrabTime = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblFoundSpots = new System.Windows.Forms.Label();
            this.btnLoadClip = new System.Windows.Forms.Button();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.btnClipPosToStar = new System.Windows.Forms.Button();
            this.grpClip = new System.Windows.Forms.GroupBox();
            this.lblVideoTimeSec = new System.Windows.Forms.Label();
            this.btnClipFwd = new System.Windows.Forms.Button();
            this.btnClipRev = new System.Windows.Forms.Button();
            this.lblVideoTime = new System.Windows.Forms.Label();
            this.btnPlay = new System.Windows.Forms.Button();
            this.btnPause = new System.Windows.Forms.Button();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.picFrameColor)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFrameGrey)).BeginInit();
            this.grpTesting.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.grpClip.SuspendLayout();
            this.SuspendLayout();
            // 
            // picFrameColor
            // 
            this.picFrameColor.Location = new System.Drawing.Point(8, 8);
            this.picFrameColor.Name = "picFrameColor";
            this.picFrameColor.Size = new System.Drawing.Size(456, 336);
            this.picFrameColor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.picFrameColor.TabIndex = 16;
            this.picFrameColor.TabStop = false;
            // 
            // picFrameGrey
            // 
            this.picFrameGrey.Location = new System.Drawing.Point(8, 352);
            this.picFrameGrey.Name = "picFrameGrey";
            this.picFrameGrey.Size = new System.Drawing.Size(96, 72);
            this.picFrameGrey.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.picFrameGrey.TabIndex = 17;
            this.picFrameGrey.TabStop = false;
            // 
            // txtOutput
            // 
            this.txtOutput.Location = new System.Drawing.Point(472, 8);
            this.txtOutput.Multiline = true;
            this.txtOutput.Name = "txtOutput";
            this.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtOutput.Size = new System.Drawing.Size(120, 376);
            this.txtOutput.TabIndex = 31;
            // 
            // grpTesting
            // 
            this.grpTesting.Controls.Add(this.chkLogging);
            this.grpTesting.Controls.Add(this.btnLoadTestPic);
            this.grpTesting.Controls.Add(this.btnGC);
            this.grpTesting.Controls.Add(this.chkUnsorted);
            this.grpTesting.Controls.Add(this.btnUnloadPic);
            this.grpTesting.Location = new System.Drawing.Point(600, 304);
            this.grpTesting.Name = "grpTesting";
            this.grpTesting.Size = new System.Drawing.Size(168, 128);
            this.grpTesting.TabIndex = 45;
            this.grpTesting.TabStop = false;
            this.grpTesting.Text = "for test only";
            // 
            // chkLogging
            // 
            this.chkLogging.AutoSize = true;
            this.chkLogging.Location = new System.Drawing.Point(8, 96);
            this.chkLogging.Name = "chkLogging";
            this.chkLogging.Size = new System.Drawing.Size(60, 17);
            this.chkLogging.TabIndex = 43;
            this.chkLogging.Text = "logging";
            this.chkLogging.UseVisualStyleBackColor = true;
            this.chkLogging.CheckedChanged += new System.EventHandler(this.chkLogging_CheckedChanged);
            // 
            // btnLoadTestPic
            // 
            this.btnLoadTestPic.Location = new System.Drawing.Point(6, 17);
            this.btnLoadTestPic.Name = "btnLoadTestPic";
            this.btnLoadTestPic.Size = new System.Drawing.Size(75, 23);
            this.btnLoadTestPic.TabIndex = 22;
            this.btnLoadTestPic.Text = "LoadPic";
            this.btnLoadTestPic.UseVisualStyleBackColor = true;
            this.btnLoadTestPic.Click += new System.EventHandler(this.btnLoadTestPic_Click);
            // 
            // btnGC
            // 
            this.btnGC.Location = new System.Drawing.Point(89, 17);
            this.btnGC.Name = "btnGC";
            this.btnGC.Size = new System.Drawing.Size(47, 23);
            this.btnGC.TabIndex = 25;
            this.btnGC.Text = "GC";
            this.btnGC.UseVisualStyleBackColor = true;
            this.btnGC.Click += new System.EventHandler(this.btnGC_Click);
            // 
            // chkUnsorted
            // 
            this.chkUnsorted.AutoSize = true;
            this.chkUnsorted.Location = new System.Drawing.Point(8, 72);
            this.chkUnsorted.Name = "chkUnsorted";
            this.chkUnsorted.Size = new System.Drawing.Size(93, 17);
            this.chkUnsorted.TabIndex = 26;
            this.chkUnsorted.Text = "unsorted rects";
            this.chkUnsorted.UseVisualStyleBackColor = true;
            // 
            // btnUnloadPic
            // 
            this.btnUnloadPic.Location = new System.Drawing.Point(6, 45);
            this.btnUnloadPic.Name = "btnUnloadPic";
            this.btnUnloadPic.Size = new System.Drawing.Size(75, 23);
            this.btnUnloadPic.TabIndex = 27;
            this.btnUnloadPic.Text = "UnloadPic";
            this.btnUnloadPic.UseVisualStyleBackColor = true;
            this.btnUnloadPic.Click += new System.EventHandler(this.btnUnloadPic_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.lblScanTime);
            this.groupBox1.Controls.Add(this.lblDrawTime);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.lblSearchTime);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.lblGrabTime);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.lblFoundSpots);
            this.groupBox1.Location = new System.Drawing.Point(600, 8);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(168, 160);
            this.groupBox1.TabIndex = 46;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Scanning";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(8, 128);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(52, 13);
            this.label2.TabIndex = 21;
            this.label2.Text = "scan time";
            // 
            // lblScanTime
            // 
            this.lblScanTime.AutoSize = true;
            this.lblScanTime.Location = new System.Drawing.Point(96, 128);
            this.lblScanTime.Name = "lblScanTime";
            this.lblScanTime.Size = new System.Drawing.Size(25, 13);
            this.lblScanTime.TabIndex = 20;
            this.lblScanTime.Text = "------";
            // 
            // lblDrawTime
            // 
            this.lblDrawTime.AutoSize = true;
            this.lblDrawTime.Location = new System.Drawing.Point(96, 88);
            this.lblDrawTime.Name = "lblDrawTime";
            this.lblDrawTime.Size = new System.Drawing.Size(25, 13);
            this.lblDrawTime.TabIndex = 18;
            this.lblDrawTime.Text = "------";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(8, 88);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(67, 13);
            this.label4.TabIndex = 19;
            this.label4.Text = "time for draw";
            // 
            // lblSearchTime
            // 
            this.lblSearchTime.AutoSize = true;
            this.lblSearchTime.Location = new System.Drawing.Point(96, 72);
            this.lblSearchTime.Name = "lblSearchTime";
            this.lblSearchTime.Size = new System.Drawing.Size(25, 13);
            this.lblSearchTime.TabIndex = 16;
            this.lblSearchTime.Text = "------";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(8, 72);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(76, 13);
            this.label3.TabIndex = 17;
            this.label3.Text = "time for search";
            // 
            // lblGrabTime
            // 
            this.lblGrabTime.AutoSize = true;
            this.lblGrabTime.Location = new System.Drawing.Point(96, 56);
            this.lblGrabTime.Name = "lblGrabTime";
            this.lblGrabTime.Size = new System.Drawing.Size(25, 13);
            this.lblGrabTime.TabIndex = 14;
            this.lblGrabTime.Text = "------";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(8, 56);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(65, 13);
            this.label1.TabIndex = 15;
            this.label1.Text = "time for grab";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(8, 24);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(62, 13);
            this.label5.TabIndex = 12;
            this.label5.Text = "found spots";
            // 
            // lblFoundSpots
            // 
            this.lblFoundSpots.AutoSize = true;
            this.lblFoundSpots.Location = new System.Drawing.Point(96, 24);
            this.lblFoundSpots.Name = "lblFoundSpots";
            this.lblFoundSpots.Size = new System.Drawing.Size(25, 13);
            this.lblFoundSpots.TabIndex = 13;
            this.lblFoundSpots.Text = "------";
            // 
            // btnLoadClip
            // 
            this.btnLoadClip.Location = new System.Drawing.Point(8, 16);
            this.btnLoadClip.Name = "btnLoadClip";
            this.btnLoadClip.Size = new System.Drawing.Size(64, 23);
            this.btnLoadClip.TabIndex = 47;
            this.btnLoadClip.Text = "LoadClip";
            this.btnLoadClip.UseVisualStyleBackColor = true;
            this.btnLoadClip.Click += new System.EventHandler(this.btnLoadClip_Click);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            // 
            // btnClipPosToStar
            // 
            this.btnClipPosToStar.Location = new System.Drawing.Point(8, 80);
            this.btnClipPosToStar.Name = "btnClipPosToStar";
            this.btnClipPosToStar.Size = new System.Drawing.Size(48, 23);
            this.btnClipPosToStar.TabIndex = 48;
            this.btnClipPosToStar.Text = "<<<";
            this.btnClipPosToStar.UseVisualStyleBackColor = true;
            this.btnClipPosToStar.Click += new System.EventHandler(this.btnClipPosToStart_Click);
            // 
            // grpClip
            // 
            this.grpClip.Controls.Add(this.lblVideoTimeSec);
            this.grpClip.Controls.Add(this.btnClipFwd);
            this.grpClip.Controls.Add(this.btnClipRev);
            this.grpClip.Controls.Add(this.lblVideoTime);
            this.grpClip.Controls.Add(this.btnPlay);
            this.grpClip.Controls.Add(this.btnPause);
            this.grpClip.Controls.Add(this.btnClipPosToStar);
            this.grpClip.Controls.Add(this.btnLoadClip);
            this.grpClip.Location = new System.Drawing.Point(600, 176);
            this.grpClip.Name = "grpClip";
            this.grpClip.Size = new System.Drawing.Size(168, 112);
            this.grpClip.TabIndex = 48;
            this.grpClip.TabStop = false;
            this.grpClip.Text = "Clip";
            // 
            // lblVideoTimeSec
            // 
            this.lblVideoTimeSec.Location = new System.Drawing.Point(80, 32);
            this.lblVideoTimeSec.Name = "lblVideoTimeSec";
            this.lblVideoTimeSec.Size = new System.Drawing.Size(64, 13);
            this.lblVideoTimeSec.TabIndex = 54;
            this.lblVideoTimeSec.Text = "------";
            // 
            // btnClipFwd
            // 
            this.btnClipFwd.Location = new System.Drawing.Point(104, 80);
            this.btnClipFwd.Name = "btnClipFwd";
            this.btnClipFwd.Size = new System.Drawing.Size(48, 23);
            this.btnClipFwd.TabIndex = 53;
            this.btnClipFwd.Text = ">";
            this.btnClipFwd.UseVisualStyleBackColor = true;
            this.btnClipFwd.Click += new System.EventHandler(this.btnClipFwd_Click);
            // 
            // btnClipRev
            // 
            this.btnClipRev.Location = new System.Drawing.Point(56, 80);
            this.btnClipRev.Name = "btnClipRev";
            this.btnClipRev.Size = new System.Drawing.Size(48, 23);
            this.btnClipRev.TabIndex = 52;
            this.btnClipRev.Text = "<";
            this.btnClipRev.UseVisualStyleBackColor = true;
            this.btnClipRev.Click += new System.EventHandler(this.btnClipRev_Click);
            // 
            // lblVideoTime
            // 
            this.lblVideoTime.Location = new System.Drawing.Point(80, 16);
            this.lblVideoTime.Name = "lblVideoTime";
            this.lblVideoTime.Size = new System.Drawing.Size(64, 13);
            this.lblVideoTime.TabIndex = 51;
            this.lblVideoTime.Text = "------";
            // 
            // btnPlay
            // 
            this.btnPlay.Location = new System.Drawing.Point(8, 56);
            this.btnPlay.Name = "btnPlay";
            this.btnPlay.Size = new System.Drawing.Size(56, 23);
            this.btnPlay.TabIndex = 50;
            this.btnPlay.Text = "Play";
            this.btnPlay.UseVisualStyleBackColor = true;
            this.btnPlay.Click += new System.EventHandler(this.btnPlay_Click);
            // 
            // btnPause
            // 
            this.btnPause.Location = new System.Drawing.Point(64, 56);
            this.btnPause.Name = "btnPause";
            this.btnPause.Size = new System.Drawing.Size(48, 23);
            this.btnPause.TabIndex = 49;
            this.btnPause.Text = "Pause";
            this.btnPause.UseVisualStyleBackColor = true;
            this.btnPause.Click += new System.EventHandler(this.btnPause_Click);
            // 
            // timer1
            // 
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // dlgLaserScanService
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(776, 437);
            this.Controls.Add(this.grpClip);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.grpTesting);
            this.Controls.Add(this.txtOutput);
            this.Controls.Add(this.picFrameGrey);
            this.Controls.Add(this.picFrameColor);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "dlgLaserScanService";
            this.ShowInTaskbar = false;
            this.Text = "Laser Scan Service";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.dlgLaserScanService_FormClosing);
            this.Load += new System.EventHandler(this.dlgLaserScanService_Load);
            ((System.ComponentModel.ISupportInitialize)(this.picFrameColor)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFrameGrey)).EndInit();
            this.grpTesting.ResumeLayout(false);
            this.grpTesting.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.grpClip.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        protected internal System.Windows.Forms.PictureBox picFrameColor;
        protected internal System.Windows.Forms.PictureBox picFrameGrey;
        protected internal System.Windows.Forms.TextBox txtOutput;
        private System.Windows.Forms.GroupBox grpTesting;
        private System.Windows.Forms.CheckBox chkLogging;
        private System.Windows.Forms.Button btnLoadTestPic;
        private System.Windows.Forms.Button btnGC;
        private System.Windows.Forms.CheckBox chkUnsorted;
        private System.Windows.Forms.Button btnUnloadPic;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        protected internal System.Windows.Forms.Label lblFoundSpots;
        protected internal System.Windows.Forms.Label lblGrabTime;
        protected internal System.Windows.Forms.Label lblSearchTime;
        protected internal System.Windows.Forms.Label lblDrawTime;
        protected internal System.Windows.Forms.Label lblScanTime;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnLoadClip;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.Button btnClipPosToStar;
        private System.Windows.Forms.GroupBox grpClip;
        private System.Windows.Forms.Button btnPlay;
        private System.Windows.Forms.Button btnPause;
        protected internal System.Windows.Forms.Label lblVideoTime;
        private System.Windows.Forms.Timer timer1;
        private System.Windows.Forms.Button btnClipFwd;
        private System.Windows.Forms.Button btnClipRev;
        protected internal System.Windows.Forms.Label lblVideoTimeSec;
               
    }

    
    
    
    
    
}
