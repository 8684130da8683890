/*
 * Tests of the web helpers. They cover export of a DataSet as delimited text to a file or to the
 * HTTP response, formatting of an exception as HTML, session-backed state of marked fields and
 * keyed properties, the DataGrid sort, header, row and pager helpers, and the FileSaver upload
 * control. Tests that need ASP.NET first call WebHost.Init, and those that use the session or the
 * response set HttpContext.Current themselves. FileSaver tests post a real multipart request
 * through HostPage, so ProcessFile runs during the page's Load.
 */
using System;
using System.Data;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Cyralor.Framework.Web;
using Xunit;

namespace Cyralor.Framework.Tests
{
	public class DataSetTextFileTests : IDisposable
	{
		/// <summary>
		/// GetTempFileName creates an empty file for each test instance, and Dispose removes it
		/// after the test.
		/// </summary>
		private readonly string path = Path.GetTempFileName();

		public void Dispose()
		{
			File.Delete(path);
		}

		private static DataSet NewDataSet()
		{
			DataTable table = new DataTable("t");
			table.Columns.Add("Name", typeof(string));
			table.Columns.Add("Note", typeof(string));
			table.Columns.Add("Photo", typeof(byte[]));
			// The Note text holds double quotes and the Photo column is binary, covering quote
			// escaping and non-text columns.
			table.Rows.Add("Ann", "say \"hi\"", new byte[] { 1 });
			DataSet ds = new DataSet();
			ds.Tables.Add(table);
			return ds;
		}

		[Fact]
		public void DataSetToCSVFile_writes_a_quoted_header_and_rows()
		{
			DataSetTextFile.DataSetToCSVFile(NewDataSet(), path, true);
			string nl = Environment.NewLine;
			// Inner quotes are doubled, and the byte[] cell is written as its ToString text,
			// "System.Byte[]".
			Assert.Equal("\"Name\",\"Note\",\"Photo\"" + nl + "\"Ann\",\"say \"\"hi\"\"\",\"System.Byte[]\"" + nl, File.ReadAllText(path));
		}

		[Fact]
		public void DataSetToTextFile_ends_lines_with_the_given_delimiter()
		{
			DataSet ds = NewDataSet();
			ds.Tables[0].Columns.Remove("Photo");
			// There is no header, values sit in single quotes with ";" between them, and each line
			// ends with "\r\n"; double quotes inside a value stay as they are because the
			// qualifier is the single quote.
			DataSetTextFile.DataSetToTextFile(ds, path, false, "'", ";", "\r\n");
			Assert.Equal("'Ann';'say \"hi\"'\r\n", File.ReadAllText(path));
		}

		[Fact]
		public void DataSetToWebCSVFile_sends_an_attachment_without_binary_columns()
		{
			WebHost.Init();
			StringWriter output = new StringWriter();
			HttpContext.Current = new HttpContext(new HttpRequest("export.aspx", "http://localhost/export.aspx", ""), new HttpResponse(output));
			DataSetTextFile.DataSetToWebCSVFile(NewDataSet(), "people.csv", true);
			// Flush pushes the buffered body into the StringWriter; without it the output could
			// still be empty when read.
			HttpContext.Current.Response.Flush();

			string nl = Environment.NewLine;
			// Photo is dropped, so only the two string columns appear.
			Assert.Equal("\"Name\",\"Note\"" + nl + "\"Ann\",\"say \"\"hi\"\"\"" + nl, output.ToString());
		}

		[Fact]
		public void DataSetToWebCSVFile_reports_an_empty_data_set_to_the_caller()
		{
			WebHost.Init();
			HttpContext.Current = new HttpContext(new HttpRequest("export.aspx", "http://localhost/export.aspx", ""), new HttpResponse(new StringWriter()));

			// Assert.Throws requires the exact type, so this is a plain Exception and not a
			// subclass.
			Exception error = Assert.Throws<Exception>(() => DataSetTextFile.DataSetToWebCSVFile(new DataSet(), "people.csv", true));
			Assert.Equal("DataSet is empty", error.Message);
		}
	}

	public class WebFormUtilsTests
	{
		[Fact]
		public void FormatException_lists_source_message_and_stack()
		{
			Exception caught = null;
			try { throw new InvalidOperationException("broken"); } catch (Exception ex) { caught = ex; }
			string text = WebFormUtils.FormatException(caught);
			Assert.StartsWith("The System has thrown the following exception:<br>", text);
			// Source names the assembly in which the exception was thrown, here the test assembly.
			Assert.Contains("Source: Cyralor.Framework.Tests<br>", text);
			Assert.Contains("Message: broken<br>", text);
			Assert.Contains("Stack Trace:", text);
		}
	}

	public class StateTests
	{
		private class Screen
		{
			/// <summary>
			/// Only fields marked Persist are kept; this one is private, so the persister must read
			/// non-public fields as well.
			/// </summary>
			[Persist] private int pageIndex;
			[Persist] public string Filter;
			private string notKept;

			public int PageIndex { get { return pageIndex; } set { pageIndex = value; } }
			public string NotKept { get { return notKept; } set { notKept = value; } }
		}

		private class Counter
		{
			public int Count
			{
				// State.set and State.get take no key; the second test shows that the key is the
				// class's full name and the property name.
				set { State.set(value); }
				get { return (int)State.get(); }
			}
		}

		[Fact]
		public void Persister_keeps_the_marked_fields_in_the_session()
		{
			WebHost.Init();
			// A new session for each test keeps values from earlier tests out.
			WebHost.NewSessionContext();
			Screen first = new Screen();
			first.PageIndex = 3;
			first.Filter = "open";
			first.NotKept = "x";
			Persister.SaveState(first);

			Screen second = new Screen();
			Persister.LoadState(second);

			Assert.Equal(3, second.PageIndex);
			Assert.Equal("open", second.Filter);
			// notKept has no Persist mark, so the new instance keeps its null.
			Assert.Null(second.NotKept);
		}

		[Fact]
		public void State_keys_a_property_by_its_class_and_name()
		{
			WebHost.Init();
			WebHost.NewSessionContext();
			new Counter().Count = 5;

			// A second instance reads the same value, so the value belongs to the session and not
			// to the object.
			Assert.Equal(5, new Counter().Count);
			Assert.Equal(5, State.get(typeof(Counter).FullName, "Count"));
		}
	}

	public class GridUITests
	{
		public GridUITests()
		{
			WebHost.Init();
		}

		private static DataGridItem NewHeader(params string[] sortLinks)
		{
			// Index -1 with the Header type matches a grid's header row; each cell holds one
			// LinkButton, like a sortable column header.
			DataGridItem header = new DataGridItem(-1, -1, ListItemType.Header);
			foreach (string text in sortLinks)
			{
				TableCell cell = new TableCell();
				LinkButton link = new LinkButton();
				link.Text = text;
				cell.Controls.Add(link);
				header.Cells.Add(cell);
			}
			return header;
		}

		[Fact]
		public void SortGrid_flips_the_direction_of_the_expression_and_goes_to_the_first_page()
		{
			DataGrid grid = new DataGrid();
			grid.ID = "g";
			grid.AllowPaging = true;
			grid.CurrentPageIndex = 2;
			StateBag bag = new StateBag();
			// State keys begin with the grid ID "g", and the direction key also holds the sort
			// expression.
			bag["gNameSortDirection"] = "ASC";
			DataGridCommandEventArgs command = new DataGridCommandEventArgs(null, null, new CommandEventArgs("Sort", "Name"));

			GridUI.SortGrid(grid, bag, new DataGridSortCommandEventArgs(null, command));

			Assert.Equal("Name", bag["gSortField"]);
			// ASC flips to DESC, and page index 2 goes back to 0.
			Assert.Equal("DESC", bag["gNameSortDirection"]);
			Assert.Equal(0, grid.CurrentPageIndex);
		}

		[Fact]
		public void SetHeaderToolTip_names_the_sort_column()
		{
			DataGrid grid = new DataGrid();
			grid.AllowSorting = true;
			DataGridItem header = NewHeader("Name");
			// A second cell without a LinkButton has to be passed over without error.
			header.Cells.Add(new TableCell());

			GridUI.SetHeaderToolTip(grid, new DataGridItemEventArgs(header));

			Assert.Equal("Sort By Name", ((LinkButton)header.Cells[0].Controls[0]).ToolTip);
		}

		[Fact]
		public void DisableHeaderRow_disables_sorting_and_adding_while_a_row_is_edited()
		{
			DataGrid grid = new DataGrid();
			grid.AllowSorting = true;
			// An edit index other than -1 means a row is being edited, which is what triggers the
			// disabling.
			grid.EditItemIndex = 0;
			DataGridItem header = NewHeader("Name");
			ImageButton add = new ImageButton();
			header.Cells[0].Controls.Add(add);

			GridUI.DisableHeaderRow(grid, new DataGridItemEventArgs(header));

			Assert.False(((LinkButton)header.Cells[0].Controls[0]).Enabled);
			Assert.False(add.Enabled);
			Assert.Equal("Adding new records is disabled whilst the grid is being edited", add.ToolTip);
		}

		[Fact]
		public void SetRowHover_and_SetRowEdit_both_add_their_handlers()
		{
			DataGridItem row = new DataGridItem(0, 0, ListItemType.Item);
			GridUI.SetRowHover(new DataGridItemEventArgs(row));
			// The two calls set different attributes, so the second leaves the first in place.
			GridUI.SetRowEdit(new DataGridItemEventArgs(row), "edit.aspx?id=1");

			Assert.Equal("HighlightRow(this, true);this.style.cursor='hand';this.title='Click anywhere in this row to select this record.';", row.Attributes["onMouseOver"]);
			Assert.Equal("location.href='edit.aspx?id=1';", row.Attributes["onClick"]);
		}

		[Fact]
		public void The_pager_shows_the_record_count()
		{
			DataTable table = new DataTable();
			table.Columns.Add("Name");
			table.Rows.Add("a");
			table.Rows.Add("b");
			table.Rows.Add("c");
			DataGrid grid = new DataGrid();
			grid.ID = "g";
			grid.AllowPaging = true;
			// Three rows with a page size of 2 make two pages, so the pager row is shown.
			grid.PageSize = 2;
			// AddRecordCountLabel runs for every item the grid creates, the pager included.
			grid.ItemCreated += delegate(object sender, DataGridItemEventArgs e) { GridUI.AddRecordCountLabel(grid, e); };
			grid.DataSource = table;
			grid.DataBind();
			StateBag bag = new StateBag();
			// The count is read from the state bag under the grid ID plus "GridCount", not from
			// the data.
			bag["gGridCount"] = "3";

			GridUI.DisplayRecordCount(grid, bag, EventArgs.Empty);

			// grid.Controls[0] is the grid's table; its last row is the bottom pager, which holds
			// the NumRecords label.
			Label info = (Label)grid.Controls[0].Controls[grid.Controls[0].Controls.Count - 1].FindControl("NumRecords");
			Assert.Equal("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;[3 records found. Use the page numbers to view more records...]", info.Text);
		}
	}

	public class FileSaverTests : IDisposable
	{
		/// <summary>
		/// Each test instance gets its own upload folder inside the web application's folder.
		/// </summary>
		private readonly string folder = Path.Combine(WebHost.AppPath, "uploads-" + Guid.NewGuid().ToString("N"));

		public FileSaverTests()
		{
			WebHost.Init();
			Directory.CreateDirectory(folder);
		}

		public void Dispose()
		{
			Directory.Delete(folder, true);
			// One test writes a file named after this folder directly into AppPath, so files
			// starting with the folder's name are removed too.
			foreach (string file in Directory.GetFiles(WebHost.AppPath, Path.GetFileName(folder) + "*")) File.Delete(file);
		}

		private FileSaver NewSaver()
		{
			FileSaver saver = new FileSaver();
			saver.ID = "photo";
			saver.SaveDirectory = folder;
			return saver;
		}

		[Fact]
		public void ProcessFile_saves_the_upload_and_records_the_saved_name_as_the_current_file()
		{
			FileSaver saver = NewSaver();
			string saved = null;
			// HostPage runs the delegate during Load, after the posted form has been read, and
			// stores any exception in Error instead of letting it escape.
			HostPage page = new HostPage(saver, delegate { saved = saver.ProcessFile(); });

			// The file field is named "FileSaver_fleinput-" plus the control's ID, which is the
			// name ProcessFile looks for.
			WebHost.Post(page, new string[0], "FileSaver_fleinput-photo", "a.txt", "hello");

			Assert.Null(page.Error);
			// With names managed automatically, the saved name is the uploaded name behind a
			// prefix, and it also becomes ExistingFile.
			Assert.Equal("fsvid1-a.txt", saved);
			Assert.Equal("fsvid1-a.txt", saver.ExistingFile);
			// The file name is joined to the folder with a backslash, as on Windows.
			Assert.Equal("hello", File.ReadAllText(folder + "\\" + saved));
		}

		[Fact]
		public void ProcessFile_refuses_a_file_type_not_allowed()
		{
			FileSaver saver = NewSaver();
			// Only the listed extensions are allowed, and a.txt is not among them.
			saver.FileTypes = "pdf,doc";
			HostPage page = new HostPage(saver, delegate { saver.ProcessFile(); });

			WebHost.Post(page, new string[0], "FileSaver_fleinput-photo", "a.txt", "hello");

			Assert.Equal("Incorrect File Type - Allowed types are: pdf,doc", page.Error.Message);
		}

		[Fact]
		public void ProcessFile_with_no_file_types_set_refuses_a_server_page()
		{
			FileSaver saver = NewSaver();
			HostPage page = new HostPage(saver, delegate { saver.ProcessFile(); });

			WebHost.Post(page, new string[0], "FileSaver_fleinput-photo", "page.aspx", "hello");

			// With no list set, server pages are refused and nothing is written to the folder.
			Assert.Equal("Incorrect File Type - Server page, code and configuration files are not allowed", page.Error.Message);
			Assert.Empty(Directory.GetFiles(folder));
		}

		[Fact]
		public void ProcessFile_with_no_save_directory_saves_into_the_application_folder()
		{
			FileSaver saver = new FileSaver();
			saver.ID = "photo";
			saver.AutoManageFileNames = false;
			// The file is named after the test folder so that Dispose finds and deletes it in
			// AppPath.
			string name = Path.GetFileName(folder) + ".txt";
			HostPage page = new HostPage(saver, delegate { saver.ProcessFile(); });

			WebHost.Post(page, new string[0], "FileSaver_fleinput-photo", name, "hello");

			Assert.Null(page.Error);
			Assert.Equal("hello", File.ReadAllText(Path.Combine(WebHost.AppPath, name)));
		}

		[Fact]
		public void ProcessFile_deletes_the_current_file_when_delete_is_ticked()
		{
			File.WriteAllText(Path.Combine(folder, "old.txt"), "old");
			FileSaver saver = NewSaver();
			string result = null;
			HostPage page = new HostPage(saver, delegate { result = saver.ProcessFile(); });

			// The delete box is ticked and the hidden field names the current file; no file is
			// uploaded.
			WebHost.Post(page, new[] { "FileSaver_chkDelete-photo", "on", "FileSaver_txtHFile-photo", "old.txt" }, null, null, null);

			Assert.Null(page.Error);
			// After the delete, ProcessFile returns empty text as the new current file.
			Assert.Equal("", result);
			Assert.False(File.Exists(Path.Combine(folder, "old.txt")));
		}

		[Fact]
		public void ProcessFile_leaves_the_upload_of_a_control_whose_id_starts_with_the_same_text()
		{
			FileSaver saver = NewSaver();
			FileSaver other = NewSaver();
			other.ID = "photo2";
			PlaceHolder both = new PlaceHolder();
			both.Controls.Add(saver);
			both.Controls.Add(other);
			string result = null;
			HostPage page = new HostPage(both, delegate { result = saver.ProcessFile(); });

			// Only photo2 receives a file; "FileSaver_fleinput-photo" is a prefix of that field's
			// name, so the lookup must match the whole name.
			WebHost.Post(page, new string[0], "FileSaver_fleinput-photo2", "b.txt", "other");

			Assert.Null(page.Error);
			Assert.Equal("", result);
			Assert.Empty(Directory.GetFiles(folder));
		}
	}
}
