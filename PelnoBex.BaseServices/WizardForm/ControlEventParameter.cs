using System.Xml;
using PelnoBex.BaseServices;

namespace PelnoBex.BaseServices.WizardForm
{
  /// <summary>
  /// A control event with an optional literal value of
  /// type string.  Like a C Constant.
  /// </summary>
  /// <remarks>
  /// Control Event Parameters are used with Events in the
  /// Control Element to send settings and constants
  /// to called Functions.
  /// <para>Control Event Parameters listed for a Control Event 
  /// will get the appropriate substitutions as if they
  /// where part of the normal Function call.</para>
  /// <para>Instances are generated automatcially by the 
  /// <see cref="BaseControlEvent"/> class.
  /// </para>
  /// </remarks>
  public class ControlEventParameter
  {
    private string _ParameterName;
    /// <summary>
    /// The name to send to the Function.
    /// </summary>
    public string ParameterName 
    {
      get 
      { 
        return _ParameterName; 
      }
      set 
      {
        _ParameterName = value; 
      }
    }
    private string _ParameterValue;
    /// <summary>
    /// The literal constant string to be passes to the function.
    /// </summary>
    public string ParameterValue 
    {
      get 
      { 
        return _ParameterValue; 
      }
      set 
      {
        _ParameterValue = value; 
      }
    }
    /// <summary>
    /// Constructor for Control Event Parameter.
    /// </summary>
    public ControlEventParameter(XmlNode XmlControlNode)
    {
      // A missing name or value child produces an empty string, not null.
      ParameterName = innerTextXmlChild(XmlControlNode,Constants.my.cbd());
      ParameterValue = innerTextXmlChild(XmlControlNode,Constants.my.cbe());
    }

    /// <summary>
    /// Finds an specific node name and returns the associated InnerXml.
    /// </summary>
    /// <param name="XmlControlNode">the node whose children are searched</param>
    /// <param name="NodeName">the name of the child node</param>
    /// <returns>the InnerXml of the first matching child, or an empty string</returns>
    private string innerTextXmlChild(XmlNode XmlControlNode,string NodeName)
    {
      if (XmlControlNode != null )
      {
        if (XmlControlNode.ChildNodes != null)
          foreach (XmlNode myNode in XmlControlNode.ChildNodes)
          {
            // The first matching child wins, and later duplicates are ignored.
            if(myNode.Name == NodeName)
              return myNode.InnerXml;
          }
      }
      return "";
    }	
  }
}
