/*
 * Holds the autocomplete word lists for the artist, album and year entry fields. Artists and
 * albums are added one at a time without duplicates, while the year list is rebuilt whole.
 */
using System.Windows.Forms;

namespace WeltaRel;

internal static class modCCD
{
    public static bool bDictionaryReady = false;

    public static AutoCompleteStringCollection ccdArtist = new AutoCompleteStringCollection();

    public static AutoCompleteStringCollection ccdAlbum = new AutoCompleteStringCollection();

    public static AutoCompleteStringCollection ccdYear = new AutoCompleteStringCollection();

    /// <summary>
    /// Clears the list first and refills it with 1900 through 2038 only when year autocomplete is
    /// on, so turning the option off empties the list.
    /// </summary>
    public static void BuildDictionaryYear()
    {
        ccdYear.Clear();
        if (!modCommon.bAutoYear)
        {
            return;
        }

        for (int i = 1900; i <= 2038; i++)
        {
            ccdYear.Add(i.ToString());
        }
    }

    public static void DictionaryArtistAdd(string artist)
    {
        if (!ccdArtist.Contains(artist))
        {
            ccdArtist.Add(artist);
        }
    }

    public static void DictionaryAlbumAdd(string album)
    {
        if (!ccdAlbum.Contains(album))
        {
            ccdAlbum.Add(album);
        }
    }
}
