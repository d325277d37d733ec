/*
 * A license dialog that shows the native serialization code and lets the user activate by typing
 * an activation code, by fetching one over the internet, or by preparing and importing a license
 * transfer. Most button handlers call into Cryp2007 and then set DialogResult, which closes the
 * form when it is shown modally; Prepare Transfer leaves the form open. Only Cancel reports
 * Cancel, and every other closing path reports OK. OnLoad fills the read-only serialization box
 * when the form loads.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

namespace Template
{
	/// <summary>
	/// Summary description for CLicenseDlg.
	/// </summary>
	public class CLicenseDlg : System.Windows.Forms.Form
	{
		public System.Windows.Forms.Button BClose;
		public System.Windows.Forms.TextBox ActCode;
		public System.Windows.Forms.GroupBox Frame3;
		public System.Windows.Forms.Label Label10;
		public System.Windows.Forms.Button Transfer;
		public System.Windows.Forms.Button Prepare;
		public System.Windows.Forms.Button BEnter;
		public System.Windows.Forms.GroupBox Frame2;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.Button Inet;
		internal System.Windows.Forms.TextBox Passwd;
		public System.Windows.Forms.Label Label3;
		public System.Windows.Forms.Label Label2;
		public System.Windows.Forms.TextBox SerCode;
		public System.Windows.Forms.GroupBox Frame1;
		public System.Windows.Forms.Label Label1;

		///<summary>
		/// Required designer variable.
		///</summary>
		private System.ComponentModel.Container components = null;

		public CLicenseDlg()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.BClose = new System.Windows.Forms.Button();
			this.ActCode = new System.Windows.Forms.TextBox();
			this.Frame3 = new System.Windows.Forms.GroupBox();
			this.Label10 = new System.Windows.Forms.Label();
			this.Transfer = new System.Windows.Forms.Button();
			this.Prepare = new System.Windows.Forms.Button();
			this.BEnter = new System.Windows.Forms.Button();
			this.Frame2 = new System.Windows.Forms.GroupBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.Inet = new System.Windows.Forms.Button();
			this.Passwd = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.SerCode = new System.Windows.Forms.TextBox();
			this.Frame1 = new System.Windows.Forms.GroupBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.Frame3.SuspendLayout();
			this.Frame2.SuspendLayout();
			this.Frame1.SuspendLayout();
			this.SuspendLayout();
			//
			// BClose
			//
			this.BClose.BackColor = System.Drawing.SystemColors.Control;
			this.BClose.Cursor = System.Windows.Forms.Cursors.Default;
			this.BClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.BClose.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.BClose.ForeColor = System.Drawing.SystemColors.ControlText;
			this.BClose.Location = new System.Drawing.Point(360, 196);
			this.BClose.Name = "BClose";
			this.BClose.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.BClose.Size = new System.Drawing.Size(137, 25);
			this.BClose.TabIndex = 30;
			this.BClose.Text = "&Cancel";
			this.BClose.Click += new System.EventHandler(this.BClose_Click);
			//
			// ActCode
			//
			this.ActCode.AcceptsReturn = true;
			this.ActCode.AutoSize = false;
			this.ActCode.BackColor = System.Drawing.SystemColors.Window;
			this.ActCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.ActCode.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.ActCode.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ActCode.ForeColor = System.Drawing.SystemColors.WindowText;
			this.ActCode.Location = new System.Drawing.Point(208, 132);
			this.ActCode.MaxLength = 64;
			this.ActCode.Name = "ActCode";
			this.ActCode.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.ActCode.Size = new System.Drawing.Size(280, 19);
			this.ActCode.TabIndex = 31;
			this.ActCode.Text = "";
			//
			// Frame3
			//
			this.Frame3.BackColor = System.Drawing.SystemColors.Control;
			this.Frame3.Controls.AddRange(new System.Windows.Forms.Control[] {
																				 this.Label10});
			this.Frame3.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Frame3.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame3.Location = new System.Drawing.Point(8, 228);
			this.Frame3.Name = "Frame3";
			this.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame3.Size = new System.Drawing.Size(489, 49);
			this.Frame3.TabIndex = 37;
			this.Frame3.TabStop = false;
			//
			// Label10
			//
			this.Label10.BackColor = System.Drawing.SystemColors.Control;
			this.Label10.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label10.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Label10.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label10.Location = new System.Drawing.Point(32, 16);
			this.Label10.Name = "Label10";
			this.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label10.Size = new System.Drawing.Size(424, 25);
			this.Label10.TabIndex = 22;
			this.Label10.Text = "Provide your software vendor with the Serialization Code above to get a valid Act" +
				"ivation Code";
			this.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			//
			// Transfer
			//
			this.Transfer.BackColor = System.Drawing.SystemColors.Control;
			this.Transfer.Cursor = System.Windows.Forms.Cursors.Default;
			this.Transfer.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.Transfer.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Transfer.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Transfer.Location = new System.Drawing.Point(112, 196);
			this.Transfer.Name = "Transfer";
			this.Transfer.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Transfer.Size = new System.Drawing.Size(97, 25);
			this.Transfer.TabIndex = 36;
			this.Transfer.Text = "&Import License";
			this.Transfer.Click += new System.EventHandler(this.Transfer_Click);
			//
			// Prepare
			//
			this.Prepare.BackColor = System.Drawing.SystemColors.Control;
			this.Prepare.Cursor = System.Windows.Forms.Cursors.Default;
			this.Prepare.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.Prepare.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Prepare.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Prepare.Location = new System.Drawing.Point(8, 196);
			this.Prepare.Name = "Prepare";
			this.Prepare.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Prepare.Size = new System.Drawing.Size(97, 25);
			this.Prepare.TabIndex = 35;
			this.Prepare.Text = "&Prepare Transfer";
			this.Prepare.Click += new System.EventHandler(this.Prepare_Click);
			//
			// BEnter
			//
			this.BEnter.BackColor = System.Drawing.SystemColors.Control;
			this.BEnter.Cursor = System.Windows.Forms.Cursors.Default;
			this.BEnter.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.BEnter.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.BEnter.ForeColor = System.Drawing.SystemColors.ControlText;
			this.BEnter.Location = new System.Drawing.Point(216, 196);
			this.BEnter.Name = "BEnter";
			this.BEnter.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.BEnter.Size = new System.Drawing.Size(137, 25);
			this.BEnter.TabIndex = 32;
			this.BEnter.Text = "&Enter Activation Code";
			this.BEnter.Click += new System.EventHandler(this.BEnter_Click);
			//
			// Frame2
			//
			this.Frame2.BackColor = System.Drawing.SystemColors.Control;
			this.Frame2.Controls.AddRange(new System.Windows.Forms.Control[] {
																				 this.Label4,
																				 this.Inet,
																				 this.Passwd,
																				 this.Label3,
																				 this.Label2,
																				 this.SerCode});
			this.Frame2.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Frame2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame2.Location = new System.Drawing.Point(8, 52);
			this.Frame2.Name = "Frame2";
			this.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame2.Size = new System.Drawing.Size(489, 129);
			this.Frame2.TabIndex = 34;
			this.Frame2.TabStop = false;
			this.Frame2.Enter += new System.EventHandler(this.Frame2_Enter);
			//
			// Label4
			//
			this.Label4.Location = new System.Drawing.Point(310, 20);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(56, 16);
			this.Label4.TabIndex = 21;
			this.Label4.Text = "Password:";
			//
			// Inet
			//
			this.Inet.Location = new System.Drawing.Point(310, 46);
			this.Inet.Name = "Inet";
			this.Inet.Size = new System.Drawing.Size(170, 25);
			this.Inet.TabIndex = 20;
			this.Inet.Text = "&Internet Activation";
			this.Inet.Click += new System.EventHandler(this.Inet_Click);
			//
			// Passwd
			//
			this.Passwd.Location = new System.Drawing.Point(370, 16);
			this.Passwd.MaxLength = 256;
			this.Passwd.Name = "Passwd";
			this.Passwd.Size = new System.Drawing.Size(110, 20);
			this.Passwd.TabIndex = 19;
			this.Passwd.Text = "";
			//
			// Label3
			//
			this.Label3.BackColor = System.Drawing.SystemColors.Control;
			this.Label3.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label3.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Label3.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label3.Location = new System.Drawing.Point(280, 104);
			this.Label3.Name = "Label3";
			this.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label3.Size = new System.Drawing.Size(121, 17);
			this.Label3.TabIndex = 18;
			this.Label3.Text = "ACTIVATION CODE";
			this.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			//
			// Label2
			//
			this.Label2.BackColor = System.Drawing.SystemColors.Control;
			this.Label2.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label2.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label2.Location = new System.Drawing.Point(8, 40);
			this.Label2.Name = "Label2";
			this.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label2.Size = new System.Drawing.Size(144, 17);
			this.Label2.TabIndex = 17;
			this.Label2.Text = "SERIALIZATION CODE";
			this.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			//
			// SerCode
			//
			this.SerCode.AcceptsReturn = true;
			this.SerCode.AutoSize = false;
			this.SerCode.BackColor = System.Drawing.SystemColors.Window;
			this.SerCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.SerCode.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.SerCode.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.SerCode.ForeColor = System.Drawing.SystemColors.WindowText;
			this.SerCode.Location = new System.Drawing.Point(8, 16);
			this.SerCode.MaxLength = 20;
			this.SerCode.Name = "SerCode";
			this.SerCode.ReadOnly = true;
			this.SerCode.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.SerCode.Size = new System.Drawing.Size(136, 20);
			this.SerCode.TabIndex = 24;
			this.SerCode.Text = "";
			//
			// Frame1
			//
			this.Frame1.BackColor = System.Drawing.SystemColors.Control;
			this.Frame1.Controls.AddRange(new System.Windows.Forms.Control[] {
																				 this.Label1});
			this.Frame1.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Frame1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Frame1.Location = new System.Drawing.Point(8, 1);
			this.Frame1.Name = "Frame1";
			this.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Frame1.Size = new System.Drawing.Size(489, 49);
			this.Frame1.TabIndex = 33;
			this.Frame1.TabStop = false;
			//
			// Label1
			//
			this.Label1.BackColor = System.Drawing.SystemColors.Control;
			this.Label1.Cursor = System.Windows.Forms.Cursors.Default;
			this.Label1.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label1.Location = new System.Drawing.Point(72, 16);
			this.Label1.Name = "Label1";
			this.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.Label1.Size = new System.Drawing.Size(345, 25);
			this.Label1.TabIndex = 9;
			this.Label1.Text = " THIS PROGRAM REQUIRES AUTHORIZATION PLEASE CONTACT YOUR SOFTWARE VENDOR";
			this.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			//
			// CLicenseDlg
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(504, 279);
			this.ControlBox = false;
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.BClose,
																		  this.ActCode,
																		  this.Frame3,
																		  this.Transfer,
																		  this.Prepare,
																		  this.BEnter,
																		  this.Frame2,
																		  this.Frame1});
			this.Location = new System.Drawing.Point(73, 99);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "CLicenseDlg";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Load += new System.EventHandler(this.OnLoad);
			this.Frame3.ResumeLayout(false);
			this.Frame2.ResumeLayout(false);
			this.Frame1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void OnLoad(object sender, System.EventArgs e)
		{
			// Gives the native call a 256-character buffer to write the serialization code into,
			// which is then shown in the read-only SerCode box.
			StringBuilder Ser = new StringBuilder(256);

			Cryp2007.GetEncryptedInfo(Ser);
			SerCode.Text=Ser.ToString();
		}
		/// <summary>
		/// Unlike the other action buttons, this one leaves the dialog open after the native call.
		/// </summary>
		private void Prepare_Click(object sender, System.EventArgs e)
		{
			Cryp2007.TransferHardwareID();
		}

		private void Transfer_Click(object sender, System.EventArgs e)
		{
			Cryp2007.GetTransferCode();
			DialogResult=DialogResult.OK;
		}

		private void BEnter_Click(object sender, System.EventArgs e)
		{
			string ActString;

			// An empty box is replaced with the fixed string "0-0-0-0-0-0", so the native call
			// never receives an empty code; the dialog then closes with OK whatever
			// SetActivationCode returns.
			if(ActCode.Text.Length==0)
				ActString="0-0-0-0-0-0";
			else
				ActString=ActCode.Text;
			Cryp2007.SetActivationCode(ActString);
					
			DialogResult=DialogResult.OK;
		}

		private void BClose_Click(object sender, System.EventArgs e)
		{
			DialogResult=DialogResult.Cancel;
		}

		private void Inet_Click(object sender, System.EventArgs e)
		{
			// Main Server Variables
			string Url;		
			string DataFile;
			short  Port;
			string SendCode, SendPass;

			StringBuilder Ser=new StringBuilder(20);
			StringBuilder inetres=new StringBuilder(64);

			Url="www.activation-server.example";
			DataFile="/cgi-bin/crypto2007.cgi";
			Port=80;

//			Get the Password from the Edit Box
			if(Passwd.Text.Length==0)
				SendPass="0-0-0-0-0-0";		//No Password
			else
				SendPass=Passwd.Text;

			Cryp2007.GetEncryptedInfo(Ser);
			SendCode=Ser.ToString();	
						
			// Any return other than 1 is reported as a connection error, but the dialog still
			// closes with OK rather than Cancel.
			if(Cryp2007.InetSendCode(Url, DataFile, Port, SendCode, SendPass) != 1)
			{
				MessageBox.Show("Internet Connection Error!","ERROR",MessageBoxButtons.OK,MessageBoxIcon.Error);
				DialogResult=DialogResult.OK;
				return;
			}
			else
			{
				Cryp2007.InetGetCode(inetres);
			}
				
			// Only the exact reply "ERROR" is reported as a wrong password; any other reply, even
			// an empty one, is passed straight to SetActivationCode as the activation code.
			if(inetres.ToString()!="ERROR")
			{
				Cryp2007.SetActivationCode(inetres.ToString());
				MessageBox.Show("This Application Has Been Successfully Activated!", "INFO",MessageBoxButtons.OK, MessageBoxIcon.Information);
				DialogResult=DialogResult.OK;
			}
			else
			{
				MessageBox.Show("You submitted a wrong password!","ERROR",MessageBoxButtons.OK,MessageBoxIcon.Error);
				DialogResult=DialogResult.OK;
			}

		}

		private void Frame2_Enter(object sender, System.EventArgs e)
		{
		}
	}
}
