/*
 * A wizard control for picking a color theme from 42 image-list entries, filtered by two combo
 * boxes. LoadThemes rebuilds the list view from a ThemControl per image key and keeps only the
 * entries that match the chosen filters. Selecting an item copies palette and group from its tag
 * into m_Pal and m_Grp. Outside design mode, WizardPageEnter reads the previous choice from the
 * global parameter cache, defaulting to "X" and "0". WizardPageLeave writes the choice back, and
 * when the control is enabled it also copies it to the background, header, button and icon palette
 * and group parameters.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;


namespace PelnoBex.BaseServices.UserControls
{
  public class CATThemeSelector : CATBaseUserControl
  {
    #region Private Methods

    private System.Windows.Forms.ListView lvIcons;
    private System.Windows.Forms.ImageList MainImageList;
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.Label label4;
    private System.Windows.Forms.ComboBox cmbSeeFromPal;
    private System.Windows.Forms.Label label3;
    private System.Windows.Forms.ComboBox cmbSeeFromGrp;
    /// <summary>
    /// Current palette and group. They are set from the cache or from a selected item's tag, and
    /// written back to the cache on page leave.
    /// </summary>
    private string m_Pal = "";
    private string m_Grp = "";


    /// <summary>
    /// Constructors for the user control
    /// </summary>
    /// <param name="objRootForm"></param>

    public CATThemeSelector(BaseWizard objRootForm)
      : base(objRootForm)
    {
      InitializeComponent();
      // A null node skips the XML step, leaving the values from SetInitialValues in place.
      BuildControl(null);
    }
    public CATThemeSelector(XmlNode XmlControlNode,
      BaseWizard objRootForm)
      : base(objRootForm)
    {
      InitializeComponent();
      BuildControl(XmlControlNode);
    }


    /// <summary>
    /// Build the Control starting from an  XmlNode
    /// </summary>
    /// <param name="XmlControlNode"></param>
    private void BuildControl(XmlNode XmlControlNode)
    {
      try
      {
        // Lists every theme unfiltered, then zeroes position and size; tags in the XML node, when
        // present, override these.
        LoadThemes("", "");
        SetInitialValues();

        if (XmlControlNode != null)
        {
          SetCATBaseUserControlParams(XmlControlNode);
          SetAllCommonParameters();
        }
      }
      catch (System.Exception ex)
      {
        ExceptionLogger.PublishCATException(ex);
      }
    }

    private void SetInitialValues()
    {
      try
      {
        this.Enabled = true;
        this.Left = 0;
        this.Top = 0;
        this.Name = "";
        this.Width = 0;
        this.Height = 0;
        if (!InWorkBench)
        {
          // Tag is cleared only outside design mode, matching SetAllCommonParameters, which also
          // sets it only then.
          this.Tag = "";
        }
        this.Visible = true;
      }
      catch (System.Exception ex)
      {
        ExceptionLogger.PublishCATException(ex);
      }
    }

    private void SetAllCommonParameters()
    {
      // Each property changes only if its tag exists, so missing tags keep the initial values. An
      // exception is logged and skips the remaining assignments.
      try
      {
        if (ControlTagExists(Constants.TagEnabled()))
        {
          this.Enabled = GetControlTagValueBool(Constants.TagEnabled());
        }
        if (ControlTagExists(Constants.TagLeft()))
        {
          this.Left = GetControlTagValueInt(Constants.TagLeft());
        }
        if (ControlTagExists(Constants.TagTop()))
        {
          this.Top = GetControlTagValueInt(Constants.TagTop());
        }
        if (ControlTagExists(Constants.TagName()))
        {
          this.Name = GetControlTagValueString(Constants.TagName());
        }
        if (ControlTagExists(Constants.TagWidth()))
        {
          this.Width = GetControlTagValueInt(Constants.TagWidth());
        }
        if (ControlTagExists(Constants.TagHeight()))
        {
          this.Height = GetControlTagValueInt(Constants.TagHeight());
        }
        if (ControlTagExists(Constants.TagParameterTag()) && !InWorkBench)
        {
          this.Tag = GetControlTagValueString(Constants.TagParameterTag());
        }
        if (ControlTagExists(Constants.TagVisible()))
        {
          this.Visible = GetControlTagValueBool(Constants.TagVisible());
        }
      }
      catch (System.Exception ex)
      {
        ExceptionLogger.PublishCATException(ex);
      }
    }

    private void ReadControlSpecificTagParameters(XmlNode XmlControlNode,
      ArrayList oControlEventList)
    {
      try
      {
        if (XmlControlNode.HasChildNodes)
        {
          System.Int32 i;
          XmlNode xmlNode;
          XmlNodeList ChildColl = XmlControlNode.ChildNodes;
          for (i = 0; i <= ChildColl.Count - 1; i++)
          {
            xmlNode = XmlControlNode.ChildNodes[i];
            switch (xmlNode.Name)
            {
              case C_Node_Event:
                ColumnControlHandler oTmpCtrl = new ColumnControlHandler(null,
                  xmlNode,
                  null);
                oControlEventList.Add(oTmpCtrl);

                break;
            }
          }
        }
      }
      catch (Exception ex)
      { ExceptionLogger.PublishCATException(ex); }
    }


    /// <summary>
    /// The three list items added here do not last, because BuildControl's LoadThemes clears and
    /// rebuilds the list right after.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem("LightBlue", 0);
      System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem("DarkBlue", 1);
      System.Windows.Forms.ListViewItem listViewItem3 = new System.Windows.Forms.ListViewItem("Violef", 2);
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CATThemeSelector));
      this.lvIcons = new System.Windows.Forms.ListView();
      this.MainImageList = new System.Windows.Forms.ImageList(this.components);
      this.label4 = new System.Windows.Forms.Label();
      this.cmbSeeFromPal = new System.Windows.Forms.ComboBox();
      this.label3 = new System.Windows.Forms.Label();
      this.cmbSeeFromGrp = new System.Windows.Forms.ComboBox();
      this.SuspendLayout();
      // 
      // lvIcons
      // 
      this.lvIcons.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
      this.lvIcons.HideSelection = false;
      this.lvIcons.Items.AddRange(new System.Windows.Forms.ListViewItem [] {
            listViewItem1,
            listViewItem2,
            listViewItem3});
      this.lvIcons.LargeImageList = this.MainImageList;
      this.lvIcons.Location = new System.Drawing.Point(0, 27);
      this.lvIcons.MultiSelect = false;
      this.lvIcons.Name = "lvIcons";
      this.lvIcons.Size = new System.Drawing.Size(637, 230);
      this.lvIcons.TabIndex = 0;
      this.lvIcons.UseCompatibleStateImageBehavior = false;
      this.lvIcons.SelectedIndexChanged += new System.EventHandler(this.lvIcons_SelectedIndexChanged);
      // 
      // MainImageList
      // 
      this.MainImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("MainImageList.ImageStream")));
      this.MainImageList.TransparentColor = System.Drawing.Color.Transparent;
      this.MainImageList.Images.SetKeyName(0, "0x0001-None.png");
      this.MainImageList.Images.SetKeyName(1, "0x0002-DarkBlue.png");
      this.MainImageList.Images.SetKeyName(2, "0x0003-LightBlue.png");
      this.MainImageList.Images.SetKeyName(3, "0x0004-Violet.png");
      this.MainImageList.Images.SetKeyName(4, "0x0005-PaleYellow.png");
      this.MainImageList.Images.SetKeyName(5, "0x0006-Yellow.png");
      this.MainImageList.Images.SetKeyName(6, "0x0007-DarkRed.png");
      this.MainImageList.Images.SetKeyName(7, "0x0008-LightGreen.png");
      this.MainImageList.Images.SetKeyName(8, "0x0009-Green.png");
      this.MainImageList.Images.SetKeyName(9, "0x000A-CyanBlue.png");
      this.MainImageList.Images.SetKeyName(10, "0x000B-Ocher.png");
      this.MainImageList.Images.SetKeyName(11, "0x000C-Orange.png");
      this.MainImageList.Images.SetKeyName(12, "0x000D-Lime.png");
      this.MainImageList.Images.SetKeyName(13, "0x000E-DarkGreen2.png");
      this.MainImageList.Images.SetKeyName(14, "0x000F-Rose.png");
      this.MainImageList.Images.SetKeyName(15, "0x0010-Purple.png");
      this.MainImageList.Images.SetKeyName(16, "0x0011-LightGrey.png");
      this.MainImageList.Images.SetKeyName(17, "0x0012-Grey.png");
      this.MainImageList.Images.SetKeyName(18, "0x0013-Red.png");
      this.MainImageList.Images.SetKeyName(19, "0x0014-DarkGrey.png");
      this.MainImageList.Images.SetKeyName(20, "0x0015-DarkGreen.png");
      this.MainImageList.Images.SetKeyName(21, "0x0016-GreyGreen.png");
      this.MainImageList.Images.SetKeyName(22, "0x0017-GreyGreen2.png");
      this.MainImageList.Images.SetKeyName(23, "0x0018-DarkRed2.png");
      this.MainImageList.Images.SetKeyName(24, "0x0019-WhiteDarkGreen.png");
      this.MainImageList.Images.SetKeyName(25, "0x001A-BlackRed.png");
      this.MainImageList.Images.SetKeyName(26, "0x001B-GreyOrange.png");
      this.MainImageList.Images.SetKeyName(27, "0x001C-BlackWhite2.png");
      this.MainImageList.Images.SetKeyName(28, "0x001D-PowerPointRed.png");
      this.MainImageList.Images.SetKeyName(29, "0x001E-PowerPointBlue.png");
      this.MainImageList.Images.SetKeyName(30, "0x001F-PowerPointGreen.png");
      this.MainImageList.Images.SetKeyName(31, "0x0020-PowerPointDarkBlue.png");
      this.MainImageList.Images.SetKeyName(32, "0x0021-CndBlack.png");
      this.MainImageList.Images.SetKeyName(33, "0x0022-CndViolet.png");
      this.MainImageList.Images.SetKeyName(34, "0x0023-CndGrey.png");
      this.MainImageList.Images.SetKeyName(35, "0x0024-CndBeige.png");
      this.MainImageList.Images.SetKeyName(36, "0x0025-CndBlue.png");
      this.MainImageList.Images.SetKeyName(37, "0x0026-CndLightBlue.png");
      this.MainImageList.Images.SetKeyName(38, "0x0027-CndGreen.png");
      this.MainImageList.Images.SetKeyName(39, "0x0028-CurPurple.png");
      this.MainImageList.Images.SetKeyName(40, "0x0029-CurRed.png");
      this.MainImageList.Images.SetKeyName(41, "0x002A-CurOrange.png");
      // 
      // label4
      // 
      this.label4.AutoSize = true;
      this.label4.Location = new System.Drawing.Point(0, 0);
      this.label4.Name = "label4";
      this.label4.Size = new System.Drawing.Size(58, 13);
      this.label4.TabIndex = 1;
      this.label4.Text = "From Group";
      // 
      // cmbSeeFromPal
      // 
      this.cmbSeeFromPal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cmbSeeFromPal.FormattingEnabled = true;
      this.cmbSeeFromPal.Items.AddRange(new object[] {
            "",
            "Traditional",
            "PowerPoint",
            "C&D 2008",
            "Palette 4",
            "Palette 5",
            "Palette 6"});
      this.cmbSeeFromPal.Location = new System.Drawing.Point(77, 0);
      this.cmbSeeFromPal.Name = "cmbSeeFromPal";
      this.cmbSeeFromPal.Size = new System.Drawing.Size(181, 21);
      this.cmbSeeFromPal.TabIndex = 2;
      this.cmbSeeFromPal.SelectedIndexChanged += new System.EventHandler(this.cmbSeeFrom_SelectedIndexChanged);
      // 
      // label3
      // 
      this.label3.AutoSize = true;
      this.label3.Location = new System.Drawing.Point(309, 0);
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size(59, 13);
      this.label3.TabIndex = 3;
      this.label3.Text = "From Pallete";
      // 
      // cmbSeeFromGrp
      // 
      this.cmbSeeFromGrp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cmbSeeFromGrp.FormattingEnabled = true;
      this.cmbSeeFromGrp.Items.AddRange(new object[] {
            "",
            "Color",
            "Shape",
            "X",
            "0",
            "Pale",
            "Dark",
            "Black"});
      this.cmbSeeFromGrp.Location = new System.Drawing.Point(401, 0);
      this.cmbSeeFromGrp.Name = "cmbSeeFromGrp";
      this.cmbSeeFromGrp.Size = new System.Drawing.Size(165, 21);
      this.cmbSeeFromGrp.TabIndex = 4;
      this.cmbSeeFromGrp.SelectedIndexChanged += new System.EventHandler(this.cmbShow_SelectedIndexChanged);
      // 
      // CATThemeSelector
      // 
      this.Controls.Add(this.cmbSeeFromGrp);
      this.Controls.Add(this.label3);
      this.Controls.Add(this.cmbSeeFromPal);
      this.Controls.Add(this.label4);
      this.Controls.Add(this.lvIcons);
      this.Name = "CATThemeSelector";
      this.Size = new System.Drawing.Size(637, 257);
      this.ResumeLayout(false);
      this.PerformLayout();

    }


    /// <summary>
    /// An empty filter matches everything. A non-empty filter is lower-cased and must equal the
    /// theme's strPal or strGrp; for example, group "Shape" keeps only themes whose strGrp is
    /// "shape". An item is preselected when m_Pal equals the theme's IndexPal as text and m_Grp
    /// equals its strGrp, ignoring case.
    /// </summary>
    private void LoadThemes(string ShowPal,string ShowGrp)
    {
      lvIcons.Items.Clear();

      // Exactly keys 0 to 41 are read, so the image list must hold at least 42 images.
      for (int i = 0; i < 42; i++)
      {
        string sKey = this.MainImageList.Images.Keys[i];
        ThemControl oThm = new ThemControl(sKey);
        bool bIsCompatible = true;

        if (ShowPal.Length != 0 && ShowPal.ToLower() != oThm.strPal)
        {
          bIsCompatible = false;
        }
        if (ShowGrp.Length != 0 && ShowGrp.ToLower() != oThm.strGrp)
        {
          bIsCompatible = false;
        }

        bool bIsSelected = false;
        if (m_Pal.ToLower() == oThm.IndexPal.ToString() &&
          m_Grp.ToLower() == oThm.strGrp.ToLower())
        {
          bIsSelected = true;
        }

        if (bIsCompatible)
        {
        // Image index i is the key's own index, so each item shows the image it was parsed from.
        ListViewItem thmItem = new ListViewItem(oThm.strDesc, i);
        thmItem.Tag = oThm.Tag;
        thmItem.Selected = bIsSelected;
        this.lvIcons.Items.Add(thmItem);
        
      }
    }
    }



    #endregion Private Methods



    #region Public Methods

    /// <summary>
    /// Empty cached values become "X" and "0", the same defaults the selection handler uses. The
    /// list is then rebuilt unfiltered so the saved theme can be preselected.
    /// </summary>
    public override void WizardPageEnter()
    {
      try
      {
        if (!InWorkBench)
        {
          m_Pal = ParamCache.GlobalWizardParams.FindCustomParam("ThemPal");
          if( m_Pal.Length == 0){
            m_Pal = "X";
          }
          m_Grp = ParamCache.GlobalWizardParams.FindCustomParam("ThemGrp");
          if( m_Grp.Length == 0){
            m_Grp = "0";
          }
          LoadThemes("","");
        }
      }
      catch (System.Exception ex)
      {
        ExceptionLogger.PublishCATException(ex);
      }

    }
    public override void WizardPageLeave()
    {
      if (!InWorkBench)
      {
        // ThemPal and ThemGrp are saved whenever the page is left outside design mode, so
        // returning to the page restores the choice.
        ParamCache.GlobalWizardParams.AddCustomParam("ThemPal", m_Pal);
        ParamCache.GlobalWizardParams.AddCustomParam("ThemGrp", m_Grp);

        if (this.Enabled)
        {
          // The four component palettes and groups all receive the same choice, and only while the
          // control is enabled.
          ParamCache.GlobalWizardParams.AddCustomParam("BkgPalette", m_Pal);
        ParamCache.GlobalWizardParams.AddCustomParam("HdrPalette", m_Pal);
        ParamCache.GlobalWizardParams.AddCustomParam("BtnPalette", m_Pal);
        ParamCache.GlobalWizardParams.AddCustomParam("IcoPalette", m_Pal);
        
        ParamCache.GlobalWizardParams.AddCustomParam("BkgGroup", m_Grp);
        ParamCache.GlobalWizardParams.AddCustomParam("HdrGroup", m_Grp);
        ParamCache.GlobalWizardParams.AddCustomParam("BtnGroup", m_Grp);
        ParamCache.GlobalWizardParams.AddCustomParam("IcoGroup", m_Grp);
      }
    }
      
    }

    #endregion


    /// <summary>
    /// Both combo boxes refresh the list with the current text of each, so changing one filter
    /// keeps the other.
    /// </summary>
    private void cmbShow_SelectedIndexChanged(object sender, EventArgs e)
    {
      string ShowPal = cmbSeeFromPal.Text;
      string ShowGrp = cmbSeeFromGrp.Text;
      LoadThemes(ShowPal, ShowGrp);

    }

    private void cmbSeeFrom_SelectedIndexChanged(object sender, EventArgs e)
    {
      string ShowPal = cmbSeeFromPal.Text;
      string ShowGrp = cmbSeeFromGrp.Text;
      LoadThemes(ShowPal, ShowGrp);

    }

    /// <summary>
    /// Each selected item's tag is split on the bar, and palette and group are taken from its
    /// second and third parts. For example, "a|3|shape" gives m_Pal "3" and m_Grp "shape". Tags
    /// without a bar, or with any count other than three non-empty parts, leave the choice
    /// unchanged.
    /// </summary>
    private void lvIcons_SelectedIndexChanged(object sender, EventArgs e)
    {
      ListView.SelectedListViewItemCollection oItems = lvIcons.SelectedItems;

      foreach (ListViewItem obj in oItems)
      {
        string sTag = "";
        try
        {
          // A null tag throws here and leaves sTag empty, so that item is skipped.
          sTag = obj.Tag.ToString();
        }
        catch
        { }
        if (sTag.Length != 0)
        {
          if (sTag.IndexOf("|") != -1)
          {
            string[] sParts = sTag.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            if (sParts.Length == 3)
            {
              m_Pal = sParts[1];
              if(m_Pal.Length==0){
                m_Pal = "X";
              }
              m_Grp = sParts[2];
              if(m_Grp.Length==0){
                m_Grp = "0";
              }
              
            }
          }
        }
      }
    }


  }

  partial class ThemControl
  {
    /// <summary>
    /// IndexPal is compared as text with m_Pal, strPal and strGrp are compared with the filter
    /// texts, and strDesc is shown as the item's caption.
    /// </summary>
    internal int IndexPal = 0;
    internal string strPal = "";
    internal string strGrp = "";
    internal string strDesc = "";
    internal ThemControl(string sKey)
    {
      ParseKey(sKey);
    }
  }
}
