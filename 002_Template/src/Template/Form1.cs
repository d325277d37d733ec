namespace Template
{
	/// <summary>
	/// The main window. Unlicensed, it opens the licence dialog, and the program ends when the
	/// dialog leaves it still unlicensed.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{
		public Form1()
		{
			this.Text = "Template";
			this.Load += new System.EventHandler(this.Form1_Load);
		}

		private void Form1_Load(object sender, System.EventArgs e)
		{
			if(Cryp2007.IsLicensed(0)!=0)
				return;
			using(CLicenseDlg dlg=new CLicenseDlg())
				dlg.ShowDialog();
			if(Cryp2007.IsLicensed(0)==0)
				Close();
		}
	}
}
