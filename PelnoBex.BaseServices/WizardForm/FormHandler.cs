/*
 * Builds Windows Forms controls from an XML layout file and adds them to one target chosen by the
 * constructor: a Control, a WizardPageCollection or a Control.ControlCollection. Reading runs in
 * three steps. The file is loaded, every include element is replaced by the root element of the
 * file it names, and the tree is walked to find controls nodes. Each control child of such a node
 * is passed, by its type, to a matching handler built with rootForm, the node and m_NameSpace. The
 * control returned by that handler's CreateControl is added in document order. Only the
 * constructors that take a file path read anything.
 */
using System;
using Crownwood.Magic.Collections;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Orchestration;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// Summary description for FormHandler.
	/// </summary>
	public class FormHandler
	{
		/// <summary>
		/// Passed to every control handler; it stays null when the internal constructor is used.
		/// </summary>
		private BaseWizard	rootForm;
		/// <summary>
		/// Each constructor sets exactly one of wizardPageContainer, wizardContainer and
		/// UIControlCollection, and ReadXmlNode fills whichever of them is non-null.
		/// </summary>
		private Control wizardPageContainer;
		/// <summary>
		/// ParentName from the constructor, handed unchanged to every control handler.
		/// </summary>
		private string m_NameSpace;
		private Form grandWizardPageContainer;
		private Control.ControlCollection UIControlCollection;
		private WizardPageCollection wizardContainer;

		/// <summary>
		/// Stores the target without reading XML. Every building method is private and reached only
		/// from ReadXMLConfigFile, so an instance made this way adds no controls.
		/// </summary>
		public FormHandler(BaseWizard objRootForm, Control objContainer, string ParentName)
		{
			m_NameSpace = ParentName;
			rootForm = objRootForm;
			wizardPageContainer = objContainer;
		}

		/// <summary>
		/// The file is read during construction, so the built controls are already inside
		/// objContainer when the constructor returns.
		/// </summary>
		public FormHandler(BaseWizard objRootForm, Control objContainer, string XMLConfigFilePath, string ParentName)
		{
			m_NameSpace = ParentName;
			rootForm = objRootForm;
			wizardPageContainer = objContainer;
			ReadXMLConfigFile(XMLConfigFilePath);
		}

		public FormHandler(BaseWizard objRootForm, WizardPageCollection objWizardContainer, string ParentName)
		{
			m_NameSpace = ParentName;
			rootForm = objRootForm;
			wizardContainer = objWizardContainer;
		}

		public FormHandler(BaseWizard objRootForm, WizardPageCollection objWizardContainer, string XMLConfigFilePath, string ParentName)
		{
			m_NameSpace = ParentName;
			rootForm = objRootForm;
			wizardContainer = objWizardContainer;
			ReadXMLConfigFile(XMLConfigFilePath);
		}

		/// <summary>
		/// rootForm is not assigned on this path, so the tab page handlers built from this file
		/// receive a null root form.
		/// </summary>
		internal FormHandler(Form objGrandWizardPageContainer, Control.ControlCollection objUIControlContainer, string XMLConfigFilePath, string ParentName)
		{
			m_NameSpace = ParentName;
			grandWizardPageContainer = objGrandWizardPageContainer;
			UIControlCollection = objUIControlContainer;
			ReadXMLConfigFile(XMLConfigFilePath);
		}

		private void ReadXMLConfigFile(string XMLConfigFilePath)
		{
			// An XML parse error is shown in a message box, and any other error is published.
			// Neither is rethrown, so the constructor still completes and keeps any controls added
			// before the failure.
			try
			{
				XmlDocument XmlDoc = XMLXSDWrapper.LoadXMLDOM(XMLConfigFilePath);
				// Includes are expanded before the walk so that controls defined in included files
				// are built as well; the path is passed so that relative include paths can be
				// resolved.
				ReplaceIncludesInXML(XmlDoc, XMLConfigFilePath);
				ReadXmlNode(XmlDoc.DocumentElement);
			}
			catch (XmlException ex)
			{
				MessageBox.Show(ex.Message);
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}

		private void ReadXmlNode(XmlNode objNode)
		{
			if(objNode.HasChildNodes)
			{
				XmlNode node;
				XmlNodeList nodelist;
				
				nodelist = objNode.ChildNodes;
				for (int i=0; i<=nodelist.Count-1; i++)
				{
					node = objNode.ChildNodes[i];
					// A controls node is handed to the matching ReadXmlAttributes overload and is
					// not descended into further. Any other node is searched recursively, so
					// controls nodes may sit at any depth.
					if ( node.Name == MagicLibrary.TextResource.Co_XMLControlsNode )
					{
						if ( wizardPageContainer != null )
						{
							ReadXmlAttributes(node, wizardPageContainer);
						}
						if ( wizardContainer != null )
						{
							ReadXmlAttributes(node, wizardContainer);
						}
						if ( UIControlCollection != null )
						{
							ReadXmlAttributes(node, UIControlCollection);
						}
					}
					else
					{
						ReadXmlNode(node);
					}
				}
			}
		}

		/// <summary>
		/// The parameter shadows the field of the same name, and ReadXmlNode passes that field, so
		/// both refer to the same control. Only direct children of the controls node are read.
		/// </summary>
		private void ReadXmlAttributes(XmlNode objNode, Control wizardPageContainer)
		{
			if(objNode.HasChildNodes)
			{
				XmlNode node;
				XmlNodeList nodelist;
				
				nodelist = objNode.ChildNodes;
				for (int i=0; i<=nodelist.Count-1; i++)
				{
					node = objNode.ChildNodes[i];
					if ( node.Name == MagicLibrary.TextResource.Co_ControlXMLNode )
					{
						// The type read from the node is compared with each constant in a separate
						// if. A type that matches none of them adds nothing, and the node is
						// skipped.
						string ControlType = BaseControlHandler.GetControlType(node);
						if ( ControlType == MagicLibrary.TextResource.Co_ButtonControlAtt )
						{
							ButtonControlHandler objButtonControlHandler;
							objButtonControlHandler = new ButtonControlHandler(rootForm, node, m_NameSpace);
							// Controls are added in document order, which sets their order in the
							// Controls collection and so their stacking and docking order.
							wizardPageContainer.Controls.Add(objButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATAttributesButtonControlAtt )
						{
							CATAttributesButtonControlHandler objCATAttributesButtonControlHandler;
							objCATAttributesButtonControlHandler = new CATAttributesButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATAttributesButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATErrorListButtonControlAtt )
						{
							CATErrorListButtonControlHandler objCATErrorListButtonControlHandler;
							objCATErrorListButtonControlHandler = new CATErrorListButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATErrorListButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATAboutUsButtonControlAtt )
						{
							CATAboutUsButtonControlHandler objCATAboutUsButtonControlHandler;
							objCATAboutUsButtonControlHandler = new CATAboutUsButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATAboutUsButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATRegisterButtonControlAtt )
						{
							CATRegisterButtonControlHandler objCATRegisterButtonControlHandler;
							objCATRegisterButtonControlHandler = new CATRegisterButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATRegisterButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_ThemeSelectorControlAtt )
						{
							CATThemeSelectorControlHandler objCATThemeSelectorControlHandler;
							objCATThemeSelectorControlHandler = new CATThemeSelectorControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATThemeSelectorControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATBalloonHelpButtonControlAtt )
						{
							CATBalloonHelpButtonControlHandler objCATBalloonHelpButtonControlHandler;
							objCATBalloonHelpButtonControlHandler = new CATBalloonHelpButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATBalloonHelpButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATLoadParamsButtonControlAtt )
						{
							CATLoadParamsButtonControlHandler objCATLoadParamsButtonControlHandler;
							objCATLoadParamsButtonControlHandler = new CATLoadParamsButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATLoadParamsButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATCodeGenerationControlAtt )
						{
							CATCodeGenerationControlHandler objCATCodeGenerationControlHandler;
							objCATCodeGenerationControlHandler = new CATCodeGenerationControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATCodeGenerationControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CATGlobalSettingsButtonControlAtt )
						{
							CATGlobalSettingsButtonControlHandler objCATGlobalSettingsButtonControlHandler;
							objCATGlobalSettingsButtonControlHandler = new CATGlobalSettingsButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCATGlobalSettingsButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_CheckBoxControlAtt )
						{
							CheckBoxControlHandler objCheckBoxControlHandler;
							objCheckBoxControlHandler = new CheckBoxControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objCheckBoxControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_ComboBoxControlAtt )
						{
							ComboBoxControlHandler objComboBoxControlHandler;
							objComboBoxControlHandler = new ComboBoxControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objComboBoxControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_DataGridControlAtt )
						{
							CATDataGridControlHandler objDataGridControlHandler;
							objDataGridControlHandler = new CATDataGridControlHandler(rootForm, node, m_NameSpace);
							// The plain data grid type is built by CATDataGridControlHandler, just
							// as the tree view type below is built by CATTreeViewControlHandler.
							wizardPageContainer.Controls.Add(objDataGridControlHandler.CreateControl());
						}

						if ( ControlType == MagicLibrary.TextResource.Co_CATConnectionDataGridControlAtt )
						{
							CATConnectionDataGridControlHandler objConnectionDataGridControlHandler;
							objConnectionDataGridControlHandler = new CATConnectionDataGridControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objConnectionDataGridControlHandler.CreateControl());
						}

						if ( ControlType == MagicLibrary.TextResource.Co_CATSQLConnectionStringControlAtt )
						{
							CATSQLConnectionControlHandler objSQLConnectionControlHandler;
							objSQLConnectionControlHandler = new CATSQLConnectionControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objSQLConnectionControlHandler.CreateControl());
						}

						if ( ControlType == MagicLibrary.TextResource.Co_CATUserRoleDataGridControlAtt )
						{
							CATUserRoleDataGridControlHandler objUserRoleDataGridControlHandler;
							objUserRoleDataGridControlHandler = new CATUserRoleDataGridControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objUserRoleDataGridControlHandler.CreateControl());
						}

						if ( ControlType == MagicLibrary.TextResource.Co_GroupBoxControlAtt )
						{
							GroupBoxControlHandler objGroupBoxControlHandler;
							objGroupBoxControlHandler = new GroupBoxControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objGroupBoxControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_LabelControlAtt )
						{
							LabelControlHandler objLabelControlHandler;
							objLabelControlHandler = new LabelControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objLabelControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_ListBoxControlAtt )
						{
							ListBoxControlHandler objListBoxControlHandler;
							objListBoxControlHandler = new ListBoxControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objListBoxControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_ProgressBarControlAtt )
						{
							ProgressBarControlHandler objProgressBarControlHandler;
							objProgressBarControlHandler = new ProgressBarControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objProgressBarControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_RadioButtonControlAtt )
						{
							RadioButtonControlHandler objRadioButtonControlHandler;
							objRadioButtonControlHandler = new RadioButtonControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objRadioButtonControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_TextBoxControlAtt )
						{
							TextBoxControlHandler objTextBoxControlHandler;
							objTextBoxControlHandler = new TextBoxControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objTextBoxControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_TreeViewControlAtt )
						{
							CATTreeViewControlHandler objTreeViewControlHandler;
							objTreeViewControlHandler = new CATTreeViewControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Controls.Add(objTreeViewControlHandler.CreateControl());
						}
						if ( ControlType == MagicLibrary.TextResource.Co_WizardPageControlAtt )
						{
							WizardPageControlHandler objWizardPageControlHandler;
							objWizardPageControlHandler = new WizardPageControlHandler(rootForm, node, m_NameSpace);
							// Here a wizard page becomes a child control of the container, whereas
							// the WizardPageCollection overload adds it to the collection instead.
							wizardPageContainer.Controls.Add(objWizardPageControlHandler.CreateControl());
						}
					}
				}
			}
		}

		/// <summary>
		/// For a WizardPageCollection only the wizard page type is recognised; every other control
		/// type in the controls node is skipped.
		/// </summary>
		private void ReadXmlAttributes(XmlNode objNode, WizardPageCollection wizardPageContainer)
		{
			if(objNode.HasChildNodes)
			{
				XmlNode node;
				XmlNodeList nodelist;
				
				nodelist = objNode.ChildNodes;
				for (int i=0; i<=nodelist.Count-1; i++)
				{
					node = objNode.ChildNodes[i];
					if ( node.Name == MagicLibrary.TextResource.Co_ControlXMLNode )
					{
						string ControlType = BaseControlHandler.GetControlType(node);
						if ( ControlType == MagicLibrary.TextResource.Co_WizardPageControlAtt )
						{
							WizardPageControlHandler objWizardPageControlHandler;
							objWizardPageControlHandler = new WizardPageControlHandler(rootForm, node, m_NameSpace);
							wizardPageContainer.Add(objWizardPageControlHandler.CreateControl());
						}
					}
				}
			}
		}

		private void ReadXmlAttributes(XmlNode objNode, Control.ControlCollection UIControlCollection)
		{
			if(objNode.HasChildNodes)
			{
				XmlNode node;
				XmlNodeList nodelist;
				
				nodelist = objNode.ChildNodes;
				for (int i=0; i<=nodelist.Count-1; i++)
				{
					node = objNode.ChildNodes[i];
					if ( node.Name == MagicLibrary.TextResource.Co_ControlXMLNode )
					{
						string ControlType = BaseControlHandler.GetControlType(node);
						if ( ControlType == MagicLibrary.TextResource.Co_WizardPageControlAtt )
						{
							// For a plain control collection the wizard page type is built by
							// TabPageControlHandler instead, and all other types are skipped.
							TabPageControlHandler objWizardPageControlHandler;
							objWizardPageControlHandler = new TabPageControlHandler(rootForm, node, m_NameSpace);
							UIControlCollection.Add(objWizardPageControlHandler.CreateControl());
						}
					}
				}
			}
		}

		private void ReplaceIncludesInXML(XmlDocument XmlDoc, string XMLFilePath)
		{
			// Include paths are resolved against the folder of the top-level file. That folder is
			// passed unchanged into every level of the recursion, so includes in nested elements
			// use the same base.
			FileInfo fi = new FileInfo(XMLFilePath);
			DirectoryInfo di = fi.Directory;
			string strFolderStructure = di.FullName;

			ReplaceIncludesUsingXPath(XmlDoc, XmlDoc.DocumentElement, strFolderStructure);
		}

		private void ReplaceIncludesUsingXPath(XmlDocument XmlDoc, XmlNode objNode, string XMLFilePath)
		{
			if (objNode.HasChildNodes)
			{
				XmlNode node;
				XmlNodeList nodelist;
			
				nodelist = objNode.ChildNodes;
				for (int i=0; i<= nodelist.Count-1; i++)
				{
					node = objNode.ChildNodes[i];
					// The node name is lowered before the comparison, so this matches only if
					// Co_Include is itself lower case; the same holds for Co_FileName below.
					if (node.Name.ToLower() == MagicLibrary.TextResource.Co_Include)
					{
						string ImportFilePath = "";

						if (node.Attributes.Count > 0)
						{
							// When several attributes match, the last one wins. An include without
							// such an attribute leaves ImportFilePath empty and stays in the
							// document unchanged.
							foreach (XmlAttribute objAttribute in node.Attributes)
							{
								if (objAttribute.Name.ToLower() == MagicLibrary.TextResource.Co_FileName)
								{
									ImportFilePath = objAttribute.Value;
								}
							}
						}

						if (ImportFilePath != "")
						{
							string strNewFilePath = GetXMLFilePath(XMLFilePath, ImportFilePath);

							XmlDocument XmlImportDoc = XMLXSDWrapper.LoadXMLDOM(strNewFilePath);
							XmlElement objImportXmlElement = XmlImportDoc.DocumentElement;

							XmlDocumentFragment templateFrag;
							templateFrag = XmlDoc.CreateDocumentFragment();
							// Setting InnerXml re-parses the imported root element's markup within
							// XmlDoc, so the new nodes belong to XmlDoc and can be inserted there.
							// The import's XML declaration is a sibling of its root element and is
							// not carried over.
							templateFrag.InnerXml = objImportXmlElement.OuterXml;
							// The fragment holds one element, so the child count is unchanged and
							// index i now points at the imported element. The loop then moves past
							// it without scanning it, so any include inside imported content stays
							// unexpanded.
							objNode.ReplaceChild(templateFrag, node);
						}
					}
					else
					{
						// Nodes that are not includes are searched recursively, so includes may
						// appear at any depth of the document.
						ReplaceIncludesUsingXPath(XmlDoc, node, XMLFilePath);
					}
				}
			}
		}

		private string GetXMLFilePath(string CurrentDict, string FileName)
		{
			// Procedure very similar to HTML Pages, since it has to handle the ../../..myxmlfile.xml

			string NewFileName = FileName;
			// Counter records how often the Co_FilePathObject marker occurs anywhere in FileName,
			// and each occurrence is removed, not only leading ones.
			int Counter = 0;
			string FilePathObject = MagicLibrary.TextResource.Co_FilePathObject;

			int foundpos = NewFileName.IndexOf(FilePathObject);
			while (foundpos != -1)
			{
				Counter++;
				NewFileName = NewFileName.Remove(foundpos, FilePathObject.Length);
				foundpos = NewFileName.IndexOf(FilePathObject);
			}

			string NewCurrentDict = CurrentDict;
			// Each counted marker cuts the last segment, from the final Wi_BackWardSlash onward,
			// off the folder. For a folder of segments A, B and C joined by that separator and a
			// file name holding the marker twice before F, Counter is 2, the folder becomes A, and
			// the result combines A with F.
			while (Counter > 0)
			{
				Counter--;
				int intLastIndex = NewCurrentDict.LastIndexOf(MagicLibrary.TextResource.Wi_BackWardSlash);
				// A folder with no separator, or one only at position 0, is kept as it is.
				if ( intLastIndex > 0 )
				{
					NewCurrentDict = NewCurrentDict.Substring(0, intLastIndex);
				}
			}

			// If the cleaned file name is a rooted path, Path.Combine returns it as it is and the
			// folder is ignored.
			return Path.Combine(NewCurrentDict,NewFileName);
		}
	}
}
