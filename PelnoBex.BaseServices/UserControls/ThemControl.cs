using System;

namespace PelnoBex.BaseServices.UserControls
{
  /// <summary>
  /// Reads a theme from its image key, e.g. "0x001E-PowerPointBlue.png": the name after the
  /// number is the description, its prefix gives the palette (the theme selector's palette list,
  /// by position) and the rest of the name the group.
  /// </summary>
  partial class ThemControl
  {
    private static readonly string[] Palettes = { "", "Traditional", "PowerPoint", "C&D 2008", "Palette 4" };
    private static readonly string[] PalettePrefixes = { "None", "", "PowerPoint", "Cnd", "Cur" };
    private static readonly string[] Groups = { "Pale", "Dark", "Black" };

    /// <summary>
    /// "key|palette index|group", read back by the list selection.
    /// </summary>
    internal string Tag = "";

    private void ParseKey(string sKey)
    {
      string sName = System.IO.Path.GetFileNameWithoutExtension(sKey);
      int iDash = sName.IndexOf('-');
      strDesc = sName.Substring(iDash + 1);

      IndexPal = 1;
      for (int i = 0; i < PalettePrefixes.Length; i++)
      {
        if (PalettePrefixes[i].Length != 0 && strDesc.StartsWith(PalettePrefixes[i]))
        {
          IndexPal = i;
        }
      }
      strPal = Palettes[IndexPal].ToLower();

      // The group is read from the name after the palette prefix, e.g. "PowerPointDarkBlue" -> dark.
      string sRest = strDesc.Substring(PalettePrefixes[IndexPal].Length);
      strGrp = IndexPal == 0 ? "0" : "color";
      foreach (string sGroup in Groups)
      {
        if (sRest.StartsWith(sGroup))
        {
          strGrp = sGroup.ToLower();
        }
      }

      Tag = sKey + "|" + IndexPal.ToString() + "|" + strGrp;
    }
  }
}
