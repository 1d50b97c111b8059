/*
 * Loads a CSV of per-form, per-control English and Hebrew captions into memory and applies them to
 * Windows Forms at run time. LoadTranslations must run first: until it finishes a whole file,
 * GetText returns null and ApplyTranslation does nothing. ApplyTranslation matches the form name,
 * then walks every control, menu, tool strip and status strip item recursively by Name, and
 * replaces Text where a non-empty caption exists. The language comes from AppState, and the
 * forced-English flag takes priority over the display language. Hebrew falls back to English when
 * its cell is empty.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
    internal static class modTranslation
    {
        public struct TranslationEntry
        {
            public string EnglishText;
            public string HebrewText;
        }

        // Dictionary: formName -> (controlName -> TranslationEntry)
        private static Dictionary<string, Dictionary<string, TranslationEntry>> TranslationTable = new Dictionary<string, Dictionary<string, TranslationEntry>>(StringComparer.OrdinalIgnoreCase);

        private static bool bTranslationsLoaded = false;

        public static void LoadTranslations(string csvPath)
        {
            // Clearing and resetting the flag first means a missing or failing file leaves
            // translations switched off, not a mix of old and new data.
            TranslationTable.Clear();
            bTranslationsLoaded = false;

            if (!File.Exists(csvPath))
            {
                AppState.Log("Translation CSV not found: " + csvPath, AppState.LogLevels.Warn);
                return;
            }

            try
            {
                string[] lines = File.ReadAllLines(csvPath, System.Text.Encoding.UTF8);
                // Index 0 is the header row and is skipped; a file with only a header loads zero
                // forms but still counts as loaded.
                for (int i = 1; i <= lines.Length - 1; i++) // skip header
                {
                    string line = lines[i];
                    if (string.IsNullOrEmpty(line.Trim()))
                        continue;

                    string[] parts = ParseCsvLine(line);
                    // Rows with fewer than four fields are dropped, and any fields after the
                    // fourth are ignored.
                    if (parts.Length >= 4)
                    {
                        string formName = parts[0].Trim();
                        string controlName = parts[1].Trim();
                        string englishText = parts[2].Trim();
                        string hebrewText = parts[3].Trim();

                        if (!string.IsNullOrEmpty(formName) && !string.IsNullOrEmpty(controlName))
                        {
                            if (!TranslationTable.ContainsKey(formName))
                                TranslationTable[formName] = new Dictionary<string, TranslationEntry>(StringComparer.OrdinalIgnoreCase);

                            TranslationEntry entry = new TranslationEntry();
                            entry.EnglishText = englishText;
                            entry.HebrewText = hebrewText;
                            // When a later row has the same form and control it overwrites the
                            // earlier one, so the last row wins.
                            TranslationTable[formName][controlName] = entry;
                        }
                    }
                }

                // This is reached only when every line was processed; if an exception occurs, the
                // flag stays false even though part of the table was filled.
                bTranslationsLoaded = true;
                AppState.Log("Translations loaded: " + TranslationTable.Count + " forms", AppState.LogLevels.Info);
            }
            catch (Exception ex)
            {
                AppState.Log("Error loading translations: " + ex.Message, AppState.LogLevels.Error);
            }
        }

        /// <summary>
        /// Splits one CSV line on commas that are outside double quotes, and reads a doubled quote
        /// inside quotes as one literal quote. For example, a,"b,c","say ""hi""" gives the fields
        /// a, b,c and say "hi". A line without commas gives a single field. Quotes are removed
        /// wherever they appear, not only at the start of a field.
        /// </summary>
        private static string[] ParseCsvLine(string line)
        {
            List<string> result = new List<string>();
            System.Text.StringBuilder current = new System.Text.StringBuilder();
            bool inQuotes = false;

            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];

                if (inQuotes)
                {
                    if (c == '"')
                    {
                        // Check for escaped quote (two consecutive quotes)
                        if (i + 1 < line.Length && line[i + 1] == '"')
                        {
                            current.Append('"');
                            i = i + 1; // skip next quote
                        }
                        else
                        {
                            inQuotes = false;
                        }
                    }
                    else
                    {
                        current.Append(c);
                    }
                }
                else
                {
                    if (c == '"')
                    {
                        inQuotes = true;
                    }
                    else if (c == ',')
                    {
                        result.Add(current.ToString());
                        current.Clear();
                    }
                    else
                    {
                        current.Append(c);
                    }
                }
            }

            // The last field has no trailing comma, so it is added here; a line ending in a comma
            // therefore ends with an empty field.
            result.Add(current.ToString());
            return result.ToArray();
        }

        public static string GetEffectiveLanguageForUI()
        {
            // Forced English overrides the stored display language for every caption lookup.
            if (AppState.bForceEnglishUI)
                return "ENG";
            return AppState.sDisplayLanguage;
        }

        /// <summary>
        /// Returns null when translations are not loaded or the form or control is unknown, so
        /// callers can keep their own default text. For HEB an empty Hebrew cell falls back to
        /// English, and any other language code gets English.
        /// </summary>
        public static string GetText(string formName, string controlName)
        {
            if (!bTranslationsLoaded)
                return null;

            Dictionary<string, TranslationEntry> formDict = null;
            if (!TranslationTable.TryGetValue(formName, out formDict))
                return null;

            TranslationEntry entry = default(TranslationEntry);
            if (!formDict.TryGetValue(controlName, out entry))
                return null;

            string lang = GetEffectiveLanguageForUI();
            if (lang == "HEB")
            {
                if (!string.IsNullOrEmpty(entry.HebrewText))
                    return entry.HebrewText;
                return entry.EnglishText;
            }

            return entry.EnglishText;
        }

        public static void ApplyTranslation(Form frm)
        {
            if (!bTranslationsLoaded)
                return;

            string formName = frm.Name;
            Dictionary<string, TranslationEntry> formDict = null;

            if (!TranslationTable.TryGetValue(formName, out formDict))
                return;

            // Apply to form itself
            TranslationEntry formEntry = default(TranslationEntry);
            // The reserved control name "Me" in the CSV holds the form's own title bar text.
            if (formDict.TryGetValue("Me", out formEntry))
            {
                string formText = GetTextFromEntry(formEntry);
                // An empty caption leaves the designer text in place instead of blanking the
                // title.
                if (!string.IsNullOrEmpty(formText))
                    frm.Text = formText;
            }

            // Apply to all controls (recursive)
            ApplyToControls(frm.Controls, formDict);

            // Apply to menu strip items
            foreach (Control ctrl in frm.Controls)
            {
                if (ctrl is MenuStrip)
                {
                    foreach (ToolStripItem item in ((MenuStrip)ctrl).Items)
                        ApplyToToolStripItem(item, formDict);
                }
            }
        }

        private static void ApplyToControls(Control.ControlCollection controls, Dictionary<string, TranslationEntry> formDict)
        {
            foreach (Control ctrl in controls)
            {
                TranslationEntry ctrlEntry = default(TranslationEntry);
                if (!string.IsNullOrEmpty(ctrl.Name) && formDict.TryGetValue(ctrl.Name, out ctrlEntry))
                {
                    string text = GetTextFromEntry(ctrlEntry);
                    if (!string.IsNullOrEmpty(text))
                    {
                        try
                        {
                            // Errors from the Text setter are swallowed so that one failing
                            // control does not stop the rest of the form from being translated.
                            ctrl.Text = text;
                        }
                        catch
                        {
                        }
                    }
                }

                // Handle ToolStrip items in panels
                if (ctrl is ToolStrip)
                {
                    foreach (ToolStripItem item in ((ToolStrip)ctrl).Items)
                        ApplyToToolStripItem(item, formDict);
                }

                // Handle StatusStrip items
                if (ctrl is StatusStrip)
                {
                    foreach (ToolStripItem item in ((StatusStrip)ctrl).Items)
                        ApplyToToolStripItem(item, formDict);
                }

                // Recurse into child controls
                if (ctrl.Controls.Count > 0)
                    ApplyToControls(ctrl.Controls, formDict);
            }
        }

        private static void ApplyToToolStripItem(ToolStripItem item, Dictionary<string, TranslationEntry> formDict)
        {
            TranslationEntry itemEntry = default(TranslationEntry);
            if (!string.IsNullOrEmpty(item.Name) && formDict.TryGetValue(item.Name, out itemEntry))
            {
                string text = GetTextFromEntry(itemEntry);
                if (!string.IsNullOrEmpty(text))
                    item.Text = text;
            }

            // Recurse into dropdown items
            if (item is ToolStripDropDownItem)
            {
                foreach (ToolStripItem sub in ((ToolStripDropDownItem)item).DropDownItems)
                    ApplyToToolStripItem(sub, formDict);
            }
        }

        /// <summary>
        /// Uses the same language choice and Hebrew-to-English fallback as GetText; the result may
        /// still be empty, and callers then skip it.
        /// </summary>
        private static string GetTextFromEntry(TranslationEntry entry)
        {
            string lang = GetEffectiveLanguageForUI();
            if (lang == "HEB")
            {
                if (!string.IsNullOrEmpty(entry.HebrewText))
                    return entry.HebrewText;
                return entry.EnglishText;
            }
            return entry.EnglishText;
        }
    }
}
