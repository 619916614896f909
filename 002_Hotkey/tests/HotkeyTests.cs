using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace Hotkey.Tests
{
	public class HotkeyTests
	{
		private readonly string folder = Path.Combine(Path.GetTempPath(), "hotkey-" + Guid.NewGuid().ToString("n"));

		public HotkeyTests()
		{
			Directory.CreateDirectory(folder);
		}

		// BASE_FOLDER's files are plain files of the working folder.
		private void WriteSetting(string hotkeys)
		{
			File.WriteAllText(Path.Combine(folder, "c:\\melsanor_mi\\my.invisible\\setting.xml"), "<my.invisible>" + hotkeys + "</my.invisible>");
		}

		/// <summary>Starts the program in the working folder and returns what it registered.</summary>
		private string Registration()
		{
			var info = new ProcessStartInfo("mono", "\"" + typeof(frmMain).Assembly.Location + "\"")
			{
				UseShellExecute = false,
				RedirectStandardError = true,
				WorkingDirectory = folder,
			};
			using (Process started = Process.Start(info))
			{
				try
				{
					string line;
					while ((line = started.StandardError.ReadLine()) != null)
						if (line.StartsWith("RegisterHotKey"))
							return line;
					return null;
				}
				finally
				{
					started.Kill();
				}
			}
		}

		[Fact]
		public void RegistersTheHotkeyOfSettingXmlOrTheDefault()
		{
			WriteSetting("<Hotkey1>CTRL</Hotkey1><Hotkey2>F7</Hotkey2><Hotkey3></Hotkey3>");
			Assert.Equal("RegisterHotKey: id 1, modifiers 2, key 0x76", Registration());
			WriteSetting("<Language>0409</Language>");
			Assert.Equal("RegisterHotKey: id 1, modifiers 8, key 0x74", Registration());
		}

		[Fact]
		public void ModifiersAddUpAndALetterIsTheKey()
		{
			int modifiers, key;
			frmMain.MapHotkey(new[] { "ALT", "SHIFT", "K" }, out modifiers, out key);
			Assert.Equal(5, modifiers);
			Assert.Equal(0x4B, key);
		}

		[Fact]
		public void TheWindowIsFoundByItsTitleAndClosingItEndsTheProgram()
		{
			ModGeneral.BASE_FOLDER = folder + "/";
			File.WriteAllText(ModGeneral.BASE_FOLDER + "setting.xml", "<my.invisible></my.invisible>");
			string title = null;
			bool inTaskbar = true;
			var ui = new Thread(() =>
			{
				var timer = new System.Windows.Forms.Timer { Interval = 100 };
				timer.Tick += (sender, e) =>
				{
					foreach (Form open in Application.OpenForms)
					{
						title = open.Text;
						inTaskbar = open.ShowInTaskbar;
						timer.Stop();
						open.Close();
						break;
					}
				};
				timer.Start();
				ModGeneral.Main();
			});
			ui.IsBackground = true;
			ui.SetApartmentState(ApartmentState.STA);
			ui.Start();
			Assert.True(ui.Join(30000));
			Assert.Equal(" MelsaNor my.invisible - Hotkey", title);
			Assert.False(inTaskbar);
		}
	}
}
