/*
 * Provides a fixed-size window that edits a settings file, tokens.js, and launches sniper.bat or
 * sell.bat, all resolved against the current working directory. On load, the form reads the lines
 * at zero-based indices 5, 7, 8 and 9 into the contract box, the two check boxes and the amount
 * box. After that, each edit in those controls rereads the whole file, overwrites the lines it
 * owns by index, and writes the file back. Handlers are attached in InitializeComponent before
 * Load runs, so filling the controls during Load already fires them and rewrites those lines in
 * normalized form.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace G
{
    /// <summary>
    /// Holds the designer-built controls and the handlers that keep them in step with tokens.js by
    /// fixed line position.
    /// </summary>
    [DesignerGenerated()]
    public class Form1 : Form
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // Owned components are released only on an explicit Dispose; the finally block still
            // disposes the base Form if that release throws.
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(Form1));
            _Button1 = new Button();
            _Button1.Click += new EventHandler(Button1_Click);
            _TextBox1 = new TextBox();
            _TextBox1.TextChanged += new EventHandler(TextBox1_TextChanged);
            _CheckBox1 = new CheckBox();
            _CheckBox1.CheckedChanged += new EventHandler(CheckBox1_CheckedChanged);
            _CheckBox2 = new CheckBox();
            _CheckBox2.CheckedChanged += new EventHandler(CheckBox2_CheckedChanged);
            _Button2 = new Button();
            _Button2.Click += new EventHandler(Button2_Click);
            _Button3 = new Button();
            _Button4 = new Button();
            _Label2 = new Label();
            _Label2.Click += new EventHandler(Label2_Click);
            _TextBox2 = new TextBox();
            _Button5 = new Button();
            _Label3 = new Label();
            _PictureBox1 = new PictureBox();
            _PictureBox1.Click += new EventHandler(PictureBox1_Click);
            _amount = new TextBox();
            _amount.TextChanged += new EventHandler(amount_TextChanged);
            _Label1 = new Label();
            _Label1.Click += new EventHandler(Label1_Click);
            _Label4 = new Label();
            _testamount = new Label();
            ((System.ComponentModel.ISupportInitialize)PictureBox1).BeginInit();
            SuspendLayout();
            // 
            // Button1
            // 
            Button1.Location = new System.Drawing.Point(346, 53);
            Button1.Name = "Button1";
            Button1.Size = new System.Drawing.Size(75, 23);
            Button1.TabIndex = 0;
            Button1.Text = "START";
            Button1.UseVisualStyleBackColor = true;
            // 
            // TextBox1
            // 
            TextBox1.BackColor = System.Drawing.Color.FromArgb(128, 64, 0);
            TextBox1.BorderStyle = BorderStyle.FixedSingle;
            TextBox1.ForeColor = System.Drawing.Color.Silver;
            TextBox1.Location = new System.Drawing.Point(84, 31);
            TextBox1.Name = "TextBox1";
            TextBox1.Size = new System.Drawing.Size(353, 20);
            TextBox1.TabIndex = 1;
            // 
            // CheckBox1
            // 
            CheckBox1.AutoSize = true;
            CheckBox1.Location = new System.Drawing.Point(84, 57);
            CheckBox1.Name = "CheckBox1";
            CheckBox1.Size = new System.Drawing.Size(69, 17);
            CheckBox1.TabIndex = 3;
            CheckBox1.Text = "Auto Buy";
            CheckBox1.UseVisualStyleBackColor = true;
            // 
            // CheckBox2
            // 
            CheckBox2.AutoSize = true;
            CheckBox2.Location = new System.Drawing.Point(159, 57);
            CheckBox2.Name = "CheckBox2";
            CheckBox2.Size = new System.Drawing.Size(68, 17);
            CheckBox2.TabIndex = 4;
            CheckBox2.Text = "Auto Sell";
            CheckBox2.UseVisualStyleBackColor = true;
            // 
            // Button2
            // 
            Button2.Location = new System.Drawing.Point(152, 170);
            Button2.Name = "Button2";
            Button2.Size = new System.Drawing.Size(75, 23);
            Button2.TabIndex = 5;
            Button2.Text = "100%";
            Button2.UseVisualStyleBackColor = true;
            // 
            // Button3
            // 
            Button3.Location = new System.Drawing.Point(233, 170);
            Button3.Name = "Button3";
            Button3.Size = new System.Drawing.Size(75, 23);
            Button3.TabIndex = 6;
            Button3.Text = "50%";
            Button3.UseVisualStyleBackColor = true;
            // 
            // Button4
            // 
            Button4.Location = new System.Drawing.Point(314, 170);
            Button4.Name = "Button4";
            Button4.Size = new System.Drawing.Size(75, 23);
            Button4.TabIndex = 7;
            Button4.Text = "30%";
            Button4.UseVisualStyleBackColor = true;
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Location = new System.Drawing.Point(12, 145);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(108, 13);
            Label2.TabIndex = 8;
            Label2.Text = "SELL AMOUNT IN %";
            // 
            // TextBox2
            // 
            TextBox2.Location = new System.Drawing.Point(126, 142);
            TextBox2.Name = "TextBox2";
            TextBox2.Size = new System.Drawing.Size(267, 20);
            TextBox2.TabIndex = 9;
            // 
            // Button5
            // 
            Button5.Location = new System.Drawing.Point(399, 140);
            Button5.Name = "Button5";
            Button5.Size = new System.Drawing.Size(75, 23);
            Button5.TabIndex = 10;
            Button5.Text = "SELL";
            Button5.UseVisualStyleBackColor = true;
            // 
            // Label3
            // 
            Label3.AutoSize = true;
            Label3.Location = new System.Drawing.Point(123, 175);
            Label3.Name = "Label3";
            Label3.Size = new System.Drawing.Size(23, 13);
            Label3.TabIndex = 11;
            Label3.Text = "OR";
            // 
            // PictureBox1
            // 
            PictureBox1.Image = (Image)resources.GetObject("PictureBox1.Image");
            PictureBox1.Location = new System.Drawing.Point(152, 212);
            PictureBox1.Name = "PictureBox1";
            PictureBox1.Size = new System.Drawing.Size(340, 157);
            PictureBox1.TabIndex = 12;
            PictureBox1.TabStop = false;
            // 
            // amount
            // 
            amount.BackColor = System.Drawing.Color.FromArgb(128, 64, 0);
            amount.BorderStyle = BorderStyle.FixedSingle;
            amount.ForeColor = System.Drawing.Color.Silver;
            amount.Location = new System.Drawing.Point(503, 31);
            amount.Name = "amount";
            amount.Size = new System.Drawing.Size(78, 20);
            amount.TabIndex = 13;
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Location = new System.Drawing.Point(12, 34);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(66, 13);
            Label1.TabIndex = 2;
            Label1.Text = "CONTRACT";
            // 
            // Label4
            // 
            Label4.AutoSize = true;
            Label4.ForeColor = System.Drawing.Color.FromArgb(128, 64, 0);
            Label4.Location = new System.Drawing.Point(443, 34);
            Label4.Name = "Label4";
            Label4.Size = new System.Drawing.Size(54, 13);
            Label4.TabIndex = 14;
            Label4.Text = "AMOUNT";
            // 
            // testamount
            // 
            testamount.AutoSize = true;
            testamount.Location = new System.Drawing.Point(477, 103);
            testamount.Name = "testamount";
            testamount.Size = new System.Drawing.Size(66, 13);
            testamount.TabIndex = 15;
            testamount.Text = "CONTRACT";
            // 
            // Form1
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = System.Drawing.Color.FromArgb(255, 255, 192);
            ClientSize = new System.Drawing.Size(599, 450);
            Controls.Add(testamount);
            Controls.Add(Label4);
            Controls.Add(amount);
            Controls.Add(PictureBox1);
            Controls.Add(Label3);
            Controls.Add(Button5);
            Controls.Add(TextBox2);
            Controls.Add(Label2);
            Controls.Add(Button4);
            Controls.Add(Button3);
            Controls.Add(Button2);
            Controls.Add(CheckBox2);
            Controls.Add(CheckBox1);
            Controls.Add(Label1);
            Controls.Add(TextBox1);
            Controls.Add(Button1);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "Form1";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "EASY2X Sniper";
            ((System.ComponentModel.ISupportInitialize)PictureBox1).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// Each control is stored in a private field behind an internal virtual property whose
        /// setter is Synchronized, so assignments lock on the form instance.
        /// </summary>
        private Button _Button1;

        internal virtual Button Button1
        {
            get
            {
                return _Button1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Button1 = value;
            }
        }

        private TextBox _TextBox1;

        internal virtual TextBox TextBox1
        {
            get
            {
                return _TextBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _TextBox1 = value;
            }
        }

        private CheckBox _CheckBox1;

        internal virtual CheckBox CheckBox1
        {
            get
            {
                return _CheckBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _CheckBox1 = value;
            }
        }

        private CheckBox _CheckBox2;

        internal virtual CheckBox CheckBox2
        {
            get
            {
                return _CheckBox2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _CheckBox2 = value;
            }
        }

        private Button _Button2;

        internal virtual Button Button2
        {
            get
            {
                return _Button2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Button2 = value;
            }
        }

        private Button _Button3;

        internal virtual Button Button3
        {
            get
            {
                return _Button3;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Button3 = value;
            }
        }

        private Button _Button4;

        internal virtual Button Button4
        {
            get
            {
                return _Button4;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Button4 = value;
            }
        }

        private Label _Label2;

        internal virtual Label Label2
        {
            get
            {
                return _Label2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        private TextBox _TextBox2;

        internal virtual TextBox TextBox2
        {
            get
            {
                return _TextBox2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _TextBox2 = value;
            }
        }

        private Button _Button5;

        internal virtual Button Button5
        {
            get
            {
                return _Button5;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Button5 = value;
            }
        }

        private Label _Label3;

        internal virtual Label Label3
        {
            get
            {
                return _Label3;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        private PictureBox _PictureBox1;

        internal virtual PictureBox PictureBox1
        {
            get
            {
                return _PictureBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _PictureBox1 = value;
            }
        }

        private TextBox _amount;

        internal virtual TextBox amount
        {
            get
            {
                return _amount;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _amount = value;
            }
        }

        private Label _Label1;

        internal virtual Label Label1
        {
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        private Label _Label4;

        internal virtual Label Label4
        {
            get
            {
                return _Label4;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label4 = value;
            }
        }

        private Label _testamount;

        internal virtual Label testamount
        {
            get
            {
                return _testamount;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _testamount = value;
            }
        }

        public Form1()
        {
            // Subscribing here is fine even though the controls do not exist yet, because Load
            // only fires when the form is first shown, after InitializeComponent has run.
            Load += Form1_Load;
            InitializeComponent();
        }

        private void Label1_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Starts sniper.bat through the shell; a missing file yields a message box instead of an
        /// exception from Process.Start.
        /// </summary>
        private void Button1_Click(object sender, EventArgs e)
        {
            string fileName = "sniper.bat";
            if (File.Exists(fileName))
                Process.Start(fileName);
            else
            {
                Interaction.MsgBox("File Does Not Exist", MsgBoxStyle.OkOnly, null);
            }
        }

        /// <summary>
        /// Fires on every keystroke, so each typed character causes a full read and rewrite of
        /// tokens.js.
        /// </summary>
        private void TextBox1_TextChanged(object sender, EventArgs e)
        {
            string tosnipe = TextBox1.Text;
            var path = "tokens.js";
            // Throws if tokens.js is missing, and indexing lines[5] throws if the file has fewer
            // than six lines.
            string[] lines = File.ReadAllLines(path);
            // Writes four spaces, the quoted text and a comma: typing abc gives     "abc", which
            // Form1_Load turns back into abc.
            lines[5] = "    " + '"' + tosnipe + '"' + ',';
            File.WriteAllLines(path, lines);
        }

        private void CheckBox1_CheckedChanged(object sender, EventArgs e)
        {
            string stat = null;
            var path = "tokens.js";
            string[] lines = File.ReadAllLines(path);
            // The two tests are complementary, so stat is always set before it is written.
            if (CheckBox1.Checked)
                stat = "  buy: 1,";
            if (!CheckBox1.Checked)
                stat = "  buy: 0,";
            // Index 7 is the eighth line; the whole line is replaced, not only its value.
            lines[7] = stat;
            File.WriteAllLines(path, lines);
        }

        private void CheckBox2_CheckedChanged(object sender, EventArgs e)
        {
            string stat = null;
            var path = "tokens.js";
            string[] lines = File.ReadAllLines(path);
            if (CheckBox2.Checked)
                stat = "  autosell: 1,";
            if (!CheckBox2.Checked)
                stat = "  autosell: 0,";
            // Same pattern as CheckBox1, but for the autosell flag at index 8.
            lines[8] = stat;
            File.WriteAllLines(path, lines);
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            int linenumber;
            int buy = 7;
            int autos = 8;
            int amou = 9;
            linenumber = 5;
            // Each value rereads the file; ElementAt throws if the file is shorter than the
            // requested index.
            string acon = File.ReadAllLines("tokens.js").ElementAt(linenumber);
            // Removes every comma and double quote, not just the wrapping ones: a line     "abc",
            // becomes abc after Trim.
            acon = acon.Replace(",", "");
            acon = acon.Replace("\"", "");
            TextBox1.Text = acon.Trim();
            string autosS = File.ReadAllLines("tokens.js").ElementAt(autos);
            autosS = autosS.Replace(",", "");
            autosS = autosS.Replace("autosell:", "");
            // For the line   buy: 1, this removes the comma and the key to leave    1, which Trim
            // reduces to 1 for the comparison below.
            string buyS = File.ReadAllLines("tokens.js").ElementAt(buy);
            buyS = buyS.Replace(",", "");
            buyS = buyS.Replace("buy:", "");
            string am = File.ReadAllLines("tokens.js").ElementAt(amou);
            am = am.Replace(",", "");
            // Only the buyAmount key is removed, so the amount box receives the unquoted number
            // that amount_TextChanged writes at index 9.
            am = am.Replace("buyAmount:", "");
            amount.Text = am.Trim();
            if (buyS.Trim() == "1")
                CheckBox1.Checked = true;
            else
            {
                CheckBox1.Checked = false;
            }
            if (autosS.Trim() == "1")
                CheckBox2.Checked = true;
            else
            {
                CheckBox2.Checked = false;
            }
        }

        private void Label2_Click(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// The button labelled 100% starts sell.bat in the same way Button1 starts sniper.bat.
        /// </summary>
        private void Button2_Click(object sender, EventArgs e)
        {
            string fileName = "sell.bat";
            if (File.Exists(fileName))
                Process.Start(fileName);
            else
            {
                Interaction.MsgBox("File Does Not Exist", MsgBoxStyle.OkOnly, null);
            }
        }

        private void PictureBox1_Click(object sender, EventArgs e)
        {
            
        }

        private void amount_TextChanged(object sender, EventArgs e)
        {
            string d = amount.Text;
            var path = "tokens.js";
            string[] lines = File.ReadAllLines(path);
            // Stores the amount twice in different forms: entering 0.5 writes   purchaseAmount:
            // "0.5", at index 2 and   buyAmount: 0.5, at index 9.
            lines[2] = "  purchaseAmount: " + '"' + d + '"' + ',';
            File.WriteAllLines(path, lines);
            lines[9] = "  buyAmount: " + d + ",";
            // The second write still carries the index 2 change from the same array, so the file
            // ends up with both lines updated.
            File.WriteAllLines(path, lines);
        }
    }
}
