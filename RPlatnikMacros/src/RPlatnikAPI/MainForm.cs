/*
 * A Windows Forms window that drives the Macros class: connection, employee and leave-request
 * fields feed the button handlers. Each handler runs the same chain: InitializeAll, then
 * LocatePrac, then InsertWniosek or ZmienWniosek. It shows the text left in its message builder
 * and stops at the first false result. The leave type passed on is taken from the first character
 * of the combo text.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace RPlatnikAPI
{
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox gbConnect;
		private System.Windows.Forms.Button btnCheck;
		private System.Windows.Forms.TextBox edNrFirmy;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox edUserPassword;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox edUserName;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox edPath;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.GroupBox gbPracownik;
		private System.Windows.Forms.GroupBox gbWniosek;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Button btnLocate;
		private System.Windows.Forms.TextBox edIdentyfikator;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.TextBox edImie;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.TextBox edNazwisko;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.DateTimePicker edDo;
		private System.Windows.Forms.DateTimePicker edOd;
		private System.Windows.Forms.ComboBox cbRodzajUrlopu;
		private System.Windows.Forms.Button btnAcceptWniosek;
		private System.Windows.Forms.Button btnDeleteWniosek;
		private System.Windows.Forms.Button btnInsertWniosek;
		
		/// <summary>
		/// One Macros instance serves every handler, so its table handles and output buffer carry
		/// over between clicks; InitializeAll reopens the company table on each click.
		/// </summary>
		private Macros rp = new Macros();
		private System.ComponentModel.IContainer components = null;
		
		public MainForm()
		{
			InitializeComponent();
		}
		
		void MainForm_Load(object sender, System.EventArgs e)
		{
			// Replaces the path set in InitializeComponent with one relative to the working
			// directory.
			edPath.Text = "..\\..\\..\\..\\..\\BIN\\";
			// Both pickers start on the same day, so an unedited form describes a one-day request
			// from Od to Do.
			edOd.Value = DateTime.Today;
			edDo.Value = DateTime.Today;
		}

		/// <summary>
		/// An empty leave-type text is refused: the message is shown and FinalizeAll runs.
		/// </summary>
		bool BrakRodzajuUrlopu()
		{
			// This check must come before Text[0] in the callers, because indexing an empty string
			// throws IndexOutOfRangeException. Text such as "x" still passes here.
			if (cbRodzajUrlopu.Text != "")
				return false;
			MessageBox.Show("Nieprawidłowy rodzaj urlopu");
			// Callers only return when this gives true, so this call is the sole log-off on that
			// path.
			rp.FinalizeAll();
			return true;
		}

		/// <summary>
		/// Every button opens its own session and always calls FinalizeAll, on success and on
		/// failure alike, so no connection outlives a click.
		/// </summary>
		void btnCheck_Click(object sender, System.EventArgs e)
		{
			StringBuilder sb = new StringBuilder(16384);
			// One builder serves every step; each Macros method clears it first, so the box shows
			// only the last step's message.
			if (rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, edNrFirmy.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			MessageBox.Show(sb.ToString());
			rp.FinalizeAll();
		}
		
		void btnLocate_Click(object sender, System.EventArgs e)
		{
			StringBuilder sb = new StringBuilder(16384);
			if (rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, edNrFirmy.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			// The employee must be found, and found uniquely, before any request call; zero or
			// several matches end the click here with the reason from LocatePrac.
			if (rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			MessageBox.Show(sb.ToString());
			rp.FinalizeAll();
		}
		
		void btnInsertWniosek_Click(object sender, System.EventArgs e)
		{
			StringBuilder sb = new StringBuilder(16384);
			if (rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, edNrFirmy.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			if (rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			// The leave type is the first character of the combo text minus '0', e.g. "3 - urlop
			// dodatkowy" gives 3. Empty text is refused, and a non-digit first character gives a
			// value outside 0–3.
			if (BrakRodzajuUrlopu())
				return;
			if (rp.InsertWniosek(edOd.Value, edDo.Value, cbRodzajUrlopu.Text[0] - '0', sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			MessageBox.Show(sb.ToString());
			rp.FinalizeAll();
		}
		
		void btnDeleteWniosek_Click(object sender, System.EventArgs e)
		{
			StringBuilder sb = new StringBuilder(16384);
			if (rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, edNrFirmy.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			if (rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			// Mode 0 deletes the request that begins on the Od date and ends on the Do date.
			if (BrakRodzajuUrlopu())
				return;
			// The chosen type must equal the stored R_DNIA on every row of the request, or
			// ZmienWniosek refuses with a message.
			if (rp.ZmienWniosek(0, edOd.Value, edDo.Value, cbRodzajUrlopu.Text[0] - '0', sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			MessageBox.Show(sb.ToString());
			rp.FinalizeAll();
		}
		
		void btnAcceptWniosek_Click(object sender, System.EventArgs e)
		{
			StringBuilder sb = new StringBuilder(16384);
			if (rp.InitializeAll(edPath.Text, edUserName.Text, edUserPassword.Text, edNrFirmy.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			if (rp.LocatePrac(edNazwisko.Text, edImie.Text, edIdentyfikator.Text, sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			// Mode 1 approves. There is no button here for rejection (mode 2).
			if (BrakRodzajuUrlopu())
				return;
			// Approval sets STATUS 0 only when the Od and Do dates cover exactly one stored row or
			// two consecutive rows of a planned request.
			if (rp.ZmienWniosek(1, edOd.Value, edDo.Value, cbRodzajUrlopu.Text[0] - '0', sb) == false)
			{
				MessageBox.Show(sb.ToString());
				rp.FinalizeAll();
				return;
			}
			MessageBox.Show(sb.ToString());
			rp.FinalizeAll();
		}
		
		
		//Used by the Windows Forms designer
		protected override void Dispose(bool disposing)
		{
			// Only designer components are disposed, and only when disposing is true.
			if (disposing){
				if (!(components == null)) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		
		/// <summary>
		/// Builds nested group boxes, with gbWniosek inside gbPracownik inside gbConnect. It also
		/// sets the defaults: company 1, identifier "04" and the combo text "0 - urlop
		/// wypoczynkowy". MainForm_Load later replaces the path set here.
		/// </summary>
		void InitializeComponent()
		{
            this.gbConnect = new System.Windows.Forms.GroupBox();
            this.gbPracownik = new System.Windows.Forms.GroupBox();
            this.gbWniosek = new System.Windows.Forms.GroupBox();
            this.btnAcceptWniosek = new System.Windows.Forms.Button();
            this.btnDeleteWniosek = new System.Windows.Forms.Button();
            this.btnInsertWniosek = new System.Windows.Forms.Button();
            this.cbRodzajUrlopu = new System.Windows.Forms.ComboBox();
            this.edDo = new System.Windows.Forms.DateTimePicker();
            this.edOd = new System.Windows.Forms.DateTimePicker();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.btnLocate = new System.Windows.Forms.Button();
            this.edIdentyfikator = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.edImie = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.edNazwisko = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.btnCheck = new System.Windows.Forms.Button();
            this.edNrFirmy = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.edUserPassword = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.edUserName = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.edPath = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.gbConnect.SuspendLayout();
            this.gbPracownik.SuspendLayout();
            this.gbWniosek.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbConnect
            // 
            this.gbConnect.Controls.Add(this.gbPracownik);
            this.gbConnect.Controls.Add(this.btnCheck);
            this.gbConnect.Controls.Add(this.edNrFirmy);
            this.gbConnect.Controls.Add(this.label4);
            this.gbConnect.Controls.Add(this.edUserPassword);
            this.gbConnect.Controls.Add(this.label2);
            this.gbConnect.Controls.Add(this.edUserName);
            this.gbConnect.Controls.Add(this.label1);
            this.gbConnect.Controls.Add(this.edPath);
            this.gbConnect.Controls.Add(this.label3);
            this.gbConnect.Location = new System.Drawing.Point(16, 12);
            this.gbConnect.Name = "gbConnect";
            this.gbConnect.Size = new System.Drawing.Size(363, 368);
            this.gbConnect.TabIndex = 5;
            this.gbConnect.TabStop = false;
            this.gbConnect.Text = "Połączenie";
            // 
            // gbPracownik
            // 
            this.gbPracownik.Controls.Add(this.gbWniosek);
            this.gbPracownik.Controls.Add(this.btnLocate);
            this.gbPracownik.Controls.Add(this.edIdentyfikator);
            this.gbPracownik.Controls.Add(this.label5);
            this.gbPracownik.Controls.Add(this.edImie);
            this.gbPracownik.Controls.Add(this.label6);
            this.gbPracownik.Controls.Add(this.edNazwisko);
            this.gbPracownik.Controls.Add(this.label7);
            this.gbPracownik.Location = new System.Drawing.Point(6, 103);
            this.gbPracownik.Name = "gbPracownik";
            this.gbPracownik.Size = new System.Drawing.Size(351, 255);
            this.gbPracownik.TabIndex = 11;
            this.gbPracownik.TabStop = false;
            this.gbPracownik.Text = "Dane pracownika";
            // 
            // gbWniosek
            // 
            this.gbWniosek.Controls.Add(this.btnAcceptWniosek);
            this.gbWniosek.Controls.Add(this.btnDeleteWniosek);
            this.gbWniosek.Controls.Add(this.btnInsertWniosek);
            this.gbWniosek.Controls.Add(this.cbRodzajUrlopu);
            this.gbWniosek.Controls.Add(this.edDo);
            this.gbWniosek.Controls.Add(this.edOd);
            this.gbWniosek.Controls.Add(this.label8);
            this.gbWniosek.Controls.Add(this.label9);
            this.gbWniosek.Controls.Add(this.label10);
            this.gbWniosek.Location = new System.Drawing.Point(6, 86);
            this.gbWniosek.Name = "gbWniosek";
            this.gbWniosek.Size = new System.Drawing.Size(339, 163);
            this.gbWniosek.TabIndex = 12;
            this.gbWniosek.TabStop = false;
            this.gbWniosek.Text = "Wniosek urlopowy";
            // 
            // btnAcceptWniosek
            // 
            this.btnAcceptWniosek.Location = new System.Drawing.Point(205, 132);
            this.btnAcceptWniosek.Name = "btnAcceptWniosek";
            this.btnAcceptWniosek.Size = new System.Drawing.Size(128, 23);
            this.btnAcceptWniosek.TabIndex = 14;
            this.btnAcceptWniosek.Text = "Zatwierdź wniosek";
            this.btnAcceptWniosek.UseVisualStyleBackColor = true;
            this.btnAcceptWniosek.Click += new System.EventHandler(this.btnAcceptWniosek_Click);
            // 
            // btnDeleteWniosek
            // 
            this.btnDeleteWniosek.Location = new System.Drawing.Point(205, 103);
            this.btnDeleteWniosek.Name = "btnDeleteWniosek";
            this.btnDeleteWniosek.Size = new System.Drawing.Size(128, 23);
            this.btnDeleteWniosek.TabIndex = 13;
            this.btnDeleteWniosek.Text = "Kasuj wniosek";
            this.btnDeleteWniosek.UseVisualStyleBackColor = true;
            this.btnDeleteWniosek.Click += new System.EventHandler(this.btnDeleteWniosek_Click);
            // 
            // btnInsertWniosek
            // 
            this.btnInsertWniosek.Location = new System.Drawing.Point(205, 78);
            this.btnInsertWniosek.Name = "btnInsertWniosek";
            this.btnInsertWniosek.Size = new System.Drawing.Size(128, 23);
            this.btnInsertWniosek.TabIndex = 12;
            this.btnInsertWniosek.Text = "Wprowadź wniosek";
            this.btnInsertWniosek.UseVisualStyleBackColor = true;
            this.btnInsertWniosek.Click += new System.EventHandler(this.btnInsertWniosek_Click);
            // 
            // cbRodzajUrlopu
            // 
            this.cbRodzajUrlopu.FormattingEnabled = true;
            this.cbRodzajUrlopu.Items.AddRange(new object[] {
            "0 - urlop wypoczynkowy",
            "1 - urlop okolicznościowy",
            "2 - urlop-opieka nad dzieckiem",
            "3 - urlop dodatkowy"});
            this.cbRodzajUrlopu.Location = new System.Drawing.Point(51, 51);
            this.cbRodzajUrlopu.Name = "cbRodzajUrlopu";
            this.cbRodzajUrlopu.Size = new System.Drawing.Size(264, 21);
            this.cbRodzajUrlopu.TabIndex = 11;
            this.cbRodzajUrlopu.Text = "0 - urlop wypoczynkowy";
            // 
            // edDo
            // 
            this.edDo.Location = new System.Drawing.Point(190, 25);
            this.edDo.Name = "edDo";
            this.edDo.Size = new System.Drawing.Size(125, 20);
            this.edDo.TabIndex = 10;
            // 
            // edOd
            // 
            this.edOd.Location = new System.Drawing.Point(32, 25);
            this.edOd.Name = "edOd";
            this.edOd.Size = new System.Drawing.Size(125, 20);
            this.edOd.TabIndex = 9;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(5, 57);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(40, 13);
            this.label8.TabIndex = 8;
            this.label8.Text = "Rodzaj";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(163, 31);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(21, 13);
            this.label9.TabIndex = 4;
            this.label9.Text = "Do";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(5, 31);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(21, 13);
            this.label10.TabIndex = 5;
            this.label10.Text = "Od";
            // 
            // btnLocate
            // 
            this.btnLocate.Location = new System.Drawing.Point(216, 57);
            this.btnLocate.Name = "btnLocate";
            this.btnLocate.Size = new System.Drawing.Size(128, 23);
            this.btnLocate.TabIndex = 10;
            this.btnLocate.Text = "Wybierz pracownika";
            this.btnLocate.UseVisualStyleBackColor = true;
            this.btnLocate.Click += new System.EventHandler(this.btnLocate_Click);
            // 
            // edIdentyfikator
            // 
            this.edIdentyfikator.Location = new System.Drawing.Point(73, 54);
            this.edIdentyfikator.Name = "edIdentyfikator";
            this.edIdentyfikator.Size = new System.Drawing.Size(40, 20);
            this.edIdentyfikator.TabIndex = 9;
            this.edIdentyfikator.Text = "04";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(5, 57);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(65, 13);
            this.label5.TabIndex = 8;
            this.label5.Text = "Identyfikator";
            // 
            // edImie
            // 
            this.edImie.Location = new System.Drawing.Point(245, 28);
            this.edImie.Name = "edImie";
            this.edImie.Size = new System.Drawing.Size(100, 20);
            this.edImie.TabIndex = 6;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(213, 31);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(26, 13);
            this.label6.TabIndex = 4;
            this.label6.Text = "Imię";
            // 
            // edNazwisko
            // 
            this.edNazwisko.Location = new System.Drawing.Point(73, 28);
            this.edNazwisko.Name = "edNazwisko";
            this.edNazwisko.Size = new System.Drawing.Size(134, 20);
            this.edNazwisko.TabIndex = 7;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(5, 31);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(53, 13);
            this.label7.TabIndex = 5;
            this.label7.Text = "Nazwisko";
            // 
            // btnCheck
            // 
            this.btnCheck.Location = new System.Drawing.Point(222, 74);
            this.btnCheck.Name = "btnCheck";
            this.btnCheck.Size = new System.Drawing.Size(128, 23);
            this.btnCheck.TabIndex = 10;
            this.btnCheck.Text = "Sprawdź połączenie";
            this.btnCheck.UseVisualStyleBackColor = true;
            this.btnCheck.Click += new System.EventHandler(this.btnCheck_Click);
            // 
            // edNrFirmy
            // 
            this.edNrFirmy.Location = new System.Drawing.Point(79, 71);
            this.edNrFirmy.Name = "edNrFirmy";
            this.edNrFirmy.Size = new System.Drawing.Size(40, 20);
            this.edNrFirmy.TabIndex = 9;
            this.edNrFirmy.Text = "1";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(11, 74);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(42, 13);
            this.label4.TabIndex = 8;
            this.label4.Text = "Nr firmy";
            // 
            // edUserPassword
            // 
            this.edUserPassword.Location = new System.Drawing.Point(229, 45);
            this.edUserPassword.Name = "edUserPassword";
            this.edUserPassword.Size = new System.Drawing.Size(100, 20);
            this.edUserPassword.TabIndex = 6;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(187, 48);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(36, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Hasło";
            // 
            // edUserName
            // 
            this.edUserName.Location = new System.Drawing.Point(79, 45);
            this.edUserName.Name = "edUserName";
            this.edUserName.Size = new System.Drawing.Size(100, 20);
            this.edUserName.TabIndex = 7;
            this.edUserName.Text = "ADMIN";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(11, 48);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(62, 13);
            this.label1.TabIndex = 5;
            this.label1.Text = "Użytkownik";
            // 
            // edPath
            // 
            this.edPath.Location = new System.Drawing.Point(79, 19);
            this.edPath.Name = "edPath";
            this.edPath.Size = new System.Drawing.Size(271, 20);
            this.edPath.TabIndex = 3;
            this.edPath.Text = "C:\\QUAREBEX\\Platnik.3xx\\BIN\\";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(11, 22);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(56, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "Katalog ini";
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(386, 388);
            this.Controls.Add(this.gbConnect);
            this.Name = "MainForm";
            this.Text = "MainForm";
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.gbConnect.ResumeLayout(false);
            this.gbConnect.PerformLayout();
            this.gbPracownik.ResumeLayout(false);
            this.gbPracownik.PerformLayout();
            this.gbWniosek.ResumeLayout(false);
            this.gbWniosek.PerformLayout();
            this.ResumeLayout(false);

        }
	}
}
