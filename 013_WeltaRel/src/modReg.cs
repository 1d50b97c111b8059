/*
 * Reads and writes settings through iniLibrary, not the registry. The root argument is ignored,
 * and the last backslash-separated segment of the key path is used as the file name.
 */
using System;
using Microsoft.VisualBasic;
using static WeltaRel.modCommon;


namespace WeltaRel
{
    static class modReg
    {

        public enum enRegRoot
        {
           HKEY_CURRENT_USER = -2147483647,
           HKEY_LOCAL_MACHINE = -2147483646
        }

        public static string fnGetRegKey(enRegRoot enRoot, string sKey, string sItem, string sDef)
        {
           string fnGetRegKeyRet = default;

           string sRetVal = "";
           string FileName;
           // For example, "Software\App\Prefs" becomes "Prefs", and a key with no backslash is
           // used whole.
           if (sKey.Contains(@"\")) {
              FileName = sKey.Substring(sKey.LastIndexOf(@"\")+1);
           } else {
              FileName = sKey;
           }

            sRetVal = iniLibrary.GetSetting(FileName, sItem, sDef);
          
          // Any empty result is replaced by sDef. A value saved as an empty string therefore reads
          // back as the default.
          if (string.IsNullOrEmpty(sRetVal))
             sRetVal = sDef;

           fnGetRegKeyRet = sRetVal;
           return fnGetRegKeyRet;

        }


        public static void fnSaveRegKey(enRegRoot enRoot, string sKey, string sItem, string sVal)
        {
           string FileName;
           if (sKey.Contains(@"\")) {
              FileName = sKey.Substring(sKey.LastIndexOf(@"\")+1);
           } else {
              FileName = sKey;
           }

            iniLibrary.SaveSetting(FileName, sItem, sVal);

        }

    }
}
