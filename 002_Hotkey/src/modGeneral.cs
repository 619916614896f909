/*
 * Shows and activates the main form, then keeps a message loop running, unless PrevInstance
 * returns true.
 */
namespace Hotkey
{
	internal static class ModGeneral
	{
		public static string BASE_FOLDER = @"c:\melsanor_mi\my.invisible\";

		public static void Main()
		{
			if (!PrevInstance())
			{
				frmMain main = new frmMain();
				main.Show();
				main.Activate();
				System.Windows.Forms.Application.Run();
			}
		}

		public static bool PrevInstance()
		{
			return false;
		}
	}
}
