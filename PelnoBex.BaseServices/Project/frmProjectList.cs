/*
 * Lists saved configuration snapshots from a SQL table reached over OLE DB, and lets the user load
 * one into the global wizard parameter cache or merge parameters from an XML file. The constructor
 * reads the connection strings from the local-machine registry. Load then calls GetScreenData,
 * which clears the filter, runs Search and, if a view was bound, attaches a table style and sets
 * column headers and widths. Search rebuilds the query from the filter text on every call and
 * rebinds the grid. Clicking a row passes column 0 and the same connection string to the cache
 * loader and closes the form; errors are logged through ExceptionLogger rather than shown.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Xml.XPath;
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.SQLRepository;
	
namespace PelnoBex.BaseServices.Project 
{
	//----------------------------------------------
	// Project List screen
	//	Displays a list of available projects
	//----------------------------------------------
	public class frmProjectList : System.Windows.Forms.Form
	{
		
		// Constructor & Destructors -------------------
		string connectionString;
		string connectionStringMSAccess;
		private System.Windows.Forms.Button btnSearch;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.DataGrid dgProjects;
		/// <summary>
		/// Search matches its text as a substring of UNIQUE_NAME; blank or whitespace-only text
		/// lists every row.
		/// </summary>
		private System.Windows.Forms.TextBox txtTXMLFilter;
		private System.Windows.Forms.Label lblFilter;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.RadioButton radMPCWeb;
		private System.Windows.Forms.Button btnLoad;
		private System.Windows.Forms.RadioButton radLocal;
		private System.ComponentModel.Container components;
		
		public frmProjectList()
		{
			try 
			{
				InitializeComponent();
				// Both strings default to empty when the registry value is missing; an empty
				// connection string then makes Search fail, and that failure is only logged.
				connectionString = RegistryAccessor.GetLocalMachineStringValueWithDefault(WizardConstants.REGISTRY_CURRENT + WizardConstants.REGISTRY_SQLCACHE_CONNSTRING, "");
				connectionStringMSAccess = RegistryAccessor.GetLocalMachineStringValueWithDefault(WizardConstants.REGISTRY_CURRENT_PERSONAL + WizardConstants.REGISTRY_SQLCACHE_BCACHE_CONNSTRING, "");
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}
		
		protected override void Dispose( bool disposing )
		{
			try 
			{
				// Without braces the two ifs nest, so base.Dispose runs whatever the value of
				// disposing.
				if (disposing)
				if(components != null)
				{
					components.Dispose();
				}
				base.Dispose( disposing );
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}
		
		// Private Functions ---------------------------------------
		void InitializeComponent()
		{
			this.btnSearch = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.dgProjects = new System.Windows.Forms.DataGrid();
			this.txtTXMLFilter = new System.Windows.Forms.TextBox();
			this.lblFilter = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.radMPCWeb = new System.Windows.Forms.RadioButton();
			this.radLocal = new System.Windows.Forms.RadioButton();
			this.btnLoad = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.dgProjects)).BeginInit();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// btnSearch
			// 
			this.btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnSearch.BackColor = System.Drawing.SystemColors.Control;
			this.btnSearch.Cursor = System.Windows.Forms.Cursors.Default;
			this.btnSearch.Location = new System.Drawing.Point(362, 475);
			this.btnSearch.Name = "btnSearch";
			this.btnSearch.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.btnSearch.Size = new System.Drawing.Size(81, 23);
			this.btnSearch.TabIndex = 11;
			this.btnSearch.Text = "Search";
			this.btnSearch.UseVisualStyleBackColor = false;
			this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.BackColor = System.Drawing.SystemColors.Control;
			this.btnClose.Cursor = System.Windows.Forms.Cursors.Default;
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(484, 475);
			this.btnClose.Name = "btnClose";
			this.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.btnClose.Size = new System.Drawing.Size(81, 23);
			this.btnClose.TabIndex = 12;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = false;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// dgProjects
			// 
			this.dgProjects.AllowSorting = false;
			this.dgProjects.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.dgProjects.CaptionVisible = false;
			this.dgProjects.DataMember = "";
			this.dgProjects.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.dgProjects.Location = new System.Drawing.Point(8, 45);
			this.dgProjects.Name = "dgProjects";
			this.dgProjects.ReadOnly = true;
			this.dgProjects.Size = new System.Drawing.Size(688, 414);
			this.dgProjects.TabIndex = 9;
			this.dgProjects.MouseUp += new System.Windows.Forms.MouseEventHandler(this.dgProjects_DblClick);
			// 
			// txtTXMLFilter
			// 
			this.txtTXMLFilter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.txtTXMLFilter.BackColor = System.Drawing.SystemColors.Window;
			this.txtTXMLFilter.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtTXMLFilter.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtTXMLFilter.Location = new System.Drawing.Point(136, 16);
			this.txtTXMLFilter.MaxLength = 0;
			this.txtTXMLFilter.Name = "txtTXMLFilter";
			this.txtTXMLFilter.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.txtTXMLFilter.Size = new System.Drawing.Size(556, 20);
			this.txtTXMLFilter.TabIndex = 4;
			// 
			// lblFilter
			// 
			this.lblFilter.BackColor = System.Drawing.SystemColors.Control;
			this.lblFilter.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblFilter.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblFilter.Location = new System.Drawing.Point(8, 16);
			this.lblFilter.Name = "lblFilter";
			this.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.lblFilter.Size = new System.Drawing.Size(121, 17);
			this.lblFilter.TabIndex = 3;
			this.lblFilter.Text = "Project Name";
			// 
			// groupBox1
			// 
			this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.groupBox1.Controls.Add(this.radMPCWeb);
			this.groupBox1.Controls.Add(this.radLocal);
			this.groupBox1.Location = new System.Drawing.Point(354, 45);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(25, 30);
			this.groupBox1.TabIndex = 13;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "List Type";
			this.groupBox1.Visible = false;
			// 
			// radLocal
			// 
			this.radLocal.Checked = true;
			this.radLocal.Location = new System.Drawing.Point(8, 24);
			this.radLocal.Name = "radLocal";
			this.radLocal.Size = new System.Drawing.Size(136, 16);
			this.radLocal.TabIndex = 0;
			this.radLocal.TabStop = true;
			this.radLocal.Text = "Local Projects";
			this.radLocal.CheckedChanged += new System.EventHandler(this.radLocal_CheckedChanged);
			// 
			// radMPCWeb
			// 
			this.radMPCWeb.Location = new System.Drawing.Point(8, 48);
			this.radMPCWeb.Name = "radMPCWeb";
			this.radMPCWeb.Size = new System.Drawing.Size(144, 16);
			this.radMPCWeb.TabIndex = 1;
			this.radMPCWeb.Text = "MPC Website Projects";
			this.radMPCWeb.CheckedChanged += new System.EventHandler(this.radMPCWeb_CheckedChanged);
			// 
			// btnLoad
			// 
			this.btnLoad.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnLoad.Location = new System.Drawing.Point(615, 475);
			this.btnLoad.Name = "btnLoad";
			this.btnLoad.Size = new System.Drawing.Size(81, 23);
			this.btnLoad.TabIndex = 14;
			this.btnLoad.Text = "Load Params";
			this.btnLoad.Click += new System.EventHandler(this.btnLoad_Click);
			// 
			// frmProjectList
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.AutoScroll = true;
			this.CancelButton = this.btnClose;
			this.ClientSize = new System.Drawing.Size(704, 510);
			this.Controls.Add(this.btnLoad);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.dgProjects);
			this.Controls.Add(this.btnSearch);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.lblFilter);
			this.Controls.Add(this.txtTXMLFilter);
			this.Name = "frmProjectList";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Available Projects";
			this.Load += new System.EventHandler(this.frmProjectList_Load);
			((System.ComponentModel.ISupportInitialize)(this.dgProjects)).EndInit();
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		
		/// <summary>
		/// Called only from the Load handler, so the table style below is added once.
		/// </summary>
		private void GetScreenData()
		{
			try 
			{
				//----------------------------------------------
				// Filter nad Search button.
				//----------------------------------------------
				txtTXMLFilter.Text = "";
				// Search reads this text box, so clearing it first makes the opening list
				// unfiltered.
				Search();

				// DataSource stays null when Search failed, for example on an empty connection
				// string, and then the styling is skipped.
				if(dgProjects.DataSource != null &&
					((DataView)dgProjects.DataSource).Table != null)
				{
					//----------------------------------------------
					// Set Table Heading.
					//----------------------------------------------
					DataGridTableStyle DGTS=new DataGridTableStyle();
					// The grid style and column formatting are applied only when Search produced a
					// bound view. The style is mapped to the loaded table, so the grid fills in its
					// column styles.
					DGTS.MappingName=((DataView)dgProjects.DataSource).Table.TableName;
					// Adding a second style with the same mapping name throws, so this path must
					// run only once per form; it runs from Load, which fires once.
					dgProjects.TableStyles.Add(DGTS);
					FormatGridColumns();
				}
			}   
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}

		//----------------------------------------------
		// Set Datagrid Header Properties.
		//----------------------------------------------
		private void FormatGridColumns()
		{
			DataGridColumnStyle TS;
			// Fill on an unnamed DataSet names its table "Table", so this looks up the style
			// GetScreenData mapped to that name. This method has no catch of its own, so a failure
			// here is logged by GetScreenData.
			DataGridTableStyle dGTStyle=dgProjects.TableStyles[((DataView)dgProjects.DataSource).Table.TableName];

			//----------------------------------------------
			// Column 1 : content_name
			//----------------------------------------------
			TS=dGTStyle.GridColumnStyles["content_name"];
			TS.HeaderText="View Parameters";
			// A width of 0 hides the name column while keeping it readable by cell index 0 in the
			// grid click handler.
			TS.Width=0;
			TS.ReadOnly=true;
			
			//----------------------------------------------
			// Column 2 : tag_identifier
			//----------------------------------------------
			TS=dGTStyle.GridColumnStyles["tag_identifier"];
			// tag_identifier carries the table's DB_TYPE column, through the alias in Search's
			// query.
			TS.HeaderText="Project Name";
			TS.Width=150;
			TS.ReadOnly=true;

			//----------------------------------------------
			// Column 3 : tx_config_xml
			//----------------------------------------------
			TS=dGTStyle.GridColumnStyles["tx_config_xml"];
			TS.HeaderText="Config XML";
			TS.Width=390;
			TS.ReadOnly=true;

			//----------------------------------------------
			// Column 4 : DB_TYPE
			//----------------------------------------------
			TS=dGTStyle.GridColumnStyles["DB_TYPE"];
			// This column shows the constant the query selects as DB_TYPE, which is the same on
			// every row.
			TS.HeaderText="DB Type";
			TS.Width=100;
			TS.ReadOnly=true;
		}

		
		/// <summary>
		/// Each call opens a new connection, rebuilds the SQL from the current filter text and
		/// replaces the grid's DataSource. On error the exception is logged and the previous
		/// binding stays in place.
		/// </summary>
		public void Search() 
		{
			try 
			{
				//----------------------------------------------
				// TXML filter.
				//----------------------------------------------
				string WHEREClause = "";
				// Trim is used only for the emptiness test; the text itself goes in untrimmed, so
				// a filter of " ab" searches for "% ab%".
				if(txtTXMLFilter.Text.Trim()!="")
				{
					// Quotes are doubled before the filter text is placed inside the LIKE pattern.
					WHEREClause +=" AND UNIQUE_NAME LIKE '%" + txtTXMLFilter.Text.Replace("'", "''") + "%'" ;
				
				}
				
				//----------------------------------------------
				// SQL Query.
				//----------------------------------------------
				string strSQL = @" SELECT ";
				// content_name carries SNAPSHOT_NAME and must stay the first selected column,
				// because the click handler reads cell index 0.
				strSQL += @" cf.SNAPSHOT_NAME as content_name, ";
				strSQL += @" DB_TYPE as tag_identifier, ";
				strSQL += @" tx_config_xml, ";
				// Fixed placeholder columns are returned so the grid always sees the same column
				// set.
				strSQL += @" convert(DATETIME,'2001-01-01',111) as timestamp, 'XMLASCII' as DB_TYPE ";
				strSQL += @" FROM CAT_TOOL_CONFIGURATIONS cf WHERE 1=1 ";
				
				// Worked example: the filter ab'c gives " AND UNIQUE_NAME LIKE '%ab''c%'". After
				// Substring(4) this is " UNIQUE_NAME LIKE '%ab''c%'", which is appended after "
				// AND " to the WHERE 1=1 base.
				if (WHEREClause.Trim() != "") 
				{
					// Substring(4) strips the leading " AND" from the clause, and another AND is
					// put back in front of it below.
					if (WHEREClause.Length >= 5)
					{
						WHEREClause = WHEREClause.Substring(4);
					}
					strSQL += @" AND " + WHEREClause;
				}
				
				strSQL += @" ";
				
				//----------------------------------------------
				// Connection.
				//----------------------------------------------
				OleDbConnection dbConnection=new OleDbConnection(connectionString);
				// If Open or Fill throws, the catch below logs it and Close is not reached.
				dbConnection.Open();
				OleDbDataAdapter dbDataAdapter=new OleDbDataAdapter(strSQL, dbConnection);
				DataSet dsResult=new DataSet();
				dbDataAdapter.Fill(dsResult);
				dbConnection.Close();

				//----------------------------------------------
				// Data Grid.
				//----------------------------------------------
				if(dsResult.Tables.Count>0)
				{
					DataView dataView=dsResult.Tables[0].DefaultView;
					dgProjects.DataSource=dataView;
					try 
					{
						// The binding is attempted against a "content" table, which this query
						// does not produce; the failure is swallowed and the earlier DataSource
						// stays in effect.
						dgProjects.SetDataBinding(dsResult, "content");
					} 
					catch
					{
						
					}
				}
				
			}
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}
		
		//-------------------------
		// Event Handler Functions
		//-------------------------
		
		// Event Handlers ------------------------------------------
		private void btnSearch_Click(object sender, System.EventArgs e)
		{
			try 
			{
				Search();
			}
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}
		
		private void btnClose_Click(object sender, System.EventArgs e)
		{
			try 
			{
				// Esc also reaches this button through CancelButton, and its Cancel DialogResult
				// closes a modal form on its own.
				Close();
			}
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Load fires once per form, which GetScreenData relies on when it adds its table style.
		/// </summary>
		private void frmProjectList_Load(object sender, System.EventArgs e)
		{
			try 
			{
				GetScreenData();
			}
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}
		
		private void btnLoad_Click(object sender, System.EventArgs e)
		{
			// Unlike the other handlers, this one has no try/catch, so an exception from the merge
			// is not logged here.
			OpenFileDialog dialog = new OpenFileDialog();
			
			dialog.Filter = "XML Files|*.xml"; 
			dialog.FilterIndex = 1 ;
			// A cancelled dialog leaves FileName empty, and that case returns below.
			dialog.ShowDialog();
			
			string FileName = dialog.FileName;
			
			if (FileName == "") 
			{ 
				return;  
			}
			
			// Merges the file into the shared cache that a row click also fills; the form stays
			// open afterwards.
			Parameters.ParamCache.GlobalWizardParams.DeserializeParametersWithMerge( FileName );
		}
		
		/// <summary>
		/// Search reads neither radio button, so a change in List Type reruns the same query.
		/// </summary>
		private void radLocal_CheckedChanged(object sender, System.EventArgs e)
		{
			Search();	
		}

		private void radMPCWeb_CheckedChanged(object sender, System.EventArgs e)
		{
			Search();	
		}

		/// <summary>
		/// Wired to MouseUp, so a single click loads the project; only clicks on cells or row
		/// headers act.
		/// </summary>
		private void dgProjects_DblClick(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try 
			{
				Point pointClicked = new Point(e.X,e.Y);
				// e.X and e.Y are grid client coordinates, as HitTest expects, because the event
				// comes from the grid itself.
				DataGrid.HitTestInfo htInfo = dgProjects.HitTest(pointClicked);

				if (htInfo.Type == DataGrid.HitTestType.Cell    ||
					htInfo.Type == DataGrid.HitTestType.RowHeader)
				{
					// Column 0 is content_name, the snapshot name, passed on as the unique name.
					string UNIQUE_NAME = dgProjects[htInfo.Row,0].ToString();
					dgProjects.Enabled = false;
					// Lets the disabled grid repaint before the blocking load starts.
					Application.DoEvents();
					this.Cursor = Cursors.WaitCursor;
					// The snapshot is loaded from the same database the list came from, using the
					// connection string read from the registry.
					Parameters.ParamCache.GlobalWizardParams.DeserializeParametersSQL( connectionString, UNIQUE_NAME );
					this.Cursor = Cursors.Default;
					// On failure the exception is logged and the grid stays disabled with the wait
					// cursor showing.
					Close();
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}

	}
}
