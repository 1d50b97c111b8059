/*
 * Shared filter state: the rule list, its count, the joined display text, and the none and dirty
 * flags.
 */
using WeltaRel;

namespace WeltaRel
{
    static class modFilters
    {
        public static FilterList FilterRules = new FilterList();
        public static bool bFilterNone = true;
        public static bool bFilterDirty = true;
        public static int iFilterCount = 0;
        public static string sFilterText = "";
    }
}
