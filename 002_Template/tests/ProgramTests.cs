/*
 * Runs the whole program through its entry point and drives the licence dialog it opens while
 * unlicensed, checking what each button leaves behind. RunProgram polls the open windows from a
 * timer on the program's own thread and passes each new one, other than the main window, to a
 * test's action. RunDialog narrows that to exactly one licence dialog, and each test reads its
 * results only after the program has ended.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Template;
using Xunit;

public class ProgramTests
{
	// Starts the program as its user does, with the runtime calling Module.Main, and hands each
	// window it opens to act once, on the program's own message loop. Returns when the program
	// ends; a program still running after 30 seconds has its windows closed and fails the test.
	static List<Form> RunProgram(Action<Form> act)
	{
		var seen = new List<Form>();
		var clock = Stopwatch.StartNew();
		// A Windows Forms timer ticks on the thread that created it, which is the thread whose
		// message loop ExecuteAssembly runs, so every 100 ms the ticks can reach the program's
		// windows.
		var timer = new Timer { Interval = 100 };
		timer.Tick += (s, e) =>
		{
			foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
			{
				if (clock.Elapsed > TimeSpan.FromSeconds(30))
					form.Close();
				else if (form.Visible && !(form is Form1) && !seen.Contains(form))
				{
					seen.Add(form);
					// The action is queued rather than run inside the tick handler.
					form.BeginInvoke(act, form);
				}
			}
		};
		timer.Start();
		try
		{
			// ExecuteAssembly runs the program on this thread and returns its exit code only once
			// the program ends.
			Assert.Equal(0, AppDomain.CurrentDomain.ExecuteAssembly(typeof(Module).Assembly.Location));
		}
		finally
		{
			timer.Dispose();
		}
		Assert.True(clock.Elapsed < TimeSpan.FromSeconds(30), "the program did not end");
		return seen;
	}

	static CLicenseDlg RunDialog(Action<CLicenseDlg> act)
	{
		var seen = RunProgram(form => act((CLicenseDlg)form));
		// This fails unless exactly one window opened and that window is the licence dialog.
		return Assert.IsType<CLicenseDlg>(Assert.Single(seen));
	}

	[Fact]
	public void UnlicensedStartOpensTheDialogAndEndsWhenItCloses()
	{
		var apartment = System.Threading.ApartmentState.Unknown;
		RunDialog(dlg => { apartment = System.Threading.Thread.CurrentThread.GetApartmentState(); dlg.Close(); });
		// The clipboard, drag-and-drop and common dialogs need a single-threaded apartment.
		Assert.Equal(System.Threading.ApartmentState.STA, apartment);
	}

	[Fact]
	public void DialogShowsThisMachinesSerializationCode()
	{
		var expected = new StringBuilder(256);
		Cryp2007.GetEncryptedInfo(expected);
		string shown = null;
		RunDialog(dlg => { shown = dlg.SerCode.Text; dlg.Close(); });
		Assert.NotEqual("", expected.ToString());
		Assert.Equal(expected.ToString(), shown);
	}

	[Fact]
	public void PrepareTransferWritesTheTransferFileAndKeepsTheDialogOpen()
	{
		File.Delete("cryp2007.trf");
		bool open = false;
		RunDialog(dlg =>
		{
			dlg.Prepare.PerformClick();
			// This is checked inside the action, before Close, because the Prepare click must
			// leave the dialog shown with no result set.
			open = dlg.Visible && dlg.DialogResult == DialogResult.None;
			dlg.Close();
		});
		Assert.True(open);
		Assert.True(File.Exists("cryp2007.trf"));
	}

	[Fact]
	public void ImportLicenseClosesWithOk()
	{
		var dialog = RunDialog(dlg => dlg.Transfer.PerformClick());
		Assert.Equal(DialogResult.OK, dialog.DialogResult);
	}

	[Theory]
	[InlineData("")]
	[InlineData("1234-5678-9ABC")]
	public void EnterActivationCodeClosesWithOkAndStaysUnlicensed(string code)
	{
		// The program can end only if Form1 closes itself, which its Load handler does only while
		// still unlicensed; otherwise the timer closes it after 30 seconds and the test fails.
		var dialog = RunDialog(dlg => { dlg.ActCode.Text = code; dlg.BEnter.PerformClick(); });
		Assert.Equal(DialogResult.OK, dialog.DialogResult);
	}

	[Fact]
	public void CancelClosesWithCancel()
	{
		var dialog = RunDialog(dlg => dlg.BClose.PerformClick());
		Assert.Equal(DialogResult.Cancel, dialog.DialogResult);
	}

	[Fact]
	public void InternetActivationReportsAWrongPassword()
	{
		var seen = RunProgram(form =>
		{
			if (form is CLicenseDlg dlg)
				dlg.Inet.PerformClick();
			else
				form.Close();
		});
		// The second window, the message box, is closed by the else branch.
		Assert.Equal(2, seen.Count);
		Assert.Equal(DialogResult.OK, seen[0].DialogResult);
		// Mono's message box keeps its text in a private field.
		var text = seen[1].GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
		Assert.Equal("You submitted a wrong password!", text.GetValue(seen[1]));
	}
}
