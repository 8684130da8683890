/*
 * Static helpers called from a page's DataGrid event handlers to change header, item and pager
 * rows as they are built. Sort and count state lives in a StateBag supplied by the caller, under
 * keys built from the grid's ID: ID+"SortField", ID+field+"SortDirection" and ID+"GridCount".
 * SortGrid writes the sort keys and ShowSortDirection reads them. AddRecordCountLabel must place a
 * "NumRecords" label in the pager before DisplayRecordCount can fill it. Most steps swallow
 * exceptions, so a missing control leaves the row unchanged.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;


namespace Cyralor.Framework
{
	public class GridUI
	{
		public GridUI()
		{
		}
		/// <summary>
		/// Adds a sort tooltip to each header cell whose first control is a LinkButton. Cells with
		/// no controls or with another control type throw on the index or cast, and the empty catch
		/// skips them.
		/// </summary>
		public static void SetHeaderToolTip(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.WebControls.DataGridItemEventArgs e)
		{
			if (grid.AllowSorting == true && e.Item.ItemType == ListItemType.Header)
			{
				foreach (TableCell c in e.Item.Cells)
				{
					try
					{
						System.Web.UI.WebControls.LinkButton b = (LinkButton)c.Controls[0];
						b.ToolTip = "Sort By " + b.Text;
					}
					catch { }
				}

			}
		}
		/// <summary>
		/// Does nothing unless a row is in edit mode (EditItemIndex is not -1). In that case it
		/// disables the header's sort links and any LinkButton or ImageButton in the first header
		/// cell, and gives each a tooltip saying why.
		/// </summary>
		public static void DisableHeaderRow(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.WebControls.DataGridItemEventArgs e)
		{
			if (e.Item.ItemType == ListItemType.Header)
			{
				if (grid.EditItemIndex != -1)
				{
					if (grid.AllowSorting == true)
					{
						foreach (TableCell c in e.Item.Cells)
						{
							try
							{
								System.Web.UI.WebControls.LinkButton b = (LinkButton)c.Controls[0];
								b.ToolTip = "Sorting is disabled whilst the grid is being edited";
								b.Enabled = false;
							}
							catch { }
						}
					}
					// Only the first header cell is searched for add-record buttons; buttons in
					// other cells stay enabled.
					foreach (System.Web.UI.Control c in e.Item.Cells[0].Controls)
					{
						if (c is LinkButton)
						{
							try
							{
								System.Web.UI.WebControls.LinkButton b = (LinkButton)c;
								b.ToolTip = "Adding new records is disabled whilst the grid is being edited";
								b.Enabled = false;
							}
							catch { }
						}
						if (c is ImageButton)
						{
							try
							{
								System.Web.UI.WebControls.ImageButton b = (ImageButton)c;
								b.ToolTip = "Adding new records is disabled whilst the grid is being edited";
								b.Enabled = false;
							}
							catch { }
						}

					}
				}
			}


		}
		/// <summary>
		/// Appends to any existing onMouseOver and onMouseOut script instead of replacing it, so it
		/// can be combined with SetRowEdit. Header, footer and pager rows are left alone, and
		/// HighlightRow must be defined by the page's client script.
		/// </summary>
		public static void SetRowHover(System.Web.UI.WebControls.DataGridItemEventArgs e)
		{
			try
			{
				if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
				{

					e.Item.Attributes["onMouseOver"] += "HighlightRow(this, true);";
					e.Item.Attributes["onMouseOut"] += "HighlightRow(this, false);";
				}
			}
			catch
			{

			}
		}
		/// <summary>
		/// Makes a data row navigate to URL when clicked. URL is placed between single quotes
		/// exactly as given, and the hover text is appended to onMouseOver in the same way
		/// SetRowHover appends its script.
		/// </summary>
		public static void SetRowEdit(System.Web.UI.WebControls.DataGridItemEventArgs e, string URL)
		{
			try
			{
				if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
				{

					e.Item.Attributes.Add("onClick", "location.href='" + URL + "';");
					e.Item.Attributes["onMouseOver"] += "this.style.cursor='hand';this.title='Click anywhere in this row to select this record.';";
				}
			}
			catch
			{

			}
		}
		/// <summary>
		/// Only when paging is on, adds an empty label with ID "NumRecords" to the pager row's
		/// first cell. DisplayRecordCount later finds this label by that ID and sets its text.
		/// </summary>
		public static void AddRecordCountLabel(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.WebControls.DataGridItemEventArgs e)
		{
			if (grid.AllowPaging == true && e.Item.ItemType == ListItemType.Pager)
			{
				try
				{
					System.Web.UI.WebControls.TableCell tc = (System.Web.UI.WebControls.TableCell)e.Item.Controls[0];
					System.Web.UI.WebControls.Label Info = new System.Web.UI.WebControls.Label();
					Info.ID = "NumRecords";
					Info.CssClass = "GridPagerInfoStyle";
					tc.Controls.Add(Info);
				}
				catch { }
			}
		}
		/// <summary>
		/// Adds a Webdings label to the header cell of the column whose SortExpression equals the
		/// stored sort field. The label's text is "6" when that field's stored direction is "ASC",
		/// and "5" otherwise.
		/// </summary>
		public static void ShowSortDirection(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.StateBag vsBag, System.Web.UI.WebControls.DataGridItemEventArgs e)
		{
			// This is read before the item type is checked, so the key must exist for every item
			// passed in, because ToString on a missing StateBag entry throws.
			string SortField = vsBag[grid.ID + "SortField"].ToString();
			if (e.Item.ItemType == ListItemType.Header)
			{

				System.Web.UI.WebControls.DataGridItem dgi = (DataGridItem)grid.Controls[0].Controls[0];
				{
					System.Web.UI.WebControls.TableCell tc;

					foreach (System.Web.UI.WebControls.DataGridColumn c in grid.Columns)
					{
						if (c.SortExpression != string.Empty && c.SortExpression == SortField)
						{
							// The column's position in grid.Columns is used as the header cell
							// index, so header cells must line up one-to-one with the declared
							// columns.
							tc = e.Item.Cells[grid.Columns.IndexOf(c)];
							if (tc != null)
							{

								System.Web.UI.WebControls.Label sortImage = new System.Web.UI.WebControls.Label();
								sortImage.Font.Name = "Webdings";
								sortImage.CssClass = "GridHeaderStyle";
								if (vsBag[grid.ID + SortField + "SortDirection"].ToString() == "ASC")
								{
									sortImage.Text = "6";
								}
								else
								{
									sortImage.Text = "5";
								}
								try
								{
									tc.Controls.Add(sortImage);

								}
								catch
								{
								}
							}
						}
					}
				}
			}
		}
		/// <summary>
		/// With the TextLinks style it delegates to the label overload. Any other style adds an
		/// image instead: sortaz.gif when the stored direction is "ASC" and sortza.gif otherwise,
		/// with the same key and cell-matching rules.
		/// </summary>
		public static void ShowSortDirection(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.StateBag vsBag, System.Web.UI.WebControls.DataGridItemEventArgs e, Enums.GridStyle GridStyle)
		{
			if (GridStyle == Cyralor.Framework.Enums.GridStyle.TextLinks)
			{
				GridUI.ShowSortDirection(grid, vsBag, e);
			}
			else
			{
				string SortField = vsBag[grid.ID + "SortField"].ToString();
				if (e.Item.ItemType == ListItemType.Header)
				{

					System.Web.UI.WebControls.DataGridItem dgi = (DataGridItem)grid.Controls[0].Controls[0];
					{
						System.Web.UI.WebControls.TableCell tc;

						foreach (System.Web.UI.WebControls.DataGridColumn c in grid.Columns)
						{
							if (c.SortExpression != string.Empty && c.SortExpression == SortField)
							{
								tc = e.Item.Cells[grid.Columns.IndexOf(c)];
								if (tc != null)
								{

									System.Web.UI.WebControls.Image sortImage = new System.Web.UI.WebControls.Image();
									if (vsBag[grid.ID + SortField + "SortDirection"].ToString() == "ASC")
									{
										sortImage.ImageUrl = "\\catimages\\sortaz.gif";
									}
									else
									{
										sortImage.ImageUrl = "\\catimages\\sortza.gif";
									}
									try
									{
										tc.Controls.Add(sortImage);

									}
									catch
									{
									}
								}
							}
						}
					}
				}
			}
		}
		/// <summary>
		/// Builds text from the stored GridCount and writes it into the "NumRecords" label. For
		/// example, Count 25 with PageSize 10 gives eight non-breaking spaces, then "[25 records
		/// found. Use the page numbers to view more records...]". Count 1 gives "[1 record
		/// found.]". A missing or non-numeric count leaves the pager untouched.
		/// </summary>
		public static void DisplayRecordCount(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.StateBag vsBag, EventArgs e)
		{
			if (grid.AllowPaging == true)
			{
				string OutputStr = "";
				try
				{
					int Count = int.Parse(vsBag[grid.ID + "GridCount"].ToString());
					if (Count == 1)
					{
						OutputStr = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;[" + Count.ToString() + " record found.";
					}
					else
					{
						OutputStr = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;[" + Count.ToString() + " records found.";
					}
					if (Count > grid.PageSize)
					{
						OutputStr += " Use the page numbers to view more records...]";
					}
					else
					{
						OutputStr += "]";
					}

					// The last child of the grid's inner table is taken as the pager row, and only
					// a "NumRecords" label found there is updated.
					if (grid.Controls[0].Controls[grid.Controls[0].Controls.Count - 1].FindControl("NumRecords") != null)
					{
						((System.Web.UI.WebControls.Label)grid.Controls[0].Controls[grid.Controls[0].Controls.Count - 1].FindControl("NumRecords")).Text = OutputStr;
					}
				}
				catch
				{
				}

			}
		}
		/// <summary>
		/// Stores the clicked expression as the sort field and flips that field's own stored
		/// direction: "ASC" becomes "DESC", and any other value becomes "ASC". The field's
		/// direction key must already exist, because ToString on a missing entry throws.
		/// </summary>
		public static void SortGrid(System.Web.UI.WebControls.DataGrid grid, System.Web.UI.StateBag vsBag, System.Web.UI.WebControls.DataGridSortCommandEventArgs e)
		{
			vsBag[grid.ID + "SortField"] = e.SortExpression;
			if (vsBag[grid.ID + e.SortExpression + "SortDirection"].ToString() == "ASC")
			{
				vsBag[grid.ID + e.SortExpression + "SortDirection"] = "DESC";
			}
			else
			{
				vsBag[grid.ID + e.SortExpression + "SortDirection"] = "ASC";
			}
			// Returns to the first page, so the re-sorted data is shown from its start.
			grid.CurrentPageIndex = 0;

		}
		/// <summary>
		/// Only on a paged grid with a row in edit mode, disables every LinkButton in every cell of
		/// the table's last row (taken as the pager) and sets a tooltip explaining why. Other
		/// control types are left unchanged.
		/// </summary>
		public static void DisablePagerRow(System.Web.UI.WebControls.DataGrid grid, EventArgs e)
		{
			if (grid.AllowPaging == true && grid.EditItemIndex != -1)
			{
				System.Web.UI.WebControls.DataGridItem dgi = (DataGridItem)grid.Controls[0].Controls[grid.Controls[0].Controls.Count - 1];
				for (int j = 0; j < dgi.Cells.Count; j++)
				{
					for (int i = 0; i < dgi.Cells[j].Controls.Count; i++)
					{
						try
						{
							System.Web.UI.Control c = dgi.Cells[j].Controls[i];
							if (c is LinkButton)
							{
								System.Web.UI.WebControls.LinkButton b = (LinkButton)c;
								b.ToolTip = "Paging is disabled whilst the grid is being edited";
								b.Enabled = false;
							}
						}
						catch { }
					}
				}
			}

		}
	}
}
