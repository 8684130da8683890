using System.Collections;
using PelnoBex.BaseServices;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// Holds the tag values of one control definition, keyed by element name. Derived handlers fill
	/// it through ProcessControlNode and then read it through the typed getters.
	/// </summary>
	public class BaseControlHandler
	{
		/// <summary>
		/// This list is only added to, never cleared, so calling ProcessControlNode again keeps the
		/// earlier values.
		/// </summary>
		protected System.Collections.SortedList controlTags = new SortedList(); 

		protected string controlType;

		protected XmlNode controlNode;
		protected string parentName;

		public string ControlType
		{
			get{return controlType;}
			set{controlType = value;}
		}


		/// <summary>
		/// This records the node for CreateControl and collects the simple child elements as name
		/// and text pairs.
		/// </summary>
		public void ProcessControlNode(XmlNode XmlControlNode)
		{
			string sNodeName;
			string sNodeValue; 
			
			controlNode = XmlControlNode;


			///....if node contains sub nodes
			if (XmlControlNode.HasChildNodes) 
			{
				XmlNode mychild;
				XmlNodeList collChildNodes = XmlControlNode.ChildNodes;

				///....run through loop for occurrences of sub nodes
				for (int childno=0;childno<=collChildNodes.Count -1;childno++)
				{
					mychild = XmlControlNode.ChildNodes[childno];
					
					///....if sub node contains only 1 child node, it is a store for attributes, 
					///....if there are more than 1, the node can contain a sub tree 
					if (mychild.ChildNodes.Count == 1) 
					{
						sNodeName = mychild.Name;
						sNodeValue = mychild.InnerText;

						///....if attribute has not been previously set, add it
						if (!ControlTagExists(sNodeName))
						{
							controlTags.Add(sNodeName, sNodeValue);
						}

					}
				
				}
			}
		}

		/// <summary>
		/// Convenience method to get the Control Type, before a handler type is determined
		/// </summary>
		/// <param name="XmlControlNode"></param>
		/// <returns></returns>
		public static string GetControlType(XmlNode XmlControlNode)
		{
			XmlNode mychild ;
			XmlNodeList collChildNodes;
			string sReturn = "";

			///....if node contains sub nodes
			if (XmlControlNode.HasChildNodes) 
			{
				collChildNodes = XmlControlNode.ChildNodes;

				///....run through loop for occurrences of sub nodes
				for (int childno=0;childno<=collChildNodes.Count -1 ;childno++)
				{
					mychild = XmlControlNode.ChildNodes[childno];
					
					///....if sub node contains only 1 child node, it is a store for attributes, 
					///....if there are more than 1, the node can contain a sub tree 
					if (mychild.ChildNodes.Count == 1) 
					{
						string sNodeName = mychild.Name;
						string sNodeValue = mychild.InnerText;

						if (sNodeName == Constants.cCONTROLTYPE)
						{
							sReturn = sNodeValue;
						}
					}
				
				}
			}

			return sReturn;
		}

		/// <summary>
		/// Assumes XmlNode is a Control Node. Retreives the sub elements named <NodeName>Attributes (1 level deep)
		/// and creates an ArrayList with the attributes set in them
		/// </summary>
		/// <param name="XmlControlNode"></param>
		/// <param name="NodeName"></param>
		/// <returns></returns>
		protected ArrayList GetAttributeCollection(XmlNode XmlControlNode, string NodeName)
		{
			XmlNode mychild;
			XmlNodeList collChildNodes;
			ArrayList collHandlers = new ArrayList();


			///....if node contains sub nodes(i.e: <XXXX><YYYY> <YYYY>  <YYYYYY></YYYYYY></YYYY></YYYY></XXXX> )
			if (XmlControlNode.HasChildNodes) 
			{
				///....sub nodes
				collChildNodes = XmlControlNode.ChildNodes;

				///....run through loop for occurrences of sub nodes (<XXXX><YYYY> <YYYY> </YYYY></YYYY></XXXX> )
				for (int childno=0;childno<=collChildNodes.Count -1 ;childno++)
				{
					mychild = XmlControlNode.ChildNodes[childno];

					///....if sub node name is <NodeName>Attributes</NodeName>,a  Collection of attributes
					if (mychild.Name == NodeName + Constants.cATTRIBUTES)
					{
						///....retreive these attributes in an Attribute Collection
						CreateAttributeCollection(mychild , collHandlers);
					}
				
				}
			}

			return collHandlers;
		}
		/// <summary>
		/// Assumes XmlNode is an attribute collection node. Adds each sub element with a value (1 level deep)
		/// as a list item to the ArrayList
		/// </summary>
		/// <param name="XmlAttributeCollectionNode"></param>
		/// <param name="collHandlers"></param>
		protected void CreateAttributeCollection(XmlNode XmlAttributeCollectionNode, ArrayList collHandlers)
		{
			XmlNode mychild;
			XmlNodeList collChildNodes;

			///....if node contains sub nodes(i.e: <XXXX><YYYY> <YYYY>  <YYYYYY></YYYYYY></YYYY></YYYY></XXXX> )
			if (XmlAttributeCollectionNode.HasChildNodes) 
			{
				///....sub nodes
				collChildNodes = XmlAttributeCollectionNode.ChildNodes;

				///....run through loop for occurrences of sub nodes (<XXXX><YYYY> <YYYY> </YYYY></YYYY></XXXX> )
				///....each sub node <YYYY> contains child nodes(ie: one or more attributes <YYYYYY></YYYYYY>)
				for (int childno=0;childno<=collChildNodes.Count -1 ;childno++)
				{
					mychild = XmlAttributeCollectionNode.ChildNodes[childno];


					///....skip sub nodes without content
					if (mychild.ChildNodes.Count != 0) 
					{


						///....Default Name
						string AttributeName = "";

						///....does this sub node have any attributes?
						if (mychild.Attributes.Count!=0)
						{
							///....run though attributes
							foreach (System.Xml.XmlAttribute attrib in mychild.Attributes) 
							{
						
								///....if name exists, set Name
								if (attrib.Name.ToUpper() == Constants.cNAME)
								{
									AttributeName = attrib.Value;
								}
							}
						
						}
					
						string AttributeType = mychild.Name;
						string sAttributeValue = mychild.InnerText;
						
						if (sAttributeValue != "")
						{
							CATListItem CATListItem = null;
							if (AttributeName != "")
							{
								CATListItem = new CATListItem (sAttributeValue, AttributeName);
							}
							else
							{
								CATListItem = new CATListItem (sAttributeValue);
							}
							collHandlers.Add(CATListItem);
						}
					}
				}
		
			}

		}

		public bool ControlTagExists(string TagName)
		{
			return controlTags.ContainsKey(TagName);
		}


		/// <summary>
		/// A missing tag, or a stored null, gives an empty string, so callers never see null.
		/// </summary>
		public string GetControlTagValueString(string TagName)
		{
			string sReturn = "";

			try
			{
				sReturn = (string)controlTags[TagName];
			}
			catch
			{
			}

			if (sReturn == null) { sReturn = ""; }

			return sReturn;
		}


		/// <summary>
		/// A missing, empty or non-numeric value gives 0, for example "12px" becomes 0. Values with
		/// a surrounding space or a leading sign still parse.
		/// </summary>
		public int GetControlTagValueInt(string TagName)
		{
			int iReturn = 0;

			string sValue = GetControlTagValueString(TagName);

			try
			{
				iReturn = int.Parse(sValue);
			}
			catch
			{
			}

			return iReturn;
		}


		/// <summary>
		/// Only a case-insensitive match with cTRUE gives true, so "yes", "1" or a missing tag all
		/// give false.
		/// </summary>
		public bool GetControlTagValueBoolean(string TagName)
		{
			bool bReturn = false;

			string sValue = GetControlTagValueString(TagName).ToUpper();

			if (sValue == Constants.cTRUE.ToUpper())
			{
				bReturn = true;
			}

			return bReturn;
		}

		/// <summary>
		/// Assumes XmlNode is a Control Node. Retreives the Event sub elements
		/// and creates an ArrayList of control events
		/// </summary>
		/// <param name="XmlControlNode"></param>
		/// <returns></returns>
		protected ArrayList GetEventCollection(XmlNode XmlControlNode)
		{
			XmlNode mychild;
			XmlNodeList collChildNodes;
			ArrayList collHandlers = new ArrayList();

			///....if node contains sub nodes
			if (XmlControlNode.HasChildNodes) 
			{
				///....sub nodes
				collChildNodes = XmlControlNode.ChildNodes;

				///....run through loop for occurrences of sub nodes 
				for (int childno=0;childno<=collChildNodes.Count -1 ;childno++)
				{
					mychild = XmlControlNode.ChildNodes[childno];

					///....if <Event</Event>
					if (mychild.Name == Constants.cEVENT)
					{
						AddEvent(mychild , collHandlers);
					}
				
				}
			}

			return collHandlers;
		}
		private void AddEvent(XmlNode XmlControlNode, ArrayList collHandlers)
		{
			XmlNode mychild;
			XmlNodeList collChildNodes;

			///....if node contains sub nodes
			if (XmlControlNode.HasChildNodes) 
			{
				///....sub nodes
				collChildNodes = XmlControlNode.ChildNodes;

				///....run through loop for occurrences of sub nodes 
				for (int childno=0;childno<=collChildNodes.Count -1 ;childno++)
				{
					mychild = XmlControlNode.ChildNodes[childno];

					///....if node is an event type node
					if (mychild.Name == Constants.cEVENTTYPE)
					{
						// Each event-type element becomes one ControlEvent built from that node.
						// Other children of the event element are ignored.
						ControlEvent mychildHandler = new ControlEvent(mychild);
						collHandlers.Add(mychildHandler);
					}
				
				}
			}
		}


	}
}
