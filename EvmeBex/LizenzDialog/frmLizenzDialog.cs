/*
 * Shows a modal licence dialog, keeps the licensee name and key in an INI file, and validates them
 * through LizenzCheck. checkRegistration is the entry point: it loads the stored pair, validates
 * it and, depending on DialogMode, opens the form. On the form, OK validates the typed name and
 * the four key boxes and stores them, while Cancel stores the name with an empty key. bLizenzOK
 * carries the outcome of either path to LizenzOK. The INI helpers read and rewrite the whole file
 * on each call.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Text;
using System.IO;
using EvmeBex;

namespace LizenzDialog
{
	/// <summary>
	/// Zusammenfassung für frmLizenzDialog.
	/// </summary>
	public class frmLizenzDialog : System.Windows.Forms.Form
	{
        /// <summary>
        /// showNever only validates, showIfUnlicensed opens the form when the stored key fails, and
        /// showAlways opens it every time.
        /// </summary>
        public enum DialogMode { showNever, showAlways, showIfUnlicensed };
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Button bnOK;
		private System.Windows.Forms.Button bnCancel;
		private System.Windows.Forms.TextBox txLizenznehmer;
		private System.Windows.Forms.TextBox txKey1;
		private System.Windows.Forms.TextBox txKey2;
		private System.Windows.Forms.TextBox txKey3;
		private System.Windows.Forms.TextBox txKey4;
        private System.Windows.Forms.Label lblLizenz;
        private System.Windows.Forms.LinkLabel lblInternet;
		/// <summary>
		/// Erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ToolTip toolTip;

        // kernel32's INI calls don't exist off Windows: managed ones with the same names and results, on the
        // same file format ([SECTION] / KEY=value lines, names without regard to case, ANSI, CRLF).
        static readonly Encoding IniEncoding = Encoding.GetEncoding(1252);

        /// <summary>
        /// An existing key line is replaced, a missing key is inserted after its section's last
        /// non-blank line, and a missing section is appended at the end; the result is 1 on success
        /// and 0 on IO or access errors.
        /// </summary>
        private static int WritePrivateProfileString(string section, string key, string value, string fileName)
        {
            try
            {
                var lines = new System.Collections.Generic.List<string>(File.Exists(fileName) ? File.ReadAllLines(fileName, IniEncoding) : new string[0]);
                int head, line, end;
                FindIniKey(lines, section, key, out head, out line, out end);
                if (line >= 0) lines[line] = key + "=" + value;
                else if (head >= 0) lines.Insert(end, key + "=" + value);
                else { lines.Add("[" + section + "]"); lines.Add(key + "=" + value); }
                File.WriteAllText(fileName, string.Join("\r\n", lines) + "\r\n", IniEncoding);
                return 1;
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException) { return 0; }
        }

        private static int GetPrivateProfileString(string section, string key, string defaultValue, StringBuilder result, int size, string fileName)
        {
            string value = defaultValue ?? "";
            // A missing file throws FileNotFoundException, which is an IOException, so the default
            // value stands.
            try
            {
                var lines = new System.Collections.Generic.List<string>(File.ReadAllLines(fileName, IniEncoding));
                int head, line, end;
                FindIniKey(lines, section, key, out head, out line, out end);
                // Only the first matching key line counts, and everything after its first '=' is
                // the value, trimmed.
                if (line >= 0) value = lines[line].Substring(lines[line].IndexOf('=') + 1).Trim();
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException) { }
            // A size of 100 keeps at most 99 chars; the builder is cleared, so a reused builder
            // holds only the new value.
            if (value.Length > size - 1) value = value.Substring(0, Math.Max(size - 1, 0));
            result.Length = 0;
            result.Append(value);
            return value.Length;
        }

        // The section's header line, the key's line in it (-1 if none) and where a new key goes (after its last line).
        private static void FindIniKey(System.Collections.Generic.List<string> lines, string section, string key, out int head, out int line, out int end)
        {
            // For ["[A]", "X=1", "", "[B]"] and section A, head is 0 and end becomes 1, then 2
            // after the final increment, so a new key goes right after X=1; any non-blank line in
            // the section, comments included, moves end.
            head = line = end = -1;
            for (int i = 0; i < lines.Count; i++)
            {
                string s = lines[i].Trim();
                int eq = s.IndexOf('=');
                if (s.StartsWith("["))
                {
                    // The next header after the matching one ends the search, so keys in later
                    // sections are never matched.
                    if (head >= 0) break;
                    if (s.IndexOf(']') > 0 && string.Equals(s.Substring(1, s.IndexOf(']') - 1).Trim(), section, StringComparison.OrdinalIgnoreCase)) head = end = i;
                }
                else if (head >= 0 && s.Length > 0)
                {
                    end = i;
                    // A line that has no '=' or starts with '=' never matches a key.
                    if (line < 0 && eq > 0 && string.Equals(s.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase)) line = i;
                }
            }
            end++;
        }

        /// <summary>
        /// Set by checkRegistration and bnOK_Click, read through LizenzOK.
        /// </summary>
        bool bLizenzOK=false;

        public string LizenzText
        {
            get { return this.lblLizenz.Text; }
            set { this.lblLizenz.Text = value; }
        }

        public string LizenzLink
        {
            get { return this.lblInternet.Text; }
            set
            {
                this.lblInternet.Text=value;
                // Each set adds a link spanning the whole text, with that text as LinkData, which
                // lblInternet_LinkClicked starts.
                this.lblInternet.Links.Add(0, this.lblInternet.Text.Length, this.lblInternet.Text);
                // Centres the label horizontally in its parent, so the parent must already be set.
                this.lblInternet.Left=(this.lblInternet.Parent.Width-this.lblInternet.Width)/2;
            }
        }

        string AppName="(unknown)", IniFileName="key.ini";

        public string LizenzCode
        {
            get { return LizenzCheck.Key2dashedKey(this.txKey1.Text+this.txKey2.Text+this.txKey3.Text+this.txKey4.Text); }
            set
            {
                this.txKey1.Text=this.txKey2.Text=this.txKey3.Text=this.txKey4.Text="";
                // Groups beyond the fourth are dropped, so a key longer than 16 chars loses its
                // tail in the boxes.
                string[] s=LizenzCheck.Key2dashedKey(value).Split('-');
                if (s.Length>0) this.txKey1.Text=s[0];
                if (s.Length>1) this.txKey2.Text=s[1];
                if (s.Length>2) this.txKey3.Text=s[2];
                if (s.Length>3) this.txKey4.Text=s[3];

            }
        }
        public string UserName
        {
            get { return this.txLizenznehmer.Text; }
            // An empty value falls back to the logged-on user's name; any other value is trimmed.
            set { if (value.Length==0) this.txLizenznehmer.Text=System.Environment.UserName; else this.txLizenznehmer.Text=value.Trim(); }
        }
        public string ApplicationName
        {
            get { return AppName; }
        }
        public bool LizenzOK
        {
            get { return bLizenzOK; }
        }
        public frmLizenzDialog(string AppName, string IniFileName)
		{
			//
			// Erforderlich für Windows Form-Designer-Unterstützung
			//
			InitializeComponent();

            // Runs after InitializeComponent because the LizenzLink setter reads
            // lblInternet.Parent, which is set there.
            this.LizenzLink="";

            this.AppName=AppName;
            this.IniFileName=IniFileName;
		}

		/// <summary>
		/// Die verwendeten Ressourcen bereinigen.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Vom Windows Form-Designer generierter Code
		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung. 
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLizenzDialog));
            this.lblLizenz = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblInternet = new System.Windows.Forms.LinkLabel();
            this.txLizenznehmer = new System.Windows.Forms.TextBox();
            this.txKey1 = new System.Windows.Forms.TextBox();
            this.txKey2 = new System.Windows.Forms.TextBox();
            this.txKey3 = new System.Windows.Forms.TextBox();
            this.txKey4 = new System.Windows.Forms.TextBox();
            this.bnOK = new System.Windows.Forms.Button();
            this.bnCancel = new System.Windows.Forms.Button();
            this.toolTip = new System.Windows.Forms.ToolTip(this.components);
            this.SuspendLayout();
            // 
            // lblLizenz
            // 
            this.lblLizenz.Anchor =
                (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                 | System.Windows.Forms.AnchorStyles.Right;
            this.lblLizenz.Location = new System.Drawing.Point(16, 8);
            this.lblLizenz.Name = "lblLizenz";
            this.lblLizenz.Size = new System.Drawing.Size(392, 64);
            this.lblLizenz.TabIndex = 0;
            this.lblLizenz.Text = resources.GetString("lblLizenz.Text");
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(8, 96);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(88, 16);
            this.label1.TabIndex = 1;
            this.label1.Text = "Lizenznehmer:";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(8, 128);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(88, 16);
            this.label2.TabIndex = 2;
            this.label2.Text = "Lizenzschlüssel:";
            // 
            // lblInternet
            // 
            this.lblInternet.Anchor =
                (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                 | System.Windows.Forms.AnchorStyles.Right;
            this.lblInternet.AutoSize = true;
            this.lblInternet.Location = new System.Drawing.Point(184, 72);
            this.lblInternet.Name = "lblInternet";
            this.lblInternet.Size = new System.Drawing.Size(73, 13);
            this.lblInternet.TabIndex = 7;
            this.lblInternet.TabStop = true;
            this.lblInternet.Text = "(Internet/Mail)";
            this.lblInternet.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblInternet_LinkClicked);
            // 
            // txLizenznehmer
            // 
            this.txLizenznehmer.Font =
                new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold);
            this.txLizenznehmer.Location = new System.Drawing.Point(96, 88);
            this.txLizenznehmer.MaxLength = 64;
            this.txLizenznehmer.Name = "txLizenznehmer";
            this.txLizenznehmer.Size = new System.Drawing.Size(312, 26);
            this.txLizenznehmer.TabIndex = 0;
            this.toolTip.SetToolTip(this.txLizenznehmer, "Bitte achten Sie bei der Eingabe der Daten auf exakte Schreibweise!");
            // 
            // txKey1
            // 
            this.txKey1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txKey1.Font =
                new System.Drawing.Font(
                    "Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point,
                    ((System.Byte) (0)));
            this.txKey1.Location = new System.Drawing.Point(96, 120);
            this.txKey1.MaxLength = 20;
            this.txKey1.Name = "txKey1";
            this.txKey1.Size = new System.Drawing.Size(72, 26);
            this.txKey1.TabIndex = 1;
            this.txKey1.TextChanged += new System.EventHandler(this.txKey1_TextChanged);
            // 
            // txKey2
            // 
            this.txKey2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txKey2.Font =
                new System.Drawing.Font(
                    "Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point,
                    ((System.Byte) (0)));
            this.txKey2.Location = new System.Drawing.Point(176, 120);
            this.txKey2.MaxLength = 5;
            this.txKey2.Name = "txKey2";
            this.txKey2.Size = new System.Drawing.Size(72, 26);
            this.txKey2.TabIndex = 2;
            this.txKey2.TextChanged += new System.EventHandler(this.txKey2_TextChanged);
            // 
            // txKey3
            // 
            this.txKey3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txKey3.Font =
                new System.Drawing.Font(
                    "Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point,
                    ((System.Byte) (0)));
            this.txKey3.Location = new System.Drawing.Point(256, 120);
            this.txKey3.MaxLength = 5;
            this.txKey3.Name = "txKey3";
            this.txKey3.Size = new System.Drawing.Size(72, 26);
            this.txKey3.TabIndex = 3;
            this.txKey3.TextChanged += new System.EventHandler(this.txKey3_TextChanged);
            // 
            // txKey4
            // 
            this.txKey4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txKey4.Font =
                new System.Drawing.Font(
                    "Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point,
                    ((System.Byte) (0)));
            this.txKey4.Location = new System.Drawing.Point(336, 120);
            this.txKey4.MaxLength = 4;
            this.txKey4.Name = "txKey4";
            this.txKey4.Size = new System.Drawing.Size(72, 26);
            this.txKey4.TabIndex = 4;
            // 
            // bnOK
            // 
            this.bnOK.Location = new System.Drawing.Point(168, 160);
            this.bnOK.Name = "bnOK";
            this.bnOK.Size = new System.Drawing.Size(88, 24);
            this.bnOK.TabIndex = 5;
            this.bnOK.Text = "OK";
            this.bnOK.Click += new System.EventHandler(this.bnOK_Click);
            // 
            // bnCancel
            // 
            this.bnCancel.Anchor =
                (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                 | System.Windows.Forms.AnchorStyles.Right;
            this.bnCancel.Location = new System.Drawing.Point(8, 192);
            this.bnCancel.Name = "bnCancel";
            this.bnCancel.Size = new System.Drawing.Size(402, 24);
            this.bnCancel.TabIndex = 6;
            this.bnCancel.Text = "Weiter mit der eingeschränkten, unlizenzierten Version...";
            this.bnCancel.Click += new System.EventHandler(this.bnCancel_Click);
            // 
            // frmLizenzDialog
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(418, 224);
            this.ControlBox = false;
            this.Controls.Add(this.bnCancel);
            this.Controls.Add(this.bnOK);
            this.Controls.Add(this.txKey4);
            this.Controls.Add(this.txKey3);
            this.Controls.Add(this.txKey2);
            this.Controls.Add(this.txKey1);
            this.Controls.Add(this.txLizenznehmer);
            this.Controls.Add(this.lblInternet);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lblLizenz);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmLizenzDialog";
            this.Text = "Programm-Lizenzierung";
            this.Load += new System.EventHandler(this.frmLizenzDialog_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

		#endregion

		private void bnOK_Click(object sender, System.EventArgs e)
		{
            if (this.txLizenznehmer.Text.Trim().Length==0)
            {
                MessageBox.Show("Bitte tragen Sie gültige Lizenznehmer-Daten ein!","Lizenzierungs-Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            string key=this.txKey1.Text+this.txKey2.Text+this.txKey3.Text+this.txKey4.Text;
            // makeKey upper-cases the name, so its case does not matter, but spaces do.
            if (LizenzCheck.validKey(key, this.txLizenznehmer.Text, this.AppName))
            {
                // The key is stored without dashes, exactly as joined from the boxes.
                writeRegistration(this.txLizenznehmer.Text, key);
                bLizenzOK=true;
                Close();
            }
            else
            {
                // A key built for an empty name is accepted with any typed name.
                if (LizenzCheck.validKey(key, "", this.AppName))
                {
                    writeRegistration(this.txLizenznehmer.Text, key);
                    bLizenzOK=true;
                    Close();
                }
                else
                {
                    MessageBox.Show("Ungültige Lizenzierungsdaten!","Lizenzierungs-Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    this.txKey1.Focus();
                }
            }
		}

		private void bnCancel_Click(object sender, System.EventArgs e)
		{
            // The name is kept but the stored key is overwritten with an empty string, so the next
            // checkRegistration fails until a key is entered.
            this.writeRegistration(this.txLizenznehmer.Text, "");
			Close();
		}

        private void writeRegistration(string User, string Key)
        {
            // A 0 from the INI helper becomes a Win32Exception, which escapes the OK or Cancel
            // handler.
            if (0==WritePrivateProfileString("REGISTRATION-DATA", "USER", User, this.IniFileName)) throw new Win32Exception();
            if (0==WritePrivateProfileString("REGISTRATION-DATA", "KEY",  Key,  this.IniFileName)) throw new Win32Exception();
        }

        public void loadRegistration(out string User, out string Key)
        {
            int size=100;
            // One builder serves both reads because GetPrivateProfileString clears it first.
            StringBuilder txt=new StringBuilder(size);
            GetPrivateProfileString("REGISTRATION-DATA", "USER", "", txt, size, this.IniFileName);
            User=txt.ToString();
            GetPrivateProfileString("REGISTRATION-DATA", "KEY", "", txt, size, this.IniFileName);
            Key=txt.ToString();

            // A blank stored name is replaced by the logged-on user's name, which validation then
            // uses.
            if (User.Trim().Length==0)
            {
                User=System.Environment.UserName;
            }
        }

        public bool checkRegistration(DialogMode dlgMode)
        {
            string User, Key;
            loadRegistration(out User, out Key);
            this.UserName=User;
            this.LizenzCode=Key;
            // The stored name is tried first and then an empty name, as in bnOK_Click.
            bLizenzOK=LizenzCheck.validKey(Key, User, this.AppName);
            if (!bLizenzOK)
            {
                bLizenzOK=LizenzCheck.validKey(Key, "", this.AppName);
            }

            if ((!bLizenzOK || (dlgMode==DialogMode.showAlways)))
            {
                this.UserName=User;
                this.LizenzCode=Key;
                // ShowDialog is modal, so the bLizenzOK returned next already reflects OK or
                // Cancel; with showNever, the stored result is returned without the form.
                if (dlgMode!=DialogMode.showNever) ShowDialog();
                return bLizenzOK;
            }
            else
            {
                return true;
            }
        }

        private void frmLizenzDialog_Load(object sender, System.EventArgs e)
        {
        
        }

        private void lblInternet_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            this.lblInternet.Links[this.lblInternet.Links.IndexOf(e.Link)].Visited=true;
            string url=e.Link.LinkData as string;
            // An empty link text leaves nothing to start.
            if (url.Trim().Length==0) return;

            System.Diagnostics.Process.Start(url);
        }

        private void txKey1_TextChanged(object sender, System.EventArgs e)
        {
            // Dashes are stripped first, and the MaxLength of 20 lets a pasted
            // "AAAA-BBBB-CCCC-DDDD" fit.
            this.txKey1.Text=LizenzCheck.dashedKey2Key(this.txKey1.Text);
            if (this.txKey1.Text.Length>4)
            {
                // Chars past the fourth move to txKey2, and setting its Text raises
                // txKey2_TextChanged, which passes its own overflow on, so a pasted 16-char key
                // spreads 4/4/4/4 over the boxes.
                string overflow=this.txKey1.Text.Substring(4);
                // This re-raises txKey1_TextChanged, which finds 4 chars and does nothing.
                this.txKey1.Text=this.txKey1.Text.Substring(0, 4);
                this.txKey2.Focus();
                this.txKey2.Text=overflow;
                this.txKey2.SelectionLength=0;
                // The caret goes to the end of the moved text so that typing continues there.
                this.txKey2.SelectionStart=this.txKey2.Text.Length;
            }
        }

        private void txKey2_TextChanged(object sender, System.EventArgs e)
        {
            if (this.txKey2.Text.Length>4)
            {
                string overflow=this.txKey2.Text.Substring(4);
                this.txKey2.Text=this.txKey2.Text.Substring(0, 4);
                this.txKey3.Focus();
                this.txKey3.Text=overflow;
                this.txKey3.SelectionLength=0;
                this.txKey3.SelectionStart=this.txKey3.Text.Length;
            }
        }

        private void txKey3_TextChanged(object sender, System.EventArgs e)
        {
            // txKey4 has no handler, and its MaxLength of 4 limits only typing, so overflow set
            // here arrives whole.
            if (this.txKey3.Text.Length>4)
            {
                string overflow=this.txKey3.Text.Substring(4);
                this.txKey3.Text=this.txKey3.Text.Substring(0, 4);
                this.txKey4.Focus();
                this.txKey4.Text=overflow;
                this.txKey4.SelectionLength=0;
                this.txKey4.SelectionStart=this.txKey4.Text.Length;
            }
        }
	}
}
