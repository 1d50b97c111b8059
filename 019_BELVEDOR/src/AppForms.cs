/*
 * Keeps one main form, recreating it lazily when none exists yet or the last was disposed.
 */
namespace BELVEDOR {
    internal static class AppForms {
        private static frmMain _frmMain;
        public static frmMain frmMain {
            get {
                if (_frmMain == null || _frmMain.IsDisposed)
                    _frmMain = new frmMain();
                return _frmMain;
            }
        }
    }
}
