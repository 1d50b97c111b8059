/*
 * A plain data holder with an integer object ID and sound number, a play status, a safe path and a
 * full path, and a display name. It has no logic of its own.
 */
namespace AMPS4
{
    public class FXhandler
    {
        private int mObjId;
        private int mSoundNumber;
        private FXPlayState mStatus;
        private string mSafePath;
        public int objID
        {
            get { return mObjId; }
            set { mObjId = value; }
        }
        public int Sound
        {
            get { return mSoundNumber; }
            set { mSoundNumber = value; }
        }
        public FXPlayState PlayStatus
        {
            get { return mStatus; }
            set { mStatus = value; }
        }
        public string SafePath
        {
            get { return mSafePath; }
            set { mSafePath = value; }
        }
        public string FullPath { get; set; }
        /// <summary>
        /// Reads "&lt;...&gt;" until a caller assigns a name.
        /// </summary>
        public string DisplayName { get; set; } = "<...>";
    }
}
