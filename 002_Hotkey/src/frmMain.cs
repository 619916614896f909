using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Hotkey
{
	/// <summary>
	/// The hotkey window, out of the user's way: it registers the hotkey of setting.xml and starts the
	/// launcher when the hotkey is pressed. The other parts find it by its title to stop it.
	/// </summary>
	internal class frmMain : Form
	{
		private const int HOTKEY_ID = 1;
		private const int WM_HOTKEY = 0x312;
		private const int MOD_ALT = 0x1;
		private const int MOD_CONTROL = 0x2;
		private const int MOD_SHIFT = 0x4;
		private const int MOD_WIN = 0x8;
		private const int VK_F1 = 0x70;

		[DllImport("user32")]
		private static extern int RegisterHotKey(IntPtr hWnd, int id, int fsModifiers, int vk);

		[DllImport("user32")]
		private static extern int UnregisterHotKey(IntPtr hWnd, int id);

		public frmMain()
		{
			Text = " MelsaNor my.invisible - Hotkey";
			ShowInTaskbar = false;
			FormBorderStyle = FormBorderStyle.None;
			StartPosition = FormStartPosition.Manual;
			Location = new System.Drawing.Point(-32000, -32000);
			Size = new System.Drawing.Size(1, 1);
		}

		/// <summary>
		/// Each of ALT, CTRL, SHIFT and WIN among the keys adds its modifier; the F1 to F12 or A to Z
		/// among them is the key.
		/// </summary>
		internal static void MapHotkey(string[] keys, out int modifiers, out int key)
		{
			modifiers = 0;
			key = 0;
			foreach (string name in keys)
			{
				switch (name)
				{
					case "ALT": modifiers |= MOD_ALT; break;
					case "CTRL": modifiers |= MOD_CONTROL; break;
					case "SHIFT": modifiers |= MOD_SHIFT; break;
					case "WIN": modifiers |= MOD_WIN; break;
					default:
						if (name.Length == 1)
							key = name[0];
						else if (name.StartsWith("F"))
							key = VK_F1 - 1 + int.Parse(name.Substring(1));
						break;
				}
			}
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			string setting = ModGeneral.BASE_FOLDER + "setting.xml";
			int modifiers, key;
			MapHotkey(new string[] {
				modXML.ReadXMLSetting(setting, "Hotkey1", "WIN"),
				modXML.ReadXMLSetting(setting, "Hotkey2", "F5"),
				modXML.ReadXMLSetting(setting, "Hotkey3", "") }, out modifiers, out key);
			RegisterHotKey(Handle, HOTKEY_ID, modifiers, key);
		}

		protected override void WndProc(ref Message m)
		{
			if (m.Msg == WM_HOTKEY && (int)m.WParam == HOTKEY_ID)
			{
				try
				{
					Process.Start(ModGeneral.BASE_FOLDER + "Launcher.exe");
				}
				catch (Exception)
				{
				}
			}
			base.WndProc(ref m);
		}

		protected override void OnFormClosed(FormClosedEventArgs e)
		{
			UnregisterHotKey(Handle, HOTKEY_ID);
			base.OnFormClosed(e);
			Application.Exit();
		}
	}
}
