using System;
using System.Collections.Generic;
using System.Drawing;
using System.Web;
using System.Xml;

using PelnoBex.BaseServices.ConnectionAccess;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;

namespace PelnoBex.BaseServices.UserControls
{
    public partial class CATConnectionDataGrid : CATBaseUserControl
    {
        bool readOnly = false;
        System.Windows.Forms.Button btnRefresh;
        private System.Windows.Forms.ProgressBar progressBar;
        private System.Windows.Forms.Label label1;
        System.Windows.Forms.Label lblProgress;
        System.Windows.Forms.DataGrid dataGrid1;

        public string CaptionText
        {
			get { return _captionText; }
			set
			{
                _captionText = value;
                if (dataGrid1 != null)
                {
                    dataGrid1.CaptionText = value;
                }
            }
        }
        public bool CaptionVisible
        {
			get { return _captionVisible; }
			set
			{
                _captionVisible = value;
                if (dataGrid1 != null)
                {
                    dataGrid1.CaptionVisible = value;
                }
            }
        }


        public bool ReadOnly
        {
			get { return readOnly; }
			set
			{
                readOnly = value;
                if (dataGrid1 != null)
                {
                    dataGrid1.ReadOnly = value;
                }
            }

        }


        private string _captionText = "";
        private bool _captionVisible = true;

        public CATConnectionDataGrid(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm)
            : base(objRootForm)
        {
            try
            {
                InitializeComponent();
                SetDefaultPropertyValues(null);

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }


        public CATConnectionDataGrid(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm)
            : base(objRootForm)
        {
            try
            {
                InitializeComponent();
                SetDefaultPropertyValues(XmlControlNode);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        void SetDefaultPropertyValues(XmlNode node)
        {
            SetBaseDefaultPropertyValues();
            if (node != null)
            {
                SetCATBaseUserControlParams(node);
                SetValuesFromXml();
            }

        }

        void SetBaseDefaultPropertyValues()
        {
            this.Enabled = true;
            this.Left = 0;
            this.Top = 0;

            this.Name = "";
            this.Width = 0;
            this.Height = 0;
            if (!InWorkBench)
            {
                this.Tag = "";
            }
            this.Visible = true;
            CaptionText = "";
            CaptionVisible = false;
            ReadOnly = false;

        }

        void SetValuesFromXml()
        {
            try
            {
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CAPTIONTEXT))
                {
                    CaptionText = GetControlTagValueString(XmlConstants.XML_POC_NODE_CAPTIONTEXT);
                }

                if (ControlTagExists(XmlConstants.XML_POC_NODE_CAPTIONVISIBLE))
                {
                    CaptionVisible = GetControlTagValueBool(XmlConstants.XML_POC_NODE_CAPTIONVISIBLE);
                }

                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_ENABLED))
                {
                    this.Enabled = GetControlTagValueBool(XmlConstants.XML_POC_NODE_CONTROL_ENABLED);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_LEFT))
                {
                    this.Left = GetControlTagValueInt(XmlConstants.XML_POC_NODE_CONTROL_LEFT);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_TOP))
                {
                    this.Top = GetControlTagValueInt(XmlConstants.XML_POC_NODE_CONTROL_TOP);
                }

                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_NAME))
                {
                    this.Name = GetControlTagValueString(XmlConstants.XML_POC_NODE_CONTROL_NAME);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_READONLY))
                {
                    ReadOnly = GetControlTagValueBool(XmlConstants.XML_POC_NODE_READONLY);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_WIDTH))
                {
                    this.Width = GetControlTagValueInt(XmlConstants.XML_POC_NODE_CONTROL_WIDTH);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_HEIGHT))
                {
                    this.Height = GetControlTagValueInt(XmlConstants.XML_POC_NODE_CONTROL_HEIGHT);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_TAG))
                {
                    this.Tag = GetControlTagValueString(XmlConstants.XML_POC_NODE_CONTROL_TAG);
                }
                if (ControlTagExists(XmlConstants.XML_POC_NODE_CONTROL_VISIBLE))
                {
                    this.Visible = GetControlTagValueBool(XmlConstants.XML_POC_NODE_CONTROL_VISIBLE);
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }



        }




        #region Component Designer generated code


        void InitializeComponent()
        {
            this.dataGrid1 = new System.Windows.Forms.DataGrid();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.label1 = new System.Windows.Forms.Label();
            this.lblProgress = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.dataGrid1)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGrid1
            // 
            this.dataGrid1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGrid1.DataMember = "";
            this.dataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.dataGrid1.Location = new System.Drawing.Point(0, 0);
            this.dataGrid1.Name = GlobalResource.WizardDBDataGrid_Control_Name ;
            this.dataGrid1.Size = new System.Drawing.Size(787, 425);
            this.dataGrid1.TabIndex = 0;
            this.dataGrid1.MouseUp += new System.Windows.Forms.MouseEventHandler(this.dataGrid1_MouseUp);
            // 
            // btnRefresh
            // 
            this.btnRefresh.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.btnRefresh.Location = new System.Drawing.Point(296, 431);
            this.btnRefresh.Name = GlobalResource.WizardDBbtnRefresh_Control_Name;
            this.btnRefresh.Size = new System.Drawing.Size(183, 23);
            this.btnRefresh.TabIndex = 1;
            this.btnRefresh.Text = "Refresh Connection String List";
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // progressBar
            // 
            this.progressBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.progressBar.Location = new System.Drawing.Point(3, 478);
            this.progressBar.Name = GlobalResource.WizardDBProgessBar_Control_Name;
            this.progressBar.Size = new System.Drawing.Size(784, 21);
            this.progressBar.TabIndex = 2;
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(3, 456);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(51, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "Progress:";
            // 
            // lblProgress
            // 
            this.lblProgress.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblProgress.Location = new System.Drawing.Point(60, 456);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new System.Drawing.Size(727, 13);
            this.lblProgress.TabIndex = 4;
            // 
            // ConnectionDataGrid
            // 
            this.Controls.Add(this.lblProgress);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.progressBar);
            this.Controls.Add(this.btnRefresh);
            this.Controls.Add(this.dataGrid1);
            this.Name = GlobalResource.WizardDBDataGridUserCntrl_Name;
            this.Load += new System.EventHandler(this.ConnectionDataGrid_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGrid1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }


        #endregion

    }
}
