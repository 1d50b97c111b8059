/*
 * Hands out one shared main form, building a new one whenever the cached instance is null or
 * disposed.
 */
namespace WeltaRel
{
	internal static class AppForms
	{
		private static frmMain _frmMain;

		public static frmMain frmMain
		{
			get
			{
				if (AppForms._frmMain == null || AppForms._frmMain.IsDisposed)
				{
					AppForms._frmMain = new frmMain();
				}
				return AppForms._frmMain;
			}
		}
	}
}
