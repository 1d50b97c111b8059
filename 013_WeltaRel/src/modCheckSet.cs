/*
 * Prepares the storage the application needs: the folder tree under the configured root and an
 * Access database file. DoCheckSetPaths creates any missing folder. DoCreateAccess creates and
 * fills a database when none exists, then records the Access engine and the file path in the
 * registry.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace WeltaRel;

internal static class modCheckSet
{
    public static void DoCheckSetPaths()
    {
        string folder = "";
        // The root comes from the registry, with a fixed default. It must end in a backslash,
        // because the subfolder names are appended directly to it.
        string root = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "RootPath", "C:\\AMPS\\");
        folder = root;
        if (!Directory.Exists(folder))
        {
            FileSystem.MkDir(folder);
        }

        folder = root + "MediaManager\\";
        if (!Directory.Exists(folder))
        {
            FileSystem.MkDir(folder);
        }

        folder = root + "MediaManager\\data2010\\";
        if (!Directory.Exists(folder))
        {
            FileSystem.MkDir(folder);
        }

        folder = root + "MediaManager\\filters\\";
        if (!Directory.Exists(folder))
        {
            FileSystem.MkDir(folder);
        }

        folder = root + "MediaManager\\xml\\";
        if (!Directory.Exists(folder))
        {
            FileSystem.MkDir(folder);
        }
    }

    public static void DoCreateAccess()
    {
        string databasePath = "";
        bool existed = false;
        bool existsNow = false;
        databasePath = modCommon.LibraryDataFolder() + "\\" + modCommon.sMyDatabase + ".mdb";
        if (File.Exists(databasePath))
        {
            existed = true;
        }
        else
        {
            // A late-bound ADOX catalog creates an empty Jet 4.0 .mdb file at the path.
            dynamic catalog = Interaction.CreateObject("ADOX.Catalog");
            catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + databasePath);
            catalog = null;
            existed = false;
        }

        if (!existed)
        {
            // Tables are made only in a freshly created file; an existing file is used as it is.
            modDataAccess.DoMakeAccessTables(databasePath);
        }

        if (File.Exists(databasePath))
        {
            existsNow = true;
        }
        else
        {
            existsNow = false;
        }

        // If the file still does not exist, the user sees an error and the process exits.
        if (!existsNow)
        {
            Interaction.MsgBox("Error opening database.", MsgBoxStyle.OkOnly, "Data Error");
            Environment.Exit(0);
        }

        if (existed)
        {
            Interaction.MsgBox("Connected to existing database.", MsgBoxStyle.OkOnly, "Access Database");
        }
        else
        {
            Interaction.MsgBox(databasePath + "\r\n\r\nBlank database prepared.", MsgBoxStyle.OkOnly, "New Media Database");
        }

        // Both the in-memory engine name and the registry settings are switched to Access.
        modCommon.sDataEngine = "MSACCESS";
        modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\General", "DataEngine", "MSACCESS");
        modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\General", "AccessPath", databasePath);
    }
}
