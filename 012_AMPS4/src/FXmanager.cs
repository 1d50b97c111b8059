/*
 * Exposes a public list of FXhandler entries, which is null until a caller assigns it.
 */
using System.Collections.Generic;

namespace AMPS4
{
    public class FXmanager
    {
        public List<FXhandler> Tracks;
    }
}
