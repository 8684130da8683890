/*
 * Plain holder of nineteen text fields and two flags, with the text starting empty and the flags
 * false, so unset fields read as "" rather than null.
 */
using Microsoft.Win32;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices
{
  /// <summary>
  /// Public fields without logic; any code holding an instance can read and change every value
  /// directly.
  /// </summary>
  internal class ConnectionStringInfo
  {
    public string Text1 = "";
    public string Text2 = "";
    public string Text3 = "";
    public string Text4 = "";
    public string Text5 = "";
    public string Text6 = "";
    public string Text7 = "";
    public string Text8 = "";
    public string Text9 = "";
    public string Text10 = "";
    public string Text11 = "";
    public string Text12 = "";
    public string Text13 = "";
    public string Text14 = "";
    public string Text15 = "";
    public bool Flag1 = false;
    public bool Flag2 = false;
    public string Text16 = "";
    public string Text17 = "";
    public string Text18 = "";
    public string Text19 = "";
  }
}
