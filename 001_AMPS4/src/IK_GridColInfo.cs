/*
 * Holds one column flag, passed in through the constructor.
 */
namespace AMPS4
{

    public class IK_GridColInfo
    {
        public bool GetFromDb;

        public IK_GridColInfo(bool _GetFromDb)
        {
            GetFromDb = _GetFromDb;
        }
    }
}
