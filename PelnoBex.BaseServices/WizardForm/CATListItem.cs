namespace PelnoBex.BaseServices.WizardForm
{
  /// <summary>
  /// Define how the parser handles a CATListItem.
  /// </summary>
  public class CATListItem
  {
    #region Generic Set & Get
    string _Value; //Generic Set & Get member
    string _ItemText; //Generic Set & Get member
		#endregion
    #region GenericSet & Get Methods
    public string Value
    {
      get { return this._Value; }
      set { this._Value = value; }
    }
    public string Text
    {
      get { return this._ItemText; }
      set { this._ItemText = value; }
    }
		#endregion

    #region Constructors
    public CATListItem(string strText, string strValue)
    {
      Value = strValue;
      Text = strText;
    }

    /// <summary>
    /// With only a text given, the same string is used as both the display text and the value.
    /// </summary>
    public CATListItem(string strText)
    {
      Value = strText;
      Text = strText;
    }
		#endregion

  }
}
